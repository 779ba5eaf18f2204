/*
 * Value objects passed from observed targets to observers. MITEBEX_ObserverNotification bundles an
 * event, the target it came from and the identity that caused it.
 * MITEBEX_ObserverNotificationEvent is an EventArgs that pairs such a notification with the
 * notification rule being applied, so standard .NET event handlers can receive both.
 */
using System;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Events;

namespace FenreTix.Classes.DesignPatterns.Observer {
  /// <summary>
  /// Notifica
  /// </summary>
  public class MITEBEX_ObserverNotification:MITEBEX_IObserverNotification {
    #region Private and protected fields and constants

    MITEBEX_IEvent _event = null;
    MITEBEX_IObserverNotificationTarget _sourceTarget = null;
    /// <summary>
    /// This field is readonly, so the identity is fixed at construction, while the event and the
    /// source target stay settable through their properties.
    /// </summary>
    readonly MITEBEX_IIdentityProfile _identity = null;
    #endregion

    #region Interface MITEBEX_EventNotification implementation

    public MITEBEX_IObserverNotificationTarget SourceTarget {
      get { return _sourceTarget; }
      set { _sourceTarget = value; }
    }

    // Evento
    public MITEBEX_IEvent Event {
      get { return _event; }
      set { _event = value; }
    }
    #endregion

    #region Constructor

    /// <summary>
    /// No argument is checked, and any of the three values may be null. ToString then formats a
    /// null value as empty text.
    /// </summary>
    public MITEBEX_ObserverNotification(MITEBEX_IEvent evt, MITEBEX_IObserverNotificationTarget t,MITEBEX_IIdentityProfile identity) {
      _event = evt ;
      _sourceTarget= t;
      _identity = identity;
    }
    #endregion


    #region MITEBEX_IImpersonated Members

    public MITEBEX_IIdentityProfile Identity {
      get { return _identity; }
    }

    #endregion
    /// <summary>
    /// The text is rebuilt on each call from the current property values, so it reflects any later
    /// reassignment of Event or SourceTarget.
    /// </summary>
    public override string ToString() {
      return string.Format("Notification for event '{0}' executed by '{1}' on '{2}'", Event, Identity, SourceTarget);
    }
  }


  /// <summary>
  /// Evento per la notifica
  /// </summary>
  public sealed class MITEBEX_ObserverNotificationEvent : EventArgs  {
    #region Private and protected fields

    private readonly MITEBEX_IObserverNotification _notification;
    private readonly MITEBEX_ObserverNotificationRule _rule;
    #endregion

    #region Costructor and interface implementation

    public MITEBEX_ObserverNotificationRule Rule {
      get { return (_rule); }
    }

    public MITEBEX_IObserverNotification Notification {
      get { return (_notification); }
    }

    /// <summary>
    /// Both values are stored as given, with no null checks. They cannot be changed afterwards,
    /// because the class exposes only getters.
    /// </summary>
    public MITEBEX_ObserverNotificationEvent(MITEBEX_IObserverNotification n, 
      MITEBEX_ObserverNotificationRule r) : base() {
      _notification = n;
      _rule = r;
    }

    #endregion
  }
}
