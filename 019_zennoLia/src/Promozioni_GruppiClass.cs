/*
 * Wraps a third creatable COM class with the same layout. The Guid identifies the class activated
 * on construction, and every member is extern, forwarding to the COM object. Properties come as
 * set_/get_ pairs sharing a DispId, including one typed as kTipoPromo.
 */
using System;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("34FA3763-82EB-4B07-9620-E75D346C8AD4")]
[ComImport]
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public partial class Promozioni_GruppiClass : _Promozioni_Gruppi, Promozioni_Gruppi
{
    [DispId(1745027079)]
    public extern virtual void set_id([In][Out] ref int p0);

    [DispId(1745027079)]
    public extern virtual int get_id();

    [DispId(1745027078)]
    public extern virtual void set_idTestata([In][Out] ref int p0);

    [DispId(1745027078)]
    public extern virtual int get_idTestata();

    /// <summary>
    /// The description string is marshaled as a BSTR in both directions because the ref parameter
    /// is [In][Out].
    /// </summary>
    [DispId(1745027077)]
    public extern virtual void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027077)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_descrizione();

    [DispId(1745027076)]
    public extern virtual void set_Priorita([In][Out] ref int p0);

    [DispId(1745027076)]
    public extern virtual int get_Priorita();

    [DispId(1745027075)]
    public extern virtual void set_DataCreaz([In][Out] ref DateTime p0);

    [DispId(1745027075)]
    public extern virtual DateTime get_DataCreaz();

    [DispId(1745027074)]
    public extern virtual void set_DataAgg([In][Out] ref DateTime p0);

    [DispId(1745027074)]
    public extern virtual DateTime get_DataAgg();

    [DispId(1745027073)]
    public extern virtual void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027073)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_UtenteUltimoAccesso();

    [DispId(1745027072)]
    public extern virtual void set_IdTipoPromo([In][Out] ref kTipoPromo p0);

    [DispId(1745027072)]
    public extern virtual kTipoPromo get_IdTipoPromo();

    /// <summary>
    /// These four methods use DispIds distinct from the property pairs. Each returns a bool, and
    /// each except Save takes an id by ref that the COM side may modify.
    /// </summary>
    [DispId(1610809352)]
    public extern virtual bool init([In][Out] ref int locId);

    [DispId(1610809353)]
    public extern virtual bool Save();

    [DispId(1610809355)]
    public extern virtual bool isUsedOnDB([In][Out] ref int locId);

    [DispId(1610809356)]
    public extern virtual bool Delete([In][Out] ref int locId);
}
}
