/*
 * Three delivery modes numbered 0 to 2 in declaration order; consegna_ComandaAlBanco is 2.
 */
namespace OptionManager
{
    using System.Runtime.InteropServices;

    [Guid("C206FC91-97E2-43E2-9F7C-FCC8F553C877")]
    public enum tipoConsegnaAsporto
    {
        consegna_RitiroCliente,
        consegna_ConsegnaDomicilio,
        consegna_ComandaAlBanco
    }
}
