/*
 * Declares a hidden COM interface that managed code uses to drive a printing component. The calls
 * cover several kinds of input: text lines with font and alignment options, an image path, a
 * barcode type and value, and a VBA Collection. The runtime supplies no method bodies. Each call
 * is forwarded to the COM object behind the interface, and most calls hand back their outcome as a
 * VARIANT boxed as object. Almost every parameter is ref with In and Out, so the component can
 * overwrite the caller's variables. Because no InterfaceType is given, the interface is dual, and
 * the order of members below fixes the vtable slots.
 */
namespace PrinterDriverV10 {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport means the runtime looks for no managed code behind these members. A cast from a
    /// COM object to this interface works only if the object answers QueryInterface for the GUID
    /// below. FHidden only hides the interface from type-library browsers and does not change how
    /// calls are made.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.GuidAttribute("9B981F52-4AAC-4CBA-9202-8402EA9404FB")]
    public interface FreeDriver___v1 {
        
        /// <summary>
        /// Both System.Array arguments are marshalled as SAFEARRAYs in each direction, so the
        /// component can fill or replace them, and the caller reads the results from the same
        /// variables after the call. The VARIANT result arrives as object, so callers must test or
        /// unbox its runtime type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object get_ListOfPrinterDriver([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref System.Array idFiscal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref System.Array DescrFiscal);
        
        /// <summary>
        /// The name goes in as a BSTR and, being ref, may come back changed. C# requires an
        /// assignable variable for a ref argument, so a string literal cannot be passed directly.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object InitializeFreePrinter([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Stampante);
        
        /// <summary>
        /// Takes no arguments, so its outcome comes back only through the VARIANT return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object AvviaFreePrinter();
        
        /// <summary>
        /// The text travels beside five formatting choices passed by reference. The enums cross as
        /// their underlying integer values, not their names. In a COM interface a bool marshals as
        /// VARIANT_BOOL, so true reaches the component as -1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ScriviRigaFreePrinter([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringa, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontWidthPrt FontWidth, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontHeightPrt FontHeight, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontTypePrt fontType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FontUnderline);
        
        /// <summary>
        /// Has the same parameter list as the method above but its own DispId and vtable slot, so
        /// callers choose between the two by name alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809351)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ScriviRigaFreePrinterUnicode([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringa, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontWidthPrt FontWidth, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontHeightPrt FontHeight, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontTypePrt fontType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FontUnderline);
        
        /// <summary>
        /// Adds InterLinea after the six arguments of the plain version. Because ref arguments must
        /// match the declared type exactly, the caller needs a short variable; an int variable is
        /// rejected even with a cast.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ScriviRigaFreePrinterEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringa, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontWidthPrt FontWidth, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontHeightPrt FontHeight, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontTypePrt fontType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FontUnderline, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short InterLinea);
        
        /// <summary>
        /// Takes the same seven parameters in the same order as the Ex method above, under a
        /// separate DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809353)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ScriviRigaFreePrinterExUnicode([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringa, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontWidthPrt FontWidth, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontHeightPrt FontHeight, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontTypePrt fontType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FontUnderline, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short InterLinea);
        
        /// <summary>
        /// The collection crosses as a COM interface pointer, so the caller must build it with the
        /// VBA library's Collection type rather than a .NET list. Because it is passed by ref, the
        /// component may replace the reference the caller holds.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object StampaArray([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref VBA.Collection dataFax, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign);
        
        /// <summary>
        /// The path is sent as a plain BSTR with no managed-side checking, so any validation of the
        /// file happens inside the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809355)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object StampaImmagine([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string PathFile, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign);
        
        /// <summary>
        /// Barcode type and text are separate ref arguments, and the kBarcode value reaches the
        /// component only as its number.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809356)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object StampaBarcode([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref kBarcode BarcodeType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Barcode);
        
        /// <summary>
        /// Takes no arguments and reports only through its VARIANT return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809357)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object TagliaCarta();
        
        /// <summary>
        /// This member takes no ref argument, so it can be declared as a real C# property. Its get
        /// and set share one DispId, which is how IDispatch pairs the read and write of one
        /// property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        tipoPrt tipoStampante {
            [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
            set;
        }
        
        /// <summary>
        /// Only a getter is declared, so assigning this property from C# will not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        short NumCaratteriStampante {
            [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
            get;
        }
        
        /// <summary>
        /// ReverseMode is split into two methods that share one DispId, so to IDispatch they are
        /// the get and put halves of one property. The setter has to be a method because its value
        /// is passed by ref.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        bool get_ReverseMode();
        
        /// <summary>
        /// Because the value is passed by ref, the caller needs a local bool variable even to set a
        /// constant true or false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        void set_ReverseMode([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool value);
        
        /// <summary>
        /// Unlike its neighbours, this method returns a bool directly instead of a VARIANT. The job
        /// id comes back in a VARIANT boxed as object and the job name in a BSTR, both written into
        /// the caller's variables.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809358)]
        bool InitializeFreePrinter_GetJobProp([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Stampante, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object returnJobId, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string returnJobName);
        
        /// <summary>
        /// Takes the same seven parameters as ScriviRigaFreePrinterEx under its own DispId, and as
        /// the last member it occupies the final vtable slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809359)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ScriviRigaFreePrinterEx_Barrata([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringa, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontWidthPrt FontWidth, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontHeightPrt FontHeight, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontTypePrt fontType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref FontAlignment FontAlign, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FontUnderline, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short InterLinea);
    }
}
