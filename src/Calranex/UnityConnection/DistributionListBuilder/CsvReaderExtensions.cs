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
				// Fields are joined as they are, with no quoting, so a value containing a comma
				// adds extra columns to the failure file.
				strReturn += pCsvReader[i] + ",";
			}
			if (strReturn.Length > 0)
			{
				// Trims every trailing comma, so empty last fields disappear as well; for example
				// "a,b,," becomes "a,b".
				strReturn = strReturn.TrimEnd(',');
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
