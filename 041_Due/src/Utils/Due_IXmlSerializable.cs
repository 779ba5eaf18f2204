/*
 * Two ToXml overloads: one returns a StringBuilder, the other takes one as an argument.
 */
using System.Text;

namespace Due.Utils
{
    public interface Due_IXmlSerializable
    {
        StringBuilder ToXml();
        void ToXml(StringBuilder sb);
    }
}
