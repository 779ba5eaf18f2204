/*
 * Declares managed wrappers for four COM classes: a skin-colour manager, an ingredient record, a
 * button-enablement check and a language-settings loader. No method has a managed body. Each is
 * extern with InternalCall, so the runtime forwards every call through COM to the created object.
 * Colours cross the boundary as doubles, text as BSTRs and by-reference arguments as in/out
 * values. Property access is split into get_ and set_ methods that share one DispId, which COM
 * dispatch uses to pair them as one property.
 */
namespace zennoLia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [
        ClassInterface((short) 0),
        Guid("481CD1D3-2F5E-430A-8D06-1171BF56D793"),
        TypeLibType((short) 2), 
        ComImport
    ]
    public partial class Easypos_SkinManagerClass : _Easypos_SkinManager, Easypos_SkinManager
    {
        /// <summary>
        /// Both arguments are marshaled in and out, so callers must pass variables rather than
        /// literals, and anything the COM side writes back replaces the caller's values.
        /// LoadSkinColor and SaveSkinColor take the same multi-company flag and database-name pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809363)]
        public virtual extern void InitMultiAzienda(
             [In] [Out] ref bool isMultiAziendaAttivo,
             [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// The return is marshaled as a VARIANT and arrives as a plain object, so callers must
        /// check its runtime type before using it. The skinTipoSW argument is also in/out and may
        /// come back changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809364)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object LoadSkinColor(
             [In] [Out] ref skinTipoSW tipoSoftware, 
             [In] [Out] ref bool isMultiAzienda,
             [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// Has the same signature and VARIANT return as LoadSkinColor, so both are called with the
        /// same set of arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SaveSkinColor(
             [In] [Out] ref skinTipoSW tipoSoftware,
             [In] [Out] ref bool isMultiAzienda,
             [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        #region Proprietà relative agli scheletri
        
        /// <summary>
        /// Each colour is returned as a double, not as a managed colour type. The getters' DispIds
        /// fall by one, from 1745027090 down to 1745027072, and each setter further down reuses its
        /// getter's id. A new property needs an id not already taken in this class.
        /// </summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_Form();

        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_Button();

        [DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_Text();

        [DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackButtonColor_Scroll();

        [DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_SpecialButton();

        [DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_Display();

        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_Turni();

        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_ForeColor_Testo();

        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_ForeColor_Button();

        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_ForeColor_Grid();
        #endregion
        #region Proprietà relative al colore dei modelli di grid

        /// <summary>
        /// The grid-row colour getters continue the same descending DispId run as the layout
        /// colours above them, so both regions form a single numbering.
        /// </summary>
        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_NonIncludereInConto();

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_TurnoVeloce();

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_InComposizione_BackColor();

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_Composta();

        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_Variazione();

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_Omaggio();

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_BackColor_RowGridComanda_RigaBloccata();

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_ForeColor_RowGridComanda_PrezzoVariazione();

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  double get_ForeColor_RowGridComanda_PrezzoInComposizione();
        #endregion

        #region  Set delle proprietà relative agli scheletri

        /// <summary>Imposta il colore della pagina</summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_Form(
             [In] [Out] ref double p0);

        /// <summary>
        /// Every setter takes its colour by reference, for example double c = 12345;
        /// set_BackColor_Button(ref c);. A variable is required, and c holds whatever the COM side
        /// leaves in it after the call.
        /// </summary>
        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_Button(
             [In] [Out] ref double p0);

        [DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_Text(
             [In] [Out] ref double p0);

        [DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackButtonColor_Scroll(
             [In] [Out] ref double p0);

        [DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_SpecialButton(
             [In] [Out] ref double p0);

        [DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_Display(
             [In] [Out] ref double p0);

        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_Turni(
             [In] [Out] ref double p0);

        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_ForeColor_Testo(
             [In] [Out] ref double p0);

        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_ForeColor_Button(
             [In] [Out] ref double p0);

        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_ForeColor_Grid(
             [In] [Out] ref double p0); 
        #endregion
        #region  Set delle proprietà relative al colore dei modelli di grid

        /// <summary>
        /// These setters pair with the grid-row getters through the shared ids 1745027080 to
        /// 1745027072. Changing an id here without changing its getter would split the get/put pair
        /// into two unrelated dispatch members.
        /// </summary>
        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_NonIncludereInConto(
             [In] [Out] ref double p0);

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_TurnoVeloce(
             [In] [Out] ref double p0);

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_InComposizione_BackColor(
             [In] [Out] ref double p0);

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_Composta(
             [In] [Out] ref double p0);

        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_Variazione(
             [In] [Out] ref double p0);

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_Omaggio(
             [In] [Out] ref double p0);

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_BackColor_RowGridComanda_RigaBloccata(
             [In] [Out] ref double p0);

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_ForeColor_RowGridComanda_PrezzoVariazione(
             [In] [Out] ref double p0);

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_ForeColor_RowGridComanda_PrezzoInComposizione(
             [In] [Out] ref double p0);
        #endregion

        /// <summary>
        /// The OptionManager.kColoreProgramma argument is passed in and out, so the COM side can
        /// fill or overwrite the caller's value in place.
        /// </summary>
        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void loadDefaultSkinColour([In] [Out] ref OptionManager.kColoreProgramma skinColour);
        /// <summary>
        /// Like loadDefaultSkinColour, but it also passes a skinTipoSW in and out alongside the
        /// colour value.
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void loadDefaultSkinColourBySoftware([In] [Out] ref OptionManager.kColoreProgramma skinColour,[In] [Out] ref skinTipoSW swType);
    }

    [
        ClassInterface((short) 0),
        Guid("07E83B4F-317B-4177-A345-ED0913541F8D"),
        TypeLibType((short) 2), 
        ComImport
    ]
    public partial class IngredienteClass : _Ingrediente, Ingrediente
    {
        /// <summary>
        /// Both ids are passed by reference, so the caller's variables may be changed on return.
        /// DispIds are resolved per interface, which is why this class can reuse numbers also used
        /// in the skin manager.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void accodaPietanza([In] [Out] ref int idPietanza,[In] [Out] ref int idCategoria);
        
        /// <summary>
        /// Shares DispId 1745027074 with get_descrizione, forming one string property. The new text
        /// is passed as a BSTR by reference.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_descrizione(
             [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// The BSTR result is converted by the marshaler into a managed string.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual  extern  string get_descrizione();
        
        /// <summary>
        /// Paired with get_DescrizioneBreve through DispId 1745027073.
        /// </summary>
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_DescrizioneBreve(
             [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Returns the short description as a string marshaled from a BSTR.
        /// </summary>
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual  extern  string get_DescrizioneBreve();

        /// <summary>
        /// The id is passed by reference even though it is a setter, so a variable is required.
        /// </summary>
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  void set_idIngrediente(
             [In] [Out] ref int p0);

        /// <summary>
        /// Paired with set_idIngrediente through DispId 1745027072.
        /// </summary>
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual  extern  int get_idIngrediente();
    }

    /// <summary>
    /// Unlike the two classes above, this one is not partial, so this single member is its whole
    /// managed surface.
    /// </summary>
    [
        ClassInterface((short) 0),
        Guid("C38B8BCB-E434-42C0-8E09-A9A4A16BE64B"),
        TypeLibType((short) 2), 
        ComImport
    ]
    public class IButton_UserClass : _IButton_User, IButton_User
    {
        /// <summary>
        /// Returns an int rather than a bool, so callers compare the number themselves. The code
        /// string goes in and out as a BSTR, so the caller's variable may be replaced.
        /// </summary>
        [DispId(1610809344)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int IsIButton_Abilitato([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string codiceIButton);
    }
    /// <summary>
    /// TypeLibType 11 combines FAppObject, FCanCreate and FPreDeclId, while the other classes here
    /// use 2 (FCanCreate only).
    /// </summary>
    [
        ClassInterface((short) 0),
        Guid("222038BC-13B1-40FD-A2B7-4C439B6923D7"),
        TypeLibType((short) 11),
        ComImport
    ]
    public class ImpostaziooniLingueClass : _ImpostaziooniLingue, ImpostaziooniLingue
    {

        /// <summary>
        /// Takes no arguments and returns nothing, so any loaded settings stay inside the COM
        /// object rather than coming back to the caller.
        /// </summary>
        [DispId(1610809344)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void LoadImpostazioni_LingueAttive();

        /// <summary>
        /// The LinguaListino argument is passed in and out and may be changed by the call. The
        /// result comes back as a LinguaSettings value.
        /// </summary>
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern LinguaSettings SettingsLingua([In] [Out] ref LinguaListino lingua);
    }
}
