' Groups the variations of one type in an array that accodaVariazione grows by one per call,
' keeping one empty slot at its end. Index-based getters clamp positions to the filled range.
' getFiltroVariazioni_IngredientiPietanza keeps only the variations whose article belongs to a
' dish's bill of materials, probing it through DistintaBasePietanza.GetIdArticolo.
Imports System
Imports log4net

Imports Due.Utils

#Region "Procedure Programmatore"
'*!* gestione eccezioni        [FATTO]
#End Region

Public Class TipologiaVariazione

    ' classe contenitore per tipologie di variazioni
    ' es: categorie (Scelta 1 di 3), omaggi, supplementi

    Public variazioni() As Variazione
    Private idVariazioni As New Collection
    ''' <summary>
    ''' Number of filled entries in variazioni; the index-based getters clamp against it.
    ''' </summary>
    Private count As Integer
    Private index As Integer
    Private idTipologiaVariazione As Integer
    Private descrizione As String
    Private m_FiltroIngredientiPietanze As Boolean
    ''' <summary>
    ''' Four slots by default; a constructor argument that is not Nothing replaces the array
    ''' reference, whatever its length.
    ''' </summary>
    Public descrizioneLingue(3) As String

    Private Shared _log As ILog = LogManager.GetLogger(GetType(TipologiaVariazione))

#Region " costruttore "
    Public Sub New(ByVal idTipologia As Integer, ByVal descrizioneTipologia As String, ByVal descrizioneLingueTipologia() As String, ByVal filtroIngredientiPietanze As Boolean)
        Try
            idVariazioni = Nothing
            idVariazioni = New Collection
            count = 0
            index = 0
            idTipologiaVariazione = idTipologia
            descrizione = descrizioneTipologia
            If descrizioneLingueTipologia IsNot Nothing Then descrizioneLingue = descrizioneLingueTipologia
            m_FiltroIngredientiPietanze = filtroIngredientiPietanze
        Catch ex As Exception
            _log.Error("New: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub
#End Region

#Region " proprietà "
    Public Function numeroElementi() As Integer
        numeroElementi = count
    End Function

    Public Sub setListaVariazioni(ByVal var() As Variazione)
        variazioni = var
    End Sub

    Public Function getFiltroIngredientiPietanza() As Boolean
        getFiltroIngredientiPietanza = m_FiltroIngredientiPietanze
    End Function

    Public Function getListaVariazioni() As Variazione()
        getListaVariazioni = variazioni
    End Function

    Public Function getDescrizioneTipologia() As String
        getDescrizioneTipologia = descrizione
    End Function

    Public Sub accodaVariazione(ByVal idVar As Integer, ByVal variazioneDR As DataRow)
        Dim _variazione As Variazione

        _variazione = New Variazione(idVar, variazioneDR)
        ' After two calls, count is 2 and variazioni has slots 0..2, with slot 2 left Nothing. The
        ' filter loop stops at GetUpperBound - 1 to skip that slot.
        count = count + 1
        index = count - 1
        'ridimensiona array
        ReDim Preserve variazioni(count)
        variazioni(count - 1) = _variazione
        ' The key "V_" plus the id maps to the array position. A repeated idVar makes this Add
        ' throw after count and the array have already grown.
        idVariazioni.Add(index, "V_" & idVar)
        _variazione = Nothing
    End Sub

    ''' <summary>
    ''' Clamps into 0..count-1; for example, count 4 turns 9 into 3. With count 0 it yields -1, and
    ''' the array access fails.
    ''' </summary>
    Private Function checkIndex(ByVal index As Integer) As Integer
        Dim _index As Integer

        _index = index

        'gestisce eventuali errori sull'indice
        If (index < 0) Then
            _index = 0
        End If

        If (index > (count - 1)) Then
            _index = count - 1
        End If

        Return _index

    End Function

    Public Function getDescrizione(ByVal index As Integer) As String
        getDescrizione = variazioni(checkIndex(index)).getDescrizione
    End Function

    Public Function getId(ByVal index As Integer) As Integer
        getId = variazioni(checkIndex(index)).getId
    End Function

    Public Function getTipoVariazione() As Integer
        getTipoVariazione = idTipologiaVariazione
    End Function

#End Region

#Region " funzioni "
    Public Function getFiltroVariazioni_IngredientiPietanza(ByVal pietanza As Pietanza) As Variazione()
        Dim _i As Integer
        Dim _i2 As Integer

        Dim _toReturn As Variazione() = Nothing
        Dim _listVar() As Variazione
        Try
            'ridimensiona array
            ReDim Preserve _listVar(0)

            ' _listVar starts with one Nothing slot, so when nothing matches the result is a
            ' one-element array holding Nothing, not an empty one.
            _i2 = 0

            If variazioni IsNot Nothing Then
            For _i = 0 To variazioni.GetUpperBound(0) - 1
                ' Variations with article id -1 are never kept.
                If (variazioni(_i).getIdArticolo = -1) Then
                    Continue For
                End If
                If (esisteArticoloInDistintaBasePietanza(variazioni(_i).getIdArticolo, pietanza.DistintaBase)) Then
                    ' Grown by one slot per match; _i2 counts the kept variations.
                    ReDim Preserve _listVar(_i2)

                    _listVar(_i2) = variazioni(_i)
                    _i2 = _i2 + 1
                End If
            Next
            End If

            _toReturn = _listVar
        Catch ex As Exception
            _log.Error("getFiltroVariazioni_IngredientiPietanza: " & ex.GetExtendedDescription, ex)
        End Try

        ' Nothing only when an exception was logged, for example when pietanza is Nothing.
        Return _toReturn

    End Function

    ''' <summary>
    ''' GetIdArticolo throws for an article not in the list, and On Error sends that to L0, giving
    ''' False. A present article returns a boxed Integer, which is never Nothing, so the answer is
    ''' True.
    ''' </summary>
    Private Function esisteArticoloInDistintaBasePietanza(ByVal idArticolo As Integer, ByVal distinta As DistintaBasePietanza) As Boolean
        On Error GoTo L0

        If CObj(distinta.GetIdArticolo("A_" & idArticolo)) Is Nothing Then
            Return False
        Else
            Return True
        End If

L0:
        Return False

    End Function
#End Region

End Class
