#pragma warning disable 1591

namespace PrinterDriverV10
{
    
    /// <summary>
    /// Provides access to ReportPrinter___v1 interface.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("81239C3A-BD40-4934-B969-B4F1F1E48B06")]
    [global::System.Runtime.InteropServices.ComConversionLoss()]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    public interface ReportPrinter___v1
    {
        
        /// <summary>
        /// Pizzeria_StampaPrecontiChiusura is the one member written as a C# property with both
        /// accessors; the getter and setter below repeat DispId 0x40030004, so both reach the same
        /// COM property. With no InterfaceType attribute the interface is treated as dual, and a
        /// dual ComImport interface maps its methods to vtable slots in declaration order, so this
        /// getter and setter take two slots in a row. Inserting, removing or reordering members
        /// anywhere here shifts every later slot and sends calls to the wrong entry.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x40030004)]
        bool Pizzeria_StampaPrecontiChiusura
        {
            // Each read calls across the COM boundary and returns the bool the object reports;
            // there is no managed backing field to cache it, so two reads can differ if the
            // object's state changed between them.
            [global::System.Runtime.InteropServices.DispIdAttribute(0x40030004)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // Unlike the set_ methods further down, this setter takes its value In only, so a
            // plain assignment works, the value is passed by value, and nothing is written back
            // into the caller's variable.
            [global::System.Runtime.InteropServices.DispIdAttribute(0x40030004)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// set_BloccaStampaDescrizioni has no matching get_ method here, so the value can be
        /// written through this interface but not read back. SpecialName marks it as an accessor,
        /// yet C# still calls it as an ordinary method. Its bool is ref with In and Out, so the
        /// object receives the caller's value and may change it. C# allows the ref keyword to be
        /// left out on calls to COM-imported interfaces; the compiler then passes a hidden
        /// temporary, and any value the object writes back is discarded.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030003)]
        void set_BloccaStampaDescrizioni(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool p0);
        
        /// <summary>
        /// set_descrizioniEstese and get_descrizioniEstese below share DispId 0x68030002, which is
        /// what ties them to one COM property. The setter is declared first, so its vtable slot
        /// comes before the getter's; swapping the two declarations would route each call to the
        /// other entry.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030002)]
        void set_descrizioniEstese(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool p0);
        
        /// <summary>
        /// Returns the descrizioniEstese value as a plain bool return value; it takes no arguments,
        /// so nothing is copied back into caller variables, unlike the ref-based setter above.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030002)]
        bool get_descrizioniEstese();
        
        /// <summary>
        /// set_nonStampareTotaleDocumentoNonFiscale pairs with the getter below through the shared
        /// DispId 0x68030001. As with the other set_ methods, the bool is ref with In and Out, so
        /// passing a literal only compiles because the compiler substitutes a temporary for COM
        /// calls.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030001)]
        void set_nonStampareTotaleDocumentoNonFiscale(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool p0);
        
        /// <summary>
        /// Returns the nonStampareTotaleDocumentoNonFiscale value as a bool; the declared order,
        /// setter then getter, fixes their vtable slots and has to stay as it is.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030001)]
        bool get_nonStampareTotaleDocumentoNonFiscale();
        
        /// <summary>
        /// funStampa_BuonoSconto takes five arguments, all ref with In and Out, and reports its
        /// outcome as a bool. ImportoBuono is a double, so the amount crosses in binary form with
        /// no string formatting, and any value the object stores there replaces the caller's
        /// variable when the call returns. NomeStampante and pathParametriXml cross as BSTR; a null
        /// string reference is marshaled as a null BSTR, not as an empty string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030005)]
        bool funStampa_BuonoSconto(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref double ImportoBuono);
        
        /// <summary>
        /// funStampa has the longest parameter list here: nineteen parameters, of which the first
        /// fifteen are required and the last four are Optional. isDemo is the only one passed In by
        /// value, so the object cannot change the caller's copy; every other argument is ref with
        /// In and Out. The COM side sees only positions, so TM, BM, LM and RM must be passed in
        /// that order. For example, a call that gives only the first fifteen arguments sends
        /// portaCom as -1 and both shell strings as empty strings, taken from
        /// DefaultParameterValue; tipoECR has no default-value attribute.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030006)]
        bool funStampa(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref TipoDoc tipoDocumento, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string PathShowReportViewer, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string PathReport, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathDb, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool ForzaPdf, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool ForzaStampa, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref int TM, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref int BM, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref int LM, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref int RM, 
                    [global::System.Runtime.InteropServices.In()]
                    bool isDemo, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.Optional()]
                    ref tipoECR tipoECR, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.Optional()]
                    [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(((short)(-1)))]
                    ref short portaCom, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.Optional()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    [global::System.Runtime.InteropServices.DefaultParameterValueAttribute("")]
                    ref string shellReportViewer, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.Optional()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    [global::System.Runtime.InteropServices.DefaultParameterValueAttribute("")]
                    ref string shellReportArguments);
        
        /// <summary>
        /// funStampa_Scontrino returns a BoxObjects.DevStat instead of a bool, so its outcome is
        /// not a simple true or false, and callers have to read the members of that returned value.
        /// All eleven parameters are ref with In and Out, among them two numeric type values,
        /// tipoPrn as a short and tipoStampante as a PrinterType, and the three locRigaIntestazione
        /// strings, which are passed separately in the order 1, 2, 3.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6003000E)]
        global::BoxObjects.DevStat funStampa_Scontrino(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short tipoPrn, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short portaCOM_Stampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool isApriCassetto, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string locRigaIntestazione1, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string locRigaIntestazione2, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string locRigaIntestazione3, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string PathDbSetting, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante);
        
        /// <summary>
        /// funStampa_Etichetta passes two enums, TipoDoc and kEtichetteDriver, by ref; the
        /// marshaler sends their underlying integer. C# does not limit an enum variable to its
        /// named members, so any integer cast to these types reaches the object as it is. The three
        /// strings, including pathFileEtichetta and PathDbSetting, cross as BSTR, and the bool
        /// return value carries the outcome.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6003000F)]
        bool funStampa_Etichetta(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref TipoDoc TipoDocumentoOrigine, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref kEtichetteDriver TipoStampanteEtichette, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathFileEtichetta, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string PathDbSetting);
        
        /// <summary>
        /// TrimDescrizione returns void, and descrPartenza is In and by value, so the source string
        /// is never changed for the caller. The only way the object can hand results back is
        /// through NCaratt, returnDescr1 and returnDescr2, which are ref with In and Out and are
        /// copied back into the caller's variables after the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030015)]
        void TrimDescrizione(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    string descrPartenza, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref int NCaratt, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string returnDescr1, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string returnDescr2);
        
        /// <summary>
        /// The ADODB Field is passed by ref as an interface pointer, so the object works on the
        /// caller's Field itself rather than a copy, and may even replace the caller's reference
        /// with another Field. The formatted text comes back as the BSTR return value, converted to
        /// a managed string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030016)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string FormattaCampo(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ref global::ADODB.Field Field);
        
        /// <summary>
        /// In funStampaStatisticaNoWin, rs is the one argument not marked Out: the object gets an
        /// interface pointer to the caller's Recordset, so it cannot swap the caller's reference.
        /// Because no copy is made, any cursor movement or changes it makes to that Recordset are
        /// still there when control returns. The other four arguments are ref with In and Out, as
        /// in the other funStampa methods.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030017)]
        bool funStampaStatisticaNoWin(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                    global::ADODB.Recordset rs, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante);
        
        /// <summary>
        /// TestaStatoStampanteFiscale takes a single port number as a short by ref and returns a
        /// bool. Whatever short the caller holds is sent as it is, and nothing on this side checks
        /// its range.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6003001A)]
        bool TestaStatoStampanteFiscale(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short ComPortStampante);
        
        /// <summary>
        /// funStampa_ChiusuraPizzeria takes seven arguments, all ref with In and Out. Unlike
        /// funStampa, where the tipoECR value and port are optional, here TipoStampanteFiscale and
        /// portaCOM_ECR are required, so each call has to supply both a PrinterType and a tipoECR
        /// value along with the port as a short.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030025)]
        bool funStampa_ChiusuraPizzeria(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathParametriXml, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string pathDb, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref tipoECR TipoStampanteFiscale, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short portaCOM_ECR);
        
        /// <summary>
        /// pathCreazionePdf is read-only through this interface: no setter is declared, so
        /// assigning to it does not compile, and its value can change only by the object's own
        /// doing.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030000)]
        string pathCreazionePdf
        {
            // The getter returns a BSTR that the marshaler turns into a managed string on each
            // read; the DispId matches the property's own attribute above it.
            [global::System.Runtime.InteropServices.DispIdAttribute(0x68030000)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// getSimboloValuta takes no arguments and returns its text as a BSTR, converted to a
        /// managed string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030029)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string getSimboloValuta();
        
        /// <summary>
        /// SetMultiAzienda returns a VARIANT, mapped to object through UnmanagedType.Struct, so the
        /// managed type of the result depends on what the object puts in it. For example, a boolean
        /// VARIANT arrives as a boxed bool, and an empty VARIANT arrives as null, so callers check
        /// the type before casting. Both arguments, isMultiAzienda and NomeDbAzienda, are ref with
        /// In and Out.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6003002A)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object SetMultiAzienda(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool isMultiAzienda, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeDbAzienda);
        
        /// <summary>
        /// get_isLanMode and set_isLanMode share DispId 0x68030030. Here the getter is declared
        /// before the setter, the reverse of the descrizioniEstese pair, and each pair has to keep
        /// the order it has for its slots to line up.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030030)]
        bool get_isLanMode();
        
        /// <summary>
        /// Writes the isLanMode flag; the bool is ref with In and Out, so after the call the
        /// caller's variable holds whatever the object left in it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030030)]
        void set_isLanMode(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref bool p0);
        
        /// <summary>
        /// get_lanMode_IP and set_lanMode_IP below share DispId 0x6803002F; the value travels as a
        /// BSTR string, not as a numeric type.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002F)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_lanMode_IP();
        
        /// <summary>
        /// Sends the lanMode_IP string by ref as a BSTR; a null reference goes across as a null
        /// BSTR, not as an empty string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002F)]
        void set_lanMode_IP(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string p0);
        
        /// <summary>
        /// get_modello and set_modello share DispId 0x6803002E and carry a BSTR string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002E)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_modello();
        
        /// <summary>
        /// Writes the modello string by ref with In and Out; the caller's variable may hold a
        /// different string after the call if the object changes it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002E)]
        void set_modello(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string p0);
        
        /// <summary>
        /// lanMode_Port is read and written as a string, unlike COMmode_ComPort below, which is a
        /// short. A caller holding a number converts it first; for example, port 1234 is passed as
        /// the text "1234".
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002D)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_lanMode_Port();
        
        /// <summary>
        /// Sets lanMode_Port by ref; it shares DispId 0x6803002D with the getter above, which is
        /// what ties the two together.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002D)]
        void set_lanMode_Port(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string p0);
        
        /// <summary>
        /// COMmode_ComPort travels as a short, so it spans -32768 to 32767; nothing here checks the
        /// value against the ports that actually exist.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002C)]
        short get_COMmode_ComPort();
        
        /// <summary>
        /// Writes COMmode_ComPort by ref with In and Out; it shares DispId 0x6803002C with the
        /// getter above.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002C)]
        void set_COMmode_ComPort(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short p0);
        
        /// <summary>
        /// COMmode_BaudRate is exchanged as a string, not a number; a rate such as 9600 is passed
        /// as the text "9600".
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002B)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        
        /// <summary>
        /// Sets COMmode_BaudRate by ref; it shares DispId 0x6803002B with the getter above.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803002B)]
        void set_COMmode_BaudRate(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string p0);
        
        /// <summary>
        /// DatiTallon is a Scripting.Dictionary passed by ref as an interface pointer, so the
        /// object reads the caller's entries directly and could also substitute another dictionary.
        /// A .NET dictionary cannot be passed here; only a Scripting.Dictionary COM object fits.
        /// PrecisioneDecimale here is a per-call short argument that has the same name as the
        /// accessor pair further down. NomeCassa and NomeStampanteEscPos cross as BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x60030058)]
        bool funStampa_Tallon(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                    ref global::Scripting.Dictionary DatiTallon, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short NumCopie, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref PrinterType tipoStampante, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeStampanteEscPos, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref tipoECR TipoStampanteFiscale, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short portaCOM_ECR, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short PrecisioneDecimale, 
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string NomeCassa);
        
        /// <summary>
        /// get_ReportColumnStringFormat and its setter share DispId 0x68030059 and exchange a BSTR
        /// string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030059)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_ReportColumnStringFormat();
        
        /// <summary>
        /// Writes ReportColumnStringFormat by ref with In and Out; the caller's string variable is
        /// updated with whatever the object leaves there.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x68030059)]
        void set_ReportColumnStringFormat(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                    ref string p0);
        
        /// <summary>
        /// get_PrecisioneGiacenza and set_PrecisioneGiacenza share DispId 0x6803005B and exchange a
        /// short, so any value from -32768 to 32767 can be sent.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803005B)]
        short get_PrecisioneGiacenza();
        
        /// <summary>
        /// Writes PrecisioneGiacenza by ref; the getter is declared before the setter in this pair,
        /// and that order fixes their slots.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803005B)]
        void set_PrecisioneGiacenza(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short p0);
        
        /// <summary>
        /// get_PrecisioneDecimale and its setter share DispId 0x6803005A; the value is a short,
        /// like the PrecisioneDecimale argument of funStampa_Tallon.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803005A)]
        short get_PrecisioneDecimale();
        
        /// <summary>
        /// Writes PrecisioneDecimale by ref with In and Out, so the caller's variable holds the
        /// object's value after the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute()]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6803005A)]
        void set_PrecisioneDecimale(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    ref short p0);
        
        /// <summary>
        /// setRefFiscalDriver passes a FiscalDriver from this namespace by ref as an interface
        /// pointer, so the object receives a reference to the caller's FiscalDriver rather than a
        /// copy. As the last member, it has the last vtable slot, and any member added after it
        /// gets a new slot that the COM object has to provide.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x6003005C)]
        void setRefFiscalDriver(
                    [global::System.Runtime.InteropServices.In()]
                    [global::System.Runtime.InteropServices.Out()]
                    [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                    ref global::PrinterDriverV10.FiscalDriver ref_FiscalDriver);
    }
}
#pragma warning restore 1591
