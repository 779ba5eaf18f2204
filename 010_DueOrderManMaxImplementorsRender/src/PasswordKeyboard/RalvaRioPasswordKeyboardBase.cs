/*
 * Common base for the password keyboard commands; it adds nothing to the command base.
 */
using log4net;

using Due.Globalization;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.PasswordKeyboard
{
    public abstract class RalvaRioPasswordKeyboardBase : RalvaRioCommandBase
    {
        protected RalvaRioPasswordKeyboardBase()
        {

        }   
    }
}
