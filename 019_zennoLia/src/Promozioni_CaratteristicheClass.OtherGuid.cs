/*
 * Declares a managed wrapper for a COM class whose members are all implemented by the COM object
 * rather than in C#. Creating an instance activates the class registered under the Guid, and every
 * call is forwarded to that object by the runtime's interop layer. Each data value is exposed as a
 * set_/get_ pair that shares one DispId, so both halves bind to the same dispatch property.
 */
using System;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// ComImport with this Guid makes constructing the class create the registered COM object.
    /// ClassInterfaceType.None means no class interface is generated, so callers reach members
    /// through the two implemented interfaces.
    /// </summary>
    [Guid("82291537-0AAD-46B6-8A9A-D0F908B66F69")]
[ComImport]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
[ClassInterface(ClassInterfaceType.None)]
public class Promozioni_CaratteristicheClass : _Promozioni_Caratteristiche, Promozioni_Caratteristiche
{
    /// <summary>
    /// Setters take their value by [In][Out] ref, so callers must pass a variable, and the COM side
    /// may write a changed value back into it.
    /// </summary>
    [DispId(1745027081)]
    public extern virtual void set_id([In][Out] ref int p0);

    [DispId(1745027081)]
    public extern virtual int get_id();

    [DispId(1745027080)]
    public extern virtual void set_idTestata([In][Out] ref int p0);

    [DispId(1745027080)]
    public extern virtual int get_idTestata();

    [DispId(1745027079)]
    public extern virtual void set_idMagazzino([In][Out] ref int p0);

    [DispId(1745027079)]
    public extern virtual int get_idMagazzino();

    [DispId(1745027078)]
    public extern virtual void set_ValidaDal([In][Out] ref DateTime p0);

    [DispId(1745027078)]
    public extern virtual DateTime get_ValidaDal();

    [DispId(1745027077)]
    public extern virtual void set_ValidaAl([In][Out] ref DateTime p0);

    [DispId(1745027077)]
    public extern virtual DateTime get_ValidaAl();

    [DispId(1745027076)]
    public extern virtual void set_ValidaDalle([In][Out] ref DateTime p0);

    [DispId(1745027076)]
    public extern virtual DateTime get_ValidaDalle();

    [DispId(1745027075)]
    public extern virtual void set_ValidaAlle([In][Out] ref DateTime p0);

    [DispId(1745027075)]
    public extern virtual DateTime get_ValidaAlle();

    /// <summary>
    /// The result comes back as a VARIANT mapped to object. The week-day number and the flag are
    /// both passed by ref, so either may return changed.
    /// </summary>
    [DispId(1610809354)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public extern virtual object SetValidaNelGiorno([In][Out] ref short weekDayNumber, [In][Out] ref bool isAttiva);

    [DispId(1610809355)]
    public extern virtual bool GetValidaNelGiorno([In][Out] ref short weekDayNumber);

    [DispId(1745027074)]
    public extern virtual void set_DataCreaz([In][Out] ref DateTime p0);

    [DispId(1745027074)]
    public extern virtual DateTime get_DataCreaz();

    [DispId(1745027073)]
    public extern virtual void set_DataAgg([In][Out] ref DateTime p0);

    [DispId(1745027073)]
    public extern virtual DateTime get_DataAgg();

    [DispId(1745027072)]
    public extern virtual void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [DispId(1745027072)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_UtenteUltimoAccesso();

    /// <summary>
    /// Like Delete and isUsedOnDB, init takes locId by ref and reports its outcome only through the
    /// bool result, so callers must check it.
    /// </summary>
    [DispId(1610809356)]
    public extern virtual bool init([In][Out] ref int locId);

    [DispId(1610809357)]
    public extern virtual bool Save();

    [DispId(1610809359)]
    public extern virtual bool isUsedOnDB([In][Out] ref int locId);

    [DispId(1610809360)]
    public extern virtual bool Delete([In][Out] ref int locId);
}
}
