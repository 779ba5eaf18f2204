using System.Xml;
using System.Xml.Xsl;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// Compiles an XSL style sheet kept as an xml node.
    /// </summary>
    public class MITEBEX_CompositeXslCompiledTransform : MITEBEX_Initialize<XmlNode>
    {
        public XslCompiledTransform CompiledTransform { get; private set; }

        public void Initialize(XmlNode value, MITEBEX_IIdentityProfile identity)
        {
            if (value == null) throw new MITEBEX_ArgumentNullException(1293, "value", "Cannot compile a null style sheet");
            XslCompiledTransform t = new XslCompiledTransform();
            using (XmlReader r = new XmlNodeReader(value))
                t.Load(r, XsltSettings.Default, new XmlUrlResolver());
            CompiledTransform = t;
        }
    }
}
