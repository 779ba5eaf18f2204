' Declares read-only access to the active daily menus: lists of ids, descriptions and per-menu
' flags, plus index-based lookups of a menu's dishes and validation rules.
Imports Due

Public Interface Due_IMenuDelGiorno

    ReadOnly Property ListaIdMenuGiorno() As List(Of Integer)
    Function GetListaArticoliMenuGiorno(ByVal index As Integer) As List(Of Pietanza)
    ReadOnly Property DescrizioniMenuGiorno() As List(Of String)
    ReadOnly Property countMenuGiornoAttivi() As Integer

    ReadOnly Property UsaPrezziDefinitiNelMenu() As List(Of Boolean)
    ReadOnly Property ApplicaRegoleValidazione() As List(Of Boolean)
    Function GetListaRegoleValidazione(ByVal index As Integer) As List(Of RegolaValidazioneMenuDelGiorno)
    ReadOnly Property ApplicaPrezzoAVariazione_Aggiunta() As List(Of Boolean)
    ReadOnly Property ApplicaPrezzoAVariazione_Diminuzione() As List(Of Boolean)
End Interface
