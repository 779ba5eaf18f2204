using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityCodice {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityCodiceKeyboardBase"/>
    ///</summary>
    public abstract class RalvaRioCreazioneFidelityCodiceKeyboardBase : RalvaRioCommandBase {
    }
}
