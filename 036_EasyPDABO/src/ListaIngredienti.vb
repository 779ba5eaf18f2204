' Builds an in-memory index of ingredients, each holding the dishes that use it, and answers which
' dishes contain every ingredient in a given set. Loading depends on call order:
' aggiungiIngrediente appends an ingredient, then aggiungiPietanza_ultimoIngredienteInserito
' attaches dishes to that most recent one. Both classes grow plain arrays by one slot per insert,
' keeping array length equal to their counter. ricercaPietanze starts from the ingredient with the
' fewest dishes and keeps those of its dishes found in all the others.
Imports System
Imports log4net

Imports Due.Utils

#Region "Procedure Programmatore"
'*!* gestione eccezioni        [FATTO]
#End Region

Public Class ListaIngredienti

    ''' <summary>
    ''' Nothing until the first ingredient is added; after that its length equals _indexIngredienti.
    ''' </summary>
    Private _collIngredienti() As Ingrediente
    Private _indexIngredienti As Integer

    Private Shared _log As ILog = LogManager.GetLogger(GetType(ListaIngredienti))

#Region " costruttore "
    Public Sub New()
        _indexIngredienti = 0
    End Sub
#End Region

#Region " metodi pubblici "
    Public Sub aggiungiIngrediente(ByVal id As Integer, ByVal descrizione As String)
        Try
            Dim _ingrediente As New Ingrediente(id, descrizione)
            'ridimensiona array
            ReDim Preserve _collIngredienti(_indexIngredienti)
            _collIngredienti(_indexIngredienti) = _ingrediente
            _indexIngredienti = _indexIngredienti + 1
        Catch ex As Exception
            _log.Error("aggiungiIngrediente: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub

    Public Sub aggiungiPietanza_ultimoIngredienteInserito(ByVal idPietanza As Integer, ByVal idCategoria As Integer, ByVal descrizione As String)
        Try
            ' Targets the most recently added ingredient. If it is called before any ingredient
            ' exists, the array is Nothing and the exception is only logged.
            _collIngredienti(_indexIngredienti - 1).accodaPietanza(idPietanza, idCategoria, descrizione)
        Catch ex As Exception
            _log.Error("aggiungiPietanza_ultimoIngredienteInserito: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub

    Public Function trovaIngrediente(ByVal idIngrediente As Integer) As Ingrediente
        Dim _i As Integer

        Try
            trovaIngrediente = Nothing
            ' Linear scan returning the first ingredient with a matching id, or Nothing when none
            ' matches.
            For _i = 0 To _indexIngredienti - 1
                If (idIngrediente = _collIngredienti(_i).id) Then
                    trovaIngrediente = _collIngredienti(_i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            trovaIngrediente = Nothing
            _log.Error("trovaIngrediente: " & ex.GetExtendedDescription, ex)
        End Try
    End Function

    ''' <summary>
    ''' Expects a 1-based Collection of Ingrediente. For example, A has dishes {1,2,3} and B has
    ''' {2,3}. B is the smallest, and dishes 2 and 3 both appear in A, so both are returned, keyed
    ''' "P_2" and "P_3".
    ''' </summary>
    Public Function ricercaPietanze(ByVal listaIng As Collection) As Collection
        Dim _trovata As Boolean
        Dim _i, _idIngMin As Integer
        Dim _ingMin As Ingrediente
        Dim _l As Integer
        Dim _ing As Ingrediente
        Dim _toReturn As New Collection

        ' With an empty input, _ingMin stays Nothing and the dish loop throws. After logging, an
        ' empty collection is returned.
        _ingMin = Nothing
        Try
            'individua l'ingrediente con meno pietanze associate
            For _i = 1 To listaIng.Count
                If _ingMin Is Nothing Then
                    _ingMin = CType(listaIng(_i), Ingrediente)
                    _idIngMin = _ingMin.id
                End If
                _ing = CType(listaIng(_i), Ingrediente)
                ' Ingredients are ranked by the upper bound of their dish arrays; a later
                ' ingredient with no dishes is passed over.
                If _ing.pietanzeAssociate IsNot Nothing AndAlso _ing.pietanzeAssociate.GetUpperBound(0) < _ingMin.pietanzeAssociate.GetUpperBound(0) Then
                    _ingMin = _ing
                    _idIngMin = _ingMin.id
                End If
            Next

            _trovata = True
            For _i = 0 To _ingMin.pietanzeAssociate.GetUpperBound(0)
                For _l = 1 To listaIng.Count
                    _ing = CType(listaIng(_l), Ingrediente)
                    ' The smallest ingredient is skipped by id so it does not check itself; one
                    ' ingredient lacking the dish is enough to reject it.
                    If _ing.id <> _idIngMin AndAlso Not esistePietanzaInIngrediente(_ing, _ingMin.pietanzeAssociate(_i).IdPietanza) Then
                        _trovata = False
                    End If
                Next
                If _trovata Then
                    ' A dish id listed twice in the smallest ingredient makes the keyed Add throw.
                    ' The catch then returns only what was collected so far.
                    _toReturn.Add(_ingMin.pietanzeAssociate(_i), "P_" & _ingMin.pietanzeAssociate(_i).IdPietanza)
                End If
                _trovata = True
            Next
        Catch ex As Exception
            _log.Error("ricercaPietanze: " & ex.GetExtendedDescription, ex)
        End Try

        Return _toReturn
    End Function
#End Region

#Region " metodi privati "
    ''' <summary>
    ''' Linear search over the ingredient's dishes. When it has none, the array is Nothing, the loop
    ''' throws, and the result stays False.
    ''' </summary>
    Private Function esistePietanzaInIngrediente(ByVal ing As Ingrediente, ByVal idPietanza As Integer) As Boolean
        Dim _i As Integer

        Try
            esistePietanzaInIngrediente = False
            For _i = 0 To ing.pietanzeAssociate.GetUpperBound(0)
                If ing.pietanzeAssociate(_i).IdPietanza = idPietanza Then
                    esistePietanzaInIngrediente = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            _log.Error("esistePietanzaInIngrediente: " & ex.GetExtendedDescription, ex)
        End Try
    End Function
#End Region

#Region " proprietà "
    ''' <summary>
    ''' Hands out the internal array itself, so changes the caller makes to its elements are seen
    ''' here. It is Nothing while the list is empty.
    ''' </summary>
    Public ReadOnly Property ingredienti() As Ingrediente()
        Get
            ingredienti = _collIngredienti
        End Get
    End Property
#End Region

End Class

Public Class Ingrediente

    Private _idIngrediente As Integer
    Private _descrizione As String
    Private _indexPietanze As Integer
    ''' <summary>
    ''' Grown by one slot per accodaPietanza call, so its length matches _indexPietanze; it is
    ''' Nothing before the first dish.
    ''' </summary>
    Private _collPietanze() As PietanzaIng

    Private Shared _log As ILog = LogManager.GetLogger(GetType(Ingrediente))

#Region " costruttore "
    Public Sub New(ByVal idIngrediente As Integer, ByVal descrizione As String)
        Try
            _idIngrediente = idIngrediente
            _descrizione = descrizione
            _indexPietanze = 0
        Catch ex As Exception
            _log.Error("New: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub
#End Region

#Region " metodi privati "
#End Region

#Region " metodi pubblici "
    Public Sub accodaPietanza(ByVal idPietanza As Integer, ByVal idCategoria As Integer, ByVal descrizione As String)
        Try
            'ridimensiona array
            ReDim Preserve _collPietanze(_indexPietanze)
            'istanzia un nuovo oggetto pietanza, se non è già stato creato in precedenza
            If _collPietanze(_indexPietanze) Is Nothing Then _collPietanze(_indexPietanze) = New PietanzaIng
            ' Fills the new last slot. _indexPietanze advances only after the fields are set, so
            ' the next call extends past this entry.
            With _collPietanze(_indexPietanze)
                .Descrizione = descrizione
                .IdPietanza = idPietanza
                .IdCategoria = idCategoria
            End With
            _indexPietanze = _indexPietanze + 1
        Catch ex As Exception
            _log.Error("accodaPietanza: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub
#End Region

#Region " proprietà "
    Public ReadOnly Property descrizione() As String
        Get
            descrizione = _descrizione
        End Get
    End Property

    Public ReadOnly Property id() As Integer
        Get
            id = _idIngrediente
        End Get
    End Property

    Public ReadOnly Property pietanzeAssociate() As PietanzaIng()
        Get
            pietanzeAssociate = _collPietanze
        End Get
    End Property
#End Region

End Class
