' Reads named settings from the tabImpostazioni table of the local SQL Server CE database and
' turns shift numbers into their short codes and descriptions. GetSiglaTurno and
' GetDescrizioneTurno build a setting name from the shift number and pass it to GetValore with a
' default, so a missing setting yields "T2" or "Turno 2". Shift 0 is fixed and never looked up.
Imports Due.Utils
Imports System.Data.SqlServerCe
Imports log4net
Imports EasyPDA_SQL.Due.EasyPDA.Data

Public Class Due_SettingsHandler

#Region " Costanti "
    Private Shared ReadOnly _log As ILog =
     LogManager.GetLogger(GetType(Due_SettingsHandler))
#End Region

#Region " Metodi Pubblici "
    Public Function GetSiglaTurno(ByVal i As Integer) As String
        If i = 0 Then
            Return "PV"
        Else
            ' The Integer is converted to text implicitly; for i = 3 the key is
            ' "easyPOS_SiglaTurno3" and the default is "T3".
            Dim strTnum As String = i
            Dim strDef As String = "T" & strTnum
            ' GetValore returns an Object, which is converted to String on return.
            Return GetValore("easyPOS_SiglaTurno" & strTnum, strDef)
        End If
    End Function

    Public Function GetDescrizioneTurno(ByVal i As Integer) As String
        If i = 0 Then
            Return "Pietanza veloce"
        Else
            Dim strTnum As String = i
            Dim strDef As String = "Turno " & strTnum
            Return GetValore("easyPOS_DescrizioneTurno" & strTnum, strDef)
        End If
    End Function

    Public Function GetValore(ByVal nomeImpostazione As String, ByVal defaultValue As Object) As Object
        Try
            ' carichiamo il valore in memoria
            Dim StrSQLselect As String = _
             "Select * from tabImpostazioni where " & _
             "descrizione=@descrizione"
            Dim DdapterImpostazioni As New SqlCeDataAdapter(StrSQLselect, Due_OrderManDAL.GlobalLocalDbConnection)
            ' The setting name is bound as a parameter rather than concatenated into the SQL.
            DdapterImpostazioni.SelectCommand.Parameters.Add(New SqlCeParameter("@descrizione", nomeImpostazione))
            Dim DatasetImpostazioni As New DataSet
            DdapterImpostazioni.Fill(DatasetImpostazioni, "Impostazioni")

            With DatasetImpostazioni.Tables("Impostazioni")
                ' If several rows share the name, only the first is used.
                If .Rows.Count <> 0 Then
                    If Not IsDBNull(.Rows(0).Item("valore")) Then
                        GetValore = .Rows(0).Item("valore")
                    Else
                        GetValore = defaultValue
                    End If
                Else
                    GetValore = defaultValue
                End If
            End With
            DdapterImpostazioni.Dispose()
            DdapterImpostazioni = Nothing
            DatasetImpostazioni = Nothing

        Catch ex As Exception
            _log.Error("GetValore: " & ex.GetExtendedDescription, ex)
            GetValore = defaultValue
        End Try
    End Function
#End Region

End Class
