namespace Calranex.UnityConnection.DistributionListBuilder
{
	using Calranex.Unity.Connection;
	using Calranex.Utility;
	using Infragistics.Win.UltraWinGrid;
	using IBM.Data.Informix;
	using LumenWorks.Framework.IO.Csv;
	using System;
	using System.Diagnostics;
	using System.IO;
	using System.Windows.Forms;

	/// <summary>
	/// Imports a private list CSV to update users' lists
	/// </summary>
	internal sealed class BulkPrivateListImport
	{
		//these vars are used to store the last processed user,
		//to reduce the number of times we need to read the
		//recordset values and requeries
		private static string _strLastProcessedUserAlias = "";
		/// <summary>
		/// The owner cache is emptied at the start of each import, so an owner cached by an
		/// earlier import is checked against the grid's selection again.
		/// </summary>
		private static string _strLastProcessedUserExtension = "";
		private static string _strLastProcessedUserObjectId = "";
		private static string _strLastProcessedPrivateListObjectId = "";
		/// <summary>
		/// -1 marks "no list cached"; valid list IDs are 1 to 100, so it never matches a real row.
		/// </summary>
		private static int _iLastProcessedPrivateListId = -1;

		/// <summary>
		/// Reads the previously selected csv file (Page2_ChooseList) to update the lists
		/// </summary>
		public static void BulkImportPrivateListData()
		{
			//open text file
			int badRows = 0;
			int goodRows = 0;
			int fieldUserAlias = -1;
			int fieldUserExtension = -1;
			int fieldPvtListId = -1;
			int fieldMemberType = -1;
			int fieldMemberAlias = -1;
			int fieldMemberExtension = -1;

			_strLastProcessedUserAlias = "";
			_strLastProcessedUserExtension = "";
			_strLastProcessedUserObjectId = "";
			_strLastProcessedPrivateListObjectId = "";
			_iLastProcessedPrivateListId = -1;

			if (!File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("CSV File not found in BulkImportPrivateListData on modBulkPrivateListImport", true, true, false, false, true);
				return;
			}

			try
			{
				using (CsvReader csv = new CsvReader(new StreamReader(Page2ChooseList.Default.textCSVFilePath.Text), true))
				{
					// Short rows read their missing fields as empty strings instead of throwing, so
					// they fall into the empty-value checks below.
					csv.MissingFieldAction = MissingFieldAction.ReplaceByEmpty;

					//first, locate the correct field names we need
					string[] headers = csv.GetFieldHeaders();
					for (int i = 0; i < headers.Length; i++)
					{
						// Header matching ignores case and column order; if a heading appears twice,
						// the last column with that name wins.
						switch (headers[i].ToUpper())
						{
							case "USER_ALIAS":
								fieldUserAlias = i;
								break;
							case "USER_EXTENSION":
								fieldUserExtension = i;
								break;
							case "PRIVATE_DL_NUMBER":
								fieldPvtListId = i;
								break;
							case "MEMBER_TYPE":
								fieldMemberType = i;
								break;
							case "MEMBER_ALIAS":
								fieldMemberAlias = i;
								break;
							case "MEMBER_EXTENSION":
								fieldMemberExtension = i;
								break;
						}

					}

					// All six columns must be present even though a row may leave the alias or the
					// extension blank.
					if (fieldUserAlias < 0 | fieldUserExtension < 0 | fieldPvtListId < 0 | fieldMemberType < 0 | fieldMemberAlias < 0 | fieldMemberExtension < 0)
					{
						Logger.Log("(error) Invalid CSV format, missing one or more required column headings.  Check the help file for details.", true, true, false, false, true);
						return;
					}

					// The failure file is written next to the source CSV, so that folder must be
					// writable.
					using (LoggingEx failWriter = new LoggingEx(Directory.GetParent(Page2ChooseList.Default.textCSVFilePath.Text).ToString()))
					{
						failWriter.StartLogging("PARSING_FAILURES", Path.GetFileName(Page2ChooseList.Default.textCSVFilePath.Text), "CSV");
						// Each failure line is the reason followed by the original fields, so the file
						// keeps the source columns shifted one to the right.
						failWriter.Log("ERROR_REASON," + csv.GetHeaderString());

						while (csv.ReadNextRecord())
						{
							string strUserAlias = csv[fieldUserAlias].Trim();
							string strUserExtension = csv[fieldUserExtension].Trim();
							string strMemberType = csv[fieldMemberType].Trim();
							string strMemberAlias = csv[fieldMemberAlias].Trim();
							string strMemberExtension = csv[fieldMemberExtension].Trim();
							string strPrivateListID = csv[fieldPvtListId].Trim();
							// Either the alias or the extension alone is enough to find the owner;
							// only a row with both empty is rejected here.
							if (strUserAlias.Length == 0 && strUserExtension.Length == 0)
							{
								Logger.Log("(warning) invalid line in CSV - a user alias and/or user extension must be provided:" + csv.GetCurrentRawData());
								badRows += 1;
								failWriter.Log("a user alias and/or user extension must be provided," + csv.GetCurrentRecord());
							}
							else if (strMemberType.Length == 0)
							{
								Logger.Log("(warning) invalid line in CSV - a member type must be provided:" + csv.GetCurrentRawData());
								badRows += 1;
								failWriter.Log("a member type must be provided," + csv.GetCurrentRecord());
							}
							else if (strPrivateListID.Length == 0)
							{
								Logger.Log("(warning) empty private list ID given in CSV parsing:" + csv.GetCurrentRawData());
								badRows += 1;
								failWriter.Log("empty private list ID given in CSV parsing," + csv.GetCurrentRecord());
							}
							else if (!strPrivateListID.IsValidExtension(1))
							{
								Logger.Log("(warning) invalid private list ID given in CSV parsing:" + csv.GetCurrentRawData());
								badRows += 1;
								failWriter.Log("invalid private list ID given in CSV parsing," + csv.GetCurrentRecord());
							}
							else
							{
								int iPrivateListID = int.Parse(strPrivateListID);
								// Only list numbers 1 to 100 are accepted; for example 0 and 101 are
								// logged and counted as bad rows.
								if (iPrivateListID > 100 | iPrivateListID < 1)
								{
									Logger.Log("(warning) invalid private list ID given in CSV parsing:" + csv.GetCurrentRawData());
									badRows += 1;
									failWriter.Log("invalid private list ID given in CSV parsing," + csv.GetCurrentRecord());
								}
								else
								{
									//do the actual user insert
									if (AddMemberToPrivateList(strUserAlias, strUserExtension, iPrivateListID, strMemberType, strMemberAlias, strMemberExtension))
									{
										goodRows += 1;
									}
									else
									{
										badRows += 1;
										// Every false result gets this reason, including an owner who
										// is not selected or a list that cannot be created.
										failWriter.Log("no member found by alias and extension," + csv.GetCurrentRecord());
									}
									// The progress bar only advances for rows that reach the add step,
									// not for rows rejected above.
									Page4Execute.Default.IncrementProgressBar();
								}
							}
						}
						failWriter.StopLogging();
					}
				}
			}
			catch (Exception ex)
			{
				// A file that can't be read or parsed ends the import here, with the reason in
				// the log.
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in BulkImportPrivateListData on modBulkPrivateListImport:" + ex);
			}

			Logger.Log("Finished reading CSV file.  Good rows=" + goodRows + ", bad rows=" + badRows, true);
		}

		/// <summary>
		/// Adds a valid user or contact as a member of a valid user's private list.  If the list doesn't exist, it is created.
		/// </summary>
		/// <param name="strUserAlias">The alias of the subscriber to find</param>
		/// <param name="strUserExtension">The extension of the subscriber to find</param>
		/// <param name="iPrivateListId">The ID of the private list to add the member to</param>
		/// <param name="strMemberType">should be either "Contact" or "User"</param>
		/// <param name="strMemberAlias">The alias of the new list member</param>
		/// <param name="strMemberExtension">The extension of the new list member.</param>
		/// <returns>True on success</returns>
		private static bool AddMemberToPrivateList(string strUserAlias, string strUserExtension, int iPrivateListId, string strMemberType, string strMemberAlias, string strMemberExtension)
		{
			//this function uses a number of class-level static variables
			//to maintain state between calls.

			bool returnValue = false;
			try
			{

				//first, if the subscriber alias and extension match the last runthrough, use the last processed subscriber id, otherwise another lookup is needed
				//to determine the objectId.  This allows the import tool to skip several lookups when lists are
				//grouped by the owning subscriber
				string strOwningUserObjectId;
				// The alias is compared without case but the extension is compared exactly, so
				// "1001" and " 1001" count as different owners.
				if (_strLastProcessedUserAlias.Equals(strUserAlias, StringComparison.InvariantCultureIgnoreCase) && strUserExtension.Equals(_strLastProcessedUserExtension) && _strLastProcessedUserObjectId.Length > 0)
				{
					strOwningUserObjectId = _strLastProcessedUserObjectId;
				}
				else
				{
					// On an owner change the cached list is cleared too, so a list number is never
					// reused across owners.
					_strLastProcessedUserAlias = "";
					_strLastProcessedUserExtension = "";
					_strLastProcessedUserObjectId = "";
					_strLastProcessedPrivateListObjectId = "";
					_iLastProcessedPrivateListId = -1;

					//if the user alias/extension match, get the user object ID based on the alianment agaisnt
					//the user selection grid (this function automatically bypasses non-selected users)
					if (!IsUserSelectedInGrid(strUserAlias, strUserExtension, out strOwningUserObjectId))
					{
						if (string.IsNullOrEmpty(strOwningUserObjectId))
						{
							Logger.Log("List owner user not found using alias=" + strUserAlias + " and extension=" + strUserExtension);
						}
						else
						{
							Logger.Log("List owner user found using alias=" + strUserAlias + " and extension=" + strUserExtension + ", however this user is not selected for processing - skipping user.");
						}
						// Because the cache was cleared and is not refilled here, every row for an
						// unselected owner repeats the grid lookup.
						return false;
					}
					else
					{
						Logger.Log("[Processing lists owned by user:" + strUserAlias + ", " + strUserExtension + "]");
					}

				}

				//store this for quick lookups on consecutive CSV lines
				_strLastProcessedUserAlias = strUserAlias;
				_strLastProcessedUserExtension = strUserExtension;
				_strLastProcessedUserObjectId = strOwningUserObjectId;

				//search for an existing list with the ID and create if it doesn't exist
				string strPrivateListObjectId;
				// The cached list is reused only while consecutive rows share both the owner and
				// the list number; a CSV sorted by owner and then list avoids repeat queries.
				if (_iLastProcessedPrivateListId == iPrivateListId && _strLastProcessedPrivateListObjectId.Length > 0)
				{
					strPrivateListObjectId = _strLastProcessedPrivateListObjectId;
				}
				else
				{
					//print the list ID on the log if we're going to process this operation (the user was found)
					Logger.Log("    List #" + iPrivateListId);

					// The list ID is cached before the lookup, but the object ID stays empty on
					// failure, so the next row tries the lookup again.
					_iLastProcessedPrivateListId = iPrivateListId;

					strPrivateListObjectId = FindPrivateList(strOwningUserObjectId, iPrivateListId);

					if (string.IsNullOrEmpty(strPrivateListObjectId))
					{
						Logger.Log("(error) private list was not found or could not be created for user with alias=" + strUserAlias + " and listID=" + iPrivateListId);
						return false;
					}
					_strLastProcessedPrivateListObjectId = strPrivateListObjectId;
				}

				//lookup the objectId of the new member
				string strMemberObjectId;
				// A member that cannot be found leaves returnValue false; the reason is logged
				// inside GetMemberObjectId.
				if (GetMemberObjectId(strMemberAlias, strMemberExtension, out strMemberObjectId))
				{
					if (!string.IsNullOrEmpty(strMemberAlias) && !string.IsNullOrEmpty(strMemberExtension))
					{
						Logger.Log(string.Format("    Adding User: alias - {0} and extension - {1}.", strMemberAlias, strMemberExtension));
					}
					else if (!string.IsNullOrEmpty(strMemberAlias))
					{
						Logger.Log(string.Format("    Adding User: alias - {0}.", strMemberAlias));
					}
					else if (!string.IsNullOrEmpty(strMemberExtension))
					{
						Logger.Log(string.Format("    Adding User: extension - {0}.", strMemberExtension));
					}
					if (AddUserOrContactToPrivateList(strPrivateListObjectId, strMemberType, strMemberObjectId))
					{
						returnValue = true;
					}
				}
			}
			catch (Exception ex)
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in BulkImportPrivateListData on modBulkPrivateListImport:" + ex);
			}
			return returnValue;

		}

		/// <summary>
		/// Finds the objectId of a private list owned by a user based on its ID
		/// </summary>
		/// <param name="strUserObjectId">The objectId of the owning user's subscriber account</param>
		/// <param name="iListId">The user's actual private list ID</param>
		/// <returns>Objectid of the list or an empty string on failure</returns>
		private static string FindPrivateList(string strUserObjectId, int iListId)
		{
			// Single quotes are doubled so an object ID containing a quote stays inside the SQL
			// literal.
			string sqlQuery = "SELECT ObjectId from vw_PersonalGroup WHERE UserObjectID='" + strUserObjectId?.Replace("'", "''") + "' AND NumericID=" + iListId;
			string returnValue = GlobalItems.CurrentConnectionServer.DatabaseFunctions.GetSingleValueFromQuery(sqlQuery, true, "", strUserObjectId, iListId.ToString());
			//if no listObjectId, the list doesn't exist, so create it.
			//returnvalue might also be blank in a DB fail situaiton, but we still try to create the list, it just fails downstream
			if (string.IsNullOrEmpty(returnValue))
			{
				Logger.Log("        List ID:" + iListId + " not found for this user - creating a new list");
				// An empty result can also mean the query failed; creation is still attempted and
				// any failure shows up there.
				returnValue = CreatePrivateList(strUserObjectId, iListId);
			}
			return returnValue;
		}

		/// <summary>
		/// Creates a new private list for a user, with the default list name of "Personal List " + the list ID
		/// </summary>
		/// <param name="strUserObjectId">The objectId of the owning user's subscruber account</param>
		/// <param name="iListId">The list number we're processing</param>
		/// <returns>ObjectID of the new list or an empty string on failure</returns>
		internal static string CreatePrivateList(string strUserObjectId, int iListId)
		{
			string returnValue = "";
			// For example list 7 is created with the name "Personal List 7".
			string strListDisplayName = "Personal List " + iListId;
			ConnectionAdoNetDatabaseFunctions cxnFunctions = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
			try
			{

				cxnFunctions.StartNewCommand("csp_PersonalGroupCreate", true);
				cxnFunctions.AddCommandParam("pDisplayName", IfxType.VarChar, strListDisplayName, false, true);
				cxnFunctions.AddCommandParam("pIsVoiceMailList", IfxType.SmallInt, "1", false, true);
				cxnFunctions.AddCommandParam("pNumericID", IfxType.SmallInt, iListId.ToString(), false, true);
				cxnFunctions.AddCommandParam("pUserObjectID", IfxType.Char, strUserObjectId, false, true);

				string strResultingListObjectId;
				DbFetchResult cxnDbFetchResults = cxnFunctions.ExecuteProc(out strResultingListObjectId, "", false);
				if (cxnDbFetchResults.Successful)
				{
					returnValue = strResultingListObjectId;
				}
				else
				{
					if (Debugger.IsAttached) { Debugger.Break(); }
					Logger.Log("(error) Failure creating new private list for userObjectID='" + strUserObjectId + "' and list ID=" + iListId + " in CreatePrivateList on modBulkPrivateListImport:" + cxnDbFetchResults);
				}

			}
			catch (Exception ex)
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in CreatePrivateList on modBulkPrivateListImport:" + ex);
			}
			return returnValue;

		}

		/// <summary>
		/// Adds a named user or contact to a private list using their objectId
		/// </summary>
		/// <param name="strPrivateListObjectId">The objectId of the destination private list to add the member to</param>
		/// <param name="strMemberType">Should be either "CONTACT" or "USER"</param>
		/// <param name="strMemberObjectId">The ObjectID of the user or contact to add</param>
		/// <returns>True on success</returns>
		private static bool AddUserOrContactToPrivateList(string strPrivateListObjectId, string strMemberType, string strMemberObjectId)
		{
			bool returnValue = false;
			ConnectionAdoNetDatabaseFunctions cxnFunctions = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
			try
			{
				cxnFunctions.StartNewCommand("csp_PersonalGroupMemberCreate", true);
				cxnFunctions.AddCommandParam("pPersonalGroupObjectId", IfxType.Char, strPrivateListObjectId, false, true);
				// Every member slot is passed explicitly and only the one matching the member type
				// carries an ID.
				cxnFunctions.AddCommandParam("pMemberDistributionListObjectID", IfxType.Char, "NULL", false, true);
				cxnFunctions.AddCommandParam("pMemberPersonalContactObjectID", IfxType.Char, "NULL", false, true);
				cxnFunctions.AddCommandParam("pMemberPersonalGroupObjectID", IfxType.Char, "NULL", false, true);
				if (strMemberType.Equals("USER", StringComparison.InvariantCultureIgnoreCase))
				{
					cxnFunctions.AddCommandParam("pMemberGlobalUserObjectID", IfxType.Char, strMemberObjectId, false, true);
					cxnFunctions.AddCommandParam("pMemberContactObjectID", IfxType.Char, "NULL", false, true);
				}
				else if (strMemberType.Equals("CONTACT", StringComparison.InvariantCultureIgnoreCase))
				{
					cxnFunctions.AddCommandParam("pMemberContactObjectID", IfxType.Char, strMemberObjectId, false, true);
					cxnFunctions.AddCommandParam("pMemberGlobalUserObjectID", IfxType.Char, "NULL", false, true);
				}
				else
				{
					Logger.Log("(warning) invalid member type value passed on AddUserOrContactToPrivateList on modBulkPrivateListImport:" + strMemberType);
					// Member types other than USER or CONTACT, in any letter case, are rejected
					// before the procedure runs.
					return false;
				}

				string strNewPersonalGroupMemberObjectId;
				DbFetchResult cxnDbFetchResults = cxnFunctions.ExecuteProc(out strNewPersonalGroupMemberObjectId, "", false);
				if (cxnDbFetchResults.Successful)
				{
					returnValue = true;
					Logger.Log("                 User added");
				}
				else
				{
					// Every failure from the procedure is reported as an existing membership; the
					// real error goes only to the debug log line.
					Logger.Log("                 User already a member of the private list");
					Logger.Log("[debug] error returned from memberadd operation=" + cxnDbFetchResults, true, true, true, true);
				}
			}
			catch (Exception ex)
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in AddUserOrContactToPrivateList on modBulkPrivateListImport:" + ex);
			}
			return returnValue;
		}

		/// <summary>
		/// Looks up a user from the share mailbox using their extension and alias, and then
		/// checks against the user selection grid selections to see if the user is selected for processing
		/// </summary>
		/// <param name="strUserAlias">The alias of the subscriber to find</param>
		/// <param name="strUserExtension">The extension of the subscriber to find</param>
		/// <param name="strUserObjectId">The user's ObjectId, if found</param>
		/// <returns>True if both alias and extension values given point to a user in the selection grid and this user is selected</returns>
		private static bool IsUserSelectedInGrid(string strUserAlias, string strUserExtension, out string strUserObjectId)
		{
			bool returnValue = false;
			strUserObjectId = "";
			try
			{

				//we prefare to use a valid alias -since extensions are easier to spoof
				foreach (UltraGridRow gridRow in Page3SelectUsers.Default.gridSubscribers.Rows)
				{
					if (strUserAlias.Equals(gridRow.Cells["Alias"].Value.ToString(), StringComparison.InvariantCultureIgnoreCase))
					{
						// The object ID is returned even when the user is not selected, which lets
						// the caller tell "not found" from "not selected".
						strUserObjectId = gridRow.Cells["ObjectId"].Value.ToString();
						if (gridRow.Cells["selected"].Value.Equals(true))
						{
							returnValue = true;
						}
						return returnValue;
					}
				}

				foreach (UltraGridRow gridRow in Page3SelectUsers.Default.gridSubscribers.Rows)
				{
					// Only reached when no grid row matches the alias; an empty alias can still
					// fall through to an extension match.
					if (strUserExtension.Equals(gridRow.Cells["DTMFAccessID"].Value.ToString(), StringComparison.InvariantCultureIgnoreCase))
					{
						strUserObjectId = gridRow.Cells["ObjectId"].Value.ToString();
						if (gridRow.Cells["selected"].Value.Equals(true))
						{
							returnValue = true;
						}
						return returnValue;
					}
				}

			}
			catch (Exception ex)
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in IsUserSelectedInGrid on modBulkPrivateListImport:" + ex);
			}
			return returnValue;

		}

		/// <summary>
		/// Gets the objectId of a Connection user based on an alias, extension, or both
		/// </summary>
		/// <param name="strMemberAlias">The user alias to search for</param>
		/// <param name="strMemberExtension">The user extension to search for</param>
		/// <param name="strMemberObjectId">The resulting member objected, if found</param>
		/// <returns>True on success</returns>
		private static bool GetMemberObjectId(string strMemberAlias, string strMemberExtension, out string strMemberObjectId)
		{
			string strError = "";
			bool returnValue = false;
			strMemberObjectId = "";
			try
			{
				if (strMemberAlias.Length == 0 && strMemberExtension.Length == 0)
				{
					if (Debugger.IsAttached) { Debugger.Break(); }
					// The caller in this file can reach this with both values empty; the row is
					// logged and counted as bad, and the import goes on.
					Logger.Log("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page3_SelectUsers");
					return false;
				}

				int iMatchCount;

				if (GlobalItems.CurrentConnectionServer.DatabaseFunctions.FindUserByAliasOrExtension(strMemberAlias, strMemberExtension, false, out iMatchCount, out strMemberObjectId, out strError))
				{
					returnValue = true;
				}
			}
			catch (Exception ex)
			{
				if (Debugger.IsAttached) { Debugger.Break(); }
				Logger.Log("(error) in GetMemberObjectID on modBulkPrivateImport:" + ex);
			}

			if (!returnValue)
			{
				// strError keeps the value set by FindUserByAliasOrExtension, or stays empty if an
				// exception was thrown before it was set.
				Logger.Log("        " + strError);
			}
			return returnValue;

		}
	}

}
