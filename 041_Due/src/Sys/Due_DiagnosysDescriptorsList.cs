/*
 * Collects diagnosis descriptors in a list and presents them as one summary, joining each item's
 * full or short text with CRLF line breaks. Each property builds its text again on every read from
 * the current items. The failed-only variant filters on each item's Result and otherwise uses the
 * same joining loop.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Due.Sys
{
	/// <summary>
	/// Lista dei messaggi di diagnosi
	/// </summary>
	public sealed class Due_DiagnosysDescriptorsList : List<Due_DiagnosysDescriptor>, Due_IDiagnosysSummary
	{
		#region Methods

		/// <summary>
		/// Ritorna la descrizione
		/// </summary>
		public override string ToString()
		{
			// Displaying the list shows every full message, one per line.
			return Description;
		}

		#endregion

		#region Properties

		/// <summary>
		/// Ritorna la descrizione di tutti i messaggi nella lista.
		/// </summary>
		public string Description
		{
			get
			{
				if (this.Count == 0)
				{
					return string.Empty;
				}

				StringBuilder sb = new StringBuilder();

				for (int i = 0; i < this.Count; i++)
				{
					Due_DiagnosysDescriptor item = this[i];

					sb.Append(item.Description);

					// The separator goes only between items, so three items give "a\r\nb\r\nc"
					// with no trailing break, and one item gives just its text.
					if (i < this.Count - 1)
					{
						sb.Append("\r\n");
					}
				}

				return sb.ToString();
			}
		}


		/// <summary>
		/// <see cref="Due_IDiagnosysSummary.ShortDescription"/>
		/// </summary>
		public string ShortDescription
		{
			get
			{
				if (this.Count == 0)
				{
					return string.Empty;
				}

				StringBuilder sb = new StringBuilder();

				for (int i = 0; i < this.Count; i++)
				{
					Due_DiagnosysDescriptor item = this[i];

					sb.Append(item.ShortDescription);

					if (i < this.Count - 1)
					{
						sb.Append("\r\n");
					}
				}

				return sb.ToString();
			}
		}

		/// <summary>
		/// <see cref="Due_IDiagnosysSummary.FailedShortDescription"/>
		/// </summary>
		public string FailedShortDescription
		{
			get
			{
				if (this.Count == 0)
				{
					return string.Empty;
				}

				StringBuilder sb = new StringBuilder();
				bool first = true;

				for (int i = 0; i < this.Count; i++)
				{
					Due_DiagnosysDescriptor item = this[i];

					// Items whose Result is not Failed add neither text nor a separator.
					if (item.Result == Due_DiagnosysResult.Failed)
					{
						if (!first)
						{
							sb.Append("\r\n");
						}

						first = false;
						sb.Append(item.ShortDescription);
					}
				}

				return sb.ToString();
			}
		}

		/// <summary>
		/// <see cref="Due_IDiagnosysSummary.NotExecutedCount"/>
		/// </summary>
		public int NotExecutedCount
		{
			get { return this.Count(d => d.Result == Due_DiagnosysResult.NotExecuted); }
		}

		/// <summary>
		/// <see cref="Due_IDiagnosysSummary.FailedCount"/>
		/// </summary>
		public int FailedCount
		{
			get { return this.Count(d => d.Result == Due_DiagnosysResult.Failed); }
		}

		/// <summary>
		/// <see cref="Due_IDiagnosysSummary.SucceededCount"/>
		/// </summary>
		public int SucceededCount
		{
			get { return this.Count(d => d.Result == Due_DiagnosysResult.Succeeded); }
		}

		#endregion
	}
}
