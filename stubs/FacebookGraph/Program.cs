// Starts the social network stand-in: FacebookGraph.exe [port=8096] (the FacebookUrl setting of the callers).
using System;
using System.Threading;

namespace Stubs.FacebookGraph
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            var host = new FacebookGraphHost(args.Length > 0 ? int.Parse(args[0]) : 8096);
            host.Start();
            Console.WriteLine("Facebook stand-in on " + host.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
