/*
 * Declares the service contract that creates contacts and looks up their nicknames, on top of
 * lifecycle, load/save, serialization, observer and impersonation capabilities from its base
 * interfaces. Each GetNewItem overload returns an item handler for a new contact seeded from an
 * identity profile and a business code number. Optional inputs are name, company, nickname and
 * e-mail values, a save-into-repository flag and, in most overloads, a cache behaviour.
 */
using System.Web.Security;
using FenreTix.Classes.Chronos;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Business
{
    /// <summary>
    /// The provider and abstract-factory bases are both bound to MITEBEX_IItemHandler, the same
    /// type every GetNewItem returns.
    /// </summary>
    public interface MITEBEX_IContactService :
        MITEBEX_IService,
        MITEBEX_IEnable, MITEBEX_IResettable, MITEBEX_IValid,
        MITEBEX_IAttach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_IService>, MITEBEX_IDetach<MITEBEX_ICode>,
        MITEBEX_ISimpleProvider<MITEBEX_IItemHandler>, MITEBEX_ISave, MITEBEX_ILoad<MITEBEX_ICode>, MITEBEX_ILoad,
        MITEBEX_IXmlSerializableDeserializable, MITEBEX_IDataSourceDeserializable, MITEBEX_IDataSourceSerializable,
        MITEBEX_IImpersonated,
        MITEBEX_IGenericAbstractFactory<MITEBEX_IItemHandler>,
        MITEBEX_IDebuggable, MITEBEX_IDesignMode, MITEBEX_ISafeExecutionMode,
        MITEBEX_IHasParent<MITEBEX_IService>,
        MITEBEX_IFindAsDataSetBySearchString, MITEBEX_IObserverNotificationGenerator,
        MITEBEX_IHasSerializatioDeserializationDataSource,
        MITEBEX_Initialize<MITEBEX_ICode>,
        MITEBEX_IHasCode<MITEBEX_ICode>
    {
        #region MITEBEX_IContactService Members

        /// <summary>
        /// Overloads without a MITEBEX_CacheBehaviour argument leave caching to the implementation;
        /// when saveIntoRepository is false, persisting the item is left to a later MITEBEX_ISave
        /// call or to nothing.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, string companyName, string nickname, string emailAddress, bool saveIntoRepository);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, string companyName, string nickname, string emailAddress, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, bool saveIntoRepository);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, string companyName, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, string companyName, string nickname, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);
        
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, string businessCodeNumber, string firstName, string lastName, string companyName, string nickname, bool saveIntoRepository);
        
        /// <summary>
        /// Takes the caller as a username string, where the next lookup takes an identity profile;
        /// throwOnError picks between raising an error and returning a value the contract leaves
        /// undefined.
        /// </summary>
        string GetContactNicknameImpersonateByUsername(string contactCode, bool throwOnError, string username);
        
        string GetContactNickname(string contactCode, bool throwOnError, MITEBEX_IIdentityProfile identity);
        
        /// <summary>
        /// The only overload where the caller supplies the contact code; in the others the
        /// implementation decides the new contact's code.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, MITEBEX_IContactCode code, string businessCodeNumber, string firstName, string lastName, string companyName, string nickname, string emailAddress, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        /// <summary>
        /// Seeds the contact from an ASP.NET MembershipUser instead of separate strings; which
        /// membership fields are copied is up to the implementer.
        /// </summary>
        MITEBEX_IItemHandler GetNewItem(MITEBEX_IIdentityProfile identity, MembershipUser user, bool saveIntoRepository, MITEBEX_CacheBehaviour lib);

        #endregion
    }
}
