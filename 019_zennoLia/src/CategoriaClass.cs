/*
 * Wraps a COM coclass so managed code can create it and call into it: each extern member has no
 * managed body, and the runtime routes every call to the COM object's implementation. Each
 * get_/set_ pair shares one DispId, which makes the two methods the read and write accessors of a
 * single COM property. The other methods are operations with their own DispIds. Every parameter is
 * marked ref with In and Out, so each value is marshaled to the COM side and copied back
 * afterwards; callers must pass assignable variables and may find them changed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
   [ComImport, ClassInterface(ClassInterfaceType.None), Guid("3F5C160E-74EA-43A9-B8FA-16087BF33783"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
   public partial class CategoriaClass : _Categoria, Categoria
   {
      /// <summary>
      /// InternalCall on an extern method means the runtime supplies the call into the COM object.
      /// This one takes no arguments and returns nothing, so any effect lands only in the object's
      /// own state.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809385)]
      public virtual extern void loadCategorieVariazioni();

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027110)]
      public virtual extern bool get_isMaggiorazioneAsporto();
      /// <summary>
      /// The new value is passed by reference rather than by value, so the caller must hold it in a
      /// variable, even for a plain true or false.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027110)]
      public virtual extern void set_isMaggiorazioneAsporto([In, Out] ref bool RHS);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027109)]
      public virtual extern bool get_isEscludiCalcoloScontoTotale();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027109)]
      public virtual extern void set_isEscludiCalcoloScontoTotale([In, Out] ref bool RHS);

      /// <summary>
      /// Identifiers in this class cross the boundary as 32-bit ints, so their range is that of
      /// int.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027108)]
      public virtual extern int get_idGruppoCategoria();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027108)]
      public virtual extern void set_idGruppoCategoria([In, Out] ref int RHS);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027107)]
      public virtual extern int get_idCategoriaSuccessiva();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027107)]
      public virtual extern void set_idCategoriaSuccessiva([In, Out] ref int RHS);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027106)]
      public virtual extern bool get_isEscludiCalcoloMaggiorazioneTotale();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027106)]
      public virtual extern void set_isEscludiCalcoloMaggiorazioneTotale([In, Out] ref bool RHS);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027105)]
      public virtual extern bool get_isVisualizzaSuLista();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027105)]
      public virtual extern void set_isVisualizzaSuLista([In, Out] ref bool RHS);

      /// <summary>
      /// All arguments are in/out. String arguments cross as BSTRs, and LDVettoreDescrizioni
      /// travels as a SAFEARRAY of records that the marshaler maps to descrizioneElemento, so the
      /// Array passed must hold that element type. TurnoPredefinito is the only short argument;
      /// mixing it up with the int turn value will not compile.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809386)]
      public virtual extern void loadEx([In, Out] ref int LDidCategoria, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, [In, Out] ref int LDidIcona, [In, Out] ref int LDColoreSfondo, [In, Out] ref int LDColoreTesto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDDescrizionePulsante, [In, Out] ref double LDPrezzoMassimo, [In, Out] ref double LDImportoMaggiorazioneASporto, [In, Out] ref int LDTurnoConcorrente, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(zennoLia.descrizioneElemento))] ref Array LDVettoreDescrizioni, [In, Out] ref int LDIdSuperCategoria, [In, Out] ref short TurnoPredefinito, [In, Out] ref bool LDisMaggiorazioneAsporto, [In, Out] ref bool LDisEscludiCalcoloScontoTotale, [In, Out] ref bool LDisEscludiCalcoloMaggiorazioneTotale, [In, Out] ref bool LDisVisualizzaSuLista, [In, Out] ref bool LDisCategoriaSistema, [In, Out] ref int LDidGruppoCategoria, [In, Out] ref int LDidCategoriaSuccessiva);

      /// <summary>
      /// The language argument goes by reference as a LinguaListino value and is copied back like
      /// the id.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809388)]
      public virtual extern void load([In, Out] ref int idCategoria, [In, Out] ref LinguaListino lingua);

      /// <summary>
      /// Every price argument is a double passed by reference, so the COM side can read the
      /// caller's values and overwrite them in place.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809389)]
      public virtual extern void AggiornaPrezziFormatiMassimi([In, Out] ref double PrezzoMassimo_Mezzo, [In, Out] ref double PrezzoMassimo_Terzo, [In, Out] ref double PrezzoMassimo_Quarto, [In, Out] ref double PrezzoMassimoFP1, [In, Out] ref double PrezzoMassimoFP2, [In, Out] ref double PrezzoMassimoFP3, [In, Out] ref double PrezzoMassimoFP4, [In, Out] ref double PrezzoMassimoFP1_mezzo, [In, Out] ref double PrezzoMassimoFP2_mezzo, [In, Out] ref double PrezzoMassimoFP3_mezzo, [In, Out] ref double PrezzoMassimoFP4_mezzo, [In, Out] ref double PrezzoMassimoFP1_Terzo, [In, Out] ref double PrezzoMassimoFP2_Terzo, [In, Out] ref double PrezzoMassimoFP3_Terzo, [In, Out] ref double PrezzoMassimoFP4_Terzo, [In, Out] ref double PrezzoMassimoFP1_quarto, [In, Out] ref double PrezzoMassimoFP2_quarto, [In, Out] ref double PrezzoMassimoFP3_quarto, [In, Out] ref double PrezzoMassimoFP4_quarto);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809390)]
      public virtual extern void eliminaCategoria();

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027077)]
      public virtual extern int get_idCategoria();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027077)]
      public virtual extern void set_idCategoria([In, Out] ref int RHS);

      /// <summary>
      /// The getter returns the LinguaListino by value, while the setter takes it by reference, as
      /// the other properties do.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027075)]
      public virtual extern LinguaListino get_lingua();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027075)]
      public virtual extern void set_lingua([In, Out] ref LinguaListino RHS);

      /// <summary>
      /// UnmanagedType.Struct on an object return marshals a VARIANT. The caller gets whatever
      /// value the COM side placed in it and must check its runtime type before casting.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809391)]
      [return: MarshalAs(UnmanagedType.Struct)]
      public virtual extern object FillHasVariazioniAssociate();

      /// <summary>
      /// The font crosses as a COM interface pointer to stdole.StdFont, so the reference refers to
      /// the COM object itself.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027073)]
      [return: MarshalAs(UnmanagedType.Interface)]
      public virtual extern stdole.StdFont get_FontUser();
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027073)]
      public virtual extern void set_FontUser([In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont RHS);

      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809394)]
      public virtual extern bool TestaSeCategoriaSuccessivaDiAltraCategoria();

      /// <summary>
      /// The listino object is passed as an interface pointer by reference, so the callee could
      /// replace the caller's reference.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809395)]
      public virtual extern bool TestaSeCategoriaSuccessivaDiAltraCategoriaByListinoCats([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);
   }
}
