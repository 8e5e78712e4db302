namespace Calranex.UnityConnection.DistributionListBuilder
{
	using Calranex.Utility;
	using IBM.Data.Informix;
	using LumenWorks.Framework.IO.Csv;
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.IO;
	using System.Windows.Forms;

	/// <summary>
	/// Code extensions to handle smaller operations on the content page of utility
	/// </summary>
	public static class GlobalItems
	{
		/// <summary>
		/// Holds any command line arguments pass into the DLB via direct execution or shellexec
		/// </summary>
		internal static string CliArguments { get; set; }

		/// <summary>
		/// Terminates the application after stopping the logging and displaying the confirmation message if desired
		/// </summary>
		/// <param name="pAskToExit">True to prompt on close</param>
		internal static void FinalExit(bool pAskToExit = false)
		{
			if (pAskToExit)
			{
				// Choosing No returns without closing anything, so the application keeps running.
				if (MessageBox.Show("Are you sure you want to exit?", "Exit application?", MessageBoxButtons.YesNo) == DialogResult.No)
				{
					return;
				}
			}
			// The log is stopped before the database is closed, so any errors while closing are
			// not logged.
			Logger.StopLogging();
			if (CurrentConnectionServer.CxnDbConnection != null)
			{
				CurrentConnectionServer.CxnDbConnection.Close();
				CurrentConnectionServer.CxnDbConnection.Dispose();
			}

			// Environment.Exit ends the process right away; code after FinalExit in the caller
			// never runs.
			Environment.Exit(0);

		}

		/// <summary>
		/// Returns the filesize in CSV lines
		/// </summary>
		/// <param name="pFilePath"></param>
		/// <returns></returns>
		internal static int GetFileLineCount(string pFilePath)
		{
			int returnCount = 0;

			if (!File.Exists(pFilePath))
			{
				Logger.Log("CSV File not found in GetFileLineCount on GlobalItems", true, true, false, false, true);
				return 0;
			}

			// With headers enabled the header row is not counted, so the result is data rows only,
			// which matches the number of progress steps when every row is valid.
			using (CsvReader csv = new CsvReader(new StreamReader(pFilePath), true))
			{
				// Short rows are counted like the readers that parse the file read them, with their
				// missing fields empty, instead of throwing.
				csv.MissingFieldAction = MissingFieldAction.ReplaceByEmpty;
				while (csv.ReadNextRecord())
				{
					returnCount += 1;
				}
			}

			return returnCount;
		}

		/// <summary>
		/// Opens the html help file if it was installed and is available
		/// </summary>
		internal static void OpenHelpFile()
		{
			// The help file is looked up under a Help folder next to the executable, not in the
			// working directory.
			string helpFile = Directory.GetParent(System.Windows.Forms.Application.ExecutablePath)?.ToString() + "\\Help\\ConnectionDistributionListBuilder.htm";
			if (File.Exists(helpFile))
			{
				try
				{
					// Mono hands no document to the desktop's opener, so on Unix the opener is started by name.
					if (Environment.OSVersion.Platform == PlatformID.Unix)
						Process.Start("xdg-open", "\"" + helpFile + "\"");
					else
						Process.Start(helpFile);
				}
				catch (System.IO.FileNotFoundException)
				{
					MessageBox.Show("Error launching help file, file not found: " + helpFile);
				}
				catch (ObjectDisposedException dEx)
				{
					MessageBox.Show("Error launching help file, object disposed: " + dEx.Message);
				}
				catch (System.ComponentModel.Win32Exception wex)
				{
					MessageBox.Show("Error launching help file, Win32Exception: " + wex.Message);
				}
			}
			else
			{
				MessageBox.Show("Help file not found under install directory");
			}
		}

		/// <summary>
		/// Puts application version versus Connection version into the log
		/// </summary>
		internal static void DumpApplicationInfoToLog()
		{
			Logger.Log("*****************************************", false);
			Logger.Log("Distribution List Builder version=" + Application.ProductVersion, false);
			Logger.Log("Connection version=" + CurrentConnectionServer.UnityVersionString, false);
			Logger.Log("Logged into Connection as: " + CurrentConnectionServer.DatabaseLoginName, false);
			Logger.Log("*****************************************", false);
			Logger.Log("", false);
			Logger.Log("Search for '(error)' or '(warning)' to look for problems", false, false, true);
			Logger.Log("", false);
		}

		/// <summary>
		/// Converts an alias array to a ","-delimited string
		/// </summary>
		/// <param name="pValues"></param>
		/// <returns></returns>
		internal static string ArrayToCommaSeparatedString(string[] pValues)
		{
			string strReturn = "";
			foreach (string x in pValues)
			{
				// Each value is wrapped in double quotes without escaping quotes inside it; for
				// example ["a","b"] becomes "a","b".
				strReturn += string.Format("\"{0}\",", x);
			}
			if (strReturn.Length > 0)
			{
				strReturn = strReturn.TrimEnd(',');
			}
			return strReturn;

		}

		/// <summary>
		/// Gets/sets the current connection server database -
		/// need to have a DB object lookup root
		/// </summary>
		internal static Unity.Connection.ConnectionServer CurrentConnectionServer = new Unity.Connection.ConnectionServer();
	}
}
