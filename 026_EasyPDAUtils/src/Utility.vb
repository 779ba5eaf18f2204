' Groups shared helpers: ASCII byte conversion, the folder of the running module, printer error
' text formatting, and filling a four-slot description array from a DataRow. Errors are logged
' through log4net and replaced by a fallback value.
Imports System.Data
Imports log4net
Imports System.Reflection

Public NotInheritable Class Utility

#Region "Membri della classe"
    Private Shared Semaforo As Boolean
    Private Shared _log As ILog = LogManager.GetLogger(GetType(Utility))
#End Region

#Region "Funzioni della classe"
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Try
            ' Characters outside ASCII become '?' (63).
            Dim encoding As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()

            Return encoding.GetBytes(str)

        Catch ex As Exception
            _log.Error("StrToByteArray: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return Nothing
        End Try
    End Function

    Private Shared Function getPath() As String
        Try
            Dim mPath As String = System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName
            ' Cuts the module path at its last backslash, which gives the folder without a
            ' trailing separator.
            Return mPath.Substring(0, mPath.LastIndexOf("\"))
        Catch ex As Exception
            _log.Error("getPath: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    Public Shared Function GetStringaErroreStampanti(ByVal stringaErrore As String) As String
        Try
            Dim crLf As String = ChrW(&H20) + vbCr
            ' ChrW(&H20) is a space, so "A<L>B<N>C" becomes "AB", then a space, a carriage return
            ' and "C".
            Return stringaErrore.Replace("<L>", "").Replace("<N>", crLf)
        Catch ex As Exception
            _log.Error("GetStringaErroreStampanti: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    Public Shared Sub PopolaVettoreDescrizioni(ByVal rs As DataRow, ByRef vettoreDescrizioni() As String, Optional ByVal nomeCampo As String = "Descrizione_Lingua")
        Try
            ' ReDim discards earlier contents and leaves four slots. Columns nomeCampo_1 to
            ' nomeCampo_4 fill slots 0 to 3, and a DBNull value gives "". An empty nomeCampo
            ' leaves every slot Nothing, and a missing column stops the fill after logging.
            ReDim vettoreDescrizioni(3)
            Dim cont As Integer = 0
            Do
                If nomeCampo <> "" Then
                    If rs(nomeCampo & "_" & (cont + 1)) IsNot DBNull.Value Then
                        vettoreDescrizioni(cont) = CType(rs(nomeCampo & "_" & (cont + 1)), String)
                    Else
                        vettoreDescrizioni(cont) = ""
                    End If
                End If
                cont = cont + 1
            Loop While cont <= 3

        Catch ex As Exception
            _log.Error("PopolaVettoreDescrizioni" + ex.ToString(), ex)
        End Try
    End Sub
#End Region

End Class
