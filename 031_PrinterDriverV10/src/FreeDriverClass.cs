/*
 * Declares the managed view of a COM printing component: a creatable coclass, a hidden dispatch
 * interface, and the integer enums its methods take. No logic runs in managed code. Every method
 * is an extern stub that the runtime routes to the registered COM object, with arguments passed by
 * reference and most results returned as VARIANTs boxed into object. Shared DispIds tie the class
 * members and the interface members to the same dispatch entries. The enum values cross the
 * boundary as plain integers, so both must stay in step with the component's type library.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using VBA;

    /// <summary>
    /// ComImport with this Guid makes new FreeDriverClass() ask COM to create the object registered
    /// under that CLSID, and construction throws a COMException if none is registered.
    /// ClassInterfaceType.None means no class interface is generated, so callers reach the object
    /// through the interfaces it lists.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("F20562A5-B352-4A98-87DC-AC8D0EF25E6A"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
    public class FreeDriverClass : _FreeDriver, FreeDriver
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means these members have no managed body; the
        /// runtime supplies a stub that forwards each call to the COM object. The return attribute
        /// marshals the result as a VARIANT, so callers get a boxed value whose type they must
        /// check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object AvviaFreePrinter();
        /// <summary>
        /// Unlike its neighbours, this returns bool rather than a VARIANT. returnJobId and
        /// returnJobName are ref, so the component can write values back into the caller's
        /// variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
        public virtual extern bool InitializeFreePrinter_GetJobProp(ref string Stampante, [MarshalAs(UnmanagedType.Struct)] ref object returnJobId, ref string returnJobName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InitializeFreePrinter(ref string Stampante);
        /// <summary>
        /// All the font arguments are ref, so a caller must pass assignable variables, not
        /// literals, and sees any change the component makes to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinter(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline);
        /// <summary>
        /// The extra short InterLinea argument makes this a separate dispatch entry with its own
        /// DispId.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern object ScriviRigaFreePrinterEx(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinterEx_Barrata(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinterExUnicode(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinterUnicode(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline);
        /// <summary>
        /// dataFax crosses as an interface pointer to a VBA Collection, so the caller must build it
        /// with that library's Collection type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object StampaArray([MarshalAs(UnmanagedType.Interface)] ref Collection dataFax, ref FontAlignment FontAlign);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object StampaBarcode(ref kBarcode BarcodeType, [MarshalAs(UnmanagedType.BStr)] ref string Barcode);
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
        public virtual extern object StampaImmagine([MarshalAs(UnmanagedType.BStr)] ref string PathFile, ref FontAlignment FontAlign);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern object TagliaCarta();

        /// <summary>
        /// get_ReverseMode and set_ReverseMode share DispId 0x68030000, the COM pattern for a
        /// property's get and put accessors. They are exposed here as two methods rather than a C#
        /// property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern bool get_ReverseMode();
        /// <summary>
        /// The value is marshaled In/Out by reference, so the caller must supply a variable and
        /// sees whatever the component leaves in it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern void set_ReverseMode([In, Out] ref bool p0);
    }

    /// <summary>
    /// FHidden keeps this interface out of type-library browsers. Its DispIds match those on
    /// FreeDriverClass, so either declaration reaches the same component entries.
    /// </summary>
    [Guid("19C0A704-F6E9-48CF-B8E1-72139B911B64"), TypeLibType(TypeLibTypeFlags.FHidden), ComImport]
    public interface FreeDriver___v0
    {
        /// <summary>
        /// Both arrays are passed by reference as System.Array, which lets the component replace or
        /// fill them.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object get_ListOfPrinterDriver(ref Array idFiscal, ref Array DescrFiscal);

        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object InitializeFreePrinter(ref string Stampante);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object AvviaFreePrinter();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ScriviRigaFreePrinter(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline);
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030007)]
        object ScriviRigaFreePrinterUnicode(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object ScriviRigaFreePrinterEx(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        object ScriviRigaFreePrinterExUnicode(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
        object StampaArray([MarshalAs(UnmanagedType.Interface)] ref Collection dataFax, ref FontAlignment FontAlign);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object StampaImmagine([MarshalAs(UnmanagedType.BStr)] ref string PathFile, ref FontAlignment FontAlign);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode(ref kBarcode BarcodeType, [MarshalAs(UnmanagedType.BStr)] ref string Barcode);
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TagliaCarta();

        /// <summary>
        /// Both accessors share one DispId. [param: In] makes the setter's value travel in one
        /// direction only.
        /// </summary>
        [DispId(0x68030002)]
        tipoPrt tipoStampante { [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }

        /// <summary>
        /// Get-only, so managed code has no accessor to set this count.
        /// </summary>
        [DispId(0x68030001)]
        short NumCaratteriStampante { [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        bool get_ReverseMode();
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_ReverseMode([In, Out] ref bool p0);

        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool InitializeFreePrinter_GetJobProp(ref string Stampante, [MarshalAs(UnmanagedType.Struct)] ref object returnJobId, ref string returnJobName);
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ScriviRigaFreePrinterEx_Barrata(ref string stringa, ref FontWidthPrt FontWidth, ref FontHeightPrt FontHeight, ref FontTypePrt fontType, ref FontAlignment FontAlign, ref bool FontUnderline, ref short InterLinea);
    }

    /// <summary>
    /// Each member has an explicit value because the integer, not the name, crosses to COM.
    /// k_Center is listed first but equals 1, and k_Left is 0, so default(FontAlignment) is k_Left.
    /// </summary>
    [Guid("7037F012-8F97-4C18-A7CA-32151EA1A323")]
    public enum FontAlignment
    {
        k_Center = 1,
        k_Left = 0,
        k_Right = 2
    }

    /// <summary>
    /// Values start at 1, so default(FontHeightPrt) is 0, which matches no named member. A
    /// zero-initialised field passed to the component carries 0, not k_h1.
    /// </summary>
    [Guid("C8797380-8203-44E6-8C00-3719732D0496")]
    public enum FontHeightPrt
    {
        k_h1 = 1,
        k_h2 = 2
    }

    /// <summary>
    /// k_A is 0, so an uninitialised FontTypePrt equals k_A.
    /// </summary>
    [Guid("59424598-D7B4-4709-90AC-03B61A6612EC")]
    public enum FontTypePrt
    {
        k_A = 0,
        k_B = 1
    }

    /// <summary>
    /// As with FontHeightPrt, values start at 1, so the zero default is not a named width.
    /// </summary>
    [Guid("D5F4157A-6CA6-4382-B25C-D754903C1B2D")]
    public enum FontWidthPrt
    {
        k_w1 = 1,
        k_w2 = 2
    }
}
