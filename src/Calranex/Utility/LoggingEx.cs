namespace Calranex.Utility
{
	using System;
	using System.IO;

	/// <summary>
	/// A separate output file, such as the PARSING_FAILURES file written beside an imported CSV
	/// </summary>
	public class LoggingEx : IDisposable
	{
		private readonly string _folder;
		private StreamWriter _writer;

		public LoggingEx(string pFolder)
		{
			_folder = pFolder;
		}

		/// <summary>
		/// The file this log writes to, once StartLogging has run
		/// </summary>
		public string CurrentLogFileName { get; private set; }

		/// <summary>
		/// Opens the file: the source file's name without its extension, the kind and the time,
		/// e.g. lists_PARSING_FAILURES_20240131_120000.CSV for lists.csv
		/// </summary>
		/// <param name="pKind">what the file holds, e.g. PARSING_FAILURES</param>
		/// <param name="pSourceFileName">the file the output belongs to</param>
		/// <param name="pExtension">extension of the new file</param>
		/// <param name="pAppend">add to the file if it is already there</param>
		/// <param name="pFirstLine">a line written first, if given</param>
		public void StartLogging(string pKind, string pSourceFileName, string pExtension, bool pAppend = false, string pFirstLine = null)
		{
			StopLogging();
			string strName = string.Format("{0}_{1}_{2:yyyyMMdd_HHmmss}.{3}", Path.GetFileNameWithoutExtension(pSourceFileName), pKind, DateTime.Now, pExtension);
			CurrentLogFileName = Path.Combine(_folder, strName);
			_writer = new StreamWriter(CurrentLogFileName, pAppend);
			if (pFirstLine != null)
			{
				_writer.WriteLine(pFirstLine);
			}
		}

		/// <summary>
		/// Writes a line to the file
		/// </summary>
		/// <param name="pText">the line</param>
		/// <param name="pAddTimeStamp">prefix the line with the time</param>
		/// <param name="pAlsoToMainLog">also write it to the application log</param>
		/// <param name="pFlush">write it through to the disk at once</param>
		public void Log(string pText, bool pAddTimeStamp = false, bool pAlsoToMainLog = false, bool pFlush = false)
		{
			if (_writer == null)
			{
				return;
			}
			_writer.WriteLine(pAddTimeStamp ? DateTime.Now.ToString("HH:mm:ss.fff") + " " + pText : pText);
			if (pFlush)
			{
				_writer.Flush();
			}
			if (pAlsoToMainLog)
			{
				Logger.Log(pText);
			}
		}

		public void StopLogging()
		{
			if (_writer != null)
			{
				_writer.Close();
				_writer = null;
			}
		}

		public void Dispose()
		{
			StopLogging();
		}
	}
}
