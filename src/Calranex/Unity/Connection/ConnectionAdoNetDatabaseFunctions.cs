namespace Calranex.Unity.Connection
{
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Linq;
	using System.Threading;
	using System.Threading.Tasks;
	using System.Windows.Forms;
	using Calranex.UnityConnection.DistributionListBuilder;
	using Calranex.Utility;
	using IBM.Data.Informix;

	/// <summary>
	/// Queries and stored procedure calls against the server's directory database. Calls from
	/// worker tasks and the UI thread share one connection, so each runs under a lock.
	/// </summary>
	public class ConnectionAdoNetDatabaseFunctions
	{
		private readonly ConnectionServer _server;
		private readonly object _dbLock = new object();
		private string _procName;
		private readonly List<IfxParameter> _procParams = new List<IfxParameter>();

		public ConnectionAdoNetDatabaseFunctions(ConnectionServer pServer)
		{
			_server = pServer;
		}

		/// <summary>
		/// The form that waits on FillDataSetBackground; it keeps handling its messages meanwhile
		/// </summary>
		public Form InvokingForm { get; set; }

		#region Stored Procedure Calls

		/// <summary>
		/// Starts building a stored procedure call; audited procedures get the login name and
		/// this tool as their audit alias and component
		/// </summary>
		public void StartNewCommand(string pProcName, bool pIncludeAuditInfo = true)
		{
			_procName = pProcName.Trim();
			_procParams.Clear();
			if (pIncludeAuditInfo)
			{
				AddCommandParam("pAuditAlias", IfxType.VarChar, _server.DatabaseLoginName);
				AddCommandParam("pAuditComponent", IfxType.VarChar, "DLBuilder");
			}
		}

		/// <summary>
		/// Adds a named parameter to the call started by StartNewCommand
		/// </summary>
		/// <param name="pName">the procedure's parameter name</param>
		/// <param name="pType">its type</param>
		/// <param name="pValue">the value</param>
		/// <param name="pTrimValue">trim spaces from the value</param>
		/// <param name="pNullWordIsNull">the text "NULL" passes SQL NULL</param>
		public void AddCommandParam(string pName, IfxType pType, string pValue, bool pTrimValue = false, bool pNullWordIsNull = true)
		{
			if (pTrimValue && pValue != null)
			{
				pValue = pValue.Trim();
			}
			var parameter = new IfxParameter(pName, pType);
			if (pValue == null || (pNullWordIsNull && pValue == "NULL"))
				parameter.Value = DBNull.Value;
			else
				parameter.Value = pValue;
			_procParams.Add(parameter);
		}

		/// <summary>
		/// Runs the procedure call and returns the object id it hands back
		/// </summary>
		/// <param name="pObjectIdReturn">the returned id, empty when none came back</param>
		/// <param name="pObjectIdColumnName">column holding the id; the first column when empty</param>
		/// <param name="pLogCommand">write the call to the log</param>
		public DbFetchResult ExecuteProc(out string pObjectIdReturn, string pObjectIdColumnName = "", bool pLogCommand = false)
		{
			pObjectIdReturn = "";
			string strCommand = "execute procedure " + _procName + "(" +
				string.Join(", ", _procParams.Select(p => p.ParameterName + "=?")) + ")";
			if (pLogCommand)
			{
				Logger.Log("[debug] stored proc=" + strCommand + " values=" +
					string.Join(", ", _procParams.Select(p => p.Value is DBNull ? "NULL" : p.Value.ToString())), true, true, true, true);
			}
			try
			{
				lock (_dbLock)
				{
					using (var cmd = new IfxCommand(strCommand, _server.CxnDbConnection))
					{
						foreach (IfxParameter parameter in _procParams)
						{
							cmd.Parameters.Add(parameter);
						}
						using (IDataReader reader = cmd.ExecuteReader())
						{
							if (reader.Read())
							{
								object value = string.IsNullOrEmpty(pObjectIdColumnName) ? reader[0] : reader[pObjectIdColumnName];
								pObjectIdReturn = value?.ToString() ?? "";
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				string strError = "StoredProc " + _procName + " returned error on execute: " + ex.Message;
				Logger.Log("(error) " + strError, true, true, true);
				return DbFetchResult.Failure(strError);
			}
			finally
			{
				_procParams.Clear();
			}
			return DbFetchResult.Success();
		}

		#endregion

		#region Queries

		/// <summary>
		/// Runs a query, each ? taking the next of pParams, and returns its rows
		/// </summary>
		public DbFetchResult FillDataTableBlocking(string pSql, out DataTable pTable, bool pLogQuery = false, params object[] pParams)
		{
			DataSet dataSet;
			DbFetchResult result = FillDataSetBlocking(pSql, out dataSet, pLogQuery, pParams);
			pTable = dataSet.Tables.Count > 0 ? dataSet.Tables[0] : new DataTable();
			return result;
		}

		/// <summary>
		/// Runs a query, each ? taking the next of pParams, and returns its rows as the first table
		/// of a data set; on failure the data set is empty
		/// </summary>
		public DbFetchResult FillDataSetBlocking(string pSql, out DataSet pDataSet, bool pLogQuery = false, params object[] pParams)
		{
			pDataSet = new DataSet();
			if (pLogQuery)
			{
				Logger.Log("[debug] query=" + pSql, true, true, true, true);
			}
			try
			{
				lock (_dbLock)
				{
					using (IfxCommand cmd = NewQuery(pSql, pParams))
					using (var adapter = new IfxDataAdapter(cmd))
					{
						adapter.Fill(pDataSet);
					}
				}
			}
			catch (Exception ex)
			{
				pDataSet = new DataSet();
				return DbFetchResult.Failure("Query failed: " + ex.Message + " [" + pSql + "]");
			}
			return DbFetchResult.Success();
		}

		/// <summary>
		/// FillDataSetBlocking on a worker thread while InvokingForm keeps handling its messages
		/// </summary>
		public DbFetchResult FillDataSetBackground(string pSql, out DataSet pDataSet, bool pLogQuery = false, params object[] pParams)
		{
			DataSet dataSet = null;
			Task<DbFetchResult> fetch = Task.Factory.StartNew(() => FillDataSetBlocking(pSql, out dataSet, pLogQuery, pParams));
			while (!fetch.IsCompleted)
			{
				if (InvokingForm != null && !InvokingForm.IsDisposed && !InvokingForm.InvokeRequired)
				{
					Application.DoEvents();
				}
				Thread.Sleep(10);
			}
			pDataSet = dataSet;
			return fetch.Result;
		}

		/// <summary>
		/// The first row's value in pColumnName (the first column when empty), or "" when the
		/// query fails or returns no row
		/// </summary>
		public string GetSingleValueFromQuery(string pSql, bool pLogErrors, string pColumnName, params object[] pParams)
		{
			DataTable table;
			DbFetchResult result = FillDataTableBlocking(pSql, out table, false, pParams);
			if (!result.Successful)
			{
				if (pLogErrors)
				{
					Logger.Log("(error) in GetSingleValueFromQuery: " + result.ErrorText);
				}
				return "";
			}
			if (table.Rows.Count == 0)
			{
				return "";
			}
			object value = string.IsNullOrEmpty(pColumnName) ? table.Rows[0][0] : table.Rows[0][pColumnName];
			return value?.ToString() ?? "";
		}

		private IfxCommand NewQuery(string pSql, object[] pParams)
		{
			var cmd = new IfxCommand(pSql, _server.CxnDbConnection);
			foreach (object value in pParams ?? new object[0])
			{
				cmd.Parameters.Add(new IfxParameter { Value = value ?? DBNull.Value });
			}
			return cmd;
		}

		#endregion

		#region Lookups

		/// <summary>
		/// Finds one user by alias (without case) or, when the alias finds none, by extension
		/// </summary>
		/// <param name="pAlias">alias to look for, may be empty</param>
		/// <param name="pExtension">extension to look for, may be empty</param>
		/// <param name="pIncludeGlobalUsers">search users of every location, not only local ones</param>
		/// <param name="pMatchCount">how many users matched</param>
		/// <param name="pObjectId">the user's object id when exactly one matched</param>
		/// <param name="pErrorText">why the search failed</param>
		public bool FindUserByAliasOrExtension(string pAlias, string pExtension, bool pIncludeGlobalUsers, out int pMatchCount,
			out string pObjectId, out string pErrorText)
		{
			pMatchCount = 0;
			pObjectId = "";
			pErrorText = "";
			string strView = pIncludeGlobalUsers ? "vw_GlobalUser" : "vw_Subscriber";
			DataTable matches = null;
			if (!string.IsNullOrEmpty(pAlias))
			{
				DbFetchResult result = FillDataTableBlocking("SELECT ObjectId FROM " + strView +
					" WHERE PartitionObjectID IS NOT NULL AND IsTemplate=0 AND fn_tolower(Alias)=?", out matches, false, pAlias.Trim().ToLower());
				if (!result.Successful)
				{
					pErrorText = result.ToString();
					return false;
				}
			}
			if ((matches == null || matches.Rows.Count == 0) && !string.IsNullOrEmpty(pExtension))
			{
				DbFetchResult result = FillDataTableBlocking("SELECT ObjectId FROM " + strView +
					" WHERE PartitionObjectID IS NOT NULL AND IsTemplate=0 AND DTMFAccessID=?", out matches, false, pExtension.Trim());
				if (!result.Successful)
				{
					pErrorText = result.ToString();
					return false;
				}
			}
			pMatchCount = matches == null ? 0 : matches.Rows.Count;
			if (pMatchCount == 1)
			{
				pObjectId = matches.Rows[0]["ObjectId"].ToString();
				return true;
			}
			pErrorText = (pMatchCount == 0 ? "No user found" : pMatchCount + " users found") +
				" for alias=" + pAlias + ", extension=" + pExtension;
			return false;
		}

		/// <summary>
		/// Extension of the user or contact with this object id, or ""
		/// </summary>
		public string GetPrimaryDtmfAccessId(string pObjectId)
		{
			return GetColumnOfUserOrContact("DTMFAccessID", pObjectId);
		}

		/// <summary>
		/// Alias of the user or contact with this object id, or ""
		/// </summary>
		public string GetAliasOfObject(string pObjectId)
		{
			return GetColumnOfUserOrContact("Alias", pObjectId);
		}

		private string GetColumnOfUserOrContact(string pColumn, string pObjectId)
		{
			return GetSingleValueFromQuery("SELECT " + pColumn + " FROM vw_GlobalUser WHERE ObjectId=? " +
				"UNION SELECT " + pColumn + " FROM vw_Contact WHERE ObjectId=?", true, "", pObjectId, pObjectId);
		}

		/// <summary>
		/// Object id of the ConnectionObject chosen in a combo box, or "" when none is chosen
		/// </summary>
		public static string GetIdFromCurrentComboBoxItem(ComboBox pComboBox)
		{
			var item = pComboBox.SelectedItem as ConnectionObject;
			return item == null ? "" : item.ObjectId;
		}

		#endregion
	}
}
