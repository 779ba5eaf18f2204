/*
 * Turns the workflow component entries of the configuration section into typed elements: the
 * configuration system builds each entry with CreateNewElement and identifies it by its
 * ComponentKey, and the indexer reads the entries back by position.
 */
using System.Configuration;

namespace Due.OrderMan.Max.Implementors {
    [ConfigurationCollection(typeof (Due_OrderManManagerMaxConfigSectionWorkFlowComponent))]
    public class
        Due_OrderManManagerMaxConfigSectionWorkFlowComponentsCollection : ConfigurationElementCollection {
        protected override ConfigurationElement CreateNewElement() {
            return new Due_OrderManManagerMaxConfigSectionWorkFlowComponent();
        }

        protected override object GetElementKey(ConfigurationElement element) {
            return ((Due_OrderManManagerMaxConfigSectionWorkFlowComponent) element).ComponentKey;
        }

        /// <summary>
        /// Hides the base indexer so callers get typed elements without casting; the cast holds
        /// because CreateNewElement builds every entry.
        /// </summary>
        public new Due_OrderManManagerMaxConfigSectionWorkFlowComponent this[int idx] {
            get { return (Due_OrderManManagerMaxConfigSectionWorkFlowComponent) BaseGet(idx); }
        }
    }
}
