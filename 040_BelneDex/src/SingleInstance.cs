/*
 * Keeps one instance of a WPF application per user session. The first instance owns a named mutex
 * and listens on a named pipe; a later instance hands its command line to the first one (which
 * receives it through ISingleInstanceApp.SignalExternalCommandLineArgs on its GUI thread) and ends.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Pipes;
using System.Threading;
using System.Windows;

namespace Microsoft.Shell
{
    public interface ISingleInstanceApp
    {
        bool SignalExternalCommandLineArgs(IList<string> args);
    }

    public static class SingleInstance<TApplication> where TApplication : Application, ISingleInstanceApp
    {
        private static Mutex _singleInstanceMutex;
        private static string _channelName;
        private static Thread _listener;

        /// <summary>
        /// True for the first instance; false after handing the command line to the running one.
        /// </summary>
        public static bool InitializeAsFirstInstance(string uniqueName)
        {
            string applicationIdentifier = uniqueName + Environment.UserName;
            _channelName = applicationIdentifier + ":SingleInstanceChannel";

            bool firstInstance;
            _singleInstanceMutex = new Mutex(true, applicationIdentifier, out firstInstance);
            if (firstInstance)
            {
                _listener = new Thread(Listen) { IsBackground = true, Name = "SingleInstanceListener" };
                _listener.Start();
            }
            else
            {
                SignalFirstInstance(Environment.GetCommandLineArgs());
            }

            return firstInstance;
        }

        public static void Cleanup()
        {
            if (_singleInstanceMutex != null)
            {
                _singleInstanceMutex.Close();
                _singleInstanceMutex = null;
            }
        }

        private static void SignalFirstInstance(string[] args)
        {
            using (var client = new NamedPipeClientStream(".", _channelName, PipeDirection.Out))
            {
                client.Connect(5000);
                using (var writer = new StreamWriter(client))
                {
                    foreach (var arg in args)
                    {
                        writer.WriteLine(arg);
                    }
                }
            }
        }

        private static void Listen()
        {
            while (true)
            {
                var args = new List<string>();
                using (var server = new NamedPipeServerStream(_channelName, PipeDirection.In))
                {
                    server.WaitForConnection();
                    using (var reader = new StreamReader(server))
                    {
                        string line;
                        while ((line = reader.ReadLine()) != null)
                        {
                            args.Add(line);
                        }
                    }
                }

                var app = Application.Current as TApplication;
                if (app != null)
                {
                    app.Dispatcher.BeginInvoke(new Func<IList<string>, bool>(app.SignalExternalCommandLineArgs), args);
                }
            }
        }
    }
}
