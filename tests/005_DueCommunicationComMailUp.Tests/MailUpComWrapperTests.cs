using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using Due.Communication.Com.MailUp;
using Due.Communication.MailUp;
using Stubs.MailUpService;
using Xunit;

public class MailUpComWrapperTests : IDisposable
{
    private readonly MailUpServiceHost service;

    public MailUpComWrapperTests()
    {
        service = new MailUpServiceHost(FreePort());
        service.AddAccount("ristorante", "pw", "7", 10);
        service.AddList("7", 3, "uno@clienti.it", "due@clienti.it", "tre@clienti.it");
        service.Start();
        ServiceManager.ServiceUrl = service.Url;
    }

    public void Dispose() { service.Dispose(); }

    private static int FreePort()
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        return port;
    }

    private MailUpComWrapper OpenSession()
    {
        var wrapper = new MailUpComWrapper();
        wrapper.BeginSession("ristorante", "pw", "7");
        return wrapper;
    }

    [Fact]
    public void SendToRecipientsDeliversEachAndSpendsCredits()
    {
        var wrapper = OpenSession();

        int delivery = wrapper.Send(3, "menu@ristorante.it", "Menu", "<p>Stasera</p>", "a@x.it; b@y.it");

        Assert.Equal(new[] { "a@x.it", "b@y.it" }, service.Outbox.Where(m => m.DeliveryId == delivery).Select(m => m.To));
        Assert.Equal("Menu", service.Outbox[0].Subject);
        Assert.Equal("Sent", wrapper.GetDeliveryStatus(delivery));
        Assert.Equal(8, wrapper.GetCredits());
    }

    [Fact]
    public void SendWithoutRecipientsGoesToTheList()
    {
        var wrapper = OpenSession();

        wrapper.Send(3, "menu@ristorante.it", "Menu", "testo", "");

        Assert.Equal(3, service.Outbox.Count);
        Assert.Equal(7, wrapper.GetCredits());
    }

    [Fact]
    public void EndSessionClosesTheServiceSessionAndLaterCallsNeedANewOne()
    {
        var wrapper = OpenSession();
        Assert.Equal(1, service.SessionCount);

        wrapper.EndSession();

        Assert.Equal(0, service.SessionCount);
        Assert.Equal(-2, Assert.Throws<COMException>(() => wrapper.GetCredits()).ErrorCode);
    }

    [Fact]
    public void SendWithoutSessionGivesMinusTwo()
    {
        var ex = Assert.Throws<COMException>(() => new MailUpComWrapper().Send(3, "a@b.it", "s", "c", "x@y.it"));

        Assert.Equal(-2, ex.ErrorCode);
        Assert.Equal("Session is not initialized.", ex.Message);
        Assert.Empty(service.Outbox);
    }

    [Fact]
    public void ServiceErrorsKeepTheServiceCode()
    {
        Assert.Equal(MailUpServiceHost.InvalidLogin,
            Assert.Throws<COMException>(() => new MailUpComWrapper().BeginSession("ristorante", "sbagliata", "7")).ErrorCode);

        var wrapper = OpenSession();
        Assert.Equal(MailUpServiceHost.NotEnoughCredits,
            Assert.Throws<COMException>(() => wrapper.Send(3, "a@b.it", "s", "c", string.Join(";", Enumerable.Range(1, 11).Select(i => i + "@x.it")))).ErrorCode);
        Assert.Equal(MailUpServiceHost.ListNotFound,
            Assert.Throws<COMException>(() => wrapper.Send(99, "a@b.it", "s", "c", "")).ErrorCode);
        Assert.Equal(MailUpServiceHost.DeliveryNotFound,
            Assert.Throws<COMException>(() => wrapper.GetDeliveryStatus(42)).ErrorCode);
        Assert.Equal(10, wrapper.GetCredits());
    }

    [Fact]
    public void AnUnreachableServiceGivesMinusOne()
    {
        var wrapper = OpenSession();
        service.Dispose();

        Assert.Equal(-1, Assert.Throws<COMException>(() => wrapper.GetCredits()).ErrorCode);
    }
}
