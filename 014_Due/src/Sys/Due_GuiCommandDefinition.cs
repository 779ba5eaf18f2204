using System;
using System.Reflection;
using Due.MEF;

namespace Due.Sys
{
    /// <summary>
    /// Describes a GUI command: the decorated method, the plugin and component owning it, its groups and its handler
    /// </summary>
    public class Due_GuiCommandDefinition
    {
        public MethodInfo GuiCommand { get; set; }

        public Due_IPlugin Plugin { get; set; }

        public object PluginComponent { get; set; }

        public Due_GroupDefinition Group0 { get; set; }

        public Due_GroupDefinition Group1 { get; set; }

        public Delegate EventHandler { get; set; }
    }
}
