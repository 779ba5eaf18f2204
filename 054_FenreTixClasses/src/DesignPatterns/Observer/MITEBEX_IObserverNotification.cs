/*
 * A notification for observers that carries an event and its source target and has an
 * impersonation setting.
 */
using FenreTix.Classes.Events;
using FenreTix.Classes.Security;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DesignPatterns.Observer { 
public interface MITEBEX_IObserverNotification : MITEBEX_IImpersonated,MITEBEX_IHasObserverNotificationSourceTarget
	{
	     MITEBEX_IEvent Event
	     {
	         get;set;
	     }
	}
}
