' Holds dishes in insertion order and serves their fields by list position, clamping out-of-range
' positions to the nearest end instead of failing. Lookups by id scan the list and return the
' first match. getListaArticoli builds a fresh ListaPietanze per category by rebuilding each
' matching dish from its id and data row.
Imports System
Imports log4net

#Region "Procedure Programmatore"
#End Region

Public Class ListaPietanze

    ''' <summary>
    ''' There is no duplicate check: adding the same dish twice stores it twice, and id lookups
    ''' return the first copy.
    ''' </summary>
    Private _listaArticoli As List(Of Pietanza)

    Private Shared _log As ILog = LogManager.GetLogger(GetType(ListaPietanze))

#Region " costruttore "
    Public Sub New()
        _listaArticoli = New List(Of Pietanza)
    End Sub
#End Region

#Region " funzioni "

    Public Sub accodaArticolo(ByVal articoloToAdd As Pietanza)
        _listaArticoli.Add(articoloToAdd)
    End Sub

    Public Sub accodaArticolo(ByVal idArticolo As Integer, ByVal articoloDR As DataRow)
        Dim articoloToAdd As New Pietanza(idArticolo, articoloDR)
        _listaArticoli.Add(articoloToAdd)
        articoloToAdd = Nothing
    End Sub

    ''' <summary>
    ''' Clamps into 0..Count-1: with 5 dishes, 7 becomes 4 and -2 becomes 0. On an empty list the
    ''' result is 0 or -1, both out of range, so every index-based getter then throws.
    ''' </summary>
    Private Function checkIndex(ByVal index As Integer) As Integer
        Dim _index As Integer

        _index = index

        'gestisce eventuali errori sull'indice
        If (index < 0) Then
            _index = 0
        End If

        If (index > (_listaArticoli.Count() - 1)) Then
            _index = _listaArticoli.Count() - 1
        End If

        Return _index

    End Function

    Public Function getIdArticolo(ByVal index As Integer) As Integer
        Return (_listaArticoli(checkIndex(index)).getIdPietanza())
    End Function

    Public Function getDescrizioneArticolo(ByVal index As Integer) As String
        Return _listaArticoli(checkIndex(index)).getDescrizione
    End Function

    Public Function getPrezzoArticolo(ByVal index As Integer, ByVal idListino As Integer) As Double
        Return _listaArticoli(checkIndex(index)).getPrezzo(idListino)
    End Function

    Public Function bloccata(ByVal index As Integer) As Boolean
        Return _listaArticoli(checkIndex(index)).rigaBloccata
    End Function

    Public Function getIvaArticolo(ByVal index As Integer) As Double
        Return _listaArticoli(checkIndex(index)).getIva
    End Function

    Public Function getImponibileArticolo(ByVal index As Integer, ByVal idListino As Integer) As Double
        Return _listaArticoli(checkIndex(index)).getImponibile(idListino)
    End Function

    Public Function getListaArticoli(ByVal idCategoria As Integer) As ListaPietanze
        Dim _i As Integer
        Dim _tmpLista As New ListaPietanze

        For _i = 0 To (_listaArticoli.Count - 1)
            If (_listaArticoli(_i).getCategoria() = idCategoria) Then
                ' The copy holds new Pietanza objects built from the stored id and DataRow, not
                ' the instances in this list.
                _tmpLista.accodaArticolo(_listaArticoli(_i).getIdPietanza(), _listaArticoli(_i).GetArticoloDR)
            End If
        Next

        Return _tmpLista
    End Function

    Public Function getPietanzaRappresentaMenuDelGiornoDaIndicePietanza(ByVal index As Integer) As Boolean

        Return _listaArticoli(checkIndex(index)).RappresentaMenuDelGiorno

    End Function

    Public Function getPietanzaRappresentaMenuDelGiornoDaIdPietanza(ByVal id As Integer) As Boolean

        Dim _pietanza As Pietanza
        Dim _toReturn As Boolean = False

        _pietanza = Me.getPietanzaDaId(id)

        If (_pietanza IsNot Nothing) Then
            _toReturn = _pietanza.RappresentaMenuDelGiorno
        End If

        Return _toReturn

    End Function

    Public Function getIdGruppoCategoriaDaIndicePietanza(ByVal index As Integer) As Integer

        Return _listaArticoli(checkIndex(index)).IdGruppoCategoria

    End Function

    Public Function getIdGruppoCategoriaDaIdPietanza(ByVal id As Integer) As Integer

        Dim _pietanza As Pietanza
        ' -1 signals that no dish has this id.
        Dim _toReturn As Integer = -1

        _pietanza = Me.getPietanzaDaId(id)

        If (_pietanza IsNot Nothing) Then
            _toReturn = _pietanza.IdGruppoCategoria
        End If

        Return _toReturn

    End Function

    Public Function getPietanzaDaId(ByVal id As Integer) As Pietanza

        Dim _trovato As Boolean = False
        Dim _i As Integer = 0

        ' _i is advanced after the comparison, so on a match the found dish sits at _i - 1.
        Do While (Not _trovato And (_i < _listaArticoli.Count))
            _trovato = _listaArticoli(_i).getIdPietanza = id
            _i = _i + 1
        Loop

        ' Stays Nothing when the scan finds no match, which the two ...DaIdPietanza helpers turn
        ' into False or -1.
        Dim _toReturn As Pietanza = Nothing

        If (_trovato) Then
            _toReturn = _listaArticoli(_i - 1)
        End If

        Return _toReturn

    End Function
#End Region


End Class
