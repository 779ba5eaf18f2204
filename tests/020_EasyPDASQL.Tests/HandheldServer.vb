Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports EasyPDA_Settings
Imports EasyPDA_SQL.Due.EasyPDA.Data

''' <summary>
''' The restaurant server (SQL Server stand-in, DUE_SQLSERVER) with this test's menu, tables and users, and the
''' handheld's local database filled from it by Due_DbSynchronizer, as the app's start does.
''' Rows of these tests have ids from 7000 on.
''' </summary>
Public Module HandheldServer

    Private _ready As Boolean

    Public Function ServerConnectionString() As String
        Return Due_OrderManDAL.GetRemoteServerConnectionString()
    End Function

    Public Sub PointSettingsAtServer()
        Dim server As String = Environment.GetEnvironmentVariable("DUE_SQLSERVER")
        If String.IsNullOrEmpty(server) Then Throw New InvalidOperationException("DUE_SQLSERVER is not set: start the SQL Server stand-in (stubs/SqlServer) and set it")
        Dim parts As String() = server.Split(","c)
        SettingsHandler.Settings.SetValue("IpAddress", parts(0))
        SettingsHandler.Settings.SetValue("PortNumber", If(parts.Length > 1, parts(1), ""))
        SettingsHandler.Settings.SetValue("IpServerPing", "127.0.0.1")
        SettingsHandler.Settings.SetValue("BroadcastAddress", "127.0.0.1")
    End Sub

    Public Sub ExecuteOnServer(ByVal sql As String)
        Using cnn As New SqlConnection(ServerConnectionString())
            cnn.Open()
            Using cmd As New SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function ServerScalar(ByVal sql As String) As Object
        Using cnn As New SqlConnection(ServerConnectionString())
            cnn.Open()
            Using cmd As New SqlCommand(sql, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function LocalScalar(ByVal sql As String) As Object
        Using cmd As New SqlCeCommand(sql, Due_OrderManDAL.GlobalLocalDbConnection)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Sub SeedServer()
        ' cleanup of this test's rows, then the menu: one room with two tables, a cover category (1), a pizza
        ' category with two dishes, one variation type with one variation, a daily menu with one dish and one rule
        Dim sql As String =
            "DELETE FROM PIZ_tabComande WHERE idTavolo >= 7000;" &
            "DELETE FROM PIZ_tabTavoli WHERE idTavolo >= 7000;" &
            "DELETE FROM PIZ_tabSale WHERE idSala >= 7000;" &
            "DELETE FROM PIZ_tabCategorie WHERE idCategoria = 1 OR idCategoria >= 7000;" &
            "DELETE FROM PIZ_tabPietanze WHERE idPietanza >= 7000;" &
            "DELETE FROM PIZ_tabTipoVariazioni WHERE idTipoVariazione >= 7000;" &
            "DELETE FROM PIZ_tabVariazioni WHERE idVariazione >= 7000;" &
            "DELETE FROM PIZ_tabAssociazioneVariazioni WHERE idRiga >= 7000;" &
            "DELETE FROM PIZ_tabTestateStampaMenu WHERE idTestata >= 7000;" &
            "DELETE FROM PIZ_tabDettaglioStampaMenu WHERE idDettaglio >= 7000;" &
            "DELETE FROM PIZ_tabRegoleMenu WHERE idTestataMenu >= 7000;" &
            "DELETE FROM tabUtenti WHERE idUtente >= 7000;" &
            "DELETE FROM tabImpostazioni WHERE idImpostazione >= 7000;" &
            "INSERT INTO PIZ_tabSale (idSala, descrizioneSala) VALUES (7001, 'Sala test');" &
            "INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizioneTavolo, stato, OnWorking, idListino) VALUES (7001, 7001, 'T1', 1, 0, 1);" &
            "INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizioneTavolo, stato, OnWorking, idListino) VALUES (7002, 7001, 'T2', 1, 0, 1);" &
            "INSERT INTO PIZ_tabCategorie (idCategoria, NomeCategoria, descrizioneShort, coloreSfondo, coloreTesto, turno, idGruppoCategoria, Ordine, visibilePDA) VALUES (1, 'Coperti', 'COP', 16777215, 0, 1, 1, 0, 0);" &
            "INSERT INTO PIZ_tabCategorie (idCategoria, NomeCategoria, descrizioneShort, coloreSfondo, coloreTesto, turno, idGruppoCategoria, Ordine, visibilePDA) VALUES (7001, 'Pizze', 'PIZ', 255, 0, 2, 7010, 1, 1);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (7000, 1, 'COP', 'Coperto', 10, 2, 2, 2, 1, 0, 0, 0, 0);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (7001, 7001, 'MAR', 'Margherita', 10, 6.5, 7, 7.5, 4, 1, 1, 1, 1);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (7002, 7001, 'DIA', 'Diavola', 10, 8, 8.5, 9, 5, 0, 1, 2, 0);" &
            "INSERT INTO PIZ_tabTipoVariazioni (idTipoVariazione, Descrizione, filtroIngredientiPietanza, ordine, visibilePDA) VALUES (7001, 'Ingredienti', 0, 1, 1);" &
            "INSERT INTO PIZ_tabVariazioni (idVariazione, idTipoVariazione, Codice, Descrizione, DescrizioneAggiunta, DescrizioneDiminuzione, AttivaAggiunta, AttivaDiminuzione, AliquotaIva, Prezzo1, Prezzo2, Prezzo3, Prezzo1Dim, Prezzo2Dim, Prezzo3Dim, visibilePDA) VALUES (7001, 7001, 'MOZ', 'mozzarella', '+', '-', 1, 1, 10, 1.5, 1.6, 1.7, 0.5, 0.6, 0.7, 1);" &
            "INSERT INTO PIZ_tabAssociazioneVariazioni (idRiga, idCategoria, idTipoVariazione) VALUES (7001, 7001, 7001);" &
            "INSERT INTO PIZ_tabTestateStampaMenu (idTestata, descrizione, attivo, isUsaPrezziMenu, isAttivoControllo, isApplicaPrezzoVariazioneAggiunta, isApplicaPrezzoVariazioneDiminuzione) VALUES (7001, 'Menu pranzo', 1, 1, 1, 1, 0);" &
            "INSERT INTO PIZ_tabTestateStampaMenu (idTestata, descrizione, attivo, isUsaPrezziMenu, isAttivoControllo) VALUES (7002, 'Menu spento', 0, 1, 1);" &
            "INSERT INTO PIZ_tabDettaglioStampaMenu (idDettaglio, idTestata, idPietanza, Ordine, Prezzo) VALUES (7001, 7001, 7001, 1, 5.5);" &
            "INSERT INTO PIZ_tabRegoleMenu (idTestataMenu, idGruppoCategoria, Quantita) VALUES (7001, 7010, 2);" &
            "INSERT INTO tabImpostazioni (idImpostazione, descrizione, valore) VALUES (7001, 'easyPOS_SiglaTurno2', 'SEC');" &
            "INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (7001, 'Mario', '" & EasyPDA_Utils.Due_CryptoUtils.EnCryptEx("1234", EasyPDA_Utils.Due_CryptoUtils.key) & "', 7001);"
        ExecuteOnServer(sql)
    End Sub

    ''' <summary>
    ''' Settings at the server, a new local database (as the app makes it when the file is missing) filled by the
    ''' synchronizer, the menu loaded; once per test run.
    ''' </summary>
    Public Sub EnsureReady()
        If _ready Then Return
        PointSettingsAtServer()
        SeedServer()

        Due_OrderManDAL.DisposeConnections()
        Dim sdf As String = Path.Combine(Path.GetDirectoryName(GetType(Due_OrderManDAL).Assembly.Location), "easyPDA.sdf")
        If File.Exists(sdf) Then File.Delete(sdf)
        Using engine As New SqlCeEngine("Data Source=" & sdf)
            engine.CreateDatabase()
        End Using

        Using sync As New Due_DbSynchronizer(False, ServerConnectionString())
            sync.Execute()
        End Using

        Using bar As New Global.Due.CF.Components.Due_ProgressBar()
            Due_OrderManDAL.AggiornaCategorie(bar)
        End Using
        _ready = True
    End Sub

End Module
