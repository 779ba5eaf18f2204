Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports EasyPDA_Settings
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports Xunit

Public Class TableStateTests

    Public Sub New()
        EnsureReady()
        ExecuteOnServer("UPDATE PIZ_tabTavoli SET stato = 1, OnWorking = 0 WHERE idTavolo = 7002")
        Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_tabTavoli SET stato = 1, OnWorking = 0 WHERE idTavolo = 7002")
    End Sub

    <Fact>
    Public Sub StateUpdate_ReachesServerAndHandheld_AndIsBroadcast()
        Using listener As New UdpClient(New IPEndPoint(IPAddress.Any, 6342))
            listener.Client.ReceiveTimeout = 5000
            Due_OrderManDAL.AggiornaStatoTavolo(7001, 7002, 1, 2)
            Dim sender As New IPEndPoint(IPAddress.Any, 0)
            Assert.Equal("MODIFIED_TAV_STATE", Encoding.ASCII.GetString(listener.Receive(sender)))
        End Using
        Assert.Equal(2, Due_OrderManDAL.GetStatoTavolo(7001, 7002))
        Assert.Equal(1, CInt(ServerScalar("SELECT OnWorking FROM PIZ_tabTavoli WHERE idTavolo = 7002")))
        Assert.Equal(2, CInt(LocalScalar("SELECT stato FROM PIZ_tabTavoli WHERE idTavolo = 7002")))
        Assert.StartsWith("2,1,0,", Due_OrderManDAL.GetInfoStatoTavolo(7001, 7002))

        ' without a state only the "in use" flag changes
        Due_OrderManDAL.AggiornaStatoTavolo(7001, 7002, 0)
        Assert.Equal(2, Due_OrderManDAL.GetStatoTavolo(7001, 7002))
        Assert.Equal(0, CInt(ServerScalar("SELECT OnWorking FROM PIZ_tabTavoli WHERE idTavolo = 7002")))
    End Sub

    <Fact>
    Public Sub ServerNotAnswering_NothingIsChanged()
        SettingsHandler.Settings.SetValue("IpServerPing", "server-spento.invalid")
        SettingsHandler.Settings.SetValue("PingTimeout", "1")
        SettingsHandler.Settings.SetValue("PingMaxFail", "1")
        Try
            Due_OrderManDAL.AggiornaStatoTavolo(7001, 7002, 1, 3)
            Assert.False(Due_OrderManDAL.AggiornaCopertiTavolo(7001, 7002))
        Finally
            SettingsHandler.Settings.SetValue("IpServerPing", "127.0.0.1")
            SettingsHandler.Settings.SetValue("PingTimeout", "5")
            SettingsHandler.Settings.SetValue("PingMaxFail", "5")
        End Try
        Assert.Equal(1, Due_OrderManDAL.GetStatoTavolo(7001, 7002))
        Assert.Equal(1, CInt(LocalScalar("SELECT stato FROM PIZ_tabTavoli WHERE idTavolo = 7002")))
    End Sub

End Class
