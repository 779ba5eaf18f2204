' Holds the category catalogue and the complete dish list, plus the favourite dishes with their
' button positions. Categories are addressed by list position, with out-of-range positions
' clamped, or located by id. Dishes are kept unique by id, and each add also decides whether to
' register a favourite. The favourite list and the position map are filled together and share the
' key "A_" plus the dish id, so the default property can turn a dish id into a zero-based button
' slot.
Imports System
Imports System.Collections.Generic

Imports log4net

Imports Due.Utils

Public Class Listino

    Private _categorieContainer As List(Of Categoria)

    ''' <summary>
    ''' Every dish accepted by either accodaArticolo, unique by id; favourites are also copied into
    ''' _listaArticoliPreferiti.
    ''' </summary>
    Private _listaPietanzeCompleta As List(Of Pietanza)

#Region "Pulsanti Preferiti"
    Private _listaArticoliPreferiti As List(Of PietanzaPreferita)
    ''' <summary>
    ''' Button position per favourite, keyed "A_" plus dish id and stored as received; the default
    ''' property subtracts 1 when reading it.
    ''' </summary>
    Private _posizioniPreferiti As SortedList(Of String, Integer)
#End Region


    Private Shared _log As ILog = LogManager.GetLogger(GetType(Listino))

#Region " costruttore "

    Public Sub New()
        _categorieContainer = New List(Of Categoria)
        _listaPietanzeCompleta = New List(Of Pietanza)
        _listaArticoliPreferiti = New List(Of PietanzaPreferita)
        _posizioniPreferiti = New SortedList(Of String, Integer)
    End Sub

#End Region

#Region " Metodi pubblici "

    Public Function GetArticoloPreferitoByIndex(ByVal index As Integer) As PietanzaPreferita

        If (_listaArticoliPreferiti Is Nothing) Then
            Throw New InvalidOperationException("Cannot get 'articolo preferito' by index " & index & ", since the internal list is null")
        End If
        ' An out-of-range index throws ArgumentOutOfRangeException from List.Item.
        Return _listaArticoliPreferiti.Item(index)

    End Function


    Public Function GetArticoliPreferitiCount() As Integer
        If (_listaArticoliPreferiti Is Nothing) Then
            Return 0
        End If
        Return _listaArticoliPreferiti.Count
    End Function


    Public Function GetCategoriaByIndex(ByVal index As Integer) As Categoria
        Return _categorieContainer.Item(index)

    End Function

    ''' <summary>
    ''' Shallow copy: the caller can reorder or trim the returned list without touching this one,
    ''' but the Categoria objects are shared.
    ''' </summary>
    Public Function GetListaCategorieClone() As List(Of Categoria)

        Dim _clone As New List(Of Categoria)
        _clone.AddRange(_categorieContainer)

        Return _clone

    End Function

    Public Function GetListaArticoliPreferitiClone() As List(Of PietanzaPreferita)
        Dim _clone As New List(Of PietanzaPreferita)
        _clone.AddRange(_listaArticoliPreferiti)
        Return _clone
    End Function

    ''' <summary>
    ''' restituisce la posizione (indice numerico) della categoria identificata dall'id passato come parametro
    ''' </summary>
    ''' <param name="idCategoria"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getPositionFromId(ByVal idCategoria As Integer) As Integer

        ' Same search as getIndex: returns the zero-based position of the first category with this
        ' id, or -1 if there is none.
        Dim _index As Integer = 0
        Dim _categoria As Categoria

        For Each _categoria In _categorieContainer
            If (_categoria.getId = idCategoria) Then
                Return _index
            End If
            _index = _index + 1
        Next

        Return -1

    End Function

    ''' <summary>
    ''' restituisce il turno della categoria identificata dall'id passato come parametro
    ''' </summary>
    ''' <param name="idCategoria"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getTurnoFromId(ByVal idCategoria As Integer) As Integer

        ' Holds the default turn, not an index: an unknown id yields turn 1.
        Dim _index As Integer = 1
        Dim _categoria As Categoria

        For Each _categoria In _categorieContainer
            If (_categoria.getId = idCategoria) Then
                Return _categoria.getTurno
            End If
        Next

        Return _index

    End Function

    Public Sub accodaCategoria(ByVal idCat As Integer, _
                           ByVal descr As String, _
                           ByVal coloreTesto As Integer, _
                           ByVal colorePulsante As Integer, _
                           ByVal descrizioneLingue() As String, _
                           ByVal descrBreve As String, _
                           ByVal descrizioneBreveLingue() As String, _
                           ByVal magg As Boolean, _
                           Optional ByVal importoMagg As Double = 0, _
                           Optional ByVal turnoCategoria As Integer = 1)

        ' The argument order differs from this method's signature: the short description comes
        ' before the language arrays, and the button colour before the text colour.
        Dim _categoria As New Categoria(idCat, descr, descrBreve, descrizioneLingue, descrizioneBreveLingue, colorePulsante, coloreTesto, magg, importoMagg, turnoCategoria)
        _categorieContainer.Add(_categoria)

    End Sub

#Region "PaginaOrdini"


    ''' <summary>
    ''' Clamps into 0..Count-1; for example, with 3 categories 5 becomes 2 and -1 becomes 0. With no
    ''' categories it yields -1 or 0, and the following indexer throws.
    ''' </summary>
    Private Function ConstraintIndex(ByVal index As Integer) As Integer

        Dim _toReturn As Integer

        _toReturn = index

        If (index < 0) Then
            _toReturn = 0
        End If
        If (index > (_categorieContainer.Count() - 1)) Then
            _toReturn = _categorieContainer.Count() - 1
        End If

        Return _toReturn

    End Function


    Public Function getDescrizione(ByVal index As Integer) As String

        Return _categorieContainer(ConstraintIndex(index)).getDescrizione
    End Function

    Public Function getDescrizioneLingua(ByVal index As Integer, ByVal idLingua As Integer) As String

        ' Language ids are 1-based and the arrays 0-based, so idLingua 2 reads element 1.
        Return _categorieContainer(ConstraintIndex(index)).GetDescrizioneLingua(idLingua - 1) ' -1 because array index
    End Function

    Public Function getDescrizioneBreve(ByVal index As Integer) As String

        ' A global language id of 0 selects the base short description; any other value n reads
        ' the per-language entry n - 1.
        If (EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente = 0) Then
            Return _categorieContainer(ConstraintIndex(index)).getDescrizioneShort
        Else
            Return _categorieContainer(ConstraintIndex(index)).GetDescrizioneShortLingua(EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente - 1)
        End If

    End Function

    Public Function getId(ByVal index As Integer) As Integer

        Try
            Return _categorieContainer(ConstraintIndex(index)).getId
        Catch ex As Exception
            ' Any exception, such as one from indexing an empty container, is logged and turned
            ' into -1.
            _log.Error("getId: " & ex.GetExtendedDescription, ex)
            Return -1
        End Try

    End Function


    Public Function getIndex(ByVal idCategoria As Integer) As Integer

        Dim _index, _max As Integer

        Try
            _index = -1

            For _max = 0 To _categorieContainer.Count() - 1
                If (idCategoria = _categorieContainer(_max).getId) Then
                    _index = _max
                    Exit For
                End If
            Next

            Return _index

        Catch ex As Exception
            _log.Error("getIndex: " & ex.GetExtendedDescription, ex)
            Return -1
        End Try

    End Function

    Public Function numeroCategorie() As Integer
        Return _categorieContainer.Count()
    End Function

    Public Function getMaggiorazione(ByVal index As Integer) As Double

        ' Categories without a surcharge report 0, whatever value they store.
        If (_categorieContainer(ConstraintIndex(index)).possiedeMaggiorazione()) Then
            Return _categorieContainer(ConstraintIndex(index)).getMaggiorazione
        Else
            Return 0
        End If

    End Function

    Public Sub accodaArticolo(ByRef articoloToAdd As Pietanza, _
                       ByVal isPreferito As Boolean, _
                       ByVal posizionePulsantePreferito As Integer, _
                       ByVal colorePulsante As Integer, _
                       ByVal coloreTesto As Integer, _
                       ByVal descrizionePulsante As String, _
                       ByVal nonFiscale As Boolean, _
                       ByVal nonStampare As Boolean)

        ' A dish whose id is already present is dropped without error. FindPietanzaById logs an
        ' info line for each id it does not find, so every accepted dish produces one.
        If (ContainsPietanzaById(articoloToAdd.getIdPietanza)) Then
            Return
        End If

        _listaPietanzeCompleta.Add(articoloToAdd)

        If isPreferito Then
            With articoloToAdd
                ' The favourite is a separate PietanzaPreferita built from the same id and
                ' DataRow, not the added instance.
                Dim _preferito As New PietanzaPreferita(.getIdPietanza(), .GetArticoloDR())
                _listaArticoliPreferiti.Add(_preferito)
                ' The early return above keeps this key unused for dishes added through these
                ' methods, so SortedList.Add does not meet a duplicate.
                _posizioniPreferiti.Add("A_" & _preferito.getIdPietanza(), posizionePulsantePreferito)
            End With
        End If
    End Sub

    Public Sub accodaArticolo(ByVal idPietanza As Integer, ByVal pietanzaDataRow As DataRow)

        ' Built before the duplicate check, so a repeated id still constructs a Pietanza that is
        ' then discarded.
        Dim articoloToAdd As New Pietanza(idPietanza, pietanzaDataRow)


        If (ContainsPietanzaById(idPietanza)) Then
            Return
        End If

        _listaPietanzeCompleta.Add(articoloToAdd)

        ' Column 11 is the favourite flag: DBNull or 0 means not a favourite, and any other number
        ' means favourite. Column 12 is the button position, defaulting to 1 when DBNull.
        Dim articoloIsPreferito As Boolean = If(pietanzaDataRow.Item(11) IsNot DBNull.Value, CBool(IIf(CInt(pietanzaDataRow.Item(11)) = 0, False, True)), False)
        Dim positionPuls As Integer = If(pietanzaDataRow.Item(12) IsNot DBNull.Value, CInt(pietanzaDataRow.Item(12)), 1)

        If (articoloIsPreferito) Then
            Dim _preferito As New PietanzaPreferita(idPietanza, pietanzaDataRow)
            _listaArticoliPreferiti.Add(_preferito)
            _posizioniPreferiti.Add("A_" & idPietanza, positionPuls)
            _preferito = Nothing
        End If

    End Sub

    ''' <summary>
    ''' This is the default property, so listino(idPietanza) works. A stored position of 3 comes
    ''' back as 2, and an id that is not a favourite throws KeyNotFoundException.
    ''' </summary>
    Default Public ReadOnly Property posizionePulsantePreferito(ByVal idPietanza As Integer) As Integer
        Get
            Return _posizioniPreferiti("A_" & idPietanza) - 1
        End Get
    End Property
#End Region

#Region "PaginaOrdiniArticolo"

    Public Function GetListaArticoliClone() As System.Collections.Generic.List(Of Pietanza)
        ' Shallow copy of the full dish list; the Pietanza objects are shared with this instance.
        Dim _clone As New List(Of Pietanza)(_listaPietanzeCompleta)
        Return _clone
    End Function

    Public Sub AddArticoloDistintaBase(ByVal idPietanza As Integer, ByVal idArticolo As Integer)

        ' An unknown dish id is ignored here, apart from the info message FindPietanzaById writes.
        Dim _pietanza As Pietanza = FindPietanzaById(idPietanza)
        If _pietanza IsNot Nothing Then
            _pietanza.DistintaBase.AddArticolo(idArticolo)
        End If

    End Sub

    Public Function FindPietanzaById(ByVal idPietanza As Integer) As Pietanza

        ' Returns the first dish with a matching id, or Nothing; the LINQ query stops at the first
        ' match.
        Dim _pietanza As Pietanza = _listaPietanzeCompleta.Where(Function(p) p.getIdPietanza = idPietanza).FirstOrDefault()
        If _pietanza Is Nothing Then
            _log.InfoFormat("Pietanza con ID={0} non trovata nella lista di pietanze avente {1} articoli", idPietanza, _listaPietanzeCompleta.Count)
        End If
        Return _pietanza

    End Function

    Public Function ContainsPietanzaById(ByVal idPietanza As Integer) As Boolean

        Return (FindPietanzaById(idPietanza) IsNot Nothing)

    End Function

#End Region

#End Region

#Region " metodi privati "

#End Region

End Class
