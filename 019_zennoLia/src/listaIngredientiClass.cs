using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5230992B-B4D8-4DA7-8896-964496229ED2")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class listaIngredientiClass : _listaIngredienti, listaIngredienti
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809344)]
        public virtual extern void aggiungiIngrediente([In, Out] ref int idIngrediente, [In, Out] ref int idPietanza, [In, Out] ref int idCategoria, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizioneIngrediente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizioneBreveIngrediente);
    }
}
