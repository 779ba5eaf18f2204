Imports System.Data.SqlServerCe
Imports System.IO
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_License.Due.EasyPDA.License
Imports Xunit

Public Class LicenseTests

    <Fact>
    Public Sub DeviceWithoutALicenceRow_IsRefused()
        ' the handheld's local database with its (empty) licence table
        Due_OrderManDAL.DisposeConnections()
        Dim sdf As String = Path.Combine(Path.GetDirectoryName(GetType(Due_OrderManDAL).Assembly.Location), "easyPDA.sdf")
        If File.Exists(sdf) Then File.Delete(sdf)
        Using engine As New SqlCeEngine("Data Source=" & sdf)
            engine.CreateDatabase()
        End Using
        Due_OrderManDAL.ExecuteLocalNonQuery("CREATE TABLE PIZ_tabLicenzePDA (id INT PRIMARY KEY, c NVARCHAR(255), d NVARCHAR(2000))")

        Dim parametri As Collection = Nothing
        Using manager As New Due_LicenseManager()
            Assert.False(manager.IsLicenzaValida(parametri))
        End Using
        Assert.Null(parametri)
    End Sub

End Class
