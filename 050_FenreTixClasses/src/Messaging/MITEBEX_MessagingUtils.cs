/*
 * Builds a mailto URI from recipient, cc, bcc, subject, body and attachment strings and hands it
 * to the shell, which opens the system's default mail handler.
 */
using System;
using System.Diagnostics;
using System.Text;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Messaging
{
	public static class MITEBEX_MessagingUtils
	{
		public static void OpenDefaultEmailClient(string mailToCsvList, string ccCsvList, string bccCsvList, string subjectCsvList, string bodyCsvList, string attachedFilePath)
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(string.Format("mailto:{0}", MITEBEX_Utils.SafeCastToString(mailToCsvList).Replace("&", "_")));
			// Marks where the first header starts, so its leading '&' can later become the '?'
			// that begins the query.
			int headerStart = sb.Length;

			if (MITEBEX_Utils.HasReadableContent(ccCsvList))
				sb.Append(string.Format("&cc={0}", ccCsvList.Replace("&", "_")));
			if (MITEBEX_Utils.HasReadableContent(bccCsvList))
				sb.Append(string.Format("&bcc={0}", bccCsvList.Replace("&", "_")));
			if (MITEBEX_Utils.HasReadableContent(subjectCsvList))
				sb.Append(string.Format("&subject={0}", subjectCsvList.Replace("&", "_")));
			if (MITEBEX_Utils.HasReadableContent(bodyCsvList))
				sb.Append(string.Format("&body={0}", bodyCsvList.Replace("&", "_")));
			if (MITEBEX_Utils.HasReadableContent(attachedFilePath))
				sb.Append(string.Format("&Attach=\"{0}\"", attachedFilePath.Replace("&", "_")));
					
			// For example, "mailto:a@x&subject=Hi" becomes "mailto:a@x?subject=Hi"; with no
			// headers the URI stays as it is.
			if (sb.Length > headerStart)
				sb[headerStart] = '?';
			Process p = new Process();

			p.StartInfo.FileName = sb.ToString();
			p.StartInfo.UseShellExecute = true;
			p.StartInfo.RedirectStandardOutput = false;

			p.Start();
			// Disposing releases only the Process handle; the mail client that was launched keeps
			// running.
			p.Dispose();
		}
	}
}
