// Starts the mail server stand-in: SmtpServer.exe <folder for the messages> [port=2525]
using System;
using System.Threading;

namespace Stubs.SmtpServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            string folder = args.Length > 0 ? args[0] : "mail";
            int port = args.Length > 1 ? int.Parse(args[1]) : 2525;
            using (new LocalSmtpServer(folder, port))
            {
                Console.WriteLine("SMTP stand-in on 127.0.0.1:{0}, messages in {1}", port, folder);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
