''' <summary>
''' Immutable pair holding a category-group id and a maximum Decimal quantity. Both are fixed by the
''' constructor, exposed only through read-only properties, and accepted without any range check.
''' </summary>
Public Class RegolaValidazioneMenuDelGiorno

    Private _idGruppoCategoria As Integer
    Private _quantitaMassima As Decimal

    Public ReadOnly Property IdGruppoCategoria() As Integer
        Get
            Return _idGruppoCategoria
        End Get
    End Property

    Public ReadOnly Property QuantitaMassima() As Decimal
        Get
            Return _quantitaMassima
        End Get
    End Property

    Sub New(ByVal IdGruppoCategoria As Integer, ByVal QuantitaMassima As Decimal)
        Me._idGruppoCategoria = IdGruppoCategoria
        Me._quantitaMassima = QuantitaMassima
    End Sub

End Class
