/*
 * Generic factory base that turns a code key into a ready item. GetItem asks the subclass to
 * resolve the item's runtime type from the key, then to allocate an instance of that type, then to
 * initialize the instance from the key. The data source passed to the constructor is kept in
 * Source, which subclasses may reassign and which their initialization step can read.
 */
using System;
using log4net;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Log;
using FenreTix.Classes.Security;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Codes;




namespace FenreTix.Classes.DesignPatterns.Factory {
  public abstract class MITEBEX_GenericAbstractFactory<T>: MITEBEX_IGenericAbstractFactory<T> {
    #region Private and protected interface methods

    protected abstract void InitializeItem(MITEBEX_ICode key, T o, MITEBEX_IIdentityProfile identity);
    #endregion


    #region Public interface methods

    public abstract T GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity);
    public abstract Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key);

    #endregion
    #region Public interface properties

    public MITEBEX_IDAL Source {
      get;
      protected set;
    }

    #endregion

    protected MITEBEX_GenericAbstractFactory(MITEBEX_IDAL ds) {
      Source = ds;

    }
    /// <summary>
    /// Get the requested item
    /// </summary>
    /// <param name="key">Remote key of the item</param>
    /// <param name="identity">identity</param>
    /// <returns>Requested item</returns>
    public T GetItem(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity) {
      // A null key is rejected before the try block, so it surfaces as argument error 936 instead
      // of being wrapped as a load failure.
      if (key == null)
        throw new MITEBEX_ArgumentNullException(936, "key", "The given key is empty or null !");

      // The order is fixed: the type must be known before allocation, and the instance must exist
      // before InitializeItem fills it. Any exception from these three steps is rethrown as error
      // 937 carrying the key's text, with the original as inner exception.
      try {
        Type itemType = GetRequestedObjectTypeFromKey(key);
        T o = GetNewItemInstanceFromType(itemType, identity);
        InitializeItem(key, o, identity);
        return o;
      } catch (Exception ex) {
        throw new MITEBEX_Exception(937, string.Format("Unable to load the requested item ({0}), an exception occourred.", key), ex);
      }
    }


    #region Overridden inherited methods

    /// <summary>
    /// The text is constant and does not depend on Source or on T.
    /// </summary>
    public override string ToString() {
      return string.Format("Generico Abstract factory");
    }
 
    #endregion
  }
}
