// Stand-in for IBM's Informix .NET provider, written for this project: the IfxType enum
// (the provider's column/parameter types) and how each maps onto a PostgreSQL type through Npgsql.
using System;
using System.Data;
using System.Globalization;
using NpgsqlTypes;

namespace IBM.Data.Informix
{
    /// <summary>Informix data types a parameter can be declared with (those the program uses).</summary>
    public enum IfxType
    {
        Char = 1,
        VarChar,
        SmallInt,
        Integer,
    }

    /// <summary>Mapping of IfxType onto Npgsql types, DbType and CLR values.</summary>
    internal static class IfxTypeMap
    {
        internal static NpgsqlDbType ToNpgsql(IfxType type)
        {
            switch (type)
            {
                case IfxType.SmallInt: return NpgsqlDbType.Smallint;
                case IfxType.Integer: return NpgsqlDbType.Integer;
                default: return NpgsqlDbType.Text;
            }
        }

        internal static DbType ToDbType(IfxType type)
        {
            switch (type)
            {
                case IfxType.Char: return DbType.StringFixedLength;
                case IfxType.SmallInt: return DbType.Int16;
                case IfxType.Integer: return DbType.Int32;
                default: return DbType.String;
            }
        }

        internal static IfxType FromDbType(DbType type)
        {
            switch (type)
            {
                case DbType.AnsiStringFixedLength:
                case DbType.StringFixedLength: return IfxType.Char;
                case DbType.Int16: return IfxType.SmallInt;
                case DbType.Int32: return IfxType.Integer;
                default: return IfxType.VarChar;
            }
        }

        /// <summary>Turns a caller's value (often a string, as the program passes "1" for a SmallInt)
        /// into the CLR type Npgsql expects for the declared IfxType.</summary>
        internal static object ConvertValue(object value, IfxType type)
        {
            var inv = CultureInfo.InvariantCulture;
            switch (type)
            {
                case IfxType.SmallInt:
                    return value is string s16 ? short.Parse(s16.Trim(), NumberStyles.Integer, inv) : Convert.ToInt16(value, inv);
                case IfxType.Integer:
                    return value is string s32 ? int.Parse(s32.Trim(), NumberStyles.Integer, inv) : Convert.ToInt32(value, inv);
                default:
                    return value is string ? value : Convert.ToString(value, inv);
            }
        }
    }
}
