/*
 * Declares the COM interface for one Pony record: creating, deleting and loading it by id, reading
 * and writing its properties, and querying its percentage occupancy and daily deliveries. Calls
 * are bound by vtable order, so declaration order must stay as it is.
 */
namespace zennoLia
{
    using ADODB;
    using System;
    using System.Runtime.InteropServices;

    [Guid("1B02FB68-A4C6-4731-8361-1721924AECA6")]
    [TypeLibType((short)4304), ComImport]
    public interface _Pony
    {
        [DispId(0x6003000a)]
        int creaPony();
        [DispId(0x6003000b)]
        bool eliminaPony();
        [DispId(0x6003000c)]
        void load([In, Out] ref int id);
        [DispId(0x6003000d)]
        void loadEx([In, Out] ref int id);
        /// <summary>
        /// Each get_/set_ pair sharing a DispId is the read and write accessor of a single COM
        /// property; setters take the new value by ref.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x68030007)]
        string get_note();
        [DispId(0x68030007)]
        void set_note([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030006)]
        double get_capacitaMax();
        [DispId(0x68030006)]
        void set_capacitaMax([In, Out] ref double p0);
        [DispId(0x68030005)]
        int get_idPersonale();
        [DispId(0x68030005)]
        void set_idPersonale([In, Out] ref int p0);
        [DispId(0x68030004)]
        bool get_predefinito();
        [DispId(0x68030004)]
        void set_predefinito([In, Out] ref bool p0);
        [DispId(0x68030003)]
        bool get_UsaPerBanco();
        [DispId(0x68030003)]
        void set_UsaPerBanco([In, Out] ref bool p0);
        [DispId(0x68030002)]
        double get_durataConsegna();
        [DispId(0x68030002)]
        void set_durataConsegna([In, Out] ref double p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x68030001)]
        string get_descrizione();
        [DispId(0x68030001)]
        void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Here the setter comes before the getter; keep that order because vtable slots follow
        /// declaration order.
        /// </summary>
        [DispId(0x68030000)]
        void set_stato([In, Out] ref statoPony p0);
        [DispId(0x68030000)]
        statoPony get_stato();
        /// <summary>
        /// Both DateTime arguments are ref, so the component can change them.
        /// </summary>
        [DispId(0x6003000e)]
        double occupazionePercentuale([In, Out] ref DateTime ora, [In, Out] ref DateTime range);
        /// <summary>
        /// connPreconti is passed as a BSTR, and the result is an ADODB Recordset that the caller
        /// must read and close.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030011)]
        Recordset getConsegneGiornalierePony([In, Out, MarshalAs(UnmanagedType.BStr)] ref string connPreconti);
        [DispId(0x60030013)]
        int numeroConsegneGiornaliere();
    }
}
