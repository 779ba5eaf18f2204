/*
 * Shared base of the order-customer commands, giving them the key code of the customer button.
 */
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public abstract class RalvaRioClienteComandaBase : RalvaRioCommandBase
    {
        public const int CLIENTE_COMANDA_BUTTON_KEY = 139;
    }
}
