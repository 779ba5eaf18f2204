using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

/// <summary>
/// A network receipt printer on 127.0.0.1: answers DLE EOT 4 with its status byte and keeps the bytes of
/// every print job sent to it. Its port stays below 32768, as the code reads ports with Convert.ToInt16.
/// </summary>
sealed class FakeEscPosPrinter : IDisposable
{
    private readonly TcpListener listener;
    public readonly List<byte[]> Jobs = new List<byte[]>();
    public volatile byte StatusByte = 18;
    /// <summary>Status bytes answered, in order, before StatusByte.</summary>
    public readonly Queue<byte> EarlyStatusBytes = new Queue<byte>();
    /// <summary>When set, each connection is reset as soon as it is accepted.</summary>
    public volatile bool ResetConnections;
    /// <summary>When set, a status query is answered by closing the connection without a reply.</summary>
    public volatile bool HangUpOnStatusQuery;
    public volatile int StatusQueries;

    public FakeEscPosPrinter()
    {
        listener = FreeListener();
        listener.Start();
        new Thread(Serve) { IsBackground = true }.Start();
    }

    public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

    /// <summary>A port below 32768 on which nothing listens.</summary>
    public static int DeadPort()
    {
        TcpListener l = FreeListener();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        return port;
    }

    private static TcpListener FreeListener()
    {
        Random random = new Random();
        for (int i = 0; i < 200; i++)
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, random.Next(20000, 32000));
            try
            {
                l.Start();
                l.Stop();
                return l;
            }
            catch (SocketException)
            {
            }
        }
        throw new InvalidOperationException("no free port below 32768");
    }

    private void Serve()
    {
        while (true)
        {
            TcpClient client;
            try
            {
                client = listener.AcceptTcpClient();
            }
            catch (Exception)
            {
                return;
            }
            if (ResetConnections)
            {
                client.Client.LingerState = new LingerOption(true, 0);
                client.Close();
                continue;
            }
            new Thread(() => Talk(client)) { IsBackground = true }.Start();
        }
    }

    private void Talk(TcpClient client)
    {
        using (client)
        {
            NetworkStream stream = client.GetStream();
            MemoryStream job = new MemoryStream();
            byte[] buffer = new byte[4096];
            int read;
            try
            {
                while ((read = stream.Read(buffer, 0, buffer.Length)) > 0)
                {
                    if (job.Length == 0 && read == 3 && buffer[0] == 0x10 && buffer[1] == 0x04 && buffer[2] == 0x04)
                    {
                        StatusQueries++;
                        if (HangUpOnStatusQuery)
                        {
                            break;
                        }
                        byte reply;
                        lock (EarlyStatusBytes)
                        {
                            reply = EarlyStatusBytes.Count > 0 ? EarlyStatusBytes.Dequeue() : StatusByte;
                        }
                        stream.Write(new[] { reply }, 0, 1);
                        continue;
                    }
                    job.Write(buffer, 0, read);
                }
            }
            catch (IOException)
            {
            }
            if (job.Length > 0)
            {
                lock (Jobs)
                {
                    Jobs.Add(job.ToArray());
                }
            }
        }
    }

    public void Dispose()
    {
        listener.Stop();
    }
}
