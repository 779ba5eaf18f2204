/*
 * Declares the handler signature for observer notifications, taking a sender object and a
 * notification argument.
 */
using System;
using System.Xml.Serialization;

namespace FenreTix.Classes.DesignPatterns.Observer
{
 public delegate void MITEBEX_ObserverNotificationEventHandler(Object sender,MITEBEX_IObserverNotification e);
}
