/*
 * Extracts document parameters from a NameValueCollection whose keys contain the marker Ctrl_. It
 * returns the names after the marker and their values as two parallel string arrays. A first pass
 * counts qualifying keys to size the arrays and a second pass fills them, so both passes must
 * apply the same test.
 */
using System;
using System.Collections.Specialized;


namespace Due.Utils
{
    public static class Due_DocumentsParametersFormatter
    {
        private static string[] separatore = { "Ctrl_" };

        public static void GetDocumentParameters
            (System.Collections.Specialized.NameValueCollection parametriValorizzati, out System.Array parametersNames, out System.Array parametersValues)
        {
            int numberOfValidParameters = CountValidParameters(parametriValorizzati);

            parametersNames = Array.CreateInstance(typeof(string), numberOfValidParameters);
            parametersValues = Array.CreateInstance(typeof(string), numberOfValidParameters);

            int count = 0;
            foreach (string dictionaryKey in parametriValorizzati.AllKeys)
            {
                string[] temp = dictionaryKey.Split(separatore, StringSplitOptions.RemoveEmptyEntries);

                // A key qualifies only when splitting on Ctrl_ leaves exactly two non-empty parts.
                // "txt_Ctrl_Name" yields the name "Name", while "Ctrl_Name" leaves one part and is
                // skipped.
                if (temp.GetLength(0) == 2)
                {
                    parametersNames.SetValue(temp[temp.GetUpperBound(0)], count);
                    parametersValues.SetValue(parametriValorizzati[dictionaryKey], count);
                    count++;
                }
            }
        }

        private static int CountValidParameters
            (System.Collections.Specialized.NameValueCollection parametriValorizzati)
        {

            int retVal = 0;

            foreach (string dictionaryKey in parametriValorizzati.AllKeys)
            {
                string[] temp = dictionaryKey.Split(separatore, StringSplitOptions.RemoveEmptyEntries);

                if (temp.GetLength(0) == 2)
                    retVal++;
            }

            return retVal;
        }
    }
}
