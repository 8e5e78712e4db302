namespace Calranex.Utility
{
	using System;
	using System.IO;
	using System.Windows.Forms;

	/// <summary>
	/// The application log: one text file per run of the log (started by the first line after
	/// StopLogging), optionally echoed into a RichTextBox such as page 4's progress box.
	/// </summary>
	public static class Logger
	{
		private static readonly object _lock = new object();
		private static StreamWriter _logFileWriter;
		private static RichTextBox _outputControl;

		/// <summary>
		/// Writes [debug] lines too, and lets the pages break into an attached debugger
		/// </summary>
		public static bool DebugMode { get; set; }

		/// <summary>
		/// The file the log writes to now, or wrote to last after StopLogging
		/// </summary>
		public static string CurrentLogFileName { get; private set; }

		/// <summary>
		/// Folder of the log files; a Logs folder beside the program unless set
		/// </summary>
		public static string LogFolder { get; set; } = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs");

		public static int ErrorCount { get; private set; }
		public static int WarningCount { get; private set; }

		/// <summary>
		/// Every line logged from now on is also added to this control
		/// </summary>
		public static void AttachRichTextEditControl(RichTextBox pControl)
		{
			_outputControl = pControl;
		}

		/// <summary>
		/// Adds a line to the log
		/// </summary>
		/// <param name="pText">the line</param>
		/// <param name="pAddTimeStamp">prefix the line with the time</param>
		/// <param name="pShowInOutputControl">also add it to the attached RichTextBox</param>
		/// <param name="pSkipIssueCount">do not count "(error)" or "(warning)" in this line</param>
		/// <param name="pDebugOnly">write it only in DebugMode</param>
		/// <param name="pShowMessageBox">also show it to the user</param>
		/// <param name="pWriteToConsole">also write it to the console</param>
		public static void Log(string pText, bool pAddTimeStamp = true, bool pShowInOutputControl = true, bool pSkipIssueCount = false,
			bool pDebugOnly = false, bool pShowMessageBox = false, bool pWriteToConsole = false)
		{
			if (pDebugOnly && !DebugMode)
			{
				return;
			}
			pText = pText ?? "";
			string strLine = pAddTimeStamp ? DateTime.Now.ToString("HH:mm:ss.fff") + " " + pText : pText;

			lock (_lock)
			{
				if (!pSkipIssueCount)
				{
					if (pText.IndexOf("(error)", StringComparison.OrdinalIgnoreCase) >= 0)
						ErrorCount++;
					if (pText.IndexOf("(warning)", StringComparison.OrdinalIgnoreCase) >= 0)
						WarningCount++;
				}
				try
				{
					if (_logFileWriter == null)
					{
						StartLogging();
					}
					_logFileWriter.WriteLine(strLine);
					_logFileWriter.Flush();
				}
				catch (IOException ex)
				{
					Console.Error.WriteLine("Error writing log file " + CurrentLogFileName + ": " + ex.Message);
				}
			}

			if (pWriteToConsole)
			{
				Console.WriteLine(strLine);
			}
			if (pShowInOutputControl)
			{
				AddToOutputControl(strLine);
			}
			if (pShowMessageBox)
			{
				MessageBox.Show(pText);
			}
		}

		/// <summary>
		/// Closes the current log file; the next line starts a new one
		/// </summary>
		public static void StopLogging()
		{
			lock (_lock)
			{
				if (_logFileWriter == null)
				{
					return;
				}
				_logFileWriter.WriteLine("Errors logged=" + ErrorCount + ", warnings logged=" + WarningCount);
				_logFileWriter.Close();
				_logFileWriter = null;
			}
		}

		private static void StartLogging()
		{
			Directory.CreateDirectory(LogFolder);
			ErrorCount = 0;
			WarningCount = 0;
			CurrentLogFileName = Path.Combine(LogFolder, string.Format("DistributionListBuilder_{0:yyyyMMdd_HHmmss_fff}.log", DateTime.Now));
			_logFileWriter = new StreamWriter(CurrentLogFileName, true);
		}

		private static void AddToOutputControl(string pLine)
		{
			RichTextBox box = _outputControl;
			if (box == null || box.IsDisposed)
			{
				return;
			}
			// Worker tasks log too; the line is added on the control's own thread.
			if (box.InvokeRequired)
			{
				box.Invoke(new Action<string>(AddToOutputControl), pLine);
				return;
			}
			box.AppendText(pLine + Environment.NewLine);
		}
	}
}
