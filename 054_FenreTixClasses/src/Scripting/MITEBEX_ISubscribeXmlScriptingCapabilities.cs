namespace FenreTix.Classes.Scripting {
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.DesignPatterns.Singleton;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.DesignPatterns.Provider;
    using FenreTix.Classes.Data.Resources;
    using FenreTix.Classes.DesignPatterns.Mediator;
    using FenreTix.Classes.Ui;
    
    
    public interface MITEBEX_ISubscribeXmlScriptingCapabilities {
        void SubscribeScriptingCapabilities(MITEBEX_IHasXmlScriptingCapabilities scriptEngine);
    }
}
