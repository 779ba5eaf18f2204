using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("E4E70B00-8866-4A2F-AD8E-8CF014177E8E")]
    [TypeLibType((short)4304)]
    [ComImport]
    public interface _AnagraficaSconti
    {
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool AddNew([In] [Out] ref kTipoSconto TipoSconto, [In] [Out] ref double Valore, [In] [Out] ref int Posizione);

        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Modify([In] [Out] ref int id, [In] [Out] ref kTipoSconto TipoSconto, [In] [Out] ref double Valore, [In] [Out] ref int Posizione);

        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Delete([In] [Out] ref int id);
    }
}
