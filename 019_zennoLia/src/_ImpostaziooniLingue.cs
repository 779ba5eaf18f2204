/*
 * Declares a dual COM interface with one call that has no arguments or result, and one that takes
 * a LinguaListino by reference and returns a LinguaSettings.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("306A56EF-C800-4DE2-9C89-1DA1359E8E3A")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _ImpostaziooniLingue {

        [DispId(1610809344)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void LoadImpostazioni_LingueAttive();

        /// <summary>
        /// The argument is marked [In, Out], so the COM side may overwrite the caller's lingua.
        /// </summary>
        [DispId(1610809345)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        LinguaSettings SettingsLingua([In()] [Out()] ref LinguaListino lingua);
    }
}
