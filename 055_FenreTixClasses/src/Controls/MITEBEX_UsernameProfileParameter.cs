/*
 * Supplies a data-source parameter whose value is the name of the user on the current request,
 * taken from the HTTP context's principal. The copy constructor backs Clone, so a duplicated
 * parameter keeps the base settings passed through base(original).
 */
#region Using directives

using System;
using System.Drawing.Design;
using System.Resources;
using System.Web.UI;

#endregion

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Parametro che restituisce lo username dell'utente corrente
    /// </summary>
    [ToolboxData("<{0}:MITEBEX_UsernameProfileParameter runat=server></{0}:MITEBEX_UsernameProfileParameter>")]
    [Serializable]
    public sealed class MITEBEX_UsernameProfileParameter : System.Web.UI.WebControls.Parameter
    {
        public MITEBEX_UsernameProfileParameter() { }
        public MITEBEX_UsernameProfileParameter(MITEBEX_UsernameProfileParameter original) : base(original) { }
        public MITEBEX_UsernameProfileParameter(string name) : base(name) { }
        public MITEBEX_UsernameProfileParameter(string name, System.TypeCode type) : base(name, type) { }

        protected override System.Web.UI.WebControls.Parameter Clone()
        {
            return new MITEBEX_UsernameProfileParameter(this);
        }

        /// <summary>
        /// Yields null instead of a name when no control is given, when the request carries no
        /// principal, or when that principal has no identity; otherwise it yields the identity's
        /// Name as is.
        /// </summary>
        protected override object Evaluate(System.Web.HttpContext context, System.Web.UI.Control control)
        {
            if (control == null) return null;
            if (context.User == null) return null;
            if (context.User.Identity != null) return context.User.Identity.Name;
            return null;
        }
    }
}
