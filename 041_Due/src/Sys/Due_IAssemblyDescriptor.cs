using System.Reflection;
using System.Xml.Serialization;

using Due.Utils;

namespace Due.Sys
{
    public interface Due_IAssemblyDescriptor : Due_IHasDescription, Due_IXmlSerializable
    {
        /// <summary>
        /// Raccoglie il nome di compagnia che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyCompany { get; }
        /// <summary>
        /// Raccoglie il copyright che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyCopyright { get; }
        /// <summary>
        /// Raccoglie la descrizione che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyDescription { get; }
        /// <summary>
        /// Raccoglie il nome di prodotto che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyProduct { get; }
        /// <summary>
        /// Raccoglie il titolo che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyTitle { get; }
        /// <summary>
        /// Raccoglie la versione che ha generato l'oggetto in questione.
        /// </summary>
        [XmlElement]
        string AssemblyVersion { get; }
    }
}
