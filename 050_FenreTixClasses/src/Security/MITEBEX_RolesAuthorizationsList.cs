/*
 * Holds authorizations tied to user roles, built empty or from one item, an array, a list or an
 * XML list, with every constructor passing its input straight to the base list. Its only behavior
 * of its own is the override of the base entity check, which turns a null role into an error
 * before any authorization is set for it.
 */
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using System.Collections.Generic;

namespace FenreTix.Classes.Security
{
    /// <summary>
    /// Роли авторизации пользователя.
    /// </summary>
    /// <exclude/>
    public sealed class MITEBEX_RolesAuthorizationsList : MITEBEX_AuthorizationsList, MITEBEX_IRolesAuthorizationsList
    {
        #region Конструкторы

        /// <exclude/>
        public MITEBEX_RolesAuthorizationsList()
        {

        }

        /// <exclude/>
        public MITEBEX_RolesAuthorizationsList(MITEBEX_IAuthorization item)
            : base(item)
        {

        }

        /// <exclude/>
        public MITEBEX_RolesAuthorizationsList(MITEBEX_IAuthorization[] array)
            : base(array)
        {

        }

        /// <exclude/>
        public MITEBEX_RolesAuthorizationsList(List<MITEBEX_IAuthorization> list)
            : base(list)
        {

        }

        /// <exclude/>
        public MITEBEX_RolesAuthorizationsList(MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_IAuthorization> srcList)
            : base(srcList)
        {

        }

        /// <summary>
        /// Проверка ролей на null.
        /// </summary>
        /// <param name="entity">Роль.</param>
        /// <exclude/>
        protected override void CheckEntity(string entity)
        {
            // Only null is rejected here, so an empty role string still passes this check.
            if (entity == null)
            { throw new MITEBEX_ArgumentNullException(728, "entity", "Cannot set the authorization of a null role entity"); }
        }

        #endregion
    }
}
