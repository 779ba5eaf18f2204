namespace MLRUNTIMELib {
    using System.Runtime.InteropServices;
    
    
    [ComImport()]
    [GuidAttribute("20D36C7F-F93E-11D4-BE31-0020182C1E5C")]
    [CoClass(typeof(MLSupportClass))]
    public interface MLSupport : IMLSupport, IMLSupportEvent_Event {
    }
    
    [ComVisible(false)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(IMLSupportEvent), typeof(IMLSupportEvent_EventProvider))]
    public interface IMLSupportEvent_Event {
        event IMLSupportEvent_LanguageChangedEventHandler LanguageChanged;
    }
    
    internal sealed partial class IMLSupportEvent_EventProvider {
        
        event IMLSupportEvent_LanguageChangedEventHandler IMLSupportEvent_Event.LanguageChanged {
            add { this.add_LanguageChanged(value); }
            remove { this.remove_LanguageChanged(value); }
        }
    }
}
