/*
 * Wraps one factory-generated object together with the code that identifies it, and re-creates
 * that object through its provider after it has been flushed. The constructor validates the
 * provider, the rule and the object, links the object back to this handler and then runs Check.
 * DynamicReference is the read path: it stamps the request time and, when the evaluator allows it
 * and the instance has been flushed, asks CreatorProvider for a new instance keyed by Code. Flush
 * drops the instance between the two flushing events, and NotifyDeletion flushes it and marks the
 * handler deleted. A deleted handler is never renewed again, so DynamicReference then returns
 * null. Static helpers unwrap handler arrays into typed arrays, remove duplicates by CodeString
 * and validate handlers.
 */
namespace FenreTix.Classes.DesignPatterns.Provider
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Xml.Serialization;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.DesignPatterns.Factory;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.Reflection;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Trace;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Xml;
    using System.Text;

    public sealed class MITEBEX_ItemHandler :
        MITEBEX_TrackingHandler,
        MITEBEX_IItemHandler
    {
        /// <summary>
        /// Copy of the code that survives a flush, so Code can still answer and a renewal can still
        /// be keyed while no instance is held.
        /// </summary>
        private MITEBEX_ICode _initialCodeString;

        /// <summary>
        /// Current wrapped instance. It is null after Flush, and CanBeRenewed tests exactly that.
        /// </summary>
        private MITEBEX_IFactoryGeneratedObject _objectInstance;

        /// <summary>
        /// Initializes a new instance of the <see cref="MITEBEX_ItemHandler"/> class.
        /// </summary>
        /// <exception cref="MITEBEX_ArgumentNullException">When a required argument is null, or the given object instance has no code or no creator factory.</exception> 
        internal MITEBEX_ItemHandler(MITEBEX_IProvider provider, MITEBEX_IFactoryGeneratedObject objectInstance, MITEBEX_CacheBehaviour cacheBehaviour, MITEBEX_IItemHandlerEvaluator rule)        {
            if (provider == null)
            {
                throw new MITEBEX_ArgumentNullException(895L, "provider", "The given provider is null !");
            }
           
            if (rule == null)
            {
                throw new MITEBEX_ArgumentNullException(896L, "rule", "The given life rule is null !");
            }

            if (objectInstance == null)
            {
                throw new MITEBEX_ArgumentNullException(897L, "objectInstance", "Cannot wrap a null instance");
            }

            if (objectInstance.Code == null)
            {
                throw new MITEBEX_ArgumentNullException(898L, "objectInstance", "The given object instance has a null code !");
            }

            if (objectInstance.CreatorFactory == null)
            {
                throw new MITEBEX_ArgumentNullException(899L, "objectInstance", "The given object instance is not associated to a creator factory");
            }

            // Renewal in DynamicReference asks this same provider for new instances, so the
            // object's factory must be one the provider holds.
            if(!provider.Factories.Contains(objectInstance.CreatorFactory))
            {
                throw new MITEBEX_ArgumentException(900L, "The given object instance's factory is not supported by the provider", "objectInstance");
            }
            

            this._objectInstance = objectInstance;
            // NotifyDeletion(object) reaches this handler through this back link when it is given
            // the wrapped object instead of the handler.
            this._objectInstance.ParentItemHandler = this;
            // The code is copied now so that Code still returns it after Flush has nulled the
            // instance.
            this._initialCodeString = this._objectInstance.Code;
            this.CacheBehaviour = cacheBehaviour;
            this.Evaluator = rule;
            this.CreatorProvider = provider;
            this.CreatorFactory = objectInstance.CreatorFactory;

            // Check reads DynamicReference, which calls Evaluator.CanBeFlushed first, so Evaluator
            // and CreatorProvider must already be assigned above. Because the instance is set, no
            // renewal happens here.
            MITEBEX_ItemHandler.Check(this);
        }

        /// <summary>
        /// Occurs when [after flushing].
        /// </summary>
        public event EventHandler AfterFlushing;

        /// <summary>
        /// Occurs when [before flushing].
        /// </summary>
        public event EventHandler BeforeFlushing;

        /// <summary>
        /// Identity passed to the provider on every renewal. It is created once per handler.
        /// </summary>
        private readonly MITEBEX_IIdentityProfile _identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();

        /// <summary>
        /// Gets or sets the code of the object.
        /// </summary>
        /// <value>The code.</value>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Input)]
        public MITEBEX_ICode Code
        {
            // Falls back to the stored copy when no instance is held, for example after Flush.
            get
            {
                if (this._objectInstance == null)
                {
                    return this._initialCodeString;
                }

                return this._objectInstance.Code;
            }
            set
            {
                // Both values are updated, so a later renewal after a flush asks the provider for
                // the new code, not the old one.
                if (this._objectInstance != null)
                {
                    this._objectInstance.Code = value;
                    this._initialCodeString = value;
                }
                else
                {
                    this._initialCodeString = value;
                }
                
            }
        }

        /// <summary>
        /// Gets the dynamic reference.
        /// </summary>
        /// <value>The dynamic reference.</value>
        public MITEBEX_IFactoryGeneratedObject DynamicReference
        {
            get
            {
                // Every read is stamped, including reads made by Check, the unwrap helpers and
                // GetUniqueContainers, whether or not a renewal follows.
                this.LastRequestDateTime = DateTime.Now;

                // Evaluator is asked first; renewal needs it to say flushable and CanBeRenewed to
                // be true, meaning the instance was flushed and the handler is not deleted. A
                // handler that still holds an instance just returns it.
                if (this.Evaluator.CanBeFlushed(this) && this.CanBeRenewed)
                {
                    // Set before the provider call, so it has already moved if the call throws or
                    // returns null.
                    this.AllocationDateTime = DateTime.Now;

                    MITEBEX_IFactoryGeneratedObject fgo =
                        this.CreatorProvider.GetNewItemInstanceFromKey(this.Code, this._identity);

                    if (fgo == null)
                    {
                        throw new MITEBEX_ArgumentNullException(901L, "fgo", "Cannot assign a null reference to the object instance");
                    }

                    this._objectInstance = fgo;
                    // Relinks the fresh instance so NotifyDeletion on it still finds this handler.
                    this._objectInstance.ParentItemHandler = this;

                    // Check reads DynamicReference again, but the instance is now non-null, so
                    // CanBeRenewed is false and the read does not recurse into another renewal.
                    MITEBEX_ItemHandler.Check(this);

                    this.LastAssignmentDateTime = DateTime.Now;
                    // Both stamps share one DateTime.Now value for the same renewal.
                    this.LastRenewDateTime = this.LastAssignmentDateTime;
                }

                return this._objectInstance;
            }
        }

        public DateTime LastRenewDateTime { get; private set; }

        public MITEBEX_IItemHandlerEvaluator Evaluator { get; private set; }

        public bool IsInstanceDeleted { get; private set; }

        /// <summary>
        /// True only when an instance is still held, the handler is not deleted and the evaluator
        /// agrees.
        /// </summary>
        public bool CandidateForFlush
        {
            get
            {
                if (this.IsInstanceDeleted)
                {
                    return false;
                }

                if (this.CanBeRenewed)
                {
                    return false;
                }

                return this.Evaluator.CanBeFlushed(this);
            }
        }

        /// <summary>
        /// True means flushed but not deleted. A deleted handler is never renewable.
        /// </summary>
        public bool CanBeRenewed
        {
            get
            {
                if (this.IsInstanceDeleted)
                {
                    return false;
                }

                return this._objectInstance == null;
            }
        }

        /// <summary>
        /// Gets the provider of the object's factory.
        /// </summary>
        /// <value>The code provider.</value>
        public MITEBEX_IProvider CreatorProvider { get; private set; }

        /// <summary>
        /// Gets the cache behaviour of the underlying container.
        /// </summary>
        /// <value>The cache behaviour.</value>
        public MITEBEX_CacheBehaviour CacheBehaviour { get; private set; }

        /// <summary>
        /// Gets the factory that created the object.
        /// </summary>
        public MITEBEX_IAbstractFactory CreatorFactory { get; private set; }

        /// <summary>
        /// Useful utility to unwrap a MITEBEX_XmlWeakTypedSerializableDeserializableList as a weak-typed array.
        /// </summary>
        public static T[] UnwrapContainersList<T>(MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_IItemHandler> array)
            where T : MITEBEX_IFactoryGeneratedObject
        {
            return MITEBEX_ItemHandler.UnwrapContainersArray<T>(array.ToArray());
        }

        /// <summary>
        /// Useful utility to unwrap a List as a weak-typed array.
        /// </summary>
        public static T[] UnwrapContainersList<T>(List<MITEBEX_IItemHandler> array)
            where T : MITEBEX_IFactoryGeneratedObject
        {
            return MITEBEX_ItemHandler.UnwrapContainersArray<T>(array.ToArray());
        }

        /// <summary>
        /// Useful utility to unwrap an array of MITEBEX_ItemContainer(s) and return a weak-typed array of MITEBEX_IFactoryGeneratedObject.
        /// </summary>
        public static T[] UnwrapContainersArray<T>(MITEBEX_IItemHandler[] array)
            where T : MITEBEX_IFactoryGeneratedObject
        {

            if (array == null)
            {
                return null;
            }

            // The result has the same length and order as the input, with default(T) where a
            // handler has no instance.
            T[] ret = new T[array.Length];

            int i = 0;

            foreach (MITEBEX_IItemHandler c in array)
            {
                // Each entry must be an MITEBEX_ItemHandler for this cast to succeed.
                var itemHandler = (MITEBEX_ItemHandler)c;

                // Each read of DynamicReference may renew the instance, so the values checked and
                // stored are the current instances, renewed if needed.
                if (itemHandler.DynamicReference == null)
                {
                    ret[i] = default(T);
                }
                else
                {
                    // Checking the type before the cast turns a mismatch into error 902, which
                    // names the index, the actual type and the requested type.
                    if (!itemHandler.DynamicReference.IsInstanceDerivedFromType(typeof(T)))
                    {
                        throw new MITEBEX_Exception(
                            902L,
                            String.Format(
                                "Cannot unwrap the container with index {0}, because the DynamicReference ({1}) is not compatible with the given type {2}",
                                i,
                                itemHandler.DynamicReference.GetType().FullName,
                                typeof(T).FullName)
                            );
                    }

                    ret[i] = (T)itemHandler.DynamicReference;
                }

                i++;
            }

            return ret;
        }

        /// <summary>
        /// Useful utility to return unambiguated content from the given found item (array) by the provider.
        /// </summary>
        public static MITEBEX_IItemHandler[] GetUniqueArray(MITEBEX_IItemHandler[] foundItems)
        {
            // Example: handlers A and B whose instances both have CodeString "x", and C with "y",
            // give {x: B, y: C}; the later entry wins. The resulting array of two follows
            // Hashtable enumeration order, not input order.
            Hashtable retHT = MITEBEX_ItemHandler.GetUniqueContainers(foundItems);

            return MITEBEX_ItemHandler.GetArray(retHT);
        }

        /// <summary>
        /// Useful utility to return an item handler array coming from a generic MITEBEX_ItemContainer hashtable.
        /// </summary>
        public static MITEBEX_IItemHandler[] GetArray(Hashtable retHT)
        {
            // Sized to the table's count and filled from its values only; the CodeString keys are
            // discarded.
            MITEBEX_IItemHandler[] ret = new MITEBEX_IItemHandler[retHT.Count];

            IDictionaryEnumerator i = retHT.GetEnumerator();

            int c = 0;

            while (i.MoveNext())
            {
                ret[c] = (MITEBEX_IItemHandler)i.Value;
                c++;
            }

            return ret;
        }

        /// <summary>
        /// Useful utility that returns a generic hashtable of MITEBEX_ItemContainer.
        /// </summary>
        public static Hashtable GetUniqueContainers(MITEBEX_IItemHandler[] foundItems)
        {
            Hashtable ret = new Hashtable();

            foreach (MITEBEX_IItemHandler c in foundItems)
            {
                // Null entries are skipped, and handlers without an instance are skipped by the
                // next check.
                if (c == null)
                {
                    continue;
                }
                if (c.DynamicReference != null)
                {
                    // Keyed by the live instance's CodeString, not by the handler's Code, so a
                    // later entry with the same string replaces an earlier one.
                    ret[c.DynamicReference.CodeString] = c;
                }
            }

            return ret;
        }

        /// <summary>
        /// Useful utility to fill the given destination hash with the given source item container list.
        /// </summary>
        public static void FillWithItemsHandlers(Hashtable destList, SortedList<string, MITEBEX_ItemHandler> srcList)
        {
            foreach (KeyValuePair<string, MITEBEX_ItemHandler> entry in srcList)
            {
                if (entry.Key == null)
                {
                    continue;
                }
                // An existing entry in destList with the same key is overwritten.
                destList[entry.Key] = entry.Value;
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1011:ConsiderPassingBaseTypesAsParameters")]
        public static bool NotifyDeletion([SuppressMessage("Microsoft.Design", "CA1062:Validate")] object o)
        {
            if (o == null)
            {
                throw new MITEBEX_ArgumentNullException(903L, "o", "Cannot kill a null instance");
            }

            // A generated object is routed to its parent handler. The result is true only when
            // this call newly marks it deleted, and false when there is no parent or it was
            // already deleted.
            if (o.IsInstanceDerivedFromType(typeof(MITEBEX_IFactoryGeneratedObject)))
            {
                MITEBEX_IFactoryGeneratedObject id = (MITEBEX_IFactoryGeneratedObject)o;

                if (id.ParentItemHandler != null)
                {
                    if (id.ParentItemHandler.IsInstanceDeleted)
                    {
                        return false;
                    }

                    id.ParentItemHandler.NotifyDeletion();

                    return true;
                }

                return false;
            }

            // A handler passed directly follows the same rule: false if it is already deleted,
            // otherwise it is marked deleted and the result is true.
            if (o.IsInstanceDerivedFromType(typeof(MITEBEX_TrackingHandler)))
            {
                MITEBEX_ItemHandler id = (MITEBEX_ItemHandler)o;

                if (id.IsInstanceDeleted)
                {
                    return false;
                }

                id.NotifyDeletion();

                return true;
            }

            // Any other type, including an object whose parent lookup does not apply, ends in
            // error 904.
            throw new MITEBEX_ArgumentException(
                904L,
                "Unable to notify deletion, unsupported item of type " + o.GetType().FullName,
                "o");
        }

        /// <summary>
        /// Determines if the given container is valid (i.e Value != null and Value.CodeString not null or empty) .
        /// </summary>
        public static bool SafeCheck(MITEBEX_IItemHandler handler)
        {
            try
            {
                MITEBEX_ItemHandler.Check(handler);
                return true;
            }
            catch (Exception e)
            {
                // Failures are written to the console and turned into false instead of being
                // thrown.
                Console.WriteLine("MITEBEX_ItemContainer.IsValid:" + e);
            }
            return false;
        }

        /// <summary>
        /// Determines if the given container is valid (i.e Value != null and Value.CodeString not null or empty) .
        /// </summary>
        public static void Check(MITEBEX_IItemHandler handler, string errorDescription)
        {
            try
            {
                MITEBEX_ItemHandler.Check(handler);
            }
            catch (Exception e)
            {
                // Any failure is rethrown as error 905 with the caller's description, keeping the
                // original exception as the inner exception.
                throw new MITEBEX_Exception(905L, errorDescription, e);
            }
        }

        /// <summary>
        /// Determines if the given container is valid (i.e Value != null and Value.CodeString not null or empty) .
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2202:DoNotDisposeObjectsMultipleTimes")]
        [SuppressMessage("Microsoft.Design", "CA1062:Validate")]
        public static void Check(MITEBEX_IItemHandler handler)
        {
            if (handler == null)
            {
                throw new MITEBEX_ArgumentNullException(906L, "handler", "A null container is not valid");
            }

            // Reading DynamicReference here can itself trigger a renewal through the provider.
            if (handler.DynamicReference == null)
            {
                throw new MITEBEX_ArgumentException(907L, "A null container.Value is not valid");
            }

            if (String.IsNullOrEmpty(handler.DynamicReference.CodeString))
            {
                throw new MITEBEX_ArgumentException(908L, "A null or empty container.Value.CodeString is not valid");
            }

            if (String.IsNullOrEmpty(handler.DynamicReference.CodeString))
            {
                throw new MITEBEX_ArgumentException(909L, "A null or empty container.Value.CodeString is not valid");
            }

            // Code comes from the instance, or from the stored copy when no instance is held.
            if (handler.Code == null)
            {
                throw new MITEBEX_ArgumentException(910L, "A null container.Code is not valid");
            }
        }

        /// <summary>
        /// Useful function to test the validity of the given MITEBEX_ItemContainer.
        /// </summary>
        /// <returns>Returns the ToString() representation if the given container is not null, returns "NULL CONTAINER" otherwise.</returns>
        public static string ToString(MITEBEX_IItemHandler handler)
        {
            return handler == null ? "NULL CONTAINER" : handler.ToString();
        }

        /// <summary>
        /// Flushes the underlying container.
        /// </summary>
        public void Flush()
        {
            // Handlers receive null event arguments. BeforeFlushing runs while the instance is
            // still held.
            if (this.BeforeFlushing != null)
                this.BeforeFlushing(this, null);

            // Only the reference is dropped. The code copy is kept, so a later DynamicReference
            // read can renew the instance.
            this._objectInstance = null;

            if (this.AfterFlushing != null)
                this.AfterFlushing(this, null);
        }

        /// <summary>
        /// Returns a <see cref="System.String"></see> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String"></see> that represents this instance.
        /// </returns>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();

            sb.Append("Code = ");
            // Code and the field are read directly rather than through DynamicReference, so
            // ToString never triggers a renewal or changes the request stamp.
            sb.AppendLine(this.Code != null ? this.Code.Value : "NULL");

            sb.Append("Object Instance = ");
            sb.AppendLine(this._objectInstance != null ? this._objectInstance.ToString() : "NULL");

            sb.Append("Life Rule = ");
            // Evaluator is non-null because the constructor rejects a null rule.
            sb.AppendLine(this.Evaluator.ToString());

            // Appends the tracking details produced by the base class.
            sb.Append(base.ToString());
            return sb.ToString();
        }

        public void NotifyDeletion()
        {
            // Flush runs first, so both flushing events fire while IsInstanceDeleted is still
            // false. Once the flag is set, nothing in this class clears it.
            this.Flush();
            this.IsInstanceDeleted = true;
        }
    }
}
