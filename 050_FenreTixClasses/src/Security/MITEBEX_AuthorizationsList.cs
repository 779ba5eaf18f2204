/*
 * Keeps an ordered set of authorization rules, one per entity string, on top of an
 * XML-serializable list whose rule elements are created as MITEBEX_Authorization objects. Every way of
 * adding a rule ends in AddEntity(string, MITEBEX_AuthorizationAction): it lets the subclass vet the
 * entity through CheckEntity, then either changes the action of the existing rule or appends a new
 * one. Lookup, containment and index search all scan the list front to back and compare entities
 * exactly. Reordering and removal first turn an entity into a position or rule object, then call
 * the base list. The search method drops the caller's own rule, except for the SA username, before
 * turning the result into a DataSet.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Data;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.Security
{
    /// <summary>
    /// Subclasses supply only CheckEntity; lookup, adding, reordering, removing and table building
    /// all work on the base list's enumeration order.
    /// </summary>
    public abstract class MITEBEX_AuthorizationsList :
         MITEBEX_XmlSerializableDeserializableList<MITEBEX_IAuthorization>
        , MITEBEX_IAuthorizationsList
        , MITEBEX_IFindAsUsernameAuthorizedDataSetBySearchString
    {
        /// <summary>
        /// Check the entity
        /// </summary>
        /// <param name="entity">
        /// Entity to be checked
        /// </param>
        protected abstract void CheckEntity(string entity);

        /// <summary>
        /// Default Constructor
        /// </summary>
        /// 
        public MITEBEX_AuthorizationsList()
            : base()
        {
            // NOTHING SPECIAL
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="item">
        /// First item of the list
        /// </param>
        public MITEBEX_AuthorizationsList(MITEBEX_IAuthorization item)
            : base(item)
        {
            // NOTHING SPECIAL
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="array">
        /// Array to be stored in the list
        /// </param>
        public MITEBEX_AuthorizationsList(MITEBEX_IAuthorization[] array)
            : base(array)
        {
            // NOTHING SPECIAL
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="list">
        /// List to be stored in the list
        /// </param>
        public MITEBEX_AuthorizationsList(List<MITEBEX_IAuthorization> list)
            : base(list)
        {
            // NOTHING SPECIAL
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="srcList">
        /// List to be stored in the list
        /// </param>
        public MITEBEX_AuthorizationsList(
            MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_IAuthorization> srcList
            )
            : base(srcList)
        {
            // NOTHING SPECIAL
        }

        /// <summary>
        /// Access the element using the entity
        /// </summary>
        /// <param name="entityKey">
        /// Entity
        /// </param>
        /// <returns>
        /// Authorization action if found, otherwise null
        /// </returns>
        public MITEBEX_IAuthorization this[string entityKey]
        {
            get
            {
                // String == is ordinal and case-sensitive, so "Bob" and "bob" are different
                // entities; the first match in list order is returned.
                foreach (MITEBEX_IAuthorization auth in this)
                    if (auth.Entity == entityKey)
                        return auth;
                // Null means no rule exists for the entity; AddEntity and RemoveEntity call
                // ContainsEntity first, so they never use this null.
                return null;

            }
        }

        /// <summary>
        /// Call this method to get a new instance
        /// </summary>
        /// <param name="n">
        /// XmlNode reference
        /// </param>
        /// 
        protected override MITEBEX_IAuthorization GetNewItemInstance(XmlNode n)
        {
            // The node argument is ignored, so every rule element read back is created as the same
            // empty MITEBEX_Authorization type, whatever the node holds.
            return new MITEBEX_Authorization();
        }

        /// <summary>
        /// This inherited method tells the list not to allow duplicated item
        /// </summary>
        /// <returns>
        /// True if it allows duplication [default = true]
        /// </returns>
        ///
        public override bool AllowDuplicatedItems()
        {
            // Reports to the base list that duplicates are not permitted; AddEntity also avoids
            // them by updating an existing rule in place instead of adding a second one.
            return false;
        }

        /// <summary>
        /// This inherited method tells the list not to allow empty item
        /// </summary>
        /// <returns>
        /// True if it allows empty items [default = true]
        /// </returns>
        ///
        public override bool AllowNullItems()
        {
            // Reports that null items are not permitted in this list.
            return false;
        }

        /// <summary>
        /// This inherited method tells the list to check that every element in the array has the minimum
        /// attributes and/or values requested by the list
        /// </summary>
        /// <returns>
        /// True if it checks [default = true]
        /// </returns>
        ///
        public override bool CheckItemsValidityByReflectionInspection()
        {
            // Asks the base list to check each item's required members by reflection.
            return true;
        }

        /// <summary>
        /// This is the inner element tag name that contains the element
        /// </summary>
        /// <returns>
        /// Element tag name
        /// </returns>
        ///
        public override string GetInnerElementTagName()
        {
            // Each rule is stored in XML under an element with this tag name.
            return "rule";
        }

        /// <summary>
        /// Add a new element to the list, to do it calls the it calls recursively itself with different
        /// parameter types or calls the pure virtual method AddNewItem( MITEBEX_ISerializableDeserializable item )
        /// at the end of the process;
        /// </summary>
        /// <param name="entity">
        /// Element's entity
        /// </param>
        /// <param name="authorizationAction">
        /// Element's authoriztion action as string
        /// </param>
        /// 
        public void AddEntityByString(
              string entity
            , string authorizationAction
            )
        {
            // This Enum.Parse overload is case-sensitive, so "Deny" gives
            // MITEBEX_AuthorizationAction.Deny and "deny" throws ArgumentException. A null string
            // throws ArgumentNullException, and a numeric string maps to the member with that
            // value.
            AddEntity(
                entity
              , (MITEBEX_AuthorizationAction)Enum.Parse(
                        typeof(MITEBEX_AuthorizationAction)
                      , authorizationAction
                    )
            );
        }

        /// <summary>
        /// Add a new element to the list, to do it calls the it calls recursively itself with different
        /// parameter types or calls the pure virtual method AddNewItem( MITEBEX_ISerializableDeserializable item )
        /// at the end of the process;
        /// </summary>
        /// <param name="entity">
        /// Element's entity
        /// </param>
        /// <param name="authorizationAction">
        /// Element's authoriztion action as int
        /// </param>
        /// 
        public void AddEntityByInt(
              string entity
            , int authorizationAction
            )
        {
            // A C# enum cast accepts any int, so the value reaches AddEntity unchanged even if no
            // declared member has it.
            AddEntity(
                entity
              , (MITEBEX_AuthorizationAction)authorizationAction
            );
        }

        /// <summary>
        /// It returns true if it contains the entity in input
        /// </summary>
        /// <param name="entity">
        /// Entity to be checked
        /// </param>
        /// <returns>
        /// True if the entity is found, false otherwise
        /// </returns>
        /// 
        public bool ContainsEntity(
            string entity
            )
        {
            // Uses the same exact, ordinal comparison as the string indexer, so the two always
            // agree on whether an entity is present.
            foreach (MITEBEX_IAuthorization auth in this)
                if (auth.Entity == entity)
                    return true;

            // Reached when no rule matches, including when the list is empty.
            return false;
        }

        /// <summary>
        /// Add entity
        /// </summary>
        /// <param name="entity">
        /// Entity to be added
        /// </param>
        /// <param name="authorizationAction">
        /// Authorization Action
        /// </param>
        /// 
        public void AddEntity(
            string entity,
            MITEBEX_AuthorizationAction authorizationAction
            )
        {
            // CheckEntity runs before any change, so if the subclass rejects the entity by
            // throwing, the list is left as it was.
            CheckEntity(entity);
            // Acts as an upsert: an existing rule keeps its position and only its action changes,
            // while a new rule goes to the end. For example, [A:Allow, B:Deny] followed by
            // AddEntity("A", Deny) gives [A:Deny, B:Deny].
            if (this.ContainsEntity(entity))
                this[entity].AuthorizationAction = authorizationAction;
            else
                this.Add(new MITEBEX_Authorization(entity, authorizationAction));
        }

        /// <summary>
        /// Add entity
        /// </summary>
        /// <param name="entity">
        /// Entity to be added
        /// </param>
        /// <param name="isAllowed">
        /// Allow the action
        /// </param>
        /// <param name="isDenied">
        /// Deny the action
        /// </param>
        /// <param name="isUnspecified">
        /// Specify unspecified as the action
        /// </param>
        /// 
        public void AddEntity(
            string entity,
            bool isAllowed,
            bool isDenied,
            bool isUnspecified
            )
        {
            // The entity is checked before the flags, so an unacceptable entity is reported even
            // when the flags are also wrong.
            CheckEntity(entity);

            // Exactly one flag must be true. (true, false, false) passes, while (true, true,
            // false) counts 2 and (false, false, false) counts 0, and both of those throw
            // MITEBEX_InvalidOperationException with all three flag values in the message.
            if (MITEBEX_Utils.CountTrueValues(isAllowed, isDenied, isUnspecified) != 1)
                throw new MITEBEX_InvalidOperationException(
                      713L
                    , String.Format(
                          "Cannot set the authorization of the entity '{0}' Only one boolean flags can be true ! Requested set was: IsAllowed={1}, isDenied={2}, isUnspecified={3}"
                        , entity
                        , isAllowed
                        , isDenied
                        , isUnspecified
                        )
                    );

            // Since exactly one flag survived the check above, only one of these three calls runs,
            // and it runs CheckEntity a second time.
            if (isAllowed)
                this.AddEntity(entity, MITEBEX_AuthorizationAction.Allow);

            if (isDenied)
                this.AddEntity(entity, MITEBEX_AuthorizationAction.Deny);

            if (isUnspecified)
                this.AddEntity(entity, MITEBEX_AuthorizationAction.Unspecified);
        }

        /// <summary>
        /// Retrieve the index of the element using the entity
        /// </summary>
        /// <param name="entity">
        /// Entity
        /// </param>
        /// <returns>
        /// Index of the entity if found, otherwise -1
        /// </returns>
        /// 
        public int IndexOfEntity(string entity)
        {
            // i counts items in enumeration order, the same order the indexer and ContainsEntity
            // scan.
            int i = 0;

            foreach (MITEBEX_IAuthorization auth in this)
                if (auth.Entity == entity)
                    return i;
                else i++;

            // -1 signals an absent entity or an empty list.
            return -1;
        }

        /// <summary>
        /// Move up the entity position
        /// </summary>
        /// <param name="entity">
        /// Entity to move
        /// </param>
        /// 
        public void MoveUpEntity(string entity)
        {
            // When the entity is absent, pos is -1 and is passed to MoveUp as it is; what happens
            // then is decided by MoveUp.
            int pos = IndexOfEntity(entity);
            this.MoveUp(pos);
        }

        /// <summary>
        /// Move down the entity position
        /// </summary>
        /// <param name="entity">
        /// Entity to move
        /// </param>
        /// 
        public void MoveDownEntity(string entity)
        {
            // As with MoveUpEntity, an absent entity gives -1 here, and MoveDown receives that
            // value directly.
            int pos = IndexOfEntity(entity);
            this.MoveDown(pos);
        }

        /// <summary>
        /// Remove item from the entity
        /// </summary>
        /// <param name="entity">
        /// Entity name
        /// </param>
        /// <returns>
        /// True if removed, otherwise false
        /// </returns>
        /// 
        public bool RemoveEntity(string entity)
        {
            // The guard keeps the indexer's null result out of Remove and returns false when there
            // is nothing to remove.
            if (!ContainsEntity(entity))
                return false;

            // Removes the rule object found by entity, and the result is whatever the base Remove
            // reports.
            return Remove(this[entity]);
        }

        /// <summary>
        /// Find a dataset whose all items are authorized by the subject
        /// </summary>
        /// <param name="searchString">
        /// Search string
        /// </param>
        /// <param name="username">
        /// Username
        /// </param>
        /// <param name="identity">
        /// Authenticated identity of the preferences
        /// </param>
        /// <returns>
        /// Data set
        /// </returns>
        /// 
        public DataSet FindAsUsernameAuthorizedDataSetBySearchString(
              string searchString
            , string username
            , MITEBEX_IIdentityProfile identity
        )
        {
            // Let's first find all the authorizations for the given search string
            MITEBEX_IAuthorization[] auths = FindAsArrayBySearchString(searchString, identity);

            // Let's build a new list of authorization founds
            List<MITEBEX_IAuthorization> filteredAuths = new List<MITEBEX_IAuthorization>();

            // Null results are skipped. A rule whose entity equals the requesting username is
            // hidden unless that username is the SA one. For example, if "joe" searches and the
            // rules are for joe and staff, only the staff rule is kept, while SA searching sees
            // its own rule as well.
            foreach (MITEBEX_IAuthorization auth in auths)
                if (auth != null)
                    // Hmmm.. be aware that SA is able to view all the authoriztions
                    if ((auth.Entity == username) && (username != MITEBEX_IdentityProfile.UsernameSA))
                        continue;
                    else
                        filteredAuths.Add(auth);

            // Let's build the dataset
            MITEBEX_DataAdapter da = new MITEBEX_DataAdapter();

            // The table is built by the adapter from the filtered rules, in the order the search
            // returned them.
            return da.GetDataSet<MITEBEX_IAuthorization>(filteredAuths);
        }

        /// <summary>
        /// Find a dataset whose all items are authorized by the subject
        /// </summary>
        /// <param name="username">
        /// Username
        /// </param>
        /// <param name="identity">
        /// Authenticated identity of the preferences
        /// </param>
        /// <returns>
        /// Data set
        /// </returns>
        /// 
        public DataSet FindAsUsernameAuthorizedDataSet(
              string username
            , MITEBEX_IIdentityProfile identity
        )
        {
            // Passes an empty search string, so which rules it matches is decided by
            // FindAsArrayBySearchString; the self-rule filtering still applies.
            return this.FindAsUsernameAuthorizedDataSetBySearchString(
                    string.Empty
                  , username
                  , identity
                );
        }
    }
}
