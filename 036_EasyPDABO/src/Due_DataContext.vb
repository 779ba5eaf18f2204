''' <summary>
''' Process-wide shared slots for the loaded menu data; each stays Nothing until some caller assigns
''' it.
''' </summary>
Public NotInheritable Class Due_DataContext

    Public Shared Articoli As ListaPietanze
    Public Shared Categorie As Listino
    Public Shared MenuDelGiorno As EasyPDA_BO.Due_IMenuDelGiorno
    Public Shared Ingredienti As ListaIngredienti
    Public Shared TipologieVariazioni As ListaVariazioni
    Public Shared CategoriaCoperti As Categoria


End Class
