/*
 * Raises observer notifications through the Notification event.
 */
namespace FenreTix.Classes.DesignPatterns.Observer {    
public interface MITEBEX_IObserverNotificationGenerator {
        event MITEBEX_ObserverNotificationEventHandler Notification;
    }
}
