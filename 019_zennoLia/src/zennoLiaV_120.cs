#pragma warning disable 1591

namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so callers reach these
    /// members through the implemented interfaces. FCanCreate marks the class as creatable.
    /// </summary>
    [ComImport, Guid("8E4B829B-B440-4B57-A946-5147DEC872C6"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AnagraficaScontiClass : _AnagraficaSconti, AnagraficaSconti
    {
        /// <summary>
        /// All three values go by ref, so each argument must be an assignable variable, and it may
        /// hold a different value after the call.
        /// </summary>
        [DispId(0x60050003)]
        public virtual extern bool AddNew([In, Out] ref kTipoSconto TipoSconto, [In, Out] ref double Valore, [In, Out] ref int Posizione);
        /// <summary>
        /// Takes id first, then the same three fields as AddNew, each by ref.
        /// </summary>
        [DispId(0x60050004)]
        public virtual extern bool Modify([In, Out] ref int id, [In, Out] ref kTipoSconto TipoSconto, [In, Out] ref double Valore, [In, Out] ref int Posizione);
        [DispId(0x60050005)]
        public virtual extern bool Delete([In, Out] ref int id);
    }

    [ComImport, Guid("25781857-AEE9-43CD-9518-3A19E8AF10CA"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public partial class BancaClienteClass : _BancaCliente, BancaCliente
    {
        /// <summary>
        /// Both ints are ref parameters, so literals or properties cannot be passed directly and
        /// must be copied into locals first.
        /// </summary>
        [DispId(0x60050009)]
        public virtual extern void init([In, Out] ref int id, [In, Out] ref int idCli);
        [DispId(0x6005000a)]
        public virtual extern void nuovaBanca();
        [DispId(0x6005000b)]
        public virtual extern void eliminaBanca();
        /// <summary>
        /// get_id and set_id share DispId 0x68030008, so COM treats them as the read and write
        /// halves of one property.
        /// </summary>
        [DispId(0x68030008)]
        public virtual extern int get_id();
        [DispId(0x68030008)]
        public virtual extern void set_id([In, Out] ref int p0);
        /// <summary>
        /// The BStr return tells the marshaler to turn the COM string into a managed string and
        /// release the native copy.
        /// </summary>
        [DispId(0x68030007)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_nome();
        [DispId(0x68030007)]
        public virtual extern void set_nome([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030006)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_filiale();
        [DispId(0x68030006)]
        public virtual extern void set_filiale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030005)]
        public virtual extern int get_idClienteBanca();
        [DispId(0x68030005)]
        public virtual extern void set_idClienteBanca([In, Out] ref int p0);
        [DispId(0x68030004)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ABI();
        [DispId(0x68030004)]
        public virtual extern void set_ABI([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CAB();
        [DispId(0x68030003)]
        public virtual extern void set_CAB([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030002)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CIN();
        [DispId(0x68030002)]
        public virtual extern void set_CIN([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030001)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_SIA();
        [DispId(0x68030001)]
        public virtual extern void set_SIA([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030000)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_contoCorrente();
        [DispId(0x68030000)]
        public virtual extern void set_contoCorrente([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
    }

    [ComImport, ComConversionLoss, Guid("1834BCD2-AEB1-48CB-9358-996B29FF54C4"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public partial class BuonoPastoClass : _BuonoPasto, BuonoPasto
    {
        /// <summary>
        /// The ComConversionLoss attribute on this class marks that some type library information
        /// could not be expressed in .NET metadata.
        /// </summary>
        [DispId(0x60050008)]
        public virtual extern void load([In, Out] ref int id);
        [DispId(0x68030007)]
        public virtual extern void set_colorePulsante([In, Out] ref int p0);
        [DispId(0x68030007)]
        public virtual extern int get_colorePulsante();
        [DispId(0x68030006)]
        public virtual extern void set_ordinePulsante([In, Out] ref int p0);
        [DispId(0x68030006)]
        public virtual extern int get_ordinePulsante();
        [DispId(0x68030005)]
        public virtual extern void set_id([In, Out] ref int p0);
        [DispId(0x68030005)]
        public virtual extern int get_id();
        [DispId(0x68030003)]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        /// <summary>
        /// This amount and the other numeric fields in this class cross as plain doubles.
        /// </summary>
        [DispId(0x68030002)]
        public virtual extern double get_importo();
        [DispId(0x68030002)]
        public virtual extern void set_importo([In, Out] ref double p0);
        [DispId(0x68030001)]
        public virtual extern double get_Sconto();
        [DispId(0x68030001)]
        public virtual extern void set_Sconto([In, Out] ref double p0);
        [DispId(0x68030000)]
        public virtual extern double get_aliquotaIva();
        [DispId(0x68030000)]
        public virtual extern void set_aliquotaIva([In, Out] ref double p0);
        [DispId(0x60050009)]
        public virtual extern bool eliminaBuonoPasto();
        /// <summary>
        /// Takes no arguments, so an int return value is the only result it hands back to the
        /// caller.
        /// </summary>
        [DispId(0x6005000a)]
        public virtual extern int creaBuonoPasto();
    }
}

#pragma warning restore 1591
