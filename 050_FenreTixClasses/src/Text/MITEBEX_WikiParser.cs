/*
 * Converts between a list of title/body paragraphs and plain text in which each title sits between
 * a start delimiter and an end delimiter, by default == and ||. Wikify writes the list out.
 * GetParagraphs reads such text back by finding the next start delimiter, the end delimiter after
 * it, and the following start delimiter that closes the body. The delimiters are instance fields,
 * so writing and reading must use a parser with the same pair. Any occurrence of the start
 * delimiter counts as a new title, even one inside a body.
 */
using System;
using System.Text;
using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Text
{
    /// <summary>
    /// This class provides the means by which a Text strings can  parsed and returned
    /// as Text Paragraph Objects. It can be used also as a text writing tool, creating
    /// Wiki-style text string from textParagrah Objects.
    /// </summary>
    public class MITEBEX_WikiParser
    {
        #region WIKI DELIMITERS PROPERTIES
        /// <summary>
        /// The default title Start delimiter 
        /// </summary>
        private string _titleStartDelimiter = "==";
        /// <summary>
        /// The default title end delimiter 
        /// </summary>
        private string _titleEndDelimiter = "||";

        /// <summary>
        /// Sets or Gets the title start delimiter string
        /// </summary>
        public string TitleStartDelimiter
        {
            // The value is stored as given, with no check, and both Wikify and GetParagraphs use
            // it as it stands.
            set { _titleStartDelimiter = value; }
            get { return _titleStartDelimiter; }
        }

        /// <summary>
        /// Sets or Gets the title End delimiter string
        /// </summary>
        public string TitleEndDelimiter
        {
            set { _titleEndDelimiter = value; }
            get { return _titleEndDelimiter; }
        }
        #endregion WIKI DELIMITERS PROPERTIES

        #region CONSTRUCTORS
        /// <summary>
        /// Default Constructor.
        /// </summary>
        public MITEBEX_WikiParser()
        { }

        /// <summary>
        /// Constructor allowing to specify special char for title delimitiers.
        /// </summary>
        /// <param name="titleStartDelimiter">The special character for the title start</param>
        /// <param name="titleEndDelimiter">The special character for the title end</param>
        public MITEBEX_WikiParser(string titleStartDelimiter, string titleEndDelimiter)
        {
            _titleStartDelimiter = titleStartDelimiter;
            _titleEndDelimiter = titleEndDelimiter;
        }
        #endregion CONSTRUCTORS

        #region WIKIFY
        /// <summary>
        /// Transforms the paragraphs list data in a Wiki-style string content
        /// </summary>
        /// <param name="paragraphs">The paragraph collection</param>
        /// <returns>A string containing the paragraphs wikified</returns>
        public StringBuilder Wikify(MITEBEX_ITextParagraphList paragraphs)
        {
            // Null or empty input returns an empty builder, never null.
            StringBuilder destBuffer = new StringBuilder();
            if (paragraphs == null || paragraphs.Count == 0)
            {
                return destBuffer;
            }
            foreach (MITEBEX_TextParagraph par in paragraphs)
            {
                // Each paragraph becomes start delimiter, title, end delimiter and newline, then
                // body and newline. For example, title Intro and body Hi give ==Intro|| with Hi on
                // the next line.
                destBuffer.Append(_titleStartDelimiter);
                destBuffer.Append(par.Title);
                destBuffer.AppendLine(_titleEndDelimiter);
                destBuffer.AppendLine(par.Body);
            }
            return destBuffer;
        }

        #endregion WIKIFY

        #region FIND PARAGRAPHS
        /// <summary>
        /// Returns a paragraph list from a WIKI-style textual description
        /// </summary>
        /// <param name="src">The source text containing paragraph titles and body content with Wiki delimitiers</param>
        /// <returns>The paragraph list extracted by the text provided</returns>
        public MITEBEX_ITextParagraphList GetParagraphs(string src)
        {
            #region 1 - check input parameters
            MITEBEX_ITextParagraphList pars = new MITEBEX_TextParagraphList();

            // Input that MITEBEX_Utils.HasReadableContent rejects throws parser error 1301 before any
            // parsing starts.
            if (!MITEBEX_Utils.HasReadableContent(src))
            {
                throw new MITEBEX_ParserException(1301, "The source text must be not null and not empty");
            }

            // body cannot be parsed starting with a carriage return or blank spaces
            src = src.Trim();

            // This check runs after trimming, so whitespace or newlines before the first title are
            // allowed, but any other leading text throws 1302.
            if (!src.StartsWith(_titleStartDelimiter))
            {
                throw new MITEBEX_ParserException(1302, "The source text must start with the title start delimiter '" + _titleStartDelimiter + "'");
            }
            #endregion 1
            #region 2 - Looks up the whole text

            // offSet is where the next title search starts; it becomes the index of the following
            // title, or -1 when none exists, which ends the loop. Trace for ==A||x ==B||y: title A
            // ends at 3, and the body runs from 5 to the == at 7, giving x. From 7, title B ends
            // at 10; with no later == the body is y and offSet becomes -1.
            int offSet = 0;
            do
            {
                int idxStartTitleTag = src.IndexOf(_titleStartDelimiter, offSet);
                if (idxStartTitleTag < 0) break; // if the search is over terminate the body search

                // the title has been found: it must have an end title delimiter
                int idxEndTitleTag = src.IndexOf(_titleEndDelimiter, idxStartTitleTag + _titleStartDelimiter.Length);

                // the title end delimiter hasn't been found: the text parsing fails
                if (idxEndTitleTag < 0)
                {
                    // The index in the message refers to the trimmed text.
                    throw new MITEBEX_ParserException(1303, "Can't find the title end delimiter '" + _titleEndDelimiter + "' after index " + idxStartTitleTag);
                }

                // The title has been found: so training and leading blanks are removed
                string title = src.Substring(idxStartTitleTag + _titleStartDelimiter.Length, idxEndTitleTag - idxStartTitleTag - _titleStartDelimiter.Length).Trim();

                // Returns the index in which the body start - right after the end title delimiter string
                int idxBodyStart = idxEndTitleTag + _titleEndDelimiter.Length;
                // The body ends where the next start delimiter begins, and the next title search
                // also starts there.
                int idxBodyEnd = src.IndexOf(_titleStartDelimiter, idxBodyStart);

                string body;
                // With no following title, the body runs to the end of the text.
                if (idxBodyEnd < 0)
                {
                    // no more body delimiters of body end have been foun - this should be the last body of the text
                    body = src.Substring(idxBodyStart, src.Length - idxBodyStart).Trim();
                }
                else
                {
                    // if the body has been found
                    body = src.Substring(idxBodyStart, idxBodyEnd - idxBodyStart).Trim();
                }
                // only paragraphs with a title or a body are added
                if ((title != null && title.Length > 0) || (body != null && body.Length > 0))
                {
                    // Pairs with both title and body empty, such as ==||, are dropped, so the
                    // result can hold fewer items than there are titles in the text.
                    MITEBEX_TextParagraph par = new MITEBEX_TextParagraph();
                    par.Title = title;
                    par.Body = body;
                    pars.Add(par);
                }
                offSet = idxBodyEnd;
            } while (offSet >= 0);
            #endregion 2
            return pars;
        }
        #endregion FIND PARAGRAPHS
    }
}
