''' <summary>
''' Plain data holder for one dish linked to an ingredient.
''' </summary>
Public Class PietanzaIng

    Public IdPietanza As Integer
    Public IdCategoria As Integer
    Public Descrizione As String

End Class
