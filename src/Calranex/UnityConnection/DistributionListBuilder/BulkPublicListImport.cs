/*
 * Imports public distribution-list memberships from a CSV file into the current server's database.
 * BulkImportPublicListData reads the CSV whose path is on the list-choosing page, maps its header
 * names to column positions, validates each row and passes valid rows to AddMemberToPublicList.
 * That method finds the target list through a one-entry static cache or through the grid of lists
 * on the multi-list page, and creates the list with a stored procedure when the matched row has no
 * object id. It then resolves the member, as a user lookup or a contact query, and adds it with a
 * second stored procedure. Rejected rows go to a failure CSV in the input's folder, and good and
 * bad row counts are logged at the end.
 */
namespace Calranex.UnityConnection.DistributionListBuilder
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Diagnostics;
    using System.Linq;
    using System.Windows.Forms;
    using Calranex.Unity.Connection;
    using Calranex.Utility;
        using LumenWorks.Framework.IO.Csv;
    using IBM.Data.Informix;
    using Infragistics.Win.UltraWinGrid;

    /// <summary>
    /// All members are static, so the only state shared between calls is the list cache held in the
    /// three static fields.
    /// </summary>
    internal sealed class BulkPublicListImport
    {
        /// <summary>
        /// Holds the last list resolved by AddMemberToPublicList, so consecutive rows for the same
        /// list skip the grid lookup. Each call to BulkImportPublicListData starts them empty.
        /// </summary>
        static string _strLastProcessedListAlias = "";
        static string _strLastProcessedListExtension = "";
        static string _strLastProcessedListObjectId = "";

        /// <summary>
        /// Reports its results only through the log, the failure CSV and the progress bar. It
        /// returns early, before any failure CSV is started, when the file is missing or a required
        /// header is absent.
        /// </summary>
        public static void BulkImportPublicListData() {
            // Bad rows include rows that fail validation and rows whose add fails. Good rows
            // include members that were added and members reported as already present.
            int iBadRows = 0;
            int iGoodRows = 0;

            // A value of -1 means the header was not seen. The check before row processing rejects
            // the file if any of the six stays at -1.
            int iColListAliasIndex = -1;
            int iColListExtensionIndex = -1;
            int iColListNameIndex = -1;
            int iColMemberTypeIndex = -1;
            int iColMemberAliasIndex = -1;
            int iColMemberExtensionIndex = -1;

            // A list cached by an earlier import is checked against the grid's selection again.
            _strLastProcessedListAlias = "";
            _strLastProcessedListExtension = "";
            _strLastProcessedListObjectId = "";

            try {
                // The path is read from the text box again at each use rather than once.
                if (!System.IO.File.Exists(Page2ChooseList.Default.textCSVFilePath.Text)) {
                    if (Debugger.IsAttached) { Debugger.Break(); }
                    Logger.Log("CSV File not found in BulkImportPublicListData on modBulkPublicListImport", true, true, false, false, true);
                    return;
                }
                // The second argument tells the reader that the first line is a header row, which
                // GetFieldHeaders and GetHeaderString depend on.
                using (CsvReader csvReader = new CsvReader(new System.IO.StreamReader(Page2ChooseList.Default.textCSVFilePath.Text), true)) {
                    // A record with fewer fields than the header yields empty strings for the
                    // missing ones. Short rows therefore fall into the validation checks below
                    // instead of throwing.
                    csvReader.MissingFieldAction = LumenWorks.Framework.IO.Csv.MissingFieldAction.ReplaceByEmpty;
                    string[] colHeaders = csvReader.GetFieldHeaders();
                    // Headers are matched case-insensitively through ToUpper, and unknown headers
                    // are ignored. If a name repeats, the last occurrence wins. For example,
                    // "list_alias" in position 2 sets iColListAliasIndex to 2.
                    for (int i = 0; i < colHeaders.Length; i++) {
                        switch (colHeaders[i].ToUpper()) {
                            case "LIST_ALIAS":
                                iColListAliasIndex = i;
                                break;
                            case "LIST_EXTENSION":
                                iColListExtensionIndex = i;
                                break;
                            case "LIST_NAME":
                                iColListNameIndex = i;
                                break;
                            case "MEMBER_TYPE":
                                iColMemberTypeIndex = i;
                                break;
                            case "MEMBER_ALIAS":
                                iColMemberAliasIndex = i;
                                break;
                            case "MEMBER_EXTENSION":
                                iColMemberExtensionIndex = i;
                                break;
                            default:
                                break;
                        }
                    }

                    // Non-short-circuit | evaluates every test, and any one missing header stops
                    // the import. LIST_NAME is required here even though it is only used when a
                    // list has to be created.
                    if (iColListAliasIndex < 0 | iColListExtensionIndex < 0 | iColMemberTypeIndex < 0 | iColMemberAliasIndex < 0 | iColMemberExtensionIndex < 0 | iColListNameIndex < 0) {
                        Logger.Log("(error) Invalid CSV format, missing one or more required column headings.  Check the help file for details.", true, true, false, false, true);
                        return;
                    }

                    // The failure log is rooted in the folder that holds the input CSV.
                    using (LoggingEx failureLog = new LoggingEx(System.IO.Directory.GetParent(Page2ChooseList.Default.textCSVFilePath.Text).ToString())) {
                                failureLog.StartLogging("PARSING_FAILURES", System.IO.Path.GetFileName(Page2ChooseList.Default.textCSVFilePath.Text), "CSV", false);
                                // The failure file's header is ERROR_REASON followed by the
                                // input's own header. Each failure line is a reason, which
                                // contains no comma, followed by the original record, so its
                                // columns line up with the input's.
                                failureLog.Log("ERROR_REASON," + csvReader.GetHeaderString(), false, false, false);
                                
                                while (csvReader.ReadNextRecord()) {
                                    // Every field is trimmed, so a field of only spaces counts as
                                    // empty in the checks below.
                                    string strListAlias = csvReader[iColListAliasIndex].Trim();
                                    string strListExtension = csvReader[iColListExtensionIndex].Trim();
                                    string strListName = csvReader[iColListNameIndex].Trim();
 
                                    string strMemberType = csvReader[iColMemberTypeIndex].Trim();
                                    string strMemberAlias = csvReader[iColMemberAliasIndex].Trim();
                                    string strMemberExtension = csvReader[iColMemberExtensionIndex].Trim();
                                    // The checks run in a fixed order: list identity, then member
                                    // identity, then member type. A row is logged with only the
                                    // first check it fails. Either an alias or an extension is
                                    // enough to identify a list or a member.
                                    if (string.IsNullOrEmpty(strListAlias) && string.IsNullOrEmpty(strListExtension)) {
                                        Logger.Log("(warning) invalid line in CSV - a list alias and/or list extension must be provided:" + csvReader.GetCurrentRawData(), true, true);
                                        iBadRows += 1;
                                        failureLog.Log("a list alias and/or list extension must be provided," + csvReader.GetCurrentRecord(), false, false, false);
                                    }
                                    else if (string.IsNullOrEmpty(strMemberAlias) && string.IsNullOrEmpty(strMemberExtension)) {
                                        Logger.Log("(warning) invalid line in CSV - a member alias and/or member extension must be provided:" + csvReader.GetCurrentRawData(), true, true);
                                        iBadRows += 1;
                                        failureLog.Log("a member alias and/or member extension must be provided," + csvReader.GetCurrentRecord(), false, false, false);
                                    }
                                    else if (string.IsNullOrEmpty(strMemberType)) {
                                        Logger.Log("(warning) invalid line in CSV - a member type must be provided:" + csvReader.GetCurrentRawData(), true, true);
                                        iBadRows += 1;
                                        failureLog.Log("a member type must be provided," + csvReader.GetCurrentRecord(), false, false, false);
                                    }
                                    else {
                                        Logger.Log(string.Format("        Adding member to list, alias={0}, extension={1}, type={2}", strMemberAlias, strMemberExtension, strMemberType), true);
                                        bool bAlreadyAMember;
                                        // The non-short-circuit | runs the call before
                                        // bAlreadyAMember is read, and that out value is set by
                                        // the call. A row counts as good if the member was added
                                        // or was reported as already a member.
                                        if (AddMemberToPublicList(strListAlias, strListExtension, strListName, strMemberType, strMemberAlias, strMemberExtension, out bAlreadyAMember) | bAlreadyAMember)
                                        {
                                            iGoodRows += 1;
                                        }
                                        else
                                        {
                                            // Every false result is logged as "could not find
                                            // member", including rows whose list was skipped or
                                            // could not be created.
                                            iBadRows += 1;
                                            failureLog.Log("could not find member by alias or extension," + csvReader.GetCurrentRecord(), false, false, false);
                                        }
                                        // Only rows that passed validation advance the progress
                                        // bar.
                                        Page4Execute.Default.IncrementProgressBar();
                                    }
                                }
                                failureLog.StopLogging();
                            }
                }
                // The summary is logged only on normal completion. An exception jumps to the catch
                // and skips it.
                Logger.Log("Finished parsing CSV.  Bad rows=" + iBadRows + ", good rows=" + iGoodRows, true, true, false, false);
            }

            catch (System.Exception ex) {
                // Any exception ends the whole import, and rows after the failing one are not
                // read.
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in BulkImportPublicListData on modBulkpublicListImport:" + ex, true, true, false, false);
            }
        }


        /// <summary>
        /// Returns true only when the list is resolved, the member is found and the member-create
        /// procedure succeeds. bAlreadyAMember comes from AddUserOrContactToPublicList and stays
        /// false on any earlier failure. Exceptions are logged and give false.
        /// </summary>
        static bool AddMemberToPublicList (string strListAlias, string strListExtension, string strListName, string strMemberType, string strMemberAlias, string strMemberExtension, out bool bAlreadyAMember) {
            bAlreadyAMember = false;
            bool blnReturn = false;

            try {
                
                string strListObjectId;
                // A cache hit needs a case-insensitive alias match, an exact case-sensitive
                // extension match and a non-empty cached id. For example, rows "Sales,100" and
                // then "SALES,100" hit the cache, while "Sales,0100" misses.
                if (string.Compare(_strLastProcessedListAlias, strListAlias, StringComparison.InvariantCultureIgnoreCase) == 0 &
                strListExtension.Equals(_strLastProcessedListExtension) &
                _strLastProcessedListObjectId.Length > 0) {
                    strListObjectId = _strLastProcessedListObjectId;
                }
                else {
                    // The cache is cleared before the lookup, so a list that is skipped or fails
                    // to be created leaves it empty and the next row looks its list up again.
                    _strLastProcessedListAlias = "";
                    _strLastProcessedListExtension = "";
                    _strLastProcessedListObjectId = "";

                    // True only when the matched grid row is selected. A list is created only when
                    // that selected row has an empty ObjectId. When no row matches, the method
                    // returns false and the row takes the "not selected" branch and is skipped.
                    if (IsListSelectedInGrid(strListAlias, strListExtension, out strListObjectId)) {
                        if (string.IsNullOrEmpty(strListObjectId)) {
                            //Log list with and/or extension not found for this alias/extension
                            Logger.Log("List not found using alias=" + strListAlias + " and extension=" + strListExtension + " - creating new list", true, true, false, false, false);
                            // The new list takes its display name, alias and extension from the
                            // current CSV row.
                            strListObjectId = CreatePublicList(strListAlias, strListExtension, strListName);
                            if (string.IsNullOrEmpty(strListObjectId)) {
                                // Failure adding new list.  Log error and return
                                Logger.Log("    Failure creating new list - skipping processing", true, true, false, false, false);
                                return false;
                            }
                        }
                    }
                    else {
                        Logger.Log("List found using alias=" + strListAlias + " and extension=" + strListExtension + ", however this list is not selected for processing - skipping.", true, false, false, false, false);
                        return false;
                    }
                    Logger.Log("[Processing list:" + strListAlias + ", " + strListExtension + "]", true, true, false, false, false);
                }
                // The cache is stored only after the list was resolved, either from the cache or
                // by a lookup or creation that succeeded.
                _strLastProcessedListAlias = strListAlias;
                _strLastProcessedListExtension = strListExtension;
                _strLastProcessedListObjectId = strListObjectId;

                string strMemberObjectId;
                // The short-circuit && calls the add procedure only when the member lookup
                // succeeded.
                if (GetMemberObjectId(strMemberAlias, strMemberExtension, strMemberType, out strMemberObjectId) && AddUserOrContactToPublicList(strListObjectId, strMemberType, strMemberObjectId, out bAlreadyAMember)) {
                    blnReturn = true;
                }
            }

            catch (System.Exception ex) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in BulkImportPublicListData on modBulkPublicListImport:" + ex, true, true, false, false);
            }
            return blnReturn;
        }

        /// <summary>
        /// Runs csp_DistributionListCreate and returns the procedure's return value as the new
        /// list's object id. It returns "" when execution fails or throws, which the caller treats
        /// as a creation failure.
        /// </summary>
        static string CreatePublicList (string strListAlias, string strListExtension, string strListName) {
            string strObjectId = "";
            var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
            try {

                conn.StartNewCommand("csp_DistributionListCreate", true);
                conn.AddCommandParam ("pDisplayName", IfxType.VarChar, strListName);
                conn.AddCommandParam ("pAlias", IfxType.VarChar, strListAlias);
                // The extension parameter is left out when the extension is empty, so the list is
                // created without an extension.
                if (strListExtension.Length > 0) {
                    conn.AddCommandParam("pDTMFAccessID", IfxType.VarChar, strListExtension);
                }
                // Passing 1 for pisPublic creates the list as public.
                conn.AddCommandParam ("pisPublic", IfxType.SmallInt, "1");

                string strReturnValue;
                DbFetchResult result = conn.ExecuteProc (out strReturnValue, "", false);
                if (result.Successful) {
                    strObjectId = strReturnValue;
                }
                else {
                    if (Debugger.IsAttached) { Debugger.Break(); }
                    Logger.Log("(error) Failure creating new public list with alias='" + strListAlias + "' in CreatePublicList on modBulkPublicListImport:" + result, true, true, false, false, false);
                }
            }

            catch (System.Exception ex) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in CreatePublicList on modBulkPublicListImport:" + ex, true, true, false, false, false);
            }
            return strObjectId;
        }

        /// <summary>
        /// Adds one user or contact to a list with csp_DistributionListMemberCreate. It returns
        /// true only when the procedure succeeds.
        /// </summary>
        static bool AddUserOrContactToPublicList (string strPublicListObjectId, string strMemberType, string strMemberObjectId, out bool bAlreadyAMember) {
            bool blnReturn = false;
            bAlreadyAMember = false;
            // Guards against an empty list id before any command is started.
            if (string.IsNullOrEmpty(strPublicListObjectId)) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) empty objectId value passed to AddUserOrContactToPublicList on modBulkPublicListImport", true, true, false, false, false);
                return false;
            }

            var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
            try {

                conn.StartNewCommand ("csp_DistributionListMemberCreate", true);

                conn.AddCommandParam ("pDistributionListObjectId", IfxType.Char, strPublicListObjectId);
                // Member slots that are not used get the string "NULL". On servers at version 8 or
                // later, one more slot is passed the same way.
                conn.AddCommandParam ("pMemberDistributionListObjectID", IfxType.Char, "NULL");
                if (GlobalItems.CurrentConnectionServer.IsConnectionVersionAtLeast(8, 0, 0, 0, 0)) {
                    conn.AddCommandParam("pMemberGlobalUserDignetObjectID", IfxType.Char, "NULL");
                }

                // The member type, compared case-insensitively, decides which slot gets the object
                // id. Any type other than USER or CONTACT returns false before the procedure runs,
                // with bAlreadyAMember left false.
                if (string.Compare(strMemberType, "USER", StringComparison.InvariantCultureIgnoreCase) == 0) {
                    conn.AddCommandParam ("pMemberGlobalUserObjectID", IfxType.Char, strMemberObjectId);
                    conn.AddCommandParam ("pMemberContactObjectID", IfxType.Char, "NULL");
                }
                else if (string.Compare(strMemberType, "CONTACT", StringComparison.InvariantCultureIgnoreCase) == 0) {
                    conn.AddCommandParam ("pMemberContactObjectID", IfxType.Char, strMemberObjectId);
                    conn.AddCommandParam ("pMemberGlobalUserObjectID", IfxType.Char, "NULL");
                }
                else {
                    Logger.Log("(warning) invalid member type value passed on AddUserOrContactToPublicList on modBulkPublicListImport:" + strMemberType, true, true, false, false, false);
                    return false;
                }

                string strReturnValue;
                DbFetchResult result = conn.ExecuteProc (out strReturnValue, "", false);
                // Any unsuccessful execution is logged as "already a member" and sets
                // bAlreadyAMember. The caller then counts the row as good.
                if (result.Successful) {
                    blnReturn = true;
                    Logger.Log("            User added", true);
                }
                else {
                    Logger.Log("            User already a member of the public list", true);
                    Logger.Log("[debug] error returned from memberadd operation=" + result, true, true, true, true, false);
                    bAlreadyAMember = true;
                }
            }

            catch (System.Exception ex) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in AddUserOrContactToPublicList on modBulkPublicListImport:" + ex, true, true, false, false, false);
            }

            return blnReturn;
        }

        /// <summary>
        /// Searches the grid in two passes: first by alias across all rows, then by extension. The
        /// first alias match decides the result even if that row is not selected. For example, with
        /// row A (alias "sales", extension "100", not selected) and row B (alias "other", extension
        /// "100", selected), a CSV row "sales,100" matches A and returns false, and the extension
        /// pass never runs. If nothing matches, or an exception occurs, it returns false with an
        /// empty id.
        /// </summary>
        static bool IsListSelectedInGrid (string strListAlias, string strListExtension, out string strListObjectId) {
            bool blnReturn = false;
            strListObjectId = "";
            try {
                //Search grid for matching alias
                foreach (UltraGridRow row in Page3SelectMultiplePublicLists.Default.gridLists.Rows){
                    // An empty alias from the CSV matches a grid row whose alias is also empty.
                    if (string.Compare(strListAlias, row.Cells["Alias"].Value.ToString(), StringComparison.InvariantCultureIgnoreCase) == 0) {
                        strListObjectId = row.Cells["ObjectId"].Value.ToString();
                        // Only a boxed bool true counts as selected.
                        if (row.Cells["selected"].Value.Equals(true)) {
                            blnReturn = true;
                        }
                        return blnReturn;
                    }
                }
                //Alias specified for public list to update not found in selected grid list of public list aliases,
                //now check for extension
                foreach (UltraGridRow row in Page3SelectMultiplePublicLists.Default.gridLists.Rows) {
                    // Unlike the cache check, the extension comparison here is case-insensitive.
                    if (strListExtension.Equals(row.Cells["DTMFAccessID"].Value.ToString(), StringComparison.InvariantCultureIgnoreCase)) {
                        strListObjectId = row.Cells["ObjectId"].Value.ToString();
                        if (row.Cells["selected"].Value.Equals(true)) {
                            blnReturn = true;
                        }
                        return blnReturn;
                    }
                }
            }

            catch (System.Exception ex) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in IsListSelectedInGrid on modBulkPublicListImport:" + ex, true, true, false, false, false);
            }
            return blnReturn;
        }

        /// <summary>
        /// Resolves a member's object id. USER goes through the user lookup, and every other type
        /// is searched among contacts. It returns false with an empty id when nothing is found.
        /// </summary>
        static bool GetMemberObjectId(string strMemberAlias, string strMemberExtension, string strMemberType, out string strMemberObjectId) {
            bool blnReturn = false;
            strMemberObjectId = "";
            // Rows from the bulk import have already been checked for this, so it only guards
            // other callers. The message box blocks until it is dismissed.
            if (strMemberAlias.Length == 0 & strMemberExtension.Length == 0) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                MessageBox.Show("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page3_SelectUsers");
                return false;
            }
            if (strMemberType.Equals("USER", StringComparison.InvariantCultureIgnoreCase)) {
                string strError;
                // For users, the lookup's own error text is logged when it fails.
                if (GlobalItems.CurrentConnectionServer.DatabaseFunctions.FindUserByAliasOrExtension(strMemberAlias, strMemberExtension, false, out _, out strMemberObjectId, out strError)) {
                    return true;
                }
                Logger.Log("    " + strError, true, true);
                return false;
            }

            try {
                DataTable rstItems;
                var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
                string strSql;
                // The contact alias lookup runs first and compares in lower case on both sides,
                // passing the lowered alias through QuerySafe as the parameter.
                if (strMemberAlias.Length > 0) {
                    // Only contacts that have a partition and are not templates are considered.
                    strSql = "SELECT Alias, DTMFAccessID, ObjectId FROM vw_Contact WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias)=?";
                    if (conn.FillDataTableBlocking (strSql, out rstItems, false, StringExtensions.QuerySafe(strMemberAlias.ToLower())).Successful && rstItems.Rows.Count > 0) {
                        // When several contacts match, the first row returned is used and a
                        // warning is logged.
                        strMemberObjectId = rstItems.Rows[0]["ObjectId"].ToString();
                        Logger.Log("        Member contact found by alias:" + rstItems.Rows[0]["Alias"], true, true, false, false, false);
                        if (rstItems.Rows.Count > 1) {
                            if (Debugger.IsAttached) { Debugger.Break(); }
                            Logger.Log("(warning) more than one member match found by alias for:" + strMemberType + ", alias=" + strMemberAlias + ", extension=" + strMemberExtension + ".  The first match found in the database was returned." , true, true, false, false, false);
                        }
                        return true;
                    }
                }

                // The extension is tried only when the alias is empty or the alias query found
                // nothing. It is matched exactly.
                if (strMemberExtension.Length > 0) {
                    strSql = "SELECT Alias, DTMFAccessID, ObjectId FROM vw_Contact WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND DTMFAccessID=?";
                    if (conn.FillDataTableBlocking (strSql, out rstItems, false, strMemberExtension).Successful && rstItems.Rows.Count > 0) {
                        strMemberObjectId = rstItems.Rows[0]["ObjectId"].ToString();
                        Logger.Log("        Member contact found by extension:" + rstItems.Rows[0]["Alias"] + ", x" + strMemberExtension, true, true, false, false, false);
                        blnReturn = true;
                        if (rstItems.Rows.Count > 1) {
                            if (Debugger.IsAttached) { Debugger.Break(); }
                            Logger.Log("(warning) more than one member match found by extension for:" + strMemberType + ", alias=" + strMemberAlias + ", extension=" + strMemberExtension + ".  The first match found in the database was returned.", true, true, false, false, false);
                        }
                    }
                }

                // This log line is also reached after a match by extension, and the outcome
                // returned is the one held in blnReturn.
                Logger.Log("        Member contact not found by alias or extension:" + strMemberAlias + ", x" + strMemberExtension, true, true, false, false, false);
            }

            catch (System.Exception ex) {
                if (Debugger.IsAttached) { Debugger.Break(); }
                Logger.Log("(error) in GetMemberObjectID on modBulkPOublicImport:" + ex, true, true, false, false, false);
            }

            return blnReturn;
        }


    }
}
