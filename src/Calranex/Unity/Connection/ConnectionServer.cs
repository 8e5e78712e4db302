namespace Calranex.Unity.Connection
{
	using System;
	using System.Linq;
	using IBM.Data.Informix;

	/// <summary>
	/// One Connection server reached through its directory database: the open connection, the
	/// login, the server's version and its primary location
	/// </summary>
	public class ConnectionServer
	{
		private const string DirectoryDatabaseName = "connectiondir";

		public ConnectionServer()
		{
			DatabaseFunctions = new ConnectionAdoNetDatabaseFunctions(this);
		}

		public IfxConnection CxnDbConnection { get; private set; }

		public ConnectionAdoNetDatabaseFunctions DatabaseFunctions { get; private set; }

		public string ServerName { get; private set; } = "";

		public string DatabaseLoginName { get; private set; } = "";

		public string UnityVersionString { get; private set; } = "";

		public string PrimaryLocationObjectId { get; private set; } = "";

		/// <summary>
		/// Opens the directory database and reads the server's version and primary location
		/// </summary>
		public DbFetchResult LoginDatabase(string pServerName, int pPort, string pLoginName, string pPassword)
		{
			var builder = new System.Data.Common.DbConnectionStringBuilder();
			builder["Host"] = pServerName;
			builder["Service"] = pPort.ToString();
			builder["Database"] = DirectoryDatabaseName;
			builder["UID"] = pLoginName;
			builder["Pwd"] = pPassword;
			var connection = new IfxConnection(builder.ConnectionString);
			try
			{
				connection.Open();
			}
			catch (Exception ex)
			{
				connection.Dispose();
				return DbFetchResult.Failure("Unable to log in to " + pServerName + ":" + pPort + " as " + pLoginName + ": " + ex.Message);
			}

			CxnDbConnection?.Dispose();
			CxnDbConnection = connection;
			ServerName = pServerName;
			DatabaseLoginName = pLoginName;
			UnityVersionString = DatabaseFunctions.GetSingleValueFromQuery("SELECT VersionString FROM vw_localvms", true, "");
			PrimaryLocationObjectId = DatabaseFunctions.GetSingleValueFromQuery("SELECT ObjectId FROM vw_localvms", true, "");
			if (UnityVersionString.Length == 0 || PrimaryLocationObjectId.Length == 0)
			{
				return DbFetchResult.Failure("Unable to read the server's version and primary location from " + pServerName);
			}
			return DbFetchResult.Success();
		}

		/// <summary>
		/// True when the server's version, e.g. 12.5.1.10000-1, is at or above the given one
		/// </summary>
		public bool IsConnectionVersionAtLeast(int pMajor, int pMinor, int pRevision, int pBuild, int pEs)
		{
			int[] wanted = { pMajor, pMinor, pRevision, pBuild, pEs };
			int[] have = UnityVersionString.Split(new[] { '.', '-', '(', ')', ' ' }, StringSplitOptions.RemoveEmptyEntries)
				.Select(part => { int value; return int.TryParse(part, out value) ? value : 0; })
				.Concat(Enumerable.Repeat(0, wanted.Length)).Take(wanted.Length).ToArray();
			for (int i = 0; i < wanted.Length; i++)
			{
				if (have[i] != wanted[i])
				{
					return have[i] > wanted[i];
				}
			}
			return true;
		}
	}
}
