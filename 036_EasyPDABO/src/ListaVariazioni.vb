' Keeps variation types in insertion order and finds a type's variations by its type id.
Imports System
Imports System.Collections.Generic
Imports log4net

Public Class ListaVariazioni

    Private _categorieVariazioni As List(Of TipologiaVariazione)

    Private Shared _log As ILog = LogManager.GetLogger(GetType(ListaVariazioni))

#Region " costruttore "

    Public Sub New()
        _categorieVariazioni = New List(Of TipologiaVariazione)
    End Sub

#End Region

#Region "Metodi pubblici"

    Public Function GetCategorieVariazioniArray() As TipologiaVariazione()

        ' Returns a new array on each call, but it holds the same TipologiaVariazione objects as
        ' the list.
        Return _categorieVariazioni.ToArray()

    End Function

    Public Function GetByIndex(ByVal index As Integer) As TipologiaVariazione

        ' No clamping is done: an index outside 0..Count-1 throws ArgumentOutOfRangeException.
        Return _categorieVariazioni(index)

    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _categorieVariazioni.Count
        End Get
    End Property

    Public Sub accodaTipologia(ByVal idTipologiaAdd As Integer, ByVal descrizione As String, ByVal descrizioneLingue() As String, ByVal filtroIngredientiPietanze As Boolean)

        ' Builds the type from the raw values and delegates to the other overload.
        accodaTipologia(New TipologiaVariazione(idTipologiaAdd, descrizione, descrizioneLingue, filtroIngredientiPietanze))

    End Sub

    Public Sub accodaTipologia(ByVal tipologia As TipologiaVariazione)

        _categorieVariazioni.Add(tipologia)

    End Sub

    ''' <summary>
    ''' Returns the variation array of the first type with this id, or Nothing when no type matches.
    ''' The array returned is the type's own, not a copy.
    ''' </summary>
    Public Function getVariazioniAssociate(ByVal idTipologiaVariazione As Integer) As Variazione()

        For Each _tipologia As TipologiaVariazione In _categorieVariazioni

            If (_tipologia.getTipoVariazione = idTipologiaVariazione) Then
                Return _tipologia.getListaVariazioni()
            End If

        Next

        Return Nothing

    End Function

#End Region

End Class
