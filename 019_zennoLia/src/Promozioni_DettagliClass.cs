/*
 * Wraps another creatable COM class in the same way: no member has a managed body, so
 * instantiation activates the class registered under the Guid, and each call is forwarded to that
 * object. Values are reached through set_/get_ accessor pairs that share a DispId: numbers as int
 * or double, timestamps as DateTime, text as BSTR and two price types as kPromoPrezzo. The init,
 * Save, isUsedOnDB and Delete methods report their outcome only as a bool, so callers must check
 * the return value.
 */
using System;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("3ED7A783-F2A3-4E54-9B88-E721B01D67CE")]
[ComImport]
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public partial class Promozioni_DettagliClass : _Promozioni_Dettagli, Promozioni_Dettagli
{
    [DispId(1745027087)]
    public extern virtual void set_id([In][Out] ref int p0);

    [DispId(1745027087)]
    public extern virtual int get_id();

    [DispId(1745027086)]
    public extern virtual void set_idTestata([In][Out] ref int p0);

    [DispId(1745027086)]
    public extern virtual int get_idTestata();

    [DispId(1745027085)]
    public extern virtual void set_idGruppo([In][Out] ref int p0);

    [DispId(1745027085)]
    public extern virtual int get_idGruppo();

    [DispId(1745027084)]
    public extern virtual void set_idCategoria([In][Out] ref int p0);

    [DispId(1745027084)]
    public extern virtual int get_idCategoria();

    [DispId(1745027083)]
    public extern virtual void set_idPietanza([In][Out] ref int p0);

    [DispId(1745027083)]
    public extern virtual int get_idPietanza();

    [DispId(1745027082)]
    public extern virtual void set_idListino([In][Out] ref int p0);

    [DispId(1745027082)]
    public extern virtual int get_idListino();

    /// <summary>
    /// Amounts cross the boundary as double. Because the setter's parameter is In/Out, the value
    /// the caller passed may be overwritten when the call returns.
    /// </summary>
    [DispId(1745027081)]
    public extern virtual void set_ImportoSconto([In][Out] ref double p0);

    [DispId(1745027081)]
    public extern virtual double get_ImportoSconto();

    [DispId(1745027080)]
    public extern virtual void set_PercentualeSconto([In][Out] ref double p0);

    [DispId(1745027080)]
    public extern virtual double get_PercentualeSconto();

    [DispId(1745027079)]
    public extern virtual void set_DataCreaz([In][Out] ref DateTime p0);

    [DispId(1745027079)]
    public extern virtual DateTime get_DataCreaz();

    [DispId(1745027078)]
    public extern virtual void set_DataAgg([In][Out] ref DateTime p0);

    [DispId(1745027078)]
    public extern virtual DateTime get_DataAgg();

    /// <summary>
    /// MarshalAs BStr converts the .NET string to a COM BSTR on the way in and, because the
    /// parameter is In/Out, back to a string on the way out.
    /// </summary>
    [DispId(1745027077)]
    public extern virtual void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027077)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_UtenteUltimoAccesso();

    /// <summary>
    /// Both price-type members use kPromoPrezzo and follow the same shared-DispId get/set pairing
    /// and by-ref setter as the numeric values.
    /// </summary>
    [DispId(1745027076)]
    public extern virtual void set_idTipoPrezzoPietanza([In][Out] ref kPromoPrezzo p0);

    [DispId(1745027076)]
    public extern virtual kPromoPrezzo get_idTipoPrezzoPietanza();

    [DispId(1745027075)]
    public extern virtual void set_prezzoPietanza([In][Out] ref double p0);

    [DispId(1745027075)]
    public extern virtual double get_prezzoPietanza();

    [DispId(1745027074)]
    public extern virtual void set_idTipoPrezzoVariazione([In][Out] ref kPromoPrezzo p0);

    [DispId(1745027074)]
    public extern virtual kPromoPrezzo get_idTipoPrezzoVariazione();

    [DispId(1745027073)]
    public extern virtual void set_PrezzoVariazione([In][Out] ref double p0);

    [DispId(1745027073)]
    public extern virtual double get_PrezzoVariazione();

    [DispId(1745027072)]
    public extern virtual void set_IdPietanzaMenu([In][Out] ref int p0);

    [DispId(1745027072)]
    public extern virtual int get_IdPietanzaMenu();

    /// <summary>
    /// The caller must pass locId as an int variable, which the COM object may overwrite; the bool
    /// result is the only outcome returned.
    /// </summary>
    [DispId(1610809360)]
    public extern virtual bool init([In][Out] ref int locId);

    [DispId(1610809361)]
    public extern virtual bool Save();

    [DispId(1610809363)]
    public extern virtual bool isUsedOnDB([In][Out] ref int locId);

    [DispId(1610809364)]
    public extern virtual bool Delete([In][Out] ref int locId);
}
}
