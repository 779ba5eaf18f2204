namespace FenreTix.Classes.DesignPatterns.Observer
{
    /// <summary>
    /// Receives the notifications the notification service dispatches.
    /// </summary>
    public interface MITEBEX_IObserverNotificationDispatcher
    {
        void DispatchNotification(object sender, MITEBEX_ObserverNotificationEvent e);
    }
}
