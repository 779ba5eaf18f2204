using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("C8DD7096-78EB-4785-BC7E-1F32D59D4A83")]
    [TypeLibType((short)4304)]
    [ComImport]
    public interface _BancaCliente
    {
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void init([In] [Out] ref int id, [In] [Out] ref int idCli);

        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void nuovaBanca();

        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void eliminaBanca();

        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_id();

        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_id([In] [Out] ref int p0);

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_nome();

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_nome([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_filiale();

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_filiale([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_idClienteBanca();

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_idClienteBanca([In] [Out] ref int p0);

        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ABI();

        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ABI([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CAB();

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_CAB([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_CIN();

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_CIN([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SIA();

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_SIA([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_contoCorrente();

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_contoCorrente([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);
    }
}
