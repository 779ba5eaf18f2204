// Starts the mail service stand-in: MailUpService.exe [port=8095] [user=due] [password=due] [consoleId=1] [credits=100]
// Its address is http://127.0.0.1:<port>/mailup/ (the MailUpServiceUrl setting of the callers).
using System;
using System.Threading;

namespace Stubs.MailUpService
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8095;
            var host = new MailUpServiceHost(port);
            host.AddAccount(args.Length > 1 ? args[1] : "due", args.Length > 2 ? args[2] : "due", args.Length > 3 ? args[3] : "1", args.Length > 4 ? int.Parse(args[4]) : 100);
            host.Start();
            Console.WriteLine("Mail service stand-in on " + host.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
