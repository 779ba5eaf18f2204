#region Using directives


using FenreTix.Classes.Globalization;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;

#endregion

namespace FenreTix.Classes.Security
{
    /// <summary>
    /// Classe per gestire un web.config e un rci.config insieme.
    /// </summary>
    public class MITEBEX_WebSecuritySet : MITEBEX_IHasName, MITEBEX_IHasName<string>, MITEBEX_IHasName_Get<string>
    {
        /// <summary>
        /// Recupera o imposta il documento xml che rappresenta il rci.config
        /// </summary>
        public string RCISecurityXml
        {
            get;
            set;
        }

        /// <summary>
        /// Recupera o imposta il documento xml che rappresenta il web.config
        /// </summary>
        public string WebConfigSecurityXml
        {
            get;
            set;
        }

        /// <summary>
        /// Crea una nuova istanza vuota
        /// </summary>
        public MITEBEX_WebSecuritySet() { }


        #region MITEBEX_IHasName<string> Members

        /// <summary>
        /// Recupera o imposta il nome di questo set di sicurezza
        /// </summary>
        public string Name
        {
            get;
            set;
        }

        #endregion
    }
}
