using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net.Mail;
using System.Text;
using System.Collections;

namespace Due.Utils
{
    public static class Due_MailUtils
	{
        public static void MailTo(this Process process, MailMessage mailMessage)
        {
            MailTo(process,
                    Due_CollectionUtils.ToDelimetedString(mailMessage.To, ';'),
                    Due_CollectionUtils.ToDelimetedString(mailMessage.CC, ';'),
                    Due_CollectionUtils.ToDelimetedString(mailMessage.Bcc, ';'),
                    mailMessage.Subject,
                    mailMessage.Body);
        }

        /// <summary>
        /// Prepares the process to open the default mail reader through a mailto uri. You should be careful with long bodies cause there is a length limit on the arguments passed to Process.Start.
        /// Creating a StartInfo with uri "mailto:recipient@example.com?subject=Hello%20again&amp;body=test" will start the user's default mail client, pre-loaded with the email 
        /// address of the recipient, the subject and body of the email message. The invalid characters % (0x25), & (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described 
        /// in the following table: % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param> 
        public static void MailTo(this Process process, IEnumerable<String> to)
        {
            MailTo(process, Due_CollectionUtils.ToDelimetedString(to, ';'), null, null, null, null);
        }

        /// <summary>
        /// Prepares the process to open the default mail reader through a mailto uri. You should be careful with long bodies cause there is a length limit on the arguments passed to Process.Start.
        /// Creating a StartInfo with uri "mailto:recipient@example.com?subject=Hello%20again&amp;body=test" will start the user's default mail client, pre-loaded with the email 
        /// address of the recipient, the subject and body of the email message. The invalid characters % (0x25), & (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described 
        /// in the following table: % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="subject"></param>
        public static void MailTo(this Process process, IEnumerable<String> to, String subject)
        {
            MailTo(process, Due_CollectionUtils.ToDelimetedString(to, ';'), null, null, subject, null);
        }

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        public static void MailTo(this Process process, IEnumerable<String> to, String subject, String body)
        {
            MailTo(process, Due_CollectionUtils.ToDelimetedString(to, ';'), null, null, subject, body);
        }

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="cc"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        public static void MailTo(this Process process, IEnumerable<String> to, IEnumerable<String> cc, String subject, String body)
		{
			MailTo(process, Due_CollectionUtils.ToDelimetedString(to, ';'), Due_CollectionUtils.ToDelimetedString(cc, ';'), null, subject, body);
		}

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="cc"></param>
        /// <param name="bcc"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        public static void MailTo(this Process process, IEnumerable<String> to, IEnumerable<String> cc, IEnumerable<String> bcc, String subject, String body)
        {
            MailTo(process,
                    to == null ? null : Due_CollectionUtils.ToDelimetedString(to, ';'),
                    cc == null ? null : Due_CollectionUtils.ToDelimetedString(cc, ';'),
                    bcc == null ? null : Due_CollectionUtils.ToDelimetedString(bcc, ';'),
                    subject, body);
        }

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="cc"></param>
        /// <param name="bcc"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        /// <param name="attachmentPath"></param>
        public static void MailTo(this Process process, IEnumerable<String> to, IEnumerable<String> cc, IEnumerable<String> bcc, String subject, String body, String attachmentPath)
        {
            MailTo(process,
                    to == null ? null : Due_CollectionUtils.ToDelimetedString(to, ';'),
                    cc == null ? null : Due_CollectionUtils.ToDelimetedString(cc, ';'),
                    bcc == null ? null : Due_CollectionUtils.ToDelimetedString(bcc, ';'),
                    subject, body, attachmentPath);
        }

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="cc"></param>
        /// <param name="bcc"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        public static void MailTo(this Process process, String to, String cc, String bcc, String subject, String body)
        {
            MailTo(process, to, cc, bcc, subject, body, null);
        }

        /// <summary>
        /// The invalid characters % (0x25), &amp; (0x26), : (0x3A), TAB (0x09), CRLF (0x0D0A), and ? (0x3F) are replaced as described in the following table: 
        /// % - %25, &amp; - %26, : - %3A, TAB - %09, ? - %3F, CRLF - %0D%0A, " - %22, SPACE - %20
        /// </summary>
        /// <param name="process"></param>
        /// <param name="to"></param>
        /// <param name="cc"></param>
        /// <param name="bcc"></param>
        /// <param name="subject"></param>
        /// <param name="body"></param>
        /// <param name="attachmentPath"></param>
        public static void MailTo(this Process process, String to, String cc, String bcc, String subject, String body, String attachmentPath)
        {
            StringBuilder stBuilder = new StringBuilder();
            stBuilder.Append(Uri.UriSchemeMailto + ':');
            stBuilder.Append(FormatMailToArgument(to));

            if (!String.IsNullOrEmpty(cc) 
                || !String.IsNullOrEmpty(bcc) 
                || !String.IsNullOrEmpty(subject) 
                || !String.IsNullOrEmpty(body)
                || !String.IsNullOrEmpty(attachmentPath))
            {
                stBuilder.Append('?');
                List<String> list = new List<string>();
                if (!String.IsNullOrEmpty(subject))
                    list.Add("subject=" + FormatMailToArgument(subject));
                if (!String.IsNullOrEmpty(body))
                    list.Add("body=" + FormatMailToArgument(body));
                if (!String.IsNullOrEmpty(cc))
                    list.Add("CC=" + FormatMailToArgument(cc));
                if (!String.IsNullOrEmpty(bcc))
                    list.Add("BCC=" + FormatMailToArgument(bcc));
                if (!String.IsNullOrEmpty(attachmentPath))
                list.Add("attachment=" + FormatMailToArgument(attachmentPath));
                stBuilder.Append(Due_CollectionUtils.ToDelimetedString(list, '&'));
            }
            process.StartInfo = new ProcessStartInfo(stBuilder.ToString());
        }


        private static string FormatMailToArgument(string argument)
        {
            if (argument == null)
                return String.Empty;

            return argument.Replace('%'.ToString(), "%25").
                            Replace('&'.ToString(), "%26").
                            Replace(':'.ToString(), "%3A").
                            Replace('\t'.ToString(), "%09").
                            Replace('\r'.ToString(), "%0D").
                            Replace('\n'.ToString(), "%0A").
                            Replace('?'.ToString(), "%3F").
                            Replace('\"'.ToString(), "%22").
                            Replace(" ", "%20");
        }
	}
}
