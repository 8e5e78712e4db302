// Stand-in for IBM's Informix .NET provider, written for this project: turns the Informix statement text
// the program writes into PostgreSQL text for Npgsql:
//   - "execute procedure NAME(p1=?, p2='x', ...)" becomes "SELECT NAME(p1 => ?, p2 => 'x', ...)";
//   - each ? marker outside quoted literals, quoted identifiers and comments becomes $1, $2, ...
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;

namespace IBM.Data.Informix
{
    internal static class SqlTranslator
    {
        private static readonly Regex ProcedureCall = new Regex(
            @"^\s*execute\s+procedure\s+(?<name>[A-Za-z_][A-Za-z0-9_$]*(?:\s*\.\s*[A-Za-z_][A-Za-z0-9_$]*)?)\s*(?:\((?<args>.*)\))?\s*;?\s*$",
            RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);

        private static readonly Regex NamedArgument = new Regex(
            @"^\s*(?<name>[A-Za-z_][A-Za-z0-9_$]*)\s*=(?!>)\s*(?<value>.*?)\s*$",
            RegexOptions.Singleline | RegexOptions.CultureInvariant);

        /// <summary>Translates the text; markerCount tells how many ? markers became $n parameters.</summary>
        internal static string Translate(string sql, out int markerCount)
        {
            // Unlike the real provider, which hands the statement text to the Informix server as
            // written, this stub rewrites it before Npgsql sees it. A null statement is treated as
            // empty text, so it comes back empty with markerCount 0.
            var text = TranslateProcedureCall(sql ?? string.Empty);
            return NumberMarkers(text, out markerCount);
        }

        internal static string TranslateProcedureCall(string sql)
        {
            var m = ProcedureCall.Match(sql);
            if (!m.Success) return sql;
            var name = Regex.Replace(m.Groups["name"].Value, @"\s+", "");
            var args = m.Groups["args"].Success ? m.Groups["args"].Value : string.Empty;
            var parts = SplitArguments(args);
            var sb = new StringBuilder("SELECT ").Append(name).Append('(');
            var first = true;
            foreach (var part in parts)
            {
                if (!first) sb.Append(", ");
                first = false;
                var eq = IndexOfTopLevelEquals(part);
                if (eq > 0)
                {
                    var na = NamedArgument.Match(part);
                    if (na.Success)
                    {
                        // For example, execute procedure p(a=?, b='x=y') gives SELECT p(a => ?, b
                        // => 'x=y'). The = inside the quoted literal is skipped, so b keeps its
                        // whole value, and NumberMarkers then turns the ? into $1.
                        sb.Append(na.Groups["name"].Value).Append(" => ").Append(na.Groups["value"].Value);
                        continue;
                    }
                }
                sb.Append(part.Trim());
            }
            return sb.Append(')').ToString();
        }

        /// <summary>Splits an argument list on commas that are outside quotes and parentheses.</summary>
        private static List<string> SplitArguments(string args)
        {
            var result = new List<string>();
            if (args.Trim().Length == 0) return result;
            var depth = 0;
            var start = 0;
            for (var i = 0; i < args.Length; i++)
            {
                var c = args[i];
                if (c == '\'' || c == '"')
                {
                    i = SkipQuoted(args, i);
                    continue;
                }
                if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ',' && depth == 0)
                {
                    result.Add(args.Substring(start, i - start));
                    start = i + 1;
                }
            }
            result.Add(args.Substring(start));
            return result;
        }

        private static int IndexOfTopLevelEquals(string arg)
        {
            for (var i = 0; i < arg.Length; i++)
            {
                var c = arg[i];
                if (c == '\'' || c == '"') { i = SkipQuoted(arg, i); continue; }
                if (c == '=') return i;
            }
            return -1;
        }

        /// <summary>From the opening quote at start, returns the index of the closing quote
        /// (a doubled quote is an escaped one); the end of the text when unclosed.</summary>
        private static int SkipQuoted(string s, int start)
        {
            var q = s[start];
            var i = start + 1;
            while (i < s.Length)
            {
                if (s[i] == q)
                {
                    if (i + 1 < s.Length && s[i + 1] == q) { i += 2; continue; }
                    return i;
                }
                i++;
            }
            return s.Length - 1;
        }

        internal static string NumberMarkers(string sql, out int markerCount)
        {
            var sb = new StringBuilder(sql.Length + 16);
            markerCount = 0;
            var i = 0;
            while (i < sql.Length)
            {
                var c = sql[i];
                if (c == '\'' || c == '"')
                {
                    var end = SkipQuoted(sql, i);
                    sb.Append(sql, i, end - i + 1);
                    i = end + 1;
                }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-')
                {
                    var end = sql.IndexOf('\n', i);
                    if (end < 0) end = sql.Length - 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end + 1;
                }
                else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*')
                {
                    var end = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    end = end < 0 ? sql.Length - 1 : end + 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end + 1;
                }
                else if (c == '?')
                {
                    markerCount++;
                    sb.Append('$').Append(markerCount);
                    i++;
                }
                else
                {
                    sb.Append(c);
                    i++;
                }
            }
            return sb.ToString();
        }
    }
}
