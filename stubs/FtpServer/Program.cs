// Starts the FTP server stand-in: FtpServer.exe <root folder> [port=2121] [user=due] [password=due]
using System;
using System.IO;

namespace Stubs.FtpServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            string root = args.Length > 0 ? args[0] : Directory.GetCurrentDirectory();
            int port = args.Length > 1 ? int.Parse(args[1]) : 2121;
            string user = args.Length > 2 ? args[2] : "due";
            string password = args.Length > 3 ? args[3] : "due";
            Directory.CreateDirectory(root);
            using (var server = new LocalFtpServer(root, port, user, password))
            {
                server.Start();
                Console.WriteLine("FTP stand-in on 127.0.0.1:{0}, root {1}", port, root);
                System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
        }
    }
}
