/*
 * Declares a dual COM interface, bound by its GUID to an existing COM class, whose one method
 * takes a BStr code by reference and returns an int.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("96B2CED1-1453-48B4-923D-1AC50CC92EE2")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _IButton_User {

        [DispId(1610809344)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int IsIButton_Abilitato([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string codiceIButton);
    }
}
