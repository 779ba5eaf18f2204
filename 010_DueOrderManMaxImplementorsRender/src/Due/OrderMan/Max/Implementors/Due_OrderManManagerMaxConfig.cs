/*
 * Maps a configuration section whose WorkFlowComponents collection lists workflow components. Each
 * element carries string attributes for the enabled flag, the component key and the component,
 * loader, renderer and events handler class names. It implements
 * Due_IOrderManWorkFlowComponentConfiguration, the type the workflow component constructors take.
 */
using System.Configuration;
using Due.Utils;
using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Max.Implementors
{
	public class Due_OrderManManagerMaxConfigSection : ConfigurationSection
	{
		[ConfigurationProperty("WorkFlowComponents")]
		public Due_OrderManManagerMaxConfigSectionWorkFlowComponentsCollection WorkFlowComponents
		{
			get { return (Due_OrderManManagerMaxConfigSectionWorkFlowComponentsCollection)base["WorkFlowComponents"]; }
		}
	}

    public class Due_OrderManManagerMaxConfigSectionWorkFlowComponent : ConfigurationElement, Due_IOrderManWorkFlowComponentConfiguration
    {
        /// <summary>
        /// enabled is the only required attribute and is marked as the element key; the other
        /// attributes default to an empty string.
        /// </summary>
        [ConfigurationProperty("enabled", DefaultValue = "", IsKey = true, IsRequired = true)]
        public string Enabled
        {
            get { return (string)this["enabled"]; }
            set { this["enabled"] = value; }
        }

        public bool IsEnabled
        {
            // Only the exact string "1" counts as enabled, so "true", "01" or "1 " read as
            // disabled; the setter writes back "1" or "0".
            get { return this.Enabled == "1"; }
            set { this.Enabled = value ? "1" : "0"; }
        }

		[ConfigurationProperty("componentKey", DefaultValue = "", IsKey = false, IsRequired = false)]
        public string ComponentKey
        {
            get { return (string)this["componentKey"]; }
            set { this["componentKey"] = value; }
        }

        [ConfigurationProperty("componentClass", DefaultValue = "", IsKey = false, IsRequired = false)]
        public string ComponentClass
		{
			get { return (string)this["componentClass"]; }
			set { this["componentClass"] = value; }
		}

		[ConfigurationProperty("loaderClass", DefaultValue = "", IsKey = false, IsRequired = false)]
		public string LoaderClass
		{
			get { return (string)this["loaderClass"]; }
			set { this["loaderClass"] = value; }
		}

		[ConfigurationProperty("rendererClass", DefaultValue = "", IsKey = false, IsRequired = false)]
		public string RendererClass
		{
			get { return (string)this["rendererClass"]; }
			set { this["rendererClass"] = value; }
		}

		[ConfigurationProperty("eventsHandlerClass", DefaultValue = "", IsKey = false, IsRequired = false)]
		public string EventsHandlerClass
		{
			get { return (string)this["eventsHandlerClass"]; }
			set { this["eventsHandlerClass"] = value; }
		}

        public override string ToString()
        {
            // Example: key "Comanda" gives Component 'Comanda'.
            return "Component '" + ComponentKey + "'";
        }
    }
}
