// A small stand-in replacement for the LumenWorks CSV reader (LumenWorks.Framework.IO.Csv),
// written for this project. It implements only the members the program uses:
// CsvReader(TextReader, bool hasHeaders), MissingFieldAction, GetFieldHeaders(), ReadNextRecord(),
// the int indexer, FieldCount, GetCurrentRawData() and Dispose(). Parsing is done here by hand.
//
// Rules: fields are separated by ',' and records by "\r\n", "\n" or "\r". A field that starts
// (after optional spaces/tabs) with '"' is quoted: its inside is kept exactly, "" reads as one
// quote, and commas and line breaks inside belong to the field. Unquoted fields are trimmed of
// surrounding spaces and tabs. Blank (empty or whitespace-only) lines are skipped. Fields beyond
// FieldCount are ignored; missing fields are handled according to MissingFieldAction.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace LumenWorks.Framework.IO.Csv
{
	/// <summary>What to do when a record has fewer fields than FieldCount.</summary>
	public enum MissingFieldAction
	{
		/// <summary>Throw a <see cref="MissingFieldCsvException"/> (the default).</summary>
		ParseError = 0,
		/// <summary>Missing fields read as the empty string.</summary>
		ReplaceByEmpty = 1,
		/// <summary>Missing fields read as null.</summary>
		ReplaceByNull = 2,
	}

	/// <summary>Thrown when the CSV text cannot be parsed.</summary>
	[Serializable]
	public class MalformedCsvException : Exception
	{
		public MalformedCsvException() { }
		public MalformedCsvException(string message) : base(message) { }
		public MalformedCsvException(string message, Exception innerException) : base(message, innerException) { }
	}

	/// <summary>Thrown when a record has fewer fields than expected and MissingFieldAction is ParseError.</summary>
	[Serializable]
	public class MissingFieldCsvException : MalformedCsvException
	{
		public MissingFieldCsvException() { }
		public MissingFieldCsvException(string message) : base(message) { }
		public MissingFieldCsvException(string message, Exception innerException) : base(message, innerException) { }
	}

	/// <summary>Forward-only reader of comma separated text.</summary>
	public class CsvReader : IDisposable
	{
		private const char Delimiter = ',';
		private const char Quote = '"';

		private TextReader _reader;
		private readonly bool _hasHeaders;
		private bool _disposed;

		private bool _initialized;          // headers (or, without headers, the first record) have been read
		private string[] _headers = new string[0];
		private int _fieldCount;

		private List<string> _pendingFields; // first record read early to learn FieldCount (no headers)
		private string _pendingRaw;

		private string[] _current;           // current record, exactly FieldCount entries
		private string _currentRaw;
		private bool _eof;
		private long _lineNumber;            // 1-based physical line where the last parsed record started

		private int _pushback = -1;          // one character of look-ahead
		private bool _hasPushback;

		public CsvReader(TextReader reader, bool hasHeaders)
		{
			if (reader == null)
				throw new ArgumentNullException(nameof(reader));
			_reader = reader;
			_hasHeaders = hasHeaders;
			MissingFieldAction = MissingFieldAction.ParseError;
		}

		/// <summary>How records with fewer fields than FieldCount are handled. Default: ParseError.</summary>
		public MissingFieldAction MissingFieldAction { get; set; }

		/// <summary>Number of columns: the header count with headers, else the first record's field count.</summary>
		public int FieldCount
		{
			get
			{
				EnsureInitialized();
				return _fieldCount;
			}
		}

		/// <summary>The header names (trimmed like any field); empty when the reader has no headers.</summary>
		public string[] GetFieldHeaders()
		{
			EnsureInitialized();
			return (string[])_headers.Clone();
		}

		/// <summary>The current record's field at the given index.</summary>
		public string this[int field]
		{
			get
			{
				CheckDisposed();
				if (_current == null)
					throw new InvalidOperationException("No current record: call ReadNextRecord() first and check that it returned true.");
				if (field < 0 || field >= _current.Length)
					throw new ArgumentOutOfRangeException(nameof(field), field, "Field index must be between 0 and " + (_current.Length - 1) + ".");
				return _current[field];
			}
		}

		/// <summary>The current record's text exactly as read, without its line ending.</summary>
		public string GetCurrentRawData()
		{
			CheckDisposed();
			return _currentRaw;
		}

		/// <summary>Advances to the next record. Returns false at the end of the data.</summary>
		public bool ReadNextRecord()
		{
			EnsureInitialized();

			List<string> fields;
			string raw;
			if (_pendingFields != null)
			{
				fields = _pendingFields;
				raw = _pendingRaw;
				_pendingFields = null;
				_pendingRaw = null;
			}
			else if (!ReadRecord(out fields, out raw))
			{
				_current = null;
				_currentRaw = null;
				return false;
			}

			string[] record = new string[_fieldCount];
			for (int i = 0; i < _fieldCount; i++)
			{
				if (i < fields.Count)
				{
					record[i] = fields[i];
				}
				else
				{
					switch (MissingFieldAction)
					{
						case MissingFieldAction.ReplaceByEmpty:
							record[i] = string.Empty;
							break;
						case MissingFieldAction.ReplaceByNull:
							record[i] = null;
							break;
						default:
							_current = null;
							_currentRaw = raw;
							throw new MissingFieldCsvException(
								"The CSV record starting on line " + _lineNumber + " has " + fields.Count +
								" field(s) but " + _fieldCount + " were expected (field index " + i + " is missing): " + raw);
					}
				}
			}
			_current = record;
			_currentRaw = raw;
			return true;
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected virtual void Dispose(bool disposing)
		{
			if (_disposed)
				return;
			_disposed = true;
			if (disposing && _reader != null)
				_reader.Dispose();
			_reader = null;
			_current = null;
		}

		// ---------------------------------------------------------------- internals

		private void CheckDisposed()
		{
			if (_disposed)
				throw new ObjectDisposedException(GetType().FullName);
		}

		private void EnsureInitialized()
		{
			CheckDisposed();
			if (_initialized)
				return;
			_initialized = true;

			List<string> fields;
			string raw;
			if (ReadRecord(out fields, out raw))
			{
				if (_hasHeaders)
				{
					_headers = fields.ToArray();
				}
				else
				{
					_pendingFields = fields;
					_pendingRaw = raw;
				}
				_fieldCount = fields.Count;
			}
		}

		private int Next()
		{
			if (_hasPushback)
			{
				_hasPushback = false;
				return _pushback;
			}
			return _eof ? -1 : _reader.Read();
		}

		private void PushBack(int c)
		{
			_pushback = c;
			_hasPushback = true;
		}

		private static bool IsBlank(int c)
		{
			return c == ' ' || c == '\t';
		}

		/// <summary>Consumes the rest of a line ending whose first char ('\r' or '\n') was just read.</summary>
		private void FinishLineEnding(int c)
		{
			_physicalLine++;
			if (c == '\r')
			{
				int n = Next();
				if (n != '\n')
					PushBack(n);
			}
		}

		private long _physicalLine = 1;

		/// <summary>Reads the next non-blank record. Returns false at end of data.</summary>
		private bool ReadRecord(out List<string> fields, out string raw)
		{
			while (true)
			{
				bool blank;
				if (!ParseOneRecord(out fields, out raw, out blank))
					return false;
				if (!blank)
					return true;
			}
		}

		/// <summary>Parses one physical record (which may span lines inside quotes).</summary>
		private bool ParseOneRecord(out List<string> fields, out string raw, out bool blank)
		{
			fields = null;
			raw = null;
			blank = false;

			int c = Next();
			if (c == -1)
			{
				_eof = true;
				return false;
			}

			_lineNumber = _physicalLine;
			fields = new List<string>();
			StringBuilder rawText = new StringBuilder();
			StringBuilder field = new StringBuilder();
			bool anyQuoted = false;

			while (true)
			{
				// --- start of a field: c is its first character (may be -1 / line end / delimiter)
				field.Length = 0;
				while (IsBlank(c))
				{
					rawText.Append((char)c);
					c = Next();
				}

				if (c == Quote)
				{
					anyQuoted = true;
					rawText.Append((char)c);
					long startLine = _physicalLine;
					// quoted part
					while (true)
					{
						c = Next();
						if (c == -1)
							throw new MalformedCsvException("Unterminated quoted field starting on line " + startLine + ": " + rawText);
						if (c == Quote)
						{
							rawText.Append((char)c);
							int n = Next();
							if (n == Quote)
							{
								rawText.Append((char)n);
								field.Append(Quote);
								continue;
							}
							c = n;
							break;
						}
						rawText.Append((char)c);
						field.Append((char)c);
						if (c == '\r' || c == '\n')
						{
							// keep the line break inside the field exactly as written
							if (c == '\r')
							{
								int n = Next();
								if (n == '\n')
								{
									rawText.Append('\n');
									field.Append('\n');
								}
								else
								{
									PushBack(n);
								}
							}
							_physicalLine++;
						}
					}
					// after the closing quote: tolerate text up to the delimiter; trailing blanks are dropped
					StringBuilder tail = new StringBuilder();
					while (c != -1 && c != Delimiter && c != '\r' && c != '\n')
					{
						rawText.Append((char)c);
						tail.Append((char)c);
						c = Next();
					}
					field.Append(tail.ToString().TrimEnd(' ', '\t'));
					fields.Add(field.ToString());
				}
				else
				{
					// unquoted field: everything up to the delimiter or line end, trimmed
					while (c != -1 && c != Delimiter && c != '\r' && c != '\n')
					{
						rawText.Append((char)c);
						field.Append((char)c);
						c = Next();
					}
					fields.Add(field.ToString().Trim(' ', '\t'));
				}

				// --- end of field: c is ',', '\r', '\n' or -1
				if (c == Delimiter)
				{
					rawText.Append((char)c);
					c = Next();
					continue;
				}
				if (c == '\r' || c == '\n')
					FinishLineEnding(c);
				else
					_eof = true; // c == -1
				break;
			}

			raw = rawText.ToString();
			blank = !anyQuoted && fields.Count == 1 && fields[0].Length == 0;
			return true;
		}
	}
}
