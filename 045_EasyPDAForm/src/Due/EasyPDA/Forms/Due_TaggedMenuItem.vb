' Extends a menu item with a string tag that is kept in a private field and can be read and
' written.
Namespace Due.EasyPDA.Forms
Public Class Due_TaggedMenuItem
    Inherits MenuItem

    Private _tag As String

    Public Property Tag() As String
        Get
            Return _tag
        End Get
        Set(ByVal value As String)
            _tag = value
        End Set
    End Property
End Class
End Namespace
