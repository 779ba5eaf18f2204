/*
 * Exposes a COM object to managed code as a creatable class whose members are all extern stubs, so
 * no logic runs on the managed side and the runtime routes each call through the object's COM
 * interfaces. Creating an instance with new asks COM to build the object registered under the
 * class Guid. A failed activation, or a failing HRESULT from any call, surfaces as an exception.
 * Most members come in get_/set_ pairs that share one DispId, so late-bound IDispatch clients see
 * one property per pair. Every parameter is In and Out by reference, so the COM side may overwrite
 * the caller's variables.
 */
namespace zennoLia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ComImport, ClassInterface(ClassInterfaceType.None), ComConversionLoss, Guid("BAE9AD39-BD1A-4E77-9F1D-4CD12BB23696"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public partial class VariazioneClass : _Variazione, Variazione
    {
        /// <summary>
        /// Takes its four inputs by reference, so each must be a variable, and COM may write new
        /// values into them before the double result comes back. The short is a 16-bit value, and
        /// the bool crosses as a COM VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005D)]
        public virtual extern double GetPrezzoVariazioneFormatoPorzione([In, Out] ref short formato, [In, Out] ref double porzione, [In, Out] ref short idListino, [In, Out] ref bool isDiminuzione);
        /// <summary>
        /// Shares the first four parameters of GetPrezzoVariazioneFormatoPorzione in the same order
        /// and types, and adds a fifth double. The result is marshaled from a VARIANT, so the boxed
        /// object's runtime type depends on what COM puts in it, and an empty VARIANT arrives as
        /// null; check the type before casting.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x6003005E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern object SetPrezzoVariazioneFormatoPorzione([In, Out] ref short formato, [In, Out] ref double porzione, [In, Out] ref short idListino, [In, Out] ref bool isDiminuzione, [In, Out] ref double prezzo);
        /// <summary>
        /// The runtime turns the returned BSTR into a managed string and frees the native one, and
        /// a null BSTR arrives as null. The lingua argument goes in and comes back out by
        /// reference.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005F)]
        public virtual extern string DescrizioneLingua_Variazione([In, Out] ref LinguaListino lingua);
        /// <summary>
        /// Same shape as DescrizioneLingua_Variazione, so a caller that reuses its lingua variable
        /// afterwards sees whatever value COM left in it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030060)]
        public virtual extern string DescrizioneLingua_Diminuzione_Variazione([In, Out] ref LinguaListino lingua);
        /// <summary>
        /// Third member of the same trio, with identical marshaling: lingua by reference in, BSTR
        /// string out.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern string DescrizioneLingua_Aggiunta_Variazione([In, Out] ref LinguaListino lingua);
        /// <summary>
        /// Takes and returns nothing, so its only observable effects are a change inside the COM
        /// object or an exception raised from a failing HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030062)]
        public virtual extern void eliminaVariazione();
        /// <summary>
        /// Returns a 32-bit int straight from COM; the managed side applies no check to the value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030063)]
        public virtual extern int creaVariazione();
        /// <summary>
        /// get_lingua and set_lingua share DispId 0x68030052, so an IDispatch caller treats them as
        /// a single property read and write.
        /// </summary>
        [DispId(0x68030052), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern LinguaListino get_lingua();
        /// <summary>
        /// The setter takes the value by reference, so pass a variable; COM may change it during
        /// the call.
        /// </summary>
        [DispId(0x68030052), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_lingua([In, Out] ref LinguaListino p0);
        /// <summary>
        /// Both arguments are passed by reference, so the id and lingua variables may hold
        /// different values after the call returns. Pass copies if the originals must stay
        /// unchanged.
        /// </summary>
        [DispId(0x60030068), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void load([In, Out] ref int id, [In, Out] ref LinguaListino lingua);
        /// <summary>
        /// descrizione pairs on DispId 0x68030050, and BSTR marshaling applies in both directions.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x68030050), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern string get_descrizione();
        /// <summary>
        /// Because the string goes by reference as a BSTR, a literal cannot be passed directly; use
        /// a local, and expect it may be replaced on return.
        /// </summary>
        [DispId(0x68030050), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// aliquotaIva pairs on DispId 0x6803004F. Both sides are doubles, so the value passes
        /// through COM with no conversion.
        /// </summary>
        [DispId(0x6803004F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_aliquotaIva();
        /// <summary>
        /// Setter for aliquotaIva; the ref double means the caller's variable can be rewritten by
        /// COM.
        /// </summary>
        [DispId(0x6803004F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_aliquotaIva([In, Out] ref double p0);
        /// <summary>
        /// um pairs on DispId 0x6803004E, with BSTR marshaling as for descrizione.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6803004E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern string get_um();
        /// <summary>
        /// Setter for um, taking a BSTR by reference like set_descrizione.
        /// </summary>
        [DispId(0x6803004E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_um([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// prezzoA, prezzoB and prezzoC pair on DispIds 0x6803004D, 0x6803004C and 0x6803004B. The
        /// B and C setters are declared further down, so pairs must be matched by DispId rather
        /// than by position in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803004D)]
        public virtual extern double get_prezzoA();
        [DispId(0x6803004C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoB();
        [DispId(0x6803004B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoC();
        /// <summary>
        /// Setter for prezzoA, sharing DispId 0x6803004D with get_prezzoA.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803004D)]
        public virtual extern void set_prezzoA([In, Out] ref double p0);
        /// <summary>
        /// The Dim getters sit on 0x6803004A, 0x68030049 and 0x68030048, continuing one step below
        /// prezzoC in the same A, B, C order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803004A)]
        public virtual extern double get_prezzoADim();
        [DispId(0x68030049), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoBDim();
        [DispId(0x68030048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoCDim();
        /// <summary>
        /// DescrizioneAggiunta and DescrizioneDiminuzione pair on 0x68030047 and 0x68030046, both
        /// as BSTR strings.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030047)]
        public virtual extern string get_DescrizioneAggiunta();
        /// <summary>
        /// Setter takes the string by reference as a BSTR, so the caller's variable may be replaced
        /// by COM.
        /// </summary>
        [DispId(0x68030047), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_DescrizioneAggiunta([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x68030046), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern string get_DescrizioneDiminuzione();
        [DispId(0x68030046), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_DescrizioneDiminuzione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// AttivaAggiunta and AttivaDiminuzione are bool properties on 0x68030045 and 0x68030044.
        /// Their setters take the flag by reference, so pass a variable rather than a constant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030045)]
        public virtual extern bool get_AttivaAggiunta();
        [DispId(0x68030045), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_AttivaAggiunta([In, Out] ref bool p0);
        [DispId(0x68030044), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool get_AttivaDiminuzione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030044)]
        public virtual extern void set_AttivaDiminuzione([In, Out] ref bool p0);
        /// <summary>
        /// Setter for prezzoB on 0x6803004C, pairing with get_prezzoB above even though it is
        /// declared later.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803004C)]
        public virtual extern void set_prezzoB([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803004B)]
        public virtual extern void set_prezzoC([In, Out] ref double p0);
        /// <summary>
        /// The Dim setters pair with the getters on 0x6803004A down to 0x68030048.
        /// </summary>
        [DispId(0x6803004A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoADim([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030049)]
        public virtual extern void set_prezzoBDim([In, Out] ref double p0);
        [DispId(0x68030048), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoCDim([In, Out] ref double p0);
        /// <summary>
        /// The _Mezza group repeats the A, B, C layout on 0x68030041 down to 0x6803003F, with each
        /// letter's getter and setter sharing one DispId.
        /// </summary>
        [DispId(0x68030041), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoA_Mezza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030040)]
        public virtual extern double get_prezzoB_Mezza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003F)]
        public virtual extern double get_prezzoC_Mezza();
        /// <summary>
        /// _Mezza setters; each takes its double by reference, like the other price setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030041)]
        public virtual extern void set_prezzoA_Mezza([In, Out] ref double p0);
        [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoB_Mezza([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003F)]
        public virtual extern void set_prezzoC_Mezza([In, Out] ref double p0);
        /// <summary>
        /// Here the Dim_Mezza setters come before their getters. The pairs still line up by DispId,
        /// from 0x6803003B for A to 0x68030039 for C.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003B)]
        public virtual extern void set_prezzoADim_Mezza([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003A)]
        public virtual extern void set_prezzoBDim_Mezza([In, Out] ref double p0);
        [DispId(0x68030039), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoCDim_Mezza([In, Out] ref double p0);
        /// <summary>
        /// Dim_Mezza getters, matching the setters just above on the same three DispIds.
        /// </summary>
        [DispId(0x6803003B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoADim_Mezza();
        [DispId(0x6803003A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoBDim_Mezza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030039)]
        public virtual extern double get_prezzoCDim_Mezza();
        /// <summary>
        /// Dim_Terzo getters on 0x68030038 to 0x68030036. Their setters appear after the plain
        /// Terzo group.
        /// </summary>
        [DispId(0x68030038), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoADim_Terzo();
        [DispId(0x68030037), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoBDim_Terzo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030036)]
        public virtual extern double get_prezzoCDim_Terzo();
        /// <summary>
        /// Dim_quarto uses a lower-case q while the plain group uses Quarto. C# callers must use
        /// each spelling exactly as declared. This group sits on 0x68030035 to 0x68030033.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030035)]
        public virtual extern double get_prezzoADim_quarto();
        [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoBDim_quarto();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030033)]
        public virtual extern double get_prezzoCDim_quarto();
        /// <summary>
        /// Plain Quarto getters on 0x68030032 to 0x68030030, each pairing with a setter below on
        /// the same DispId.
        /// </summary>
        [DispId(0x68030032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoA_Quarto();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030031)]
        public virtual extern double get_prezzoB_Quarto();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030030)]
        public virtual extern double get_prezzoC_Quarto();
        /// <summary>
        /// Quarto setters, which take their doubles by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030032)]
        public virtual extern void set_prezzoA_Quarto([In, Out] ref double p0);
        [DispId(0x68030031), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoB_Quarto([In, Out] ref double p0);
        [DispId(0x68030030), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoC_Quarto([In, Out] ref double p0);
        /// <summary>
        /// Dim_quarto setters, pairing with the getters on 0x68030035 to 0x68030033.
        /// </summary>
        [DispId(0x68030035), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoADim_quarto([In, Out] ref double p0);
        [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoBDim_quarto([In, Out] ref double p0);
        [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoCDim_quarto([In, Out] ref double p0);
        /// <summary>
        /// Plain Terzo group on 0x6803002C to 0x6803002A, again with one DispId per letter shared
        /// by getter and setter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002C)]
        public virtual extern double get_prezzoA_Terzo();
        [DispId(0x6803002B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoB_Terzo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002A)]
        public virtual extern double get_prezzoC_Terzo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002C)]
        public virtual extern void set_prezzoA_Terzo([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002B)]
        public virtual extern void set_prezzoB_Terzo([In, Out] ref double p0);
        [DispId(0x6803002A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoC_Terzo([In, Out] ref double p0);
        /// <summary>
        /// Dim_Terzo setters, pairing with the getters declared earlier on 0x68030038 to
        /// 0x68030036.
        /// </summary>
        [DispId(0x68030038), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoADim_Terzo([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030037)]
        public virtual extern void set_prezzoBDim_Terzo([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030036)]
        public virtual extern void set_prezzoCDim_Terzo([In, Out] ref double p0);
        /// <summary>
        /// Libero1 to Libero4 each hold A, B and C doubles. The A members sit on 0x68030026,
        /// 0x6803001D, 0x68030014 and 0x6803000B, nine apart, with B and C one and two below each.
        /// For example, Libero2 uses 0x6803001D, 0x6803001C and 0x6803001B.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030026)]
        public virtual extern double get_prezzoA_Libero1();
        [DispId(0x68030025), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoB_Libero1();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030024)]
        public virtual extern double get_prezzoC_Libero1();
        /// <summary>
        /// Libero1 setters, sharing the DispIds of the getters above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030026)]
        public virtual extern void set_prezzoA_Libero1([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030025)]
        public virtual extern void set_prezzoB_Libero1([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030024)]
        public virtual extern void set_prezzoC_Libero1([In, Out] ref double p0);
        /// <summary>
        /// Libero2 group, on 0x6803001D to 0x6803001B.
        /// </summary>
        [DispId(0x6803001D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoA_Libero2();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001C)]
        public virtual extern double get_prezzoB_Libero2();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001B)]
        public virtual extern double get_prezzoC_Libero2();
        [DispId(0x6803001D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoA_Libero2([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001C)]
        public virtual extern void set_prezzoB_Libero2([In, Out] ref double p0);
        [DispId(0x6803001B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoC_Libero2([In, Out] ref double p0);
        /// <summary>
        /// Libero3 group, on 0x68030014 to 0x68030012.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030014)]
        public virtual extern double get_prezzoA_Libero3();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030013)]
        public virtual extern double get_prezzoB_Libero3();
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoC_Libero3();
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoA_Libero3([In, Out] ref double p0);
        [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoB_Libero3([In, Out] ref double p0);
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoC_Libero3([In, Out] ref double p0);
        /// <summary>
        /// Libero4 group, on 0x6803000B to 0x68030009, the lowest price DispIds in the class.
        /// </summary>
        [DispId(0x6803000B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoA_Libero4();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000A)]
        public virtual extern double get_prezzoB_Libero4();
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double get_prezzoC_Libero4();
        [DispId(0x6803000B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoA_Libero4([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000A)]
        public virtual extern void set_prezzoB_Libero4([In, Out] ref double p0);
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_prezzoC_Libero4([In, Out] ref double p0);
        /// <summary>
        /// isVariazioneVeloce pairs on 0x68030002 and crosses as a VARIANT_BOOL, like the other
        /// bool members.
        /// </summary>
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool get_isVariazioneVeloce();
        /// <summary>
        /// Setter takes the flag by reference, so pass a variable.
        /// </summary>
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_isVariazioneVeloce([In, Out] ref bool p0);
        /// <summary>
        /// IsHidePlusOrMinusIcon pairs on 0x68030001.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)]
        public virtual extern bool get_IsHidePlusOrMinusIcon();
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void set_IsHidePlusOrMinusIcon([In, Out] ref bool p0);
        /// <summary>
        /// FontUser, on DispId 0x68030000, is the only member whose value is a COM interface. The
        /// getter returns a runtime callable wrapper around a COM StdFont object rather than a
        /// managed copy.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern StdFont get_FontUser();
        /// <summary>
        /// The font goes by reference as an interface pointer, so COM may replace the caller's
        /// variable with another StdFont reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern void set_FontUser([In, Out, MarshalAs(UnmanagedType.Interface)] ref StdFont p0);
    }
}
