using System;
using System.Collections.Generic;
using FenreTix.Classes.Utils;

using System.Xml;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Membership;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.DesignPatterns.Factory;


namespace FenreTix.Classes.DesignPatterns.Observer {
  /// <summary>
  /// Implementa una lista di regole di notifica
  /// </summary>
  public class MITEBEX_ObserverNotificationRulesList:MITEBEX_XmlSerializableDeserializableList<MITEBEX_ObserverNotificationRule> {
    #region Constructor and inherited abstract methods

    public MITEBEX_ObserverNotificationRulesList()
      
    {
    }

    protected override MITEBEX_ObserverNotificationRule GetNewItemInstance(XmlNode n) {
      return new MITEBEX_ObserverNotificationRule();
    }

    public override bool AllowDuplicatedItems() {
      return false;
    }

    public override bool AllowNullItems() {
      return false;
    }

    public override string GetInnerElementTagName() {
      return "notificationRule";
    }

    public override bool CheckItemsValidityByReflectionInspection() {
      return false;
    }

    #endregion

    #region Services

    /// <summary>
    /// Get the rules whose source target has the given code
    /// </summary>
    /// <param name="key">Source target code</param>
    /// <returns>List of rules whose source target has the given code</returns>
    public MITEBEX_ObserverNotificationRule[] GetBySourceTarget(MITEBEX_ICode key) {
      List<MITEBEX_ObserverNotificationRule> rules = new List<MITEBEX_ObserverNotificationRule>();

      foreach (MITEBEX_ObserverNotificationRule rule in this) {
        if (object.Equals(rule.SourceTarget.Code, key))
          rules.Add(rule);
      }

      return rules.ToArray();
    }

    /// <summary>
    /// Get the rules whose destination target has the given code
    /// </summary>
    /// <param name="key">Destination target code</param>
    /// <returns>List of rules whose destination target has the given code</returns>
    public MITEBEX_ObserverNotificationRule[] GetByDestinationTarget(MITEBEX_ICode key) {
      List<MITEBEX_ObserverNotificationRule> rules = new List<MITEBEX_ObserverNotificationRule>();

      foreach (MITEBEX_ObserverNotificationRule rule in this) {
        if (object.Equals(rule.DestinationTarget.Code, key))
          rules.Add(rule);
      }

      return rules.ToArray();
    }

    /// <summary>
    /// Serve per estrarre informazioni dalla lista di regole
    /// </summary>
    /// <param name="filter">Filtro di ricerca</param> 
    /// <returns>Array di regole ottenute in base all'input</returns> 
    public MITEBEX_ObserverNotificationRule[] GetByFilter(string filter) {
      List<MITEBEX_ObserverNotificationRule> filters = new List<MITEBEX_ObserverNotificationRule>();
      foreach (MITEBEX_ObserverNotificationRule f in this) {
        if (f.Filter.IsMatch(filter))
          filters.Add(f);
      }

      return filters.ToArray();
    }
    #endregion
  }


  
}
