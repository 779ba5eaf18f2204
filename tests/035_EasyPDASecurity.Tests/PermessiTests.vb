Imports System.Data.SqlServerCe
Imports System.IO
Imports EasyPDA_Environment
Imports Xunit

Public Class PermessiTests

    ' The users and permission tables of the handheld's local database, in a database of this test.
    Private Shared Function NuovoDatabase() As SqlCeConnection
        Dim file As String = Path.Combine(Path.GetTempPath(), "permessi_" & Guid.NewGuid().ToString("N") & ".sdf")
        Using engine As New SqlCeEngine("Data Source=" & file)
            engine.CreateDatabase()
        End Using
        Dim cnn As New SqlCeConnection("Data Source=" & file)
        cnn.Open()
        For Each sql As String In New String() {
            "CREATE TABLE tabUtenti (idUtente INT PRIMARY KEY, Nome NVARCHAR(50), Gruppo INT)",
            "CREATE TABLE tabPermessi (IDGruppo INT, CodiceOperazione INT, Abilita BIT)",
            "INSERT INTO tabUtenti VALUES (1, 'capo', 10)",
            "INSERT INTO tabUtenti VALUES (2, 'cameriere', 20)",
            "INSERT INTO tabPermessi VALUES (10, 90030, 1)",
            "INSERT INTO tabPermessi VALUES (10, 90037, 0)",
            "INSERT INTO tabPermessi VALUES (10, 90043, 1)",
            "INSERT INTO tabPermessi VALUES (10, 90051, 1)",
            "INSERT INTO tabPermessi VALUES (10, 90070, 1)",
            "INSERT INTO tabPermessi VALUES (20, 90030, 0)",
            "INSERT INTO tabPermessi VALUES (20, 90043, NULL)"}
            Using cmd As New SqlCeCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        Next
        Return cnn
    End Function

    <Fact>
    Public Sub CanExecute_ReadsThePermissionOfTheOperationForTheUserWhoLoggedIn()
        Using cnn As SqlCeConnection = NuovoDatabase()
            EasyPDAGlobal.idUtenteGlobal = 1
            Due_PermessiHandler.Load(cnn)
            Assert.True(Due_PermessiHandler.CanExecute(Due_Operazione.UNISCI_TAVOLI))
            Assert.True(Due_PermessiHandler.CanExecute(Due_Operazione.UnioneTavoli))
            Assert.False(Due_PermessiHandler.CanExecute(Due_Operazione.EliminazionePietanzaStampata))
            Assert.True(Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_RICEVUTA_Conto))
            Assert.True(Due_PermessiHandler.CanExecute(Due_Operazione.COMANDE_APPLICA_SCONTO))
            ' no row for the operation: refused
            Assert.False(Due_PermessiHandler.CanExecute(Due_Operazione.SPOSTA_TAVOLO))
        End Using
    End Sub

    <Fact>
    Public Sub NextLogin_GetsItsOwnPermissions_AndAnEmptyOneIsRefused()
        Using cnn As SqlCeConnection = NuovoDatabase()
            EasyPDAGlobal.idUtenteGlobal = 1
            Due_PermessiHandler.Load(cnn)
            EasyPDAGlobal.idUtenteGlobal = 2
            Due_PermessiHandler.Load(cnn)
            Assert.False(Due_PermessiHandler.CanExecute(Due_Operazione.UnioneTavoli))
            Assert.False(Due_PermessiHandler.CanExecute(Due_Operazione.CreaRicevuta))
            Assert.False(Due_PermessiHandler.CanExecute(Due_Operazione.COMANDE_APPLICA_SCONTO))
        End Using
    End Sub

End Class
