using System.Collections.Generic;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

#region MITEBEX_PLATFORM_DEFINES
#if MITEBEX_PLATFORM
using FenreTix;
#endif
#endregion



namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_UsersAuthorizationsList : MITEBEX_AuthorizationsList, MITEBEX_IUsersAuthorizationsList, MITEBEX_IFindAsUsernameAuthorizedDataSetBySearchString
    {
        public MITEBEX_UsersAuthorizationsList()
            : base() { }
        public MITEBEX_UsersAuthorizationsList(MITEBEX_IAuthorization item)
            : base(item) { }
        public MITEBEX_UsersAuthorizationsList(MITEBEX_IAuthorization[] array)
            : base(array) { }
        public MITEBEX_UsersAuthorizationsList(List<MITEBEX_IAuthorization> list)
            : base(list) { }
        public MITEBEX_UsersAuthorizationsList(MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_IAuthorization> srcList)
            : base(srcList) { }

        #region INTERFACE MITEBEX_IAuthorizationsList IMPLEMENTATION
        public void EnsureAnonymousUserAuthorization(
            MITEBEX_AuthorizationAction action,
            bool forceNewValue)
        {
            if (ContainsEntity(string.Empty))
            {
                if (forceNewValue) this[string.Empty].AuthorizationAction = action;
                return;
            }
            Add(new MITEBEX_Authorization(string.Empty, action));                
        }
        #endregion

        protected override void CheckEntity(string entity)
        {
            if (entity == null)
            {
                throw new MITEBEX_ArgumentNullException(729L, "entity", "Cannot set the authorization of a null username entity");
            }
        }
    }
}
