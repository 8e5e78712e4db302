namespace Calranex.Utility
{
	using System.Linq;

	/// <summary>
	/// String helpers shared by the wizard's pages: SQL quoting and extension checks
	/// </summary>
	public static class StringExtensions
	{
		/// <summary>
		/// Doubles single quotes so the text can stand inside a quoted SQL literal; quotes that are
		/// already doubled are not doubled again. An empty string gives null.
		/// </summary>
		public static string QuerySafe(this string pString)
		{
			if (string.IsNullOrEmpty(pString))
			{
				return null;
			}
			return pString.Replace("''", "'").Replace("'", "''");
		}

		/// <summary>
		/// Escapes LIKE's wildcards % and _ so the text matches only itself; null stays null
		/// </summary>
		public static string LikeSafe(this string pString)
		{
			return pString?.Replace("%", "\\%").Replace("_", "\\_");
		}

		/// <summary>
		/// True when the text holds only the digits 0-9 and at least pMinLength of them
		/// </summary>
		public static bool IsValidExtension(this string pString, int pMinLength = 1)
		{
			if (pString == null || pString.Length < pMinLength || pString.Length == 0)
			{
				return false;
			}
			return pString.All(c => c >= '0' && c <= '9');
		}

		/// <summary>
		/// The number the text holds, or 0 when it holds none
		/// </summary>
		public static long ToLong(this string pString)
		{
			long lValue;
			return long.TryParse(pString?.Trim(), out lValue) ? lValue : 0;
		}
	}
}
