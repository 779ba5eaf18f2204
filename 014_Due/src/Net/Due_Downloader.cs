/*
 * Downloads a URL to a file synchronously. Download starts WebClient's asynchronous file download
 * and then blocks the calling thread on a ManualResetEvent that the completion handler sets.
 * Progress is logged and forwarded through DownloadProgressChanged. Any completion error is stored
 * in Error for the caller to inspect after Download returns.
 */
using System;
using System.ComponentModel;
using System.Net;
using System.Threading;
using log4net;

namespace Due.Net
{
    public class Due_Downloader
    {
        /// <summary>
        /// Set from the completion arguments when the transfer fails; a failed transfer is reported
        /// here rather than thrown from Download.
        /// </summary>
        public Exception Error { get; protected set; }

        static readonly ILog _log = LogManager.GetLogger(typeof(Due_Downloader));

        public event DownloadProgressChangedEventHandler DownloadProgressChanged;

        public void Download(string sourceUrl, string destinationPath)
        {
            var resetEvent = new ManualResetEvent(false);
            var client = new WebClient();

            try
            {
                client.OpenReadCompleted += delegate(object sender, OpenReadCompletedEventArgs eventArgs)
                                                {
                                                    if (eventArgs.Error != null)
                                                    {
                                                        Error = eventArgs.Error;
                                                        ((ManualResetEvent)eventArgs.UserState).Set();
                                                    }
                                                };

                // Raised as bytes arrive: logs the received and total byte counts, then forwards
                // the event to subscribers.
                client.DownloadProgressChanged += delegate(object sender, DownloadProgressChangedEventArgs eventArgs)
                                                       {
                                                           _log.Info(string.Format("Downloaded {0} or {1}",
                                                                                   eventArgs.BytesReceived,
                                                                                   eventArgs.TotalBytesToReceive));

                                                           OnDownloadProgressChanged(eventArgs);
                                                       };

                // Sets the reset event passed as user state whether or not the download failed,
                // which is what releases the wait below.
                client.DownloadFileCompleted += delegate(object sender, AsyncCompletedEventArgs eventArgs)
                                                         {
                                                             if (eventArgs.Error != null)
                                                                 Error = eventArgs.Error;

                                                             _log.Info("File downloaded");
                                                             ((ManualResetEvent)eventArgs.UserState).Set();
                                                         };

                // Starts the download
                _log.Info(string.Format("Downloading product full setup package from {0}", sourceUrl));
                // Clearing the synchronization context while the download starts makes WebClient
                // raise its events on thread-pool threads. If a UI context were captured,
                // completion would be posted to the very thread blocked in WaitOne and would never
                // run. The previous context is restored in finally even if the call throws.
                var previousContext = SynchronizationContext.Current;
                SynchronizationContext.SetSynchronizationContext(null);
                try
                {
                    client.DownloadFileAsync(new Uri(sourceUrl), destinationPath, resetEvent);
                }
                finally
                {
                    SynchronizationContext.SetSynchronizationContext(previousContext);
                }

                // Wait for manual reset event to be signaled by the download completion or failure.
                resetEvent.WaitOne();
                // Closed only after the wait returns; the handlers reach the same event through
                // UserState.
                resetEvent.Close();
            }
            finally
            {
                if (client != null)
                    client.Dispose();
            }
        }

        /// <summary>
        /// Exceptions from subscribers are logged and swallowed, so they do not propagate out of
        /// WebClient's progress callback. Subscribers run on a thread-pool thread and must marshal
        /// any UI work themselves.
        /// </summary>
        protected virtual void OnDownloadProgressChanged(DownloadProgressChangedEventArgs eventArgs)
        {
            try
            {
                if (DownloadProgressChanged != null)
                    DownloadProgressChanged(this, eventArgs);
            }
            catch (Exception ex)
            {
                _log.Error("An error occurred in OnDownloadProgressChanged", ex);
            }
        }
    }
}
