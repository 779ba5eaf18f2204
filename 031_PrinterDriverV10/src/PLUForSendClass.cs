/*
 * Declares a managed wrapper for a COM class whose code runs outside .NET. Creating it with new
 * asks COM for the object registered under the GUID below, and each member is an extern stub that
 * the runtime forwards to that object. Two string values and one double are exposed as get/set
 * pairs, and four more methods take either nothing or a by-reference array. Nothing is stored on
 * the managed side, so any state shared between calls lives only in the COM object.
 */
namespace PrinterDriverV10
{
    /// <summary>
    /// ComImport ties the class to the COM class with this GUID. ClassInterfaceType 0 (None) means
    /// no class interface of its own is exposed to COM clients, so members are reached through the
    /// two implemented interfaces. TypeLibTypeFlags 2 (FCanCreate) marks the class as creatable.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("DFDEA256-B2AA-4664-8F17-27B8A458C72C")]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute((short)0)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)2)]
    public class PLUForSendClass : PrinterDriverV10._PLUForSend, PrinterDriverV10.PLUForSend
    {
        /// <summary>
        /// MarshalAs BStr turns the COM BSTR into a managed string on return. The getter shares its
        /// DispId with set_Barcode, so late-bound callers see the pair as one property.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual string get_Barcode();
        /// <summary>
        /// The new value is passed by reference with In and Out marshaling. It goes out as a BSTR,
        /// and whatever the COM side leaves in it is copied back into the caller's variable.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual void set_Barcode([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Second string property, returned as a BSTR converted to a managed string; it shares one
        /// DispId with set_Descrizione.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual string get_Descrizione();
        /// <summary>
        /// Like set_Barcode, this takes the value by reference, so the argument must be a variable,
        /// not a literal.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual void set_Descrizione([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// A double needs no MarshalAs because it maps directly to the COM 8-byte floating type; it
        /// shares a DispId with set_Prezzo.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual double get_Prezzo();
        /// <summary>
        /// The by-reference double is copied in before the call and back out after it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public extern virtual void set_Prezzo([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] ref double p0);
        /// <summary>
        /// Takes no arguments and returns nothing, so it can only act on what the COM object
        /// already holds. A failing HRESULT surfaces as a COMException, not as a return value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        public extern virtual void SalvaPLU();
        /// <summary>
        /// Passing System.Array by reference lets the COM side hand back a SAFEARRAY as a managed
        /// array of any element type and rank. After the call the variable may refer to a different
        /// array than the one passed in.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        public extern virtual void getElencoBarcode([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] ref global::System.Array ElencoBarcode);
        /// <summary>
        /// Same by-reference array pattern as getElencoBarcode, under the next DispId.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809353)]
        public extern virtual void getElencoDescrizioni([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] ref global::System.Array ElencoDescrizioni);
        /// <summary>
        /// Same pattern again; nothing in the signature fixes the element type, so check it before
        /// casting the elements.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        public extern virtual void getElencoPrezzi([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] ref global::System.Array ElencoPrezzi);

    }
}
