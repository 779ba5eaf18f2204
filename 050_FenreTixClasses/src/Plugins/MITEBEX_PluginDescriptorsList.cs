/*
 * Sets up the generic XML-serializable list for plugin descriptors: each item is a "plugin"
 * element, duplicate and null items are refused, and items are checked by reflection.
 */
using System.Xml;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Plugins
{
    public class MITEBEX_PluginDescriptorsList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_PluginDescriptor>
    {
        protected override MITEBEX_PluginDescriptor GetNewItemInstance( XmlNode n )
        {
            // The node is not looked at; each item starts as an empty descriptor.
            return new MITEBEX_PluginDescriptor();
        }

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            return true;
        }

        public override string GetInnerElementTagName()
        {
            return "plugin";
        }
    }
}
