namespace Calranex.Unity.Connection
{
	/// <summary>
	/// Outcome of a database call: success, or the error the server or driver gave
	/// </summary>
	public class DbFetchResult
	{
		public bool Successful { get; set; }

		public string ErrorText { get; set; } = "";

		public static DbFetchResult Success()
		{
			return new DbFetchResult { Successful = true };
		}

		public static DbFetchResult Failure(string pErrorText)
		{
			return new DbFetchResult { Successful = false, ErrorText = pErrorText };
		}

		public override string ToString()
		{
			return Successful ? "Success" : "(error) " + ErrorText;
		}
	}
}
