/*
 * Declares a COM interface exposing three read-write properties, Barcode and Descrizione as BSTR
 * strings and Prezzo as a double, along with SalvaPLU and three calls that fill arrays.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("1262AD75-18D4-4E00-9571-523C8139E208")]
[TypeLibType(4304)]
[ComImport]
public interface _PLUForSend
{
    /// <summary>
    /// Each getter and setter pair shares a DispId and forms one COM property. C# sees only the
    /// methods, and each setter takes its value by reference.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(1745027075)]
    [SpecialName]
    string get_Barcode();

    [DispId(1745027075)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    void set_Barcode([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(1745027074)]
    [SpecialName]
    string get_Descrizione();

    [DispId(1745027074)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    void set_Descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [DispId(1745027073)]
    double get_Prezzo();

    [SpecialName]
    [DispId(1745027073)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void set_Prezzo([In][Out] ref double p0);

    [DispId(1610809348)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SalvaPLU();

    /// <summary>
    /// The Array is passed by reference, so the component can hand back a different array from the
    /// one supplied. Callers should read the variable after the call rather than keep the original
    /// array.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809352)]
    void getElencoBarcode([In][Out] ref Array ElencoBarcode);

    [DispId(1610809353)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void getElencoDescrizioni([In][Out] ref Array ElencoDescrizioni);

    [DispId(1610809354)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void getElencoPrezzi([In][Out] ref Array ElencoPrezzi);
}
