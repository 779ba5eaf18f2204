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
    }
}
