' Collects the article ids that make up one dish, storing each under the key "A_" plus the id so a
' repeated id is ignored. A failure while adding is logged, not raised.
Imports System.Collections.Generic
Imports log4net

Imports Due.Utils

#Region "Procedure Programmatore"
'*!* gestione eccezioni        [FATTO]
#End Region

Public Class DistintaBasePietanza

    Private _idArticoli As SortedList(Of String, Integer)

    Private Shared _log As ILog = LogManager.GetLogger(GetType(DistintaBasePietanza))

#Region " costruttore "
#End Region

#Region " metodi privati "
#End Region

#Region " metodi pubblici "
    Public Sub New()
        _idArticoli = New SortedList(Of String, Integer)
    End Sub

    Public Sub AddArticolo(ByVal idArticolo As Integer)
        Try

            Dim key As String = "A_" & idArticolo
            If Not (_idArticoli.ContainsKey(key)) Then
                _idArticoli.Add(key, idArticolo)

            End If

        Catch ex As Exception
            _log.Error("accodaArticolo: " & ex.GetExtendedDescription, ex)

        End Try
    End Sub

    Public Function GetIdArticolo(ByVal key As String) As Integer

        ' A key that is not in the list makes the indexer throw KeyNotFoundException, which
        ' TipologiaVariazione turns into a False membership answer.
        Return _idArticoli(key)

    End Function

#End Region
End Class
