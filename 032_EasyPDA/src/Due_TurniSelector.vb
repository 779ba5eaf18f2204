''' <summary>
''' Declares the class without adding any members in this body.
''' </summary>
Public Class Due_TurniSelector

End Class
