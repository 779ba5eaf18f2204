''' <summary>
''' Holds two integer indices, indexList and indexVettore, as freely settable properties that start
''' at 0, with no checks and no rule tying the two together.
''' </summary>
Public Class Due_HashListItemVettore

#Region "Membri/Proprietà della classe"
    Private m_indexList As Integer
    Public Property indexList() As Integer
        Get
            Return m_indexList
        End Get
        Set(ByVal value As Integer)
            m_indexList = value
        End Set
    End Property

    Private m_indexVettore As Integer
    Public Property indexVettore() As Integer
        Get
            Return m_indexVettore
        End Get
        Set(ByVal value As Integer)
            m_indexVettore = value
        End Set
    End Property

#End Region

End Class
