namespace Calranex.UnityConnection.DistributionListBuilder
{
	using LumenWorks.Framework.IO.Csv;
	using System;

	/// <summary>
	/// Code extensions to handle smaller operations on the content page of utility
	/// </summary>
	public static class CsvReaderExtensions
	{

		/// <summary>
		/// Returns the raw, comma-delimited values of the current record
		/// </summary>
		/// <returns>Raw values in a CSV</returns>
		public static string GetCurrentRecord(this CsvReader pCsvReader)
		{
			string strReturn = "";
			int i;
			for (i = 0; i < pCsvReader.FieldCount; i++)
			{
				// A value holding a comma, a quote or a line break is quoted, with its quotes
				// doubled, so it stays one column of the failure file.
				string strField = pCsvReader[i];
				if (strField.IndexOfAny(new[] { ',', '"', '\r', '\n' }) >= 0)
					strField = "\"" + strField.Replace("\"", "\"\"") + "\"";
				strReturn += strField + ",";
			}
			if (strReturn.Length > 0)
			{
				// Only the separator after the last field is removed, so empty last fields stay;
				// for example "a,b,," keeps its four columns.
				strReturn = strReturn.Substring(0, strReturn.Length - 1);
			}

			return strReturn;

		}

		/// <summary>
		/// Returns the header row as a comma separated string
		/// </summary>
		/// <returns></returns>
		public static string GetHeaderString(this CsvReader pCsvReader)
		{
			string headerReturn = "";
			foreach (string header in pCsvReader.GetFieldHeaders())
			{
				headerReturn += header + ",";
			}
			if (headerReturn.Length > 0)
			{
				headerReturn = headerReturn.TrimEnd(',');
			}
			return headerReturn;
		}
	}
}
