/*
 * Lets an object register its scripting handlers with a script engine, passed in typed as
 * MITEBEX_IHasXmlScriptingCapabilities.
 */
namespace FenreTix.Classes.Scripting {
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.DesignPatterns.Provider;
    
    
    public interface MITEBEX_ISubscribeXmlScriptingCapabilities {
        void SubscribeScriptingCapabilities(MITEBEX_IHasXmlScriptingCapabilities scriptEngine);
    }
}
