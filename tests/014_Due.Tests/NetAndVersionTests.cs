using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Due.Net;
using Due.Sys;
using Xunit;

namespace Due.Tests
{
    public class UdpTests
    {
        [Fact]
        public void MessageSentToLocalhostIsReceivedByTheListeningManager()
        {
            const int port = 47123;
            var manager = new Due_UdpMessagesManager();
            string received = null;
            var done = new ManualResetEvent(false);
            manager.MessageReceived += (s, e) => { received = e.Message; done.Set(); };

            manager.StartListeningOnPort(port);
            try
            {
                Assert.True(Due_NetUtils.SendMessage("127.0.0.1", port, "RELOAD_TAVOLI", false, false, false));
                Assert.True(done.WaitOne(5000));
                Assert.Equal("RELOAD_TAVOLI", received);
            }
            finally
            {
                manager.StopListeningOnPort(port);
            }
        }

        [Fact]
        public void PortFreedAfterAFailedStartCanBeListenedOn()
        {
            var manager = new Due_UdpMessagesManager();
            int started = 0;
            manager.Started += (s, e) => started++;
            // another program's socket (Mono's own UdpClient would share the port)
            var other = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            other.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, false);
            other.Bind(new IPEndPoint(IPAddress.Any, 0));
            int port = ((IPEndPoint)other.LocalEndPoint).Port;

            Assert.ThrowsAny<SocketException>(() => manager.StartListeningOnPort(port));
            other.Close();
            manager.StartListeningOnPort(port);
            try { Assert.Equal(1, started); }
            finally { manager.StopListeningOnPort(port); }
        }
    }

    public class VersionTests
    {
        [Fact]
        public void VersionStringsOfAnyLengthCompareAsFourPartVersions()
        {
            var server = new Due_VersionedItem { VersionString = "2.1" };
            var client = new Due_VersionedItem { VersionString = "2.0.15.3" };

            Assert.Equal(new Version(2, 1, 0, 0), server.Version);
            Assert.True(client.Version < server.Version);

            client.VersionMinor = 1;
            Assert.Equal("2.1.15.3", client.VersionString);
        }

        [Fact]
        public void UnversionedItemReadsAsZero()
        {
            var item = new Due_VersionedItem();
            Assert.Equal("Unversioned", item.ToString());
            Assert.Equal(0, item.VersionMajor);
        }
    }
}
