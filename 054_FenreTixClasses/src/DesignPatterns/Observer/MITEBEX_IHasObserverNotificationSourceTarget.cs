/*
 * Holds the notification target that a notification records as its source.
 */
namespace FenreTix.Classes.DesignPatterns.Observer { 
public interface MITEBEX_IHasObserverNotificationSourceTarget
	{
	     MITEBEX_IObserverNotificationTarget SourceTarget{get;set;}
	}
}
