/*
 * Declares three imported COM interfaces so that managed code can call into a COM library through
 * stubs the runtime generates. No method here has a managed body. Each interface is bound by its
 * Guid, and calls go out through the member order and DispIds declared here. Arguments are
 * marshalled as the attributes on each parameter direct. Results such as ADODB Recordsets, VBA
 * Collections and stdole fonts come back as the COM objects themselves, and many arguments pass by
 * reference, so the callee may change the caller's variables.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;
using ADODB;
using VBA;

namespace zennoLia
{

/// <summary>
/// The Guid must match the COM interface identifier. ComConversionLoss marks that some type-library
/// information could not be expressed in this managed declaration.
/// </summary>
[ComImport, TypeLibType(4304)]
[Guid("E5CAFE2D-7F8C-4362-84C4-2EDA4A637EC5")]
[ComConversionLoss]
public interface _categoriaVariazioni
{
/// <summary>
/// A get_ and set_ pair that shares one DispId forms the two accessors of a single COM property.
/// The setter takes its value by reference, as the type library declares it.
/// </summary>
[DispId(1745027082)] [MethodImpl(MethodImplOptions.InternalCall)] LinguaListino get_lingua();
[DispId(1745027082)] [MethodImpl(MethodImplOptions.InternalCall)] void set_lingua([In][Out] ref LinguaListino value);
[DispId(1610809357)] [MethodImpl(MethodImplOptions.InternalCall)] void load([In][Out] ref int id);
[DispId(1745027077)] [MethodImpl(MethodImplOptions.InternalCall)] int get_idIcona();
[DispId(1745027077)] [MethodImpl(MethodImplOptions.InternalCall)] void set_idIcona([In][Out] ref int value);
/// <summary>
/// Members stay in COM slot order, which is why set_id comes before get_id. Reordering or inserting
/// members would shift the slots that later calls land on.
/// </summary>
[DispId(1745027076)] [MethodImpl(MethodImplOptions.InternalCall)] void set_id([In][Out] ref int value);
[DispId(1745027076)] [MethodImpl(MethodImplOptions.InternalCall)] int get_id();
[DispId(1745027075)] [MethodImpl(MethodImplOptions.InternalCall)] int get_idIcon();
[DispId(1610809358)] [MethodImpl(MethodImplOptions.InternalCall)] bool eliminaCategoriaVariazioni();
[DispId(1610809359)] [MethodImpl(MethodImplOptions.InternalCall)] int creaCategoriaVariazioni();
[DispId(1745027074)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] string get_descrizione();
[DispId(1745027074)] [MethodImpl(MethodImplOptions.InternalCall)] void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string value);
[DispId(1745027075)] [MethodImpl(MethodImplOptions.InternalCall)] void set_idIcon([In][Out] ref int value);
/// <summary>
/// The filter goes by reference as a COM interface pointer, and the result is a VBA Collection, not
/// a .NET collection.
/// </summary>
[DispId(1610809360)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] Collection filtraVariazioni_IngredientiPietanza([In][Out][MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaFiltro);
[DispId(1745027072)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] StdFont get_FontUser();
[DispId(1745027072)] [MethodImpl(MethodImplOptions.InternalCall)] void set_FontUser([In][Out][MarshalAs(UnmanagedType.Interface)] ref StdFont value);
}

[ComImport, TypeLibType(4304)]
[Guid("C14749AD-80AA-4AC4-B03F-C8C0C6439758")]
public interface _centriProduzione
{
[DispId(1610809344)] [MethodImpl(MethodImplOptions.InternalCall)] void load();
/// <summary>
/// The DateTime and the three integer totals pass by reference, so values can be written back into
/// the caller's variables. The bool is the call's own return value.
/// </summary>
[DispId(1610809347)] [MethodImpl(MethodImplOptions.InternalCall)] bool TotaleConsegneInCarico([In][Out] ref DateTime oraTarget, [In][Out] ref int retTotConsegne_RitCli, [In][Out] ref int retTotConsegne_ConsDom, [In][Out] ref int retTotConsegne_Banco);
[DispId(1610809348)] [MethodImpl(MethodImplOptions.InternalCall)] int MaxConsegnePossibili_TuttiCDPAsporto();
}

[ComImport, TypeLibType(4304)]
[Guid("56FF7EA1-16D0-4F06-8064-85289F4FD1D9")]
public interface _comandeSospesePDA
{
/// <summary>
/// Returns an ADODB Recordset interface, so reading it goes through ADODB calls.
/// </summary>
[DispId(1610809344)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] Recordset recuperaComandeContiSospesiPDA();
[DispId(1610809345)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] string Sala_origineConto([In][Out] ref int idConto);
[DispId(1610809346)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] string Tavolo_origineConto([In][Out] ref int idConto);
[DispId(1610809347)] [MethodImpl(MethodImplOptions.InternalCall)] int numeroComandeSospeseTavolo([In][Out] ref int idTavolo);
[DispId(1610809348)] [MethodImpl(MethodImplOptions.InternalCall)] bool eliminaContoSospeso([In][Out] ref int id);
[DispId(1610809349)] [MethodImpl(MethodImplOptions.InternalCall)] int idTavolo_origineConto([In][Out] ref int idConto);
/// <summary>
/// The object return is marshalled as a COM VARIANT, so its runtime type depends on what the COM
/// side stores in it.
/// </summary>
[DispId(1610809351)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] object RichiediConto([In][Out] ref int locIdComanda, [In][Out] ref int locIdSala, [In][Out] ref int locIdTavolo, [In][Out] ref int locIdUtente);
}

}
