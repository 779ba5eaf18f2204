/*
 * Declares a COM interop interface through which managed code calls an unmanaged object: methods
 * that read or write a price keyed by formato, porzione, idListino and isDiminuzione, methods that
 * return descriptions for a LinguaListino, creaVariazione, eliminaVariazione and load, and get/set
 * pairs for many price, text and flag properties. Nothing is implemented here; the runtime builds
 * a wrapper that forwards each call to the COM object. The shown code sets no order of calls.
 * Every argument passes by reference, so the callee may write values back into the caller's
 * variables.
 */
using System;
using System.Runtime.InteropServices;
using stdole;

namespace zennoLia
{
    /// <summary>
    /// ComImport with this Guid binds the interface to an existing COM interface ID, which must
    /// match the one the unmanaged object accepts in QueryInterface. FDual makes it callable both
    /// through its vtable and through IDispatch with the DispIds below.
    /// </summary>
    [ComImport]
    [Guid("4DF30C06-73EF-4FC3-80A1-772C5C97A6AE")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComConversionLoss]
    public interface _Variazione
    {
        /// <summary>
        /// All four arguments are [In, Out] ref, so the unmanaged side gets pointers and may change
        /// formato, porzione, idListino or isDiminuzione in the caller.
        /// </summary>
        [DispId(1610809437)]
        double GetPrezzoVariazioneFormatoPorzione([In, Out] ref short formato, [In, Out] ref double porzione, [In, Out] ref short idListino, [In, Out] ref bool isDiminuzione);
        /// <summary>
        /// The object result is marshaled as a VARIANT (UnmanagedType.Struct), so its runtime type
        /// depends on what the unmanaged side stores and the caller must check or convert it. The
        /// price to store is the last ref argument.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1610809438)]
        object SetPrezzoVariazioneFormatoPorzione([In, Out] ref short formato, [In, Out] ref double porzione, [In, Out] ref short idListino, [In, Out] ref bool isDiminuzione, [In, Out] ref double prezzo);
        /// <summary>
        /// Results come back as BSTRs that the marshaler copies into managed strings. The same
        /// pattern repeats for the Diminuzione and Aggiunta descriptions below.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809439)]
        string DescrizioneLingua_Variazione([In, Out] ref LinguaListino lingua);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809440)]
        string DescrizioneLingua_Diminuzione_Variazione([In, Out] ref LinguaListino lingua);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809441)]
        string DescrizioneLingua_Aggiunta_Variazione([In, Out] ref LinguaListino lingua);
        [DispId(1610809442)]
        void eliminaVariazione();
        [DispId(1610809443)]
        int creaVariazione();
        /// <summary>
        /// A get_ and set_ method with the same DispId are the read and write halves of one COM
        /// property, and IDispatch tells them apart by invoke kind. Both DispIds in a pair must
        /// therefore stay equal.
        /// </summary>
        [DispId(1745027154)]
        LinguaListino get_lingua();
        [DispId(1745027154)]
        void set_lingua([In, Out] ref LinguaListino p0);
        [DispId(1610809448)]
        void load([In, Out] ref int id, [In, Out] ref LinguaListino lingua);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027152)]
        string get_descrizione();
        /// <summary>
        /// String setters take the value as a ref BSTR, so a literal cannot be passed directly;
        /// assign it to a local string first.
        /// </summary>
        [DispId(1745027152)]
        void set_descrizione([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(1745027151)]
        double get_aliquotaIva();
        [DispId(1745027151)]
        void set_aliquotaIva([In, Out] ref double p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027150)]
        string get_um();
        [DispId(1745027150)]
        void set_um([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(1745027149)]
        double get_prezzoA();
        [DispId(1745027148)]
        double get_prezzoB();
        [DispId(1745027147)]
        double get_prezzoC();
        /// <summary>
        /// For a ComImport interface the declaration order fixes each method's vtable slot.
        /// set_prezzoA must stay here, after get_prezzoC and before get_prezzoADim, even though its
        /// DispId pairs it with get_prezzoA. Moving it would send vtable calls to the wrong method.
        /// </summary>
        [DispId(1745027149)]
        void set_prezzoA([In, Out] ref double p0);
        [DispId(1745027146)]
        double get_prezzoADim();
        [DispId(1745027145)]
        double get_prezzoBDim();
        [DispId(1745027144)]
        double get_prezzoCDim();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027143)]
        string get_DescrizioneAggiunta();
        [DispId(1745027143)]
        void set_DescrizioneAggiunta([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027142)]
        string get_DescrizioneDiminuzione();
        [DispId(1745027142)]
        void set_DescrizioneDiminuzione([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(1745027141)]
        bool get_AttivaAggiunta();
        [DispId(1745027141)]
        void set_AttivaAggiunta([In, Out] ref bool p0);
        [DispId(1745027140)]
        bool get_AttivaDiminuzione();
        [DispId(1745027140)]
        void set_AttivaDiminuzione([In, Out] ref bool p0);
        [DispId(1745027148)]
        void set_prezzoB([In, Out] ref double p0);
        [DispId(1745027147)]
        void set_prezzoC([In, Out] ref double p0);
        [DispId(1745027146)]
        void set_prezzoADim([In, Out] ref double p0);
        [DispId(1745027145)]
        void set_prezzoBDim([In, Out] ref double p0);
        [DispId(1745027144)]
        void set_prezzoCDim([In, Out] ref double p0);
        /// <summary>
        /// The A, B and C getters and setters repeat for the _Mezza, _Terzo and _quarto/_Quarto
        /// groups, each with a Dim counterpart. The getter and setter order differs from group to
        /// group, and as above that order must be kept.
        /// </summary>
        [DispId(1745027137)]
        double get_prezzoA_Mezza();
        [DispId(1745027136)]
        double get_prezzoB_Mezza();
        [DispId(1745027135)]
        double get_prezzoC_Mezza();
        [DispId(1745027137)]
        void set_prezzoA_Mezza([In, Out] ref double p0);
        [DispId(1745027136)]
        void set_prezzoB_Mezza([In, Out] ref double p0);
        [DispId(1745027135)]
        void set_prezzoC_Mezza([In, Out] ref double p0);
        [DispId(1745027131)]
        void set_prezzoADim_Mezza([In, Out] ref double p0);
        [DispId(1745027130)]
        void set_prezzoBDim_Mezza([In, Out] ref double p0);
        [DispId(1745027129)]
        void set_prezzoCDim_Mezza([In, Out] ref double p0);
        [DispId(1745027131)]
        double get_prezzoADim_Mezza();
        [DispId(1745027130)]
        double get_prezzoBDim_Mezza();
        [DispId(1745027129)]
        double get_prezzoCDim_Mezza();
        [DispId(1745027128)]
        double get_prezzoADim_Terzo();
        [DispId(1745027127)]
        double get_prezzoBDim_Terzo();
        [DispId(1745027126)]
        double get_prezzoCDim_Terzo();
        [DispId(1745027125)]
        double get_prezzoADim_quarto();
        [DispId(1745027124)]
        double get_prezzoBDim_quarto();
        [DispId(1745027123)]
        double get_prezzoCDim_quarto();
        [DispId(1745027122)]
        double get_prezzoA_Quarto();
        [DispId(1745027121)]
        double get_prezzoB_Quarto();
        [DispId(1745027120)]
        double get_prezzoC_Quarto();
        [DispId(1745027122)]
        void set_prezzoA_Quarto([In, Out] ref double p0);
        [DispId(1745027121)]
        void set_prezzoB_Quarto([In, Out] ref double p0);
        [DispId(1745027120)]
        void set_prezzoC_Quarto([In, Out] ref double p0);
        [DispId(1745027125)]
        void set_prezzoADim_quarto([In, Out] ref double p0);
        [DispId(1745027124)]
        void set_prezzoBDim_quarto([In, Out] ref double p0);
        [DispId(1745027123)]
        void set_prezzoCDim_quarto([In, Out] ref double p0);
        [DispId(1745027116)]
        double get_prezzoA_Terzo();
        [DispId(1745027115)]
        double get_prezzoB_Terzo();
        [DispId(1745027114)]
        double get_prezzoC_Terzo();
        [DispId(1745027116)]
        void set_prezzoA_Terzo([In, Out] ref double p0);
        [DispId(1745027115)]
        void set_prezzoB_Terzo([In, Out] ref double p0);
        [DispId(1745027114)]
        void set_prezzoC_Terzo([In, Out] ref double p0);
        [DispId(1745027128)]
        void set_prezzoADim_Terzo([In, Out] ref double p0);
        [DispId(1745027127)]
        void set_prezzoBDim_Terzo([In, Out] ref double p0);
        [DispId(1745027126)]
        void set_prezzoCDim_Terzo([In, Out] ref double p0);
        /// <summary>
        /// The Libero1 to Libero4 groups follow the same A/B/C layout, each price a double read by
        /// its getter and written through a ref setter.
        /// </summary>
        [DispId(1745027110)]
        double get_prezzoA_Libero1();
        [DispId(1745027109)]
        double get_prezzoB_Libero1();
        [DispId(1745027108)]
        double get_prezzoC_Libero1();
        [DispId(1745027110)]
        void set_prezzoA_Libero1([In, Out] ref double p0);
        [DispId(1745027109)]
        void set_prezzoB_Libero1([In, Out] ref double p0);
        [DispId(1745027108)]
        void set_prezzoC_Libero1([In, Out] ref double p0);
        [DispId(1745027101)]
        double get_prezzoA_Libero2();
        [DispId(1745027100)]
        double get_prezzoB_Libero2();
        [DispId(1745027099)]
        double get_prezzoC_Libero2();
        [DispId(1745027101)]
        void set_prezzoA_Libero2([In, Out] ref double p0);
        [DispId(1745027100)]
        void set_prezzoB_Libero2([In, Out] ref double p0);
        [DispId(1745027099)]
        void set_prezzoC_Libero2([In, Out] ref double p0);
        [DispId(1745027092)]
        double get_prezzoA_Libero3();
        [DispId(1745027091)]
        double get_prezzoB_Libero3();
        [DispId(1745027090)]
        double get_prezzoC_Libero3();
        [DispId(1745027092)]
        void set_prezzoA_Libero3([In, Out] ref double p0);
        [DispId(1745027091)]
        void set_prezzoB_Libero3([In, Out] ref double p0);
        [DispId(1745027090)]
        void set_prezzoC_Libero3([In, Out] ref double p0);
        [DispId(1745027083)]
        double get_prezzoA_Libero4();
        [DispId(1745027082)]
        double get_prezzoB_Libero4();
        [DispId(1745027081)]
        double get_prezzoC_Libero4();
        [DispId(1745027083)]
        void set_prezzoA_Libero4([In, Out] ref double p0);
        [DispId(1745027082)]
        void set_prezzoB_Libero4([In, Out] ref double p0);
        [DispId(1745027081)]
        void set_prezzoC_Libero4([In, Out] ref double p0);
        /// <summary>
        /// On a COM interface a bool is marshaled by default as a VARIANT_BOOL, in which true is
        /// -1.
        /// </summary>
        [DispId(1745027074)]
        bool get_isVariazioneVeloce();
        [DispId(1745027074)]
        void set_isVariazioneVeloce([In, Out] ref bool p0);
        [DispId(1745027073)]
        bool get_IsHidePlusOrMinusIcon();
        [DispId(1745027073)]
        void set_IsHidePlusOrMinusIcon([In, Out] ref bool p0);
        /// <summary>
        /// The font is an OLE StdFont from stdole, marshaled as an interface pointer. The returned
        /// object wraps the unmanaged font and is not a System.Drawing font.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1745027072)]
        StdFont get_FontUser();
        /// <summary>
        /// The StdFont is passed by ref as an interface pointer, so the unmanaged side may replace
        /// the caller's reference with another font object.
        /// </summary>
        [DispId(1745027072)]
        void set_FontUser([MarshalAs(UnmanagedType.Interface), In, Out] ref StdFont p0);
    }
}
