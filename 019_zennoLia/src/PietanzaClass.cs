/*
 * Declares a COM-creatable class whose members have no managed body: every extern InternalCall
 * member is forwarded by the runtime to the COM object behind the class GUID and dispatched by its
 * DispId. Most members are get_/set_ pairs marked SpecialName that share one DispId, so each pair
 * is the read and the write side of a single COM property. Strings cross as BSTR, the font crosses
 * as a stdole StdFont interface pointer, and AttivaPietanza returns a VARIANT as object. Methods
 * and setters take ref arguments marked [In][Out], so values are marshaled both ways and the
 * callee may write back into the caller's variable.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace zennoLia;

[ComImport]
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType((short)2)]
[Guid("EE9CD1CD-B5D9-40CE-9375-198B1F431968")]
public partial class PietanzaClass : _Pietanza, Pietanza
{
    /// <summary>
    /// The result is a BSTR converted to a managed string; lingua goes by reference, so the value
    /// passed in may be changed by the call.
    /// </summary>
    [DispId(1610809459)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string DescrizioneLingua_Pietanza([In] [Out] ref LinguaListino lingua);

    /// <summary>
    /// This is the read side of lingua; sharing its DispId with set_lingua is what makes the two
    /// one COM property.
    /// </summary>
    [DispId(1745027181)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern LinguaListino get_lingua();

    /// <summary>
    /// This is the write side of lingua; p0 is passed by reference rather than by value.
    /// </summary>
    [DispId(1745027181)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_lingua([In] [Out] ref LinguaListino p0);

    /// <summary>
    /// Both id and lingua are passed by reference and copied back after the call, so the caller's
    /// variables can hold values set by the COM object.
    /// </summary>
    [DispId(1610809463)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void load([In] [Out] ref int id, [In] [Out] ref LinguaListino lingua);

    /// <summary>
    /// UnmanagedType.Struct marks the return as a VARIANT unwrapped into object, so the caller has
    /// to check the runtime type of the result; value and isPreload are in/out.
    /// </summary>
    [DispId(1610809464)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object AttivaPietanza([In] [Out] ref double value, [In] [Out] ref bool isPreload);

    /// <summary>
    /// This has the same DispId as get_SpesaTrasporto below, which makes the two the accessors of
    /// one boolean property.
    /// </summary>
    [DispId(1745027094)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_SpesaTrasporto([In] [Out] ref bool p0);

    [DispId(1745027094)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_SpesaTrasporto();

    /// <summary>
    /// The font comes back as a COM interface pointer wrapped in a stdole StdFont runtime callable
    /// wrapper.
    /// </summary>
    [DispId(1745027093)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern StdFont get_FontUser();

    /// <summary>
    /// The font is passed by reference as an interface pointer, so the object may replace the
    /// reference the caller holds.
    /// </summary>
    [DispId(1745027093)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_FontUser([In] [Out] [MarshalAs(UnmanagedType.Interface)] ref StdFont p0);

    /// <summary>
    /// This takes no arguments, so it works on whatever state the COM object already holds and
    /// reports the outcome as a bool.
    /// </summary>
    [DispId(1610809466)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool EliminaPietanza();

    /// <summary>
    /// Each boolean get_/set_ pair from here down to IsMenuGiorno maps one COM property, and the
    /// DispIds fall by one per property, from 1745027092 to 1745027086.
    /// </summary>
    [DispId(1745027092)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsPietanzaServizio();

    [DispId(1745027092)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsPietanzaServizio([In] [Out] ref bool p0);

    [DispId(1745027091)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsPietanzaSconto();

    [DispId(1745027091)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsPietanzaSconto([In] [Out] ref bool p0);

    [DispId(1745027090)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsEmettiTallon();

    [DispId(1745027090)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsEmettiTallon([In] [Out] ref bool p0);

    [DispId(1745027089)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_PremioFid_IsContributo();

    [DispId(1745027089)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_PremioFid_IsContributo([In] [Out] ref bool p0);

    [DispId(1745027088)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsIgnoraPrezziVariazioni();

    [DispId(1745027088)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsIgnoraPrezziVariazioni([In] [Out] ref bool p0);

    [DispId(1745027087)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsEmettiTallon_Riepilogativo();

    [DispId(1745027087)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsEmettiTallon_Riepilogativo([In] [Out] ref bool p0);

    [DispId(1745027086)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_IsMenuGiorno();

    [DispId(1745027086)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_IsMenuGiorno([In] [Out] ref bool p0);

    /// <summary>
    /// The datoExtra text and description getters return BSTRs converted to managed strings; their
    /// setters pass the string by reference as a BSTR in both directions.
    /// </summary>
    [DispId(1745027085)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_Testo1();

    /// <summary>
    /// The setter shares DispId 1745027085 with get_datoExtra_Testo1, so both act on the same
    /// property.
    /// </summary>
    [DispId(1745027085)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_Testo1([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027084)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_Testo2();

    [DispId(1745027084)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_Testo2([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027083)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_Testo3();

    [DispId(1745027083)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_Testo3([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027082)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_id1_Descrizione();

    [DispId(1745027082)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id1_Descrizione([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027081)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_id2_Descrizione();

    [DispId(1745027081)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id2_Descrizione([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027080)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_datoExtra_id3_Descrizione();

    [DispId(1745027080)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id3_Descrizione([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

    /// <summary>
    /// datoExtra_id1 to datoExtra_id3 carry ints and are COM properties distinct from the
    /// _Descrizione strings above, each with its own DispId.
    /// </summary>
    [DispId(1745027079)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_datoExtra_id1();

    [DispId(1745027079)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id1([In] [Out] ref int p0);

    [DispId(1745027078)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_datoExtra_id2();

    [DispId(1745027078)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id2([In] [Out] ref int p0);

    [DispId(1745027077)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern int get_datoExtra_id3();

    [DispId(1745027077)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_datoExtra_id3([In] [Out] ref int p0);

    /// <summary>
    /// TipoPremio is typed by the TipoPremioPietanza enum, which crosses as its underlying integer
    /// value.
    /// </summary>
    [DispId(1745027076)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern TipoPremioPietanza get_TipoPremio();

    [DispId(1745027076)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_TipoPremio([In] [Out] ref TipoPremioPietanza p0);

    /// <summary>
    /// ValorePremio is a double, passed as an 8-byte floating value in both accessors.
    /// </summary>
    [DispId(1745027075)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern double get_ValorePremio();

    [DispId(1745027075)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_ValorePremio([In] [Out] ref double p0);

    /// <summary>
    /// The three GiacenzaLight properties that close the class are a bool flag, a double threshold
    /// and a double quantity, each a separate COM property.
    /// </summary>
    [DispId(1745027074)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern bool get_HasGiacenzaLight();

    [DispId(1745027074)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_HasGiacenzaLight([In] [Out] ref bool p0);

    [DispId(1745027073)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern double get_SogliaSegnalazioneGiacenzaLight();

    [DispId(1745027073)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_SogliaSegnalazioneGiacenzaLight([In] [Out] ref double p0);

    [DispId(1745027072)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern double get_GiacenzaLight();

    /// <summary>
    /// Like every setter above, this passes the new value by reference, so the COM side could alter
    /// the caller's variable.
    /// </summary>
    [DispId(1745027072)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void set_GiacenzaLight([In] [Out] ref double p0);
}
