/*
 * Two button modes whose values 0 and 1 are set explicitly, so reordering the members leaves them
 * unchanged.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("7C4C0D50-2AB9-4B85-8CAF-9E6BBD038883")]
    public enum modoPulsanti
    {
        PulsantiComanda_normale = 0,
        PulsantiComanda_banco = 1
    }
}
