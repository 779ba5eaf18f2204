/*
 * Validates a web page's markup by sending its address to the public W3C markup validation service
 * and loading the SOAP reply into a DataSet. Validate drives the flow: it needs Url set, calls
 * RetrieveData, then fills the doctype, charset, errors and warnings from fixed tables of that
 * DataSet. Results stay in fields until Dispose clears them. The error and warning collections are
 * emptied and refilled on each Validate call.
 */
using System;
using System.Data;
using System.Text;
using System.Xml;
using System.Net;
using System.Collections.ObjectModel;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Web
{
	public class MITEBEX_W3CMarkupValidator : IDisposable
	{
		#region private fields
		private string _url;
		private string _docType;
		private System.Text.Encoding _charset;
		private Collection<ValidationError> _errors = new Collection<ValidationError>();
		private Collection<ValidationError> _warnings = new Collection<ValidationError>();

		private bool _isDisposed;
		#endregion private fields

		#region Constructors
		public MITEBEX_W3CMarkupValidator(string url)
		{
			_url = url;
		}
		#endregion Constructors

		#region Public properties
		public string Url
		{
			get { return _url; }
			set { _url = value; }
		}

		public string Doctype
		{
			get { return _docType; }
		}

		public Encoding Charset
		{
			get { return _charset; }
		}

		public Collection<ValidationError> Errors
		{
			get { return _errors; }
		}

		public Collection<ValidationError> Warnings
		{
			get { return _warnings; }
		}

		public bool IsValid
		{
			// Only errors count, so warnings never make a page invalid, and this is true before
			// any Validate call.
			get { return (_errors.Count == 0); }
		}
		#endregion Public properties

		#region Public methods
		public bool Validate()
		{
			if (String.IsNullOrEmpty(Url))
				throw new MITEBEX_ArgumentNullException(632, "Url");

			using (DataSet set = RetrieveData())
			{
				// A Fault table in the reply is reported as a WebException with
				// NameResolutionFailure status.
				if(set.Tables.Contains("Fault"))
				{
                    throw new WebException("The specified Url does not exist", WebExceptionStatus.NameResolutionFailure);
				}
				// Tables are taken by position: the second holds metadata, the fifth errors and
				// the eighth warnings. This relies on the table layout that ReadXml infers from
				// the reply.
				_errors.Clear();
				_warnings.Clear();
				ParseMetaData(set.Tables[1]);
				ParseErrors(set.Tables[4], _errors);
				ParseErrors(set.Tables[7], _warnings);
			}
			return IsValid;
		}
		#endregion Public methods

		#region Private methods
		private DataSet RetrieveData()
		{
			// The page address and output=soap12 go into the query so that the service answers
			// with XML that ReadXml can load.
			MITEBEX_UrlBuilder b = new MITEBEX_UrlBuilder("http://validator.w3.org/check");
			b["uri"] = Url;
			b["output"] = "soap12";

			using (XmlReader reader = XmlReader.Create(b.ToString()))
			{
				DataSet set = new DataSet();
				set.ReadXml(reader);
				return set;
			}
		}

		private void ParseMetaData(DataTable table)
		{
			DataRow row = table.Rows[0];
			_docType = row["doctype"].ToString();
			// Encoding.GetEncoding throws ArgumentException when .NET does not recognise the
			// reported charset name.
			_charset = Encoding.GetEncoding(row["charset"].ToString());
		}

		private void ParseErrors(DataTable table, Collection<ValidationError> col)
		{
			foreach (DataRow row in table.Rows)
			{
				// Rows without a line column, or with an empty line value, are skipped. Otherwise
				// line and col must hold integer text, or Int32.Parse throws FormatException.
				if (row.Table.Columns.Contains("line") && row["line"].ToString() != String.Empty)
				{
					int lineNumber = Int32.Parse(row["line"].ToString());
					int columnIndex = Int32.Parse(row["col"].ToString());
					string message = row["message"].ToString();
					col.Add(new ValidationError(lineNumber, columnIndex, message));
				}
			}
		}
		#endregion Private methods

		#region Private implementations

        public struct ValidationError
        {
            private int _LineNumber;
            private int _ColumnIndex;
            private string _Message;

            #region Constructors
            public ValidationError(int lineNumber, int columnIndex, string message)
            {
                _LineNumber = lineNumber;
                _ColumnIndex = columnIndex;
                _Message = message;
            }
            #endregion Constructors

            #region Public properties
            public int LineNumber
            {
                get { return _LineNumber; }
            }

            public int ColumnIndex
            {
                get { return _ColumnIndex; }
            }

            public string Message
            {
                get { return _Message; }
            }
            #endregion Public properties
        }

		#endregion Private implementations

		#region IDisposable Members
		private void Dispose(bool disposing)
		{
			if (disposing)
			{
				// The flag makes every Dispose call after the first do nothing.
				if (!_isDisposed)
				{
					_errors.Clear();
					_warnings.Clear();
					_docType = null;
					_charset = null;
					_url = null;
					_isDisposed = true;
				}
			}
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion
	}




}
