using System;
using System.Text;
using System.Text.RegularExpressions;

namespace CalvaViaUploader.Helper
{
    /// <summary>
    /// Aiuta a gestire l'aggiornamento degli URL Rewrite.
    /// </summary>
    public static class StringHelper
    {
        /// <summary>
        /// Ritorna una stringa casuale.
        /// </summary>
        /// <param name="minLength">Lunghezza minima.</param>
        /// <param name="maxLength">Lunghezza massima.</param>
        /// <param name="paddingChar">Carattere da utilizzare per portare la stringa alla lunghezza minima.</param>
        /// <returns>Stringa casuale</returns>
        public static string GetRandomString(int minLength, int maxLength, char paddingChar)
        {
            string textValue = Math.Abs(Guid.NewGuid().ToString().GetHashCode()).ToString();
            if (textValue.Length > maxLength)
            {
                return textValue.Substring(0, maxLength);
            }
            else
            {
                if (textValue.Length < minLength)
                {
                    return textValue.PadLeft(minLength, paddingChar);
                }
            }
            return textValue;
        }

        /// <summary>
        /// Ritorna una stringa del parametro di input adatta ad essere utilizzata come URL Rewrite.
        /// </summary>
        /// <param name="urlRewrite">Stringa dell'URL Rewrite</param>
        /// <returns>Una stringa adatta ad essere utilizzata come URL Rewrite</returns>
        public static string toLinkRewrite(string urlRewrite)
        {
            string output = urlRewrite;
            string[] items = RemoveSpecialCharacters(output).Replace("\\", string.Empty).Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            output = String.Join("-", items);
            if (output.Length > 128)
            {
                output = output.Substring(0, 128);
            }
            return output;
        }

        /// <summary>
        /// Rimuove dalla stringa i caratteri non ammessi.
        /// </summary>
        /// <param name="str">Stringa input</param>
        public static string RemoveSpecialCharacters(string str)
        {
            // Create a StringBuilder to store our result.
            StringBuilder result = new StringBuilder();
            for (int i = 0; i < str.Length; i++)
            {
                // If we find an A-Z or a space we append it.
                if ((str[i] >= '0' && str[i] <= '9') || (str[i] >= 'A' && str[i] <= 'Z') || (str[i] >= 'a' && str[i] <= 'z') || (str[i] == ' ' || str[i] == '-' || str[i] == '_'))
                {
                    result.Append(str[i]);
                }
            }
            // Return our string.
            return result.ToString();
        }

        /// <summary>
        /// Rimuove tutti i tag html presenti nella stringa.
        /// </summary>
        /// <param name="str">Stringa input</param>
        private static string RemoveHtmlTagsFrom(string str)
        {
            return _htmlTagRegex.Replace(str, string.Empty);
        }

        /// <summary>
        /// Ritorna una stringa contenente il nome del prodotto.
        /// </summary>
        /// <param name="name">Stringa contenente il nome del prodotto</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome Prodotto su PrestaShop.</returns>
        public static string toName(string name)
        {
            string output = RemoveHtmlTagsFrom(name)
                .Replace("&nbsp;", " ")
                .Replace("&quot;", "\"")
                .Replace("&amp;", "&")
                .Replace("&apos;", "'")
                .Replace("&lt;", string.Empty)
                .Replace("&gt;", string.Empty)
                .Replace("<", string.Empty)
                .Replace(">", string.Empty)
                .Replace("=", string.Empty)
                .Replace("#", string.Empty)
                .Replace("{", string.Empty)
                .Replace("}", string.Empty)
                .Replace("\r\n", string.Empty)
                .Replace("\\", string.Empty)
                .Replace("\"", string.Empty)
                .Trim();
            if (output.Length > 128)
            {
                output = output.Substring(0, 128);
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il meta title.
        /// </summary>
        /// <param name="value">Stringa contenente il meta title</param>
        /// <returns>Stringa adatta ad essere utilizzata come Meta Title su PrestaShop.</returns>
        public static string ToMetaTitle(string value)
        {
            string output = StringHelper.RemoveHtmlTagsFrom(value)
                .Replace("&nbsp;", " ")
                .Replace("&quot;", "\"")
                .Replace("&amp;", "&")
                .Replace("&apos;", "'")
                .Replace("&lt;", string.Empty)
                .Replace("&gt;", string.Empty)
                .Replace("<", string.Empty)
                .Replace(">", string.Empty)
                .Replace("=", string.Empty)
                .Replace("{", string.Empty)
                .Replace("}", string.Empty)
                .Replace("\r\n", string.Empty)
                .Replace("\\", string.Empty)
                .Replace("\"", string.Empty)
                .Trim();
            if (output.Length > 70)
            {
                output = output.Substring(0, 70);
            }
            return output;            
        }

        /// <summary>
        /// Ritorna una stringa contenente il nome del prodotto.
        /// </summary>
        /// <param name="name">Stringa contenente il nome del prodotto</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome Prodotto su PrestaShop.</returns>
        public static string ToProductName(string name)
        {
            string output = string.Empty;

            foreach (char character in name)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals('=')  || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            
            output = output
                .Replace("&nbsp;", " ")
                .Replace("&quot;", "\"")
                .Replace("&amp;", "&")
                .Replace("&apos;", "'")
                .Replace("&lt;", string.Empty)
                .Replace("&gt;", string.Empty);
            
            // Rimozione ulteriore caratteri spurri
            output = output.Replace(";", string.Empty);
            
            if (output.Length > 128)
            {
                output = output.Substring(0, 128);
            }

            return output;
        }

        /// <summary>
        /// Ritorna la stringa in input resa compatibile col campo Articolo del PrestaShop.
        /// </summary>
        /// <param name="value">Stringa da rendere compatibile.</param>
        /// <returns>Stringa resa compatibile col campo Articolo del PrestaShop.</returns>
        public static string ToProductReference(string value)
        {
            string output = string.Empty;
            
            foreach (char character in value)
            {
                string allowedString = string.Empty;
                if (char.IsLetterOrDigit(character)
                    || character.Equals('-')
                    || character.Equals('_') 
                    || character.Equals('#') 
                    || character.Equals('\\')
                    || character.Equals('/')
                    || character.Equals('.'))
                {
                    allowedString = character.ToString();
                }
                else
                {
                    allowedString = string.Empty;
                }
                output += allowedString;
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il nome della categoria.
        /// </summary>
        /// <param name="name">Stringa contenente il nome della categoria</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome Categoria su PrestaShop.</returns>
        public static string ToCategoryName(string name)
        {
            string output = string.Empty;

            foreach (char character in name)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il nome della caratteristica.
        /// </summary>
        /// <param name="name">Stringa contenente il nome della caratteristica</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome Caratteristica su PrestaShop.</returns>
        public static string ToFeatureName(string name)
        {
            string output = string.Empty;

            foreach (char character in name)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il valore della caratteristica.
        /// </summary>
        /// <param name="value">Stringa contenente il valore della caratteristica</param>
        /// <returns>Stringa adatta ad essere utilizzata come Valore Caratteristica su PrestaShop.</returns>
        public static string ToFeatureValue(string value)
        {
            string output = string.Empty;

            foreach (char character in value)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il nome del produttore
        /// </summary>
        /// <param name="name">Stringa contenente il nome del produttore</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome Produttore su PrestaShop.</returns>
        public static string ToMakerName(string name)
        {
            string output = string.Empty;

            foreach (char character in name)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }
        
        /// <summary>
        /// Ritorna una stringa contenente il nome della combinazione.
        /// </summary>
        /// <param name="name">Stringa contenente il nome della combinazione.</param>
        /// <returns>Stringa adatta ad essere utilizzata come Nome di una Combinazione su PrestaShop.</returns>
        public static string ToOptionName(this string name)
        {
            string output = string.Empty;

            foreach (char character in name)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }

        /// <summary>
        /// Ritorna una stringa contenente il valore della combinazione.
        /// </summary>
        /// <param name="value">Stringa contenente il valore della combinazione.</param>
        /// <returns>Stringa adatta ad essere utilizzata come Valore di una Combinazione su PrestaShop.</returns>
        public static string ToOptionValue(string value)
        {
            string output = string.Empty;

            foreach (char character in value)
            {
                string output_piece = string.Empty;
                if (character.Equals('<') || character.Equals('>') || character.Equals('#') || character.Equals(';') || character.Equals('=') || character.Equals('{') || character.Equals('}'))
                {
                    output_piece = string.Empty;
                }
                else
                {
                    output_piece = character.ToString();
                }
                output += output_piece;
            }
            return output;
        }

        private static Regex _htmlTagRegex = new Regex("<.*?>", RegexOptions.Compiled);
    }
}
