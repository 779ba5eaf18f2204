/*
 * Declares a runtime-callable wrapper for the COM class whose GUID is given on the type: writing
 * new RigaComandaClass() has the runtime activate that COM class, and every member is an extern
 * InternalCall stub whose work runs inside the COM object, not in C#. Most members come in
 * get_/set_ pairs that share one DispId, and late-bound IDispatch callers see each pair as a
 * single property. The other members are methods with their own DispIds. Every parameter is passed
 * by reference with In and Out, so after each call the marshaler copies values back and the
 * caller's variables may change. All state lives in the COM object, and a failing HRESULT from any
 * member reaches the caller as an exception.
 */
namespace zennoLia {
    using System;
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("4D7496A1-9D5E-447F-B1AB-E9936463EB0D")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComConversionLossAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    public partial class RigaComandaClass : _RigaComanda, RigaComanda {
        
        /// <summary>
        /// Getter half of the pair with DispId 1745027141; the set_oraOrdinazione stub below shares
        /// that id. The BSTR the COM side returns is converted to a managed string, and a null BSTR
        /// gives null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027141)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_oraOrdinazione();
        
        /// <summary>
        /// The setter takes its value by ref, as every setter here does, so a variable has to be
        /// passed, not a literal. Whatever string the COM side leaves in the BSTR is copied back
        /// into that variable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027141)]
        public extern virtual void set_oraOrdinazione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Paired with get_isRigaServizio through DispId 1745027139. By default a bool crosses to
        /// COM as a VARIANT_BOOL, so true goes over as -1 and false as 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027139)]
        public extern virtual void set_isRigaServizio([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Reads the value behind DispId 1745027139, the same slot set_isRigaServizio writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027139)]
        public extern virtual bool get_isRigaServizio();
        
        /// <summary>
        /// Pair for DispId 1745027137: this int getter and the setter below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027137)]
        public extern virtual int get_idTesseraFidelity();
        
        /// <summary>
        /// The int is copied back after the call, so the caller's variable can differ from what it
        /// passed in if the COM side changed it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027137)]
        public extern virtual void set_idTesseraFidelity([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027136; set_idAcconto below shares the id.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027136)]
        public extern virtual int get_idAcconto();
        
        /// <summary>
        /// Setter for DispId 1745027136. The value passes by ref, like every parameter in this
        /// class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027136)]
        public extern virtual void set_idAcconto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027135, paired with set_numeroComanda.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027135)]
        public extern virtual int get_numeroComanda();
        
        /// <summary>
        /// Setter for DispId 1745027135. The caller's int may be rewritten on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027135)]
        public extern virtual void set_numeroComanda([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// A method with its own DispId 1610809415, not part of a property pair. It returns
        /// nothing, so its effect can only be seen through later reads on this object. Its one bool
        /// argument is copied back on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809415)]
        public extern virtual void forzaStatoStampa([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool value);
        
        /// <summary>
        /// The setter comes before its getter here, but that order does not matter. Dispatch goes
        /// by the shared DispId 1745027134, not by where the stub sits in the class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027134)]
        public extern virtual void set_idUtente([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027134, the id set_idUtente writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027134)]
        public extern virtual int get_idUtente();
        
        /// <summary>
        /// Double getter for DispId 1745027132, paired with set_quantitaPreModifica.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027132)]
        public extern virtual double get_quantitaPreModifica();
        
        /// <summary>
        /// Setter for DispId 1745027132. Its double type matches the first parameter of
        /// updateRiga_dopoStampa.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027132)]
        public extern virtual void set_quantitaPreModifica([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Bool getter for DispId 1745027131, paired with the setter below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027131)]
        public extern virtual bool get_segnalazione();
        
        /// <summary>
        /// Setter for DispId 1745027131. Its type matches the up_segnalazione argument of
        /// updateRiga_dopoStampa.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027131)]
        public extern virtual void set_segnalazione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// DispId 1745027130 pairs this setter with get_isMenuFisso further down, not with the _Ex
        /// stubs that follow. Those two use 1745027129, so isMenuFisso and isMenuFisso_Ex are
        /// separate properties.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027130)]
        public extern virtual void set_isMenuFisso([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Getter of the isMenuFisso_Ex pair, DispId 1745027129, which is kept apart from
        /// isMenuFisso.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027129)]
        public extern virtual bool get_isMenuFisso_Ex();
        
        /// <summary>
        /// Setter for DispId 1745027129. Writing here does not touch the isMenuFisso pair, whose id
        /// is different.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027129)]
        public extern virtual void set_isMenuFisso_Ex([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Getter matching set_isMenuFisso through DispId 1745027130. It sits apart from its setter
        /// because it follows the _Ex pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027130)]
        public extern virtual bool get_isMenuFisso();
        
        /// <summary>
        /// Int setter for DispId 1745027128; get_menuFissoAssociato below reads the same id.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027128)]
        public extern virtual void set_menuFissoAssociato([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027128.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027128)]
        public extern virtual int get_menuFissoAssociato();
        
        /// <summary>
        /// Takes no arguments and returns a VBA.Collection as a COM interface pointer. Its return
        /// type is the same as the Faxdata parameter of nuovaVariazioneFax, so the result can be
        /// passed straight into that call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809417)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public extern virtual VBA.Collection GetEmptyCollectionVariazioneFaxOrderman();
        
        /// <summary>
        /// A getter that takes an argument, which makes DispId 1745027124 a parameterized property
        /// read with a LinguaListino. No setter in this class carries that id. The language value
        /// is passed by ref and copied back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_descrizioneCompletaInConto_Lingua([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino linguaToGet);
        
        /// <summary>
        /// No arguments and no return value, with its own DispId 1610809419. Its result can only be
        /// seen through later reads on this object or through an exception when the COM call fails.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809419)]
        public extern virtual void loadCdp();
        
        /// <summary>
        /// Setter for DispId 1745027123. impostaIdConto is a separate method with a different
        /// DispId that also takes an int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027123)]
        public extern virtual void set_idConto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027123, the slot set_idConto writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027123)]
        public extern virtual int get_idConto();
        
        /// <summary>
        /// Parameterless method with DispId 1610809420. disabilitaRiga below has the next id and
        /// the same empty signature.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809420)]
        public extern virtual void abilitaRiga();
        
        /// <summary>
        /// Parameterless method with DispId 1610809421. Nothing is returned, so any change in state
        /// has to be read back through the property getters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809421)]
        public extern virtual void disabilitaRiga();
        
        /// <summary>
        /// Parameterless method with DispId 1610809422, one of three elimination entry points that
        /// follow one another.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809422)]
        public extern virtual void eliminaRigaComanda();
        
        /// <summary>
        /// Parameterless, with DispId 1610809423. It has the same shape as eliminaRigaComanda but a
        /// different id, so the two are separate COM methods.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809423)]
        public extern virtual void eliminaRiga_MantieniMenuGuidato();
        
        /// <summary>
        /// The only elimination entry point that takes arguments: two bools, passed by ref and
        /// copied back. Callers must supply variables for both, since neither is marked optional.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809424)]
        public extern virtual void eliminaRigaComanda_Ext([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool bMantieniRigheLegatePerMenuGuidato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool bIsRichiestaDuranteEliminazioneComanda);
        
        /// <summary>
        /// Getter for DispId 1745027122, returning a formatiPietanza enum value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027122)]
        public extern virtual formatiPietanza get_formatoRiga();
        
        /// <summary>
        /// Setter for DispId 1745027122. The enum passes by ref and may be rewritten on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027122)]
        public extern virtual void set_formatoRiga([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref formatiPietanza p0);
        
        /// <summary>
        /// Only TipoVariazione is required. The var, idPrezzo and turno parameters are marked
        /// Optional, and the metadata records -1 as the default for idPrezzo (a short) and for
        /// turno (an int). With IDispatchConstant, an omitted var is sent as an IDispatch-typed
        /// missing value. Nothing is returned, so callers that need the created entry should look
        /// at nuovaVariazioneCustom.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809427)]
        public extern virtual void nuovaVariazione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref kTipoVariazione TipoVariazione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.Optional()] [System.Runtime.CompilerServices.IDispatchConstant()] ref Variazione @var, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)(-1))] ref short idPrezzo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] ref int turno);
        
        /// <summary>
        /// Takes the same first four parameters as nuovaVariazione, but none are optional, and adds
        /// quantitaCustom, DescrizioneCustom and PrezzoCustom. It returns a VariazioneRigaComanda
        /// interface pointer. All seven arguments are copied back, so the caller's variables may
        /// change.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809428)]
        public extern virtual VariazioneRigaComanda nuovaVariazioneCustom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref kTipoVariazione TipoVariazione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref Variazione @var, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short idPrezzo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int turno, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double quantitaCustom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DescrizioneCustom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double PrezzoCustom);
        
        /// <summary>
        /// Faxdata comes first and matches the return type of
        /// GetEmptyCollectionVariazioneFaxOrderman. The remaining parameters copy nuovaVariazione's
        /// tail, with the same Optional markers and -1 defaults for idPrezzo and turno. It returns
        /// a bool from the COM side, and the meaning of false is not shown here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809429)]
        public extern virtual bool nuovaVariazioneFax([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref VBA.Collection Faxdata, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref kTipoVariazione TipoVariazione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.Optional()] [System.Runtime.CompilerServices.IDispatchConstant()] ref Variazione @var, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)(-1))] ref short idPrezzo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [Optional()] [System.Runtime.InteropServices.DefaultParameterValue(-1)] ref int turno);
        
        /// <summary>
        /// Four int arguments, all by ref and copied back, with DispId 1610809433. Compared with
        /// aggiornaCDPRigaComanda and getCDPRigaComandaFromTable, which take five ints, this call
        /// has no leading idCDP-style argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809433)]
        public extern virtual void LoadCdpAggiuntiviEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int cdpProduzione1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int cdpProduzione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int cdpProduzione3, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int cdpProduzione4);
        
        /// <summary>
        /// Getter for DispId 1745027119, returning a LinguaListino. That same enum type is passed
        /// to load and to the per-language description calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027119)]
        public extern virtual LinguaListino get_lingua();
        
        /// <summary>
        /// Setter for DispId 1745027119. The enum passes by ref and may be rewritten.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027119)]
        public extern virtual void set_lingua([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino p0);
        
        /// <summary>
        /// Takes idRiga, idComanda_load and a LinguaListino, all by ref, so each may come back
        /// changed. Nothing is returned, so a caller checks the outcome through the getters or
        /// through an exception on failure.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809436)]
        public extern virtual void load([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idRiga, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idComanda_load, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino lingua);
        
        /// <summary>
        /// Bool setter for DispId 1745027118, paired with get_stampabile.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027118)]
        public extern virtual void set_stampabile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Getter for DispId 1745027118.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027118)]
        public extern virtual bool get_stampabile();
        
        /// <summary>
        /// Double setter for DispId 1745027117, paired with get_prezzo.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
        public extern virtual void set_prezzo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Getter for DispId 1745027117. prezzoComplessivo and PrezzoMassimo are separate pairs
        /// with their own ids.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
        public extern virtual double get_prezzo();
        
        /// <summary>
        /// Double setter for DispId 1745027116, paired with get_aliquotaIva.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
        public extern virtual void set_aliquotaIva([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Getter for DispId 1745027116.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
        public extern virtual double get_aliquotaIva();
        
        /// <summary>
        /// Four strings, each marshaled as a BSTR and copied back after the call. A null string
        /// goes over as a null BSTR. There is no language argument, so the text is bound to a
        /// language only by its argument position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809437)]
        public extern virtual void UpdateDescrizioniLingue([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string descrizione_Lingua1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string descrizione_Lingua2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string descrizione_Lingua3, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string descrizione_Lingua4);
        
        /// <summary>
        /// One BSTR argument, prefisso, copied back on return. It has its own DispId 1610809438.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809438)]
        public extern virtual void UpdateDescrizioniRiga_Formato([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string prefisso);
        
        /// <summary>
        /// Getter for DispId 1745027115. Its setter, set_descrizione, sits further down after the
        /// per-language methods but shares the id, so late binding sees one property.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027115)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_descrizione();
        
        /// <summary>
        /// A plain method with DispId 1610809439, not a property, that returns a BSTR for the given
        /// LinguaListino. Compare get_descrizioneCompletaInConto_Lingua, which is a parameterized
        /// property instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809439)]
        public extern virtual string descrizione_Lingua([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino linguaToGet);
        
        /// <summary>
        /// Method with DispId 1610809440 that takes a language and a BSTR value, both copied back
        /// on return. It returns nothing, unlike descrizione_preModifica_Lingua_Set.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809440)]
        public extern virtual void descrizione_Lingua_Set([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino linguaToSet, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string value);
        
        /// <summary>
        /// Setter matching get_descrizione through DispId 1745027115.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027115)]
        public extern virtual void set_descrizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Double getter for DispId 1745027114; set_qta shares the id, so a late-bound caller sees
        /// one property named qta.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027114)]
        public extern virtual double get_qta();
        
        /// <summary>
        /// Setter for DispId 1745027114. The double is copied back after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027114)]
        public extern virtual void set_qta([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Bool getter for DispId 1745027107, paired with set_Stampata.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027107)]
        public extern virtual bool get_Stampata();
        
        /// <summary>
        /// Setter for DispId 1745027107. updateRiga_dopoStampa also takes a bool named up_stampata.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027107)]
        public extern virtual void set_Stampata([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Bool getter for DispId 1745027105, paired with set_modificata.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027105)]
        public extern virtual bool get_modificata();
        
        /// <summary>
        /// Setter for DispId 1745027105. Its type matches the up_modificato argument of
        /// updateRiga_dopoStampa.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027105)]
        public extern virtual void set_modificata([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Method with DispId 1610809444 that returns a BSTR for the given LinguaListino, passed by
        /// ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809444)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string descrizione_preModifica_Lingua([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino linguaToGet);
        
        /// <summary>
        /// Despite its name it returns a BSTR as well as taking the language and value by ref. Its
        /// return marshals as a string, and a null BSTR arrives as null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809445)]
        public extern virtual string descrizione_preModifica_Lingua_Set([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref LinguaListino linguaToGet, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string value);
        
        /// <summary>
        /// Int setter for DispId 1745027103, paired with get_turno. Other members that take turno
        /// (nuovaVariazione, AggiornaRigaComposta) also use int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027103)]
        public extern virtual void set_turno([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027103.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027103)]
        public extern virtual int get_turno();
        
        /// <summary>
        /// Int getter for DispId 1745027102. updateRiga_dopoStampa takes its up_TurnoPreModifica as
        /// a short, so a value above 32767 read here cannot be passed there unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027102)]
        public extern virtual int get_turnoPreModifica();
        
        /// <summary>
        /// Setter for DispId 1745027102.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027102)]
        public extern virtual void set_turnoPreModifica([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Int getter for DispId 1745027101. AggiornaRigaComposta has a parameter with the same
        /// name and type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027101)]
        public extern virtual int get_rigaMaster_mezzaPietanza();
        
        /// <summary>
        /// Setter for DispId 1745027101.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027101)]
        public extern virtual void set_rigaMaster_mezzaPietanza([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Double getter for DispId 1745027099, paired with set_qta_mezzaPietanza.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
        public extern virtual double get_qta_mezzaPietanza();
        
        /// <summary>
        /// Setter for DispId 1745027099.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
        public extern virtual void set_qta_mezzaPietanza([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Double setter for DispId 1745027098, paired with get_PrezzoMassimo.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
        public extern virtual void set_PrezzoMassimo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Getter for DispId 1745027098.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
        public extern virtual double get_PrezzoMassimo();
        
        /// <summary>
        /// Int setter for DispId 1745027097, paired with get_idPietanzaAssociata.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
        public extern virtual void set_idPietanzaAssociata([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Getter for DispId 1745027097.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
        public extern virtual int get_idPietanzaAssociata();
        
        /// <summary>
        /// Setter for DispId 1745027096. Unlike the other pairs, this property also has a dedicated
        /// unsetPrezzoComplessivo method with its own id between the setter and the getter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
        public extern virtual void set_prezzoComplessivo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Parameterless method with DispId 1610809446, separate from the prezzoComplessivo pair.
        /// It gives a way to act on that property other than writing a value through the setter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809446)]
        public extern virtual void unsetPrezzoComplessivo();
        
        /// <summary>
        /// Getter for DispId 1745027096, the same slot set_prezzoComplessivo writes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
        public extern virtual double get_prezzoComplessivo();
        
        /// <summary>
        /// Getter for DispId 1745027093, returning a rigaComanda_tipoComposizione enum value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
        public extern virtual rigaComanda_tipoComposizione get_tipoComposizione();
        
        /// <summary>
        /// Setter for DispId 1745027093.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
        public extern virtual void set_tipoComposizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref rigaComanda_tipoComposizione p0);
        
        /// <summary>
        /// Int getter for DispId 1745027092. InserisciPietanzaRigaComposta has an int parameter
        /// with the same name.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
        public extern virtual int get_idListinoAttivo();
        
        /// <summary>
        /// Setter for DispId 1745027092.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
        public extern virtual void set_idListinoAttivo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Returns a VARIANT, marshaled as object, so the caller must check the runtime type of the
        /// result before using it. Each of its eight parameters has the same name and type as a
        /// property pair in this class, for example famiglia as a short and qta as a double. All
        /// eight are copied back on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809447)]
        public extern virtual object AggiornaRigaComposta([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref rigaComanda_tipoComposizione tipoComposizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idUtente, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int rigaMaster_mezzaPietanza, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta_mezzaPietanza, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int turno, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short famiglia, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idMenuDelGiorno);
        
        /// <summary>
        /// Returns a VARIANT as object. It takes two Pietanza interface pointers by ref, so the COM
        /// side can hand back a different object in either variable. The double qta and the int
        /// idListinoAttivo are copied back too.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
        public extern virtual object InserisciPietanzaRigaComposta([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref Pietanza pietanzaTmp, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idListinoAttivo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref Pietanza m_pietanzaAssociata);
        
        /// <summary>
        /// Bool setter for DispId 1745027091, paired with get_omaggio.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
        public extern virtual void set_omaggio([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Getter for DispId 1745027091.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
        public extern virtual bool get_omaggio();
        
        /// <summary>
        /// Bool getter for DispId 1745027087, paired with set_bloccata.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
        public extern virtual bool get_bloccata();
        
        /// <summary>
        /// Setter for DispId 1745027087.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
        public extern virtual void set_bloccata([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Parameterless method with DispId 1610809449 that returns a bool from the COM side. What
        /// a false result means is not visible in this declaration.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
        public extern virtual bool updateCampiCompattazione();
        
        /// <summary>
        /// Takes one double, moltiplicatore, by ref and returns nothing. Because the value is
        /// copied back, passing a shared variable lets the call change it for other code too.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809450)]
        public extern virtual void updatePrezzoVariazioniRiga([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double moltiplicatore);
        
        /// <summary>
        /// Five arguments, all copied back. The first four have the types of quantitaPreModifica,
        /// Stampata, segnalazione and modificata. The fifth is a short while turnoPreModifica is an
        /// int, so an int such as 40000 must be narrowed before the call and would not fit.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809452)]
        public extern virtual void updateRiga_dopoStampa([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double up_qtaPreModifica, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool up_stampata, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool up_segnalazione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool up_modificato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short up_TurnoPreModifica);
        
        /// <summary>
        /// Takes a ListinoPietanze interface pointer by ref and returns a VBA.Collection as an
        /// interface pointer. The listino variable may point to a different object after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809453)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public extern virtual VBA.Collection getDettaglioMenuPrezzoFisso([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref ListinoPietanze LocListino);
        
        /// <summary>
        /// Bool getter for DispId 1745027086, paired with set_NonFiscale.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
        public extern virtual bool get_NonFiscale();
        
        /// <summary>
        /// Setter for DispId 1745027086.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
        public extern virtual void set_NonFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Bool setter for DispId 1745027085, paired with get_rigaSconto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        public extern virtual void set_rigaSconto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Getter for DispId 1745027085. The kind of sconto is a separate property, TipoSconto.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
        public extern virtual bool get_rigaSconto();
        
        /// <summary>
        /// Setter for DispId 1745027084, taking a tipoScontoRiga enum value by ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        public extern virtual void set_TipoSconto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref tipoScontoRiga p0);
        
        /// <summary>
        /// Getter for DispId 1745027084.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
        public extern virtual tipoScontoRiga get_TipoSconto();
        
        /// <summary>
        /// Getter for DispId 1745027083, returning a TipoRigaComanda enum value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
        public extern virtual TipoRigaComanda get_idTipoRiga();
        
        /// <summary>
        /// Setter for DispId 1745027083.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
        public extern virtual void set_idTipoRiga([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref TipoRigaComanda p0);
        
        /// <summary>
        /// A method with DispId 1610809455, distinct from the idConto property pair (1745027123),
        /// even though both take an int. Calling it is a separate COM invocation from set_idConto,
        /// so the two are not interchangeable at the dispatch level.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809455)]
        public extern virtual void impostaIdConto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int value);
        
        /// <summary>
        /// Five arguments, all copied back. Four match AggiornaRigaComposta in type (tipo,
        /// idUtente, nrFamiglia as short, idMenuDelGiorno) and qtaMezza is a double. Unlike
        /// AggiornaRigaComposta, it returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809456)]
        public extern virtual void addComposizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref rigaComanda_tipoComposizione tipo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qtaMezza, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idUtente, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short nrFamiglia, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idMenuDelGiorno);
        
        /// <summary>
        /// Takes one int by ref and returns nothing, with DispId 1610809457.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809457)]
        public extern virtual void SalvaRigaEliminata([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idUtenteEliminazione);
        
        /// <summary>
        /// String setter for DispId 1745027082, paired with get_barcode. A null string goes over as
        /// a null BSTR.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        public extern virtual void set_barcode([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Getter for DispId 1745027082.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_barcode();
        
        /// <summary>
        /// DateTime setter for DispId 1745027081. By default a DateTime crosses COM as an OLE
        /// Automation DATE, so the value goes through that conversion both ways.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        public extern virtual void set_DataAgg([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.DateTime p0);
        
        /// <summary>
        /// Getter for DispId 1745027081, converted back from a COM DATE into a DateTime.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
        public extern virtual System.DateTime get_DataAgg();
        
        /// <summary>
        /// String setter for DispId 1745027080, paired with get_CFPiva.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        public extern virtual void set_CFPiva([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Getter for DispId 1745027080.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_CFPiva();
        
        /// <summary>
        /// String setter for DispId 1745027079, paired with get_Valuta2.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        public extern virtual void set_Valuta2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Getter for DispId 1745027079.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public extern virtual string get_Valuta2();
        
        /// <summary>
        /// Double setter for DispId 1745027078, paired with get_ImportoValuta2.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        public extern virtual void set_ImportoValuta2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Getter for DispId 1745027078.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        public extern virtual double get_ImportoValuta2();
        
        /// <summary>
        /// Double setter for DispId 1745027077, paired with get_CambioValuta2.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        public extern virtual void set_CambioValuta2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double p0);
        
        /// <summary>
        /// Getter for DispId 1745027077.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        public extern virtual double get_CambioValuta2();
        
        /// <summary>
        /// The only property pair typed short, DispId 1745027076, which limits values to
        /// -32768..32767. AggiornaRigaComposta and addComposizione also take their family argument
        /// as a short.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        public extern virtual short get_famiglia();
        
        /// <summary>
        /// Setter for DispId 1745027076.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        public extern virtual void set_famiglia([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short p0);
        
        /// <summary>
        /// Int getter for DispId 1745027075, paired with set_idMenuDelGiorno.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        public extern virtual int get_idMenuDelGiorno();
        
        /// <summary>
        /// Setter for DispId 1745027075.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        public extern virtual void set_idMenuDelGiorno([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Five ints by ref, with the same signature as getCDPRigaComandaFromTable below but a
        /// different DispId, 1610809458. Passing the wrong one would still compile, so check the
        /// name at each call site.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809458)]
        public extern virtual void aggiornaCDPRigaComanda([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP3, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP4);
        
        /// <summary>
        /// Five ints by ref, with DispId 1610809459. Since every argument is copied back, the
        /// caller's variables are where any values the COM side writes arrive.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809459)]
        public extern virtual void getCDPRigaComandaFromTable([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP3, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idCDP4);
        
        /// <summary>
        /// Int getter for DispId 1745027073, paired with set_chiaveComposizione.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        public extern virtual int get_chiaveComposizione();
        
        /// <summary>
        /// Setter for DispId 1745027073.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        public extern virtual void set_chiaveComposizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int p0);
        
        /// <summary>
        /// Parameterless method returning a bool, with DispId 1610809462.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809462)]
        public extern virtual bool DuplicaInNuovaRiga();
        
        /// <summary>
        /// Same empty signature and bool return as DuplicaInNuovaRiga, with its own DispId
        /// 1610809463, so the two are separate COM methods.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809463)]
        public extern virtual bool DuplicaInNuovaRiga_SetQtaUnitaria();
    }
}
