' Holds the index, short name and full name of one entry as plain read-write properties, with no
' checks on the values.
Imports System.Data.SqlClient
Imports log4net
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_BO.BO
Imports EasyPDA_BO.Enumerators
Imports Due.Utils

Public Class Due_Turno
    Private _name As String
    Private _shortName As String
    Private _index As Integer

    ''' <summary>
    ''' The short name comes before the full name in the argument list, the reverse of the field
    ''' order above.
    ''' </summary>
    Public Sub New(ByVal index As Integer, ByVal shortName As String, ByVal name As String)
        _index = index
        _name = name
        _shortName = shortName
    End Sub

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return _shortName
        End Get
        Set(ByVal Value As String)
            _shortName = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property
End Class
