/*
 * Rule list that is filled from another rule list for an identity and can answer a username-based
 * lookup as a DataSet. The constructor hands the source list and identity to the inherited
 * Initialize and then keeps the role subsystem. FindAsDataSet later uses that subsystem to build
 * an identity profile from a username before running the inherited search-string lookup.
 */
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Membership;
using FenreTix.Classes.DesignPatterns.Provider;
using System.Data;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.DesignPatterns.Factory;


namespace FenreTix.Classes.DesignPatterns.Observer {
  /// <summary>
  /// Implementa una collezione di <see cref="MITEBEX_ObserverNotificationRule"/>
  /// </summary>
  public class MITEBEX_ObserverNotificationRulesListHandler : MITEBEX_ObserverNotificationRulesList, 
    MITEBEX_IFindAsDataSetByUsername {
    #region Private services fields

    /// <summary>
    /// Controllore di ruolo
    /// </summary>
    private MITEBEX_IRoleSubSystem _roleSubSystem = null;

    #endregion

    #region Constructor

    /// <summary>
    /// Costruttore
    /// </summary>
    /// <param name="src">Lista di regole sorgente</param>
    /// <param name="identity">Identità</param>
    /// <param name="roleSubSystem">Sottosistema di gestione del ruolo utente</param>
    public MITEBEX_ObserverNotificationRulesListHandler(MITEBEX_ObserverNotificationRulesList src, MITEBEX_IIdentityProfile identity, MITEBEX_IRoleSubSystem roleSubSystem)
      : base() {
      // Initialize runs before the role subsystem is assigned, so _roleSubSystem is still null
      // while the inherited initialization executes.
      this.Initialize(src, identity);
      this._roleSubSystem = roleSubSystem;
    }

    #endregion

    #region Interface implementation

    /// <summary>
    /// The search text is always string.Empty, so only the identity built from the username and the
    /// stored role subsystem changes the result.
    /// </summary>
    public DataSet FindAsDataSet(string username) {
      MITEBEX_IIdentityProfile identity = MITEBEX_IdentityProfileFactory.GetNewInstance(username, _roleSubSystem, true);
      return FindAsDataSetBySearchString(string.Empty, identity);

    }

    #endregion
  }
}
