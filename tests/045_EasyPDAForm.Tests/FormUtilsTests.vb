Imports System.Data.SqlServerCe
Imports System.IO
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports Xunit

Public Class FormUtilsTests

    <Fact>
    Public Sub FormatButtons_ComeFromTheSettingsTable_OrTheirDefaults()
        ' the handheld's local database with its settings table (a new file beside the program)
        Due_OrderManDAL.DisposeConnections()
        Dim sdf As String = Path.Combine(Path.GetDirectoryName(GetType(Due_OrderManDAL).Assembly.Location), "easyPDA.sdf")
        If File.Exists(sdf) Then File.Delete(sdf)
        Using engine As New SqlCeEngine("Data Source=" & sdf)
            engine.CreateDatabase()
        End Using
        For Each sql As String In New String() {
            "CREATE TABLE tabImpostazioni (idImpostazione INT PRIMARY KEY, descrizione NVARCHAR(100), valore NVARCHAR(255))",
            "INSERT INTO tabImpostazioni VALUES (1, 'pulsanteFormato_4_visibile', 'False')",
            "INSERT INTO tabImpostazioni VALUES (2, 'pulsanteFormato_4_PulsantePDA', 'Maxi')",
            "INSERT INTO tabImpostazioni VALUES (3, 'pulsanteFormato_4_prefissoPietanza', 'MX ')"}
            Due_OrderManDAL.ExecuteLocalNonQuery(sql)
        Next

        Dim formati As List(Of Due_FormatoPulsante) = Due_FormUtils.FormatiPulsanti
        Assert.Equal(4, formati.Count)
        Assert.True(formati(0).visible)
        Assert.Equal("Form. pers", formati(0).descrizionePulsante)
        Assert.Equal("FP ", formati(0).prefissoPietanza)
        Assert.False(formati(1).visible)
        Assert.Equal("Maxi", formati(1).descrizionePulsante)
        Assert.Equal("MX ", formati(1).prefissoPietanza)
    End Sub

End Class
