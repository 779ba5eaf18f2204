// Stand-in for a PrestaShop web shop's web service (the XML API under /api/), for the web-shop sync (018, 043,
// 056). A small server on 127.0.0.1 that keeps in memory the resources it is sent (products, categories,
// combinations, customers, addresses, orders, stock, images, ...) and answers the API's <prestashop> XML:
// GET (list, one, display=full, filter[field]=value|[a|b]|[a,b]|%[text]%, sort, limit), POST, PUT, DELETE,
// HEAD, images as multipart uploads. Every request must carry the API key as the Basic-authentication user
// name, else it answers 401. A new shop holds its languages, countries, states, groups, carriers, order states,
// taxes and the root and home categories. Adding a product or a combination adds its stock row; adding an
// order with order rows adds its order details.
//
//   mono PrestaShop.exe --port 8089 --key APIKEY     prints "listening http://127.0.0.1:8089/api/" when ready
using System;
using System.Threading;

namespace PrestaShopStandIn
{
    internal static class Program
    {
        static int Main(string[] args)
        {
            int port = 8089;
            string key = null;
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--key": key = args[++i]; break;
                    default:
                        Console.Error.WriteLine("usage: PrestaShop.exe --port N --key APIKEY");
                        return 2;
                }
            }
            if (string.IsNullOrEmpty(key))
            {
                Console.Error.WriteLine("usage: PrestaShop.exe --port N --key APIKEY");
                return 2;
            }

            var server = new ShopServer(port, key);
            server.Start();
            Console.WriteLine("listening " + server.BaseUrl);
            Console.Out.Flush();
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
