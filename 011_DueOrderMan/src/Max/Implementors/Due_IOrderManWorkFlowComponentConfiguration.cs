/*
 * Declares configuration properties that name the loader, renderer and events handler classes of a
 * workflow component; each one maps to an optional attribute defaulting to an empty string.
 */
using System;
using System.Configuration;
namespace Due.OrderMan.Max.Implementors
{
    public interface Due_IOrderManWorkFlowComponentConfiguration
    {
        [ConfigurationPropertyAttribute("loaderClass", DefaultValue = "", IsKey = false, IsRequired = false)]
        String LoaderClass { get; set; }
        [ConfigurationPropertyAttribute("rendererClass", DefaultValue = "", IsKey = false, IsRequired = false)]
        String RendererClass { get; set; }
        [ConfigurationPropertyAttribute("eventsHandlerClass", DefaultValue = "", IsKey = false, IsRequired = false)]
        String EventsHandlerClass { get; set; }
    }
}
