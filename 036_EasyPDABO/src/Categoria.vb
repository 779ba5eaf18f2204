' Holds one menu category: its id, a base and a short description with per-language variants,
' button and text colours, an optional surcharge amount, a shift number, and the Pietanza articles
' placed in it. After construction the category is filled by calling accodaArticolo once per
' article row and accodaAssociazione once per associated variation type id. getVariazioniAssociate
' turns those ids into a ListaVariazioni by scanning the shared
' Due_DataContext.TipologieVariazioni. FindPietanzaById searches only the articles added so far.
Option Strict On
Imports System.Drawing

Public Class Categoria

#Region "Static Member"
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Categoria))
#End Region

#Region "Member"
    Private _idCategoria As Integer
    Private _descrizione As String
    Private _descrizioneShort As String
    ''' <summary>
    ''' These four-slot arrays are replaced by the constructor with the caller's arrays, so their
    ''' real length is whatever the caller passed.
    ''' </summary>
    Private _descrizioneShortLingue(3) As String
    Private _descrizioneLingue(3) As String
    Private _turnoCategoria As Integer

    Private _hasMaggiorazione As Boolean
    Private _colorePulsante As Color
    Private _coloreTesto As Color
    Private _importoMaggiorazione As Double
    ''' <summary>
    ''' Variation type ids in the order accodaAssociazione received them; duplicates are kept and
    ''' each one is processed by getVariazioniAssociate.
    ''' </summary>
    Private _associazioniTipologieVariazione As New List(Of Integer)
    ''' <summary>
    ''' Raised together with each Add to the list above; getVariazioniAssociate uses it to return an
    ''' empty list straight away.
    ''' </summary>
    Private _countAssociazioni As Integer
    Private _articoliContainer As New List(Of Pietanza)
#End Region

    ''' <summary>
    ''' The colours arrive as integers and are converted to Color once here through ToRGB, so the
    ''' colour getters return the converted value. The language arrays are stored by reference, so
    ''' later changes the caller makes to them show through GetDescrizioneLingua.
    ''' </summary>
    Public Sub New(ByVal idCategoriaAdd As Integer, _
                   ByVal descrizioneAdd As String, _
                   ByVal descrizioneShortAdd As String, _
                   ByVal descrizioneLingueAdd() As String, _
                   ByVal descrizioneShortLingueAdd() As String, _
                   ByVal colorePulsante As Integer, _
                   ByVal coloreTesto As Integer, _
                   ByVal hasMaggiorazioneAdd As Boolean, _
                   Optional ByVal importoMaggAdd As Double = 0, _
                   Optional turnoCategoria As Integer = 1)

        _idCategoria = idCategoriaAdd
        _descrizione = descrizioneAdd
        _descrizioneShort = descrizioneShortAdd

        _descrizioneShortLingue = descrizioneShortLingueAdd
        _descrizioneLingue = descrizioneLingueAdd

        _colorePulsante = EasyPDA_Utils.Due_ConversionUtils.ToRGB(colorePulsante)
        _coloreTesto = EasyPDA_Utils.Due_ConversionUtils.ToRGB(coloreTesto)

        _hasMaggiorazione = hasMaggiorazioneAdd
        _importoMaggiorazione = importoMaggAdd
        _turnoCategoria = turnoCategoria
    End Sub

    ''' <summary>
    ''' Throws IndexOutOfRangeException when index is outside the array given to the constructor,
    ''' and NullReferenceException if that array was Nothing.
    ''' </summary>
    Public Function GetDescrizioneLingua(ByVal index As Integer) As String
        Return _descrizioneLingue(index)
    End Function

    Public Function GetDescrizioneShortLingua(ByVal index As Integer) As String
        Return _descrizioneShortLingue(index)
    End Function

    Public Sub accodaAssociazione(ByVal idCategoria As Integer)
        _countAssociazioni += 1

        _associazioniTipologieVariazione.Add(idCategoria)
    End Sub

    ''' <summary>
    ''' Returns an empty ListaVariazioni when no association was queued. If any step throws, the
    ''' error is logged and the result is Nothing, because toReturn is assigned only after the loop
    ''' finishes.
    ''' </summary>
    Public Function getVariazioniAssociate() As ListaVariazioni
        Dim toReturn As ListaVariazioni = Nothing

        Try
            Dim tempLista As New ListaVariazioni

            If _countAssociazioni = 0 Then
                Return tempLista
            End If

            For lC = 0 To _associazioniTipologieVariazione.Count - 1

                ' The variation array for this type id; it is Nothing when no type in the data
                ' context matches.
                Dim toAddList() As Variazione = getListaVariazioniAssociate(_associazioniTipologieVariazione.Item(lC))
                Dim tempTipo As TipologiaVariazione = Nothing

                ' Scans the global types for the one whose getTipoVariazione equals the associated
                ' id, and jumps straight to accoda on the first match.
                For Each tv As TipologiaVariazione In Due_DataContext.TipologieVariazioni.GetCategorieVariazioniArray
                    tempTipo = tv

                    If Not tempTipo Is Nothing AndAlso tempTipo.getTipoVariazione = _associazioniTipologieVariazione.Item(lC) Then
                        GoTo accoda
                    End If
                Next


                ' The tipologia is skipped only when tempTipo or toAddList is Nothing.
                If Not (Not tempTipo Is Nothing _
                    And Not toAddList Is Nothing) Then
                    Continue For
                End If

accoda:
                ' setta la lista variazioni di questa tipologia di variazioni e la accoda alla via tempLista
                tempTipo.setListaVariazioni(toAddList)
                tempLista.accodaTipologia(tempTipo)
            Next
            ' tempLista conterrà tutte le lista di variazioni delle tipologie associate alla Categoria corrente
            toReturn = tempLista
        Catch ex As Exception
            _log.Error("getVariazioniAssociate: " + Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the variation array of the type whose getTipoVariazione equals idTipologia. When
    ''' several types match, the last one wins. The result is Nothing when none matches or when an
    ''' exception is logged.
    ''' </summary>
    Private Function getListaVariazioniAssociate(idTipologia As Integer) As Variazione()
        Dim toReturn() As Variazione = Nothing

        Try
            Dim tempVariazioneCurrent As New TipologiaVariazione(1, "", Nothing, False)
            Dim index As Integer = 0

            For Each tv As TipologiaVariazione In Due_DataContext.TipologieVariazioni.GetCategorieVariazioniArray
                tempVariazioneCurrent = tv

                If idTipologia = tempVariazioneCurrent.getTipoVariazione Then
                    toReturn = tempVariazioneCurrent.getListaVariazioni
                End If

                index += 1

                ' Stops after as many entries as TipologieVariazioni.Count reports, even if the
                ' array returned above is longer.
                If index > Due_DataContext.TipologieVariazioni.Count - 1 Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            _log.Error("getListaVariazioniAssociate: " + Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

        Return toReturn
    End Function

    Public Function getDescrizione() As String
        Return _descrizione
    End Function

    Public Function getTurno() As Integer
        Return _turnoCategoria
    End Function

    Public Function getId() As Integer
        Return _idCategoria
    End Function

    Public Function getDescrizioneShort() As String
        Return _descrizioneShort
    End Function


    Public Function GetColorePulsante() As Color
        Return _colorePulsante
    End Function

    Public Function GetColoreTesto() As Color
        Return _coloreTesto
    End Function

    Public Function possiedeMaggiorazione() As Boolean
        Return _hasMaggiorazione
    End Function

    Public Function getMaggiorazione() As Double
        Return _importoMaggiorazione
    End Function

    ''' <summary>
    ''' Each call wraps the row in a new Pietanza and appends it without checking for an existing
    ''' id. With duplicates, FindPietanzaById returns the one added first.
    ''' </summary>
    Public Function accodaArticolo(ByVal idArticolo As Integer, ByVal articoloDR As DataRow) As Pietanza
        Dim newPieta As New Pietanza(idArticolo, articoloDR)

        _articoliContainer.Add(newPieta)

        Return newPieta
    End Function

    Public Function GetListaArticoliArray() As Pietanza()
        Return _articoliContainer.ToArray()
    End Function

    Public Function FindPietanzaById(idPietanza As Int32) As Pietanza

        ' Linear search through the added articles. When the id is absent it logs at Info level
        ' and returns Nothing.
        Dim output = (From pieta As Pietanza In _articoliContainer Where pieta.getIdPietanza = idPietanza).FirstOrDefault

        If output Is Nothing Then
            _log.InfoFormat("Pietanza con ID={0} non trovata nella lista di pietanze avente {1} articoli", _
                            idPietanza, _articoliContainer.Count
                            )
        End If

        Return output

    End Function
End Class
