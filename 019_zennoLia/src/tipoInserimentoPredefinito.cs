/*
 * Three insertion modes with explicit values 0 to 2, tipoIns_Diretto being 2; changing the order
 * leaves these numbers intact.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("676371C6-FC9C-4AE2-B3FD-69511D09B44C")]
    public enum tipoInserimentoPredefinito
    {
        tipoIns_ClientePrima = 0,
        tipoIns_ClienteDopo = 1,
        tipoIns_Diretto = 2
    }
}
