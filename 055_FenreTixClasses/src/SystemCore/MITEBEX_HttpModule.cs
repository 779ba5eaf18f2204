/*
 * Abstract base for the application's HTTP modules: subclasses supply a Name and wire their events
 * in Init, while Dispose does nothing by default.
 */
namespace FenreTix.Classes.SystemCore
{

    using System.Diagnostics.CodeAnalysis;
    using System.Web;

    using FenreTix.Classes.GenericInterfaces;

    public abstract class MITEBEX_HttpModule : MITEBEX_IHttpModule
    {
        public abstract string Name { get; }
        public abstract void Init(HttpApplication context);
        public virtual void Dispose()
        {
        }
    }

}
