/*
 * Record exchanged with COM. Sequential layout with Pack=4 fixes field order and caps alignment at
 * 4 bytes. On 32-bit this gives 24 bytes, with 2 padding bytes after NascondiCampo so that x
 * starts at offset 8.
 */
namespace PrinterDriverV10 {
    using System.Runtime.InteropServices;
    
    
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    [GuidAttribute("C7318D63-1E85-450E-8527-C50B5D92E8F1")]
    public struct Nodo {
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string Nome;
        
        public short NascondiCampo;
        
        public int x;
        
        public int y;
        
        public short isImage;
        
        public short isMultiLine;
        
        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public string ValoreCampo;
    }
}
