' Extends Pietanza with per-instance overrides for the button colour, text colour and button text.
' These are set through the set* methods and otherwise fall back to the row values the base class
' reads. The overriding getters use Shadows rather than Overrides, so they take effect only
' through a PietanzaPreferita-typed reference; a Pietanza-typed reference still gets the row
' values. The preferito_* methods forward unchanged to the matching base getters.
Imports Due.Utils
Imports System.Drawing

Public Class PietanzaPreferita
    Inherits Pietanza

#Region "Static Member"
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(PietanzaPreferita))
#End Region

    Private _colorePulsante As Color
    Private _coloreTesto As Color
    Private _descrizionePulsante As String
    ''' <summary>
    ''' Nullable so that no override (Nothing) is told apart from an override of 0, which the base
    ''' uses as its black text default.
    ''' </summary>
    Private _colorePulsanteValore As Nullable(Of Integer)
    Private _coloreTestoValore As Nullable(Of Integer)

    Public Sub New(ByVal idArticoloAdd As Integer, ByVal articoloDR As DataRow)
        MyBase.New(idArticoloAdd, articoloDR)
    End Sub

#Region "Method"

    ''' <summary>
    ''' Stores both the converted Color and the raw integer; GetColorePulsante returns only the raw
    ''' integer.
    ''' </summary>
    Public Shadows Sub setColorePulsante(ByVal value As Integer)
        _colorePulsante = EasyPDA_Utils.Due_ConversionUtils.ToRGB(value)
        _colorePulsanteValore = value
    End Sub


    Public Shadows Sub setColoreTesto(ByVal value As Integer)
        _coloreTesto = EasyPDA_Utils.Due_ConversionUtils.ToRGB(value)
        _coloreTestoValore = value
    End Sub

    Public Shadows Sub setDescrizionePulsante(ByVal value As String)
        _descrizionePulsante = value
    End Sub

    Public Shadows Function GetColorePulsante() As Integer
        If _colorePulsanteValore.HasValue Then Return _colorePulsanteValore.Value
        Return MyBase.GetColorePulsante()
    End Function

    Public Shadows Function GetColoreTesto() As Integer
        If _coloreTestoValore.HasValue Then Return _coloreTestoValore.Value
        Return MyBase.GetColoreTesto()
    End Function

    ''' <summary>
    ''' Nothing means no override was set. An empty string set through setDescrizionePulsante still
    ''' replaces the row text.
    ''' </summary>
    Public Shadows Function GetDescrizionePulsante() As String
        If _descrizionePulsante IsNot Nothing Then Return _descrizionePulsante
        Return MyBase.GetDescrizionePulsante()
    End Function

    Public Function preferito_getId() As Integer
        Return MyBase.getIdPietanza()
    End Function

    Public Function preferito_rigaBloccata() As Boolean
        Return MyBase.rigaBloccata()
    End Function

    Public Function preferito_getCategoria() As Integer
        Return MyBase.getCategoria()
    End Function

    Public Function preferito_getDescrizione() As String
        Return MyBase.getDescrizione()
    End Function

    Public Function preferito_getPrezzo(ByVal index As Integer) As Double
        Return MyBase.getPrezzo(index)
    End Function

    Public Function preferito_getIva() As Double
        Return MyBase.getIva()
    End Function

    ''' <summary>
    ''' The base already logs errors and returns 0 on failure; this Try is a second guard, and
    ''' toReturn stays 0 if the call throws.
    ''' </summary>
    Public Function preferito_getImponibile(ByVal index As Integer) As Double
        Dim toReturn As Double
        Try
            toReturn = MyBase.getImponibile(index)
        Catch ex As Exception
            _log.Error("preferito_getImponibile: " + Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

        Return toReturn
    End Function

#End Region

End Class
