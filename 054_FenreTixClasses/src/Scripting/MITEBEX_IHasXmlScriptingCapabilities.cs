/*
 * Exposes named XML script command handlers, sorted by string key, for a script engine to collect.
 */
namespace FenreTix.Classes.Scripting {
    using System.Collections.Generic;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.DesignPatterns.Factory;
    
    
    public interface MITEBEX_IHasXmlScriptingCapabilities {
        SortedList<string, MITEBEX_ScriptNodeCommandHandler> GetXmlScriptingHandlers();
    }
}
