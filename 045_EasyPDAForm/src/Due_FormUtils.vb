' Loads four button formats from settings into a shared list exposed through FormatiPulsanti,
' once, on first use of the class. Field initializers run first, so the settings handler and the
' empty list exist before the shared constructor loads.
Imports EasyPDA_SQL
Imports log4net
Imports Due.Utils
Imports System.Collections.Generic

Public Structure Due_FormatoPulsante
    Public descrizionePulsante As String
    Public visible As Boolean

    Public prefissoPietanza As String
End Structure
Public NotInheritable Class Due_FormUtils
    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_FormUtils))

    Private Shared _settings As New Due_SettingsHandler

    Private Shared _formatiPulsanti As New List(Of Due_FormatoPulsante)

    Public Shared ReadOnly Property FormatiPulsanti() As Generic.List(Of Due_FormatoPulsante)
        Get
            Return _formatiPulsanti
        End Get

    End Property
    Shared Sub New()
        LoadImpostazioniPulsantiFormati()
    End Sub
    Private Shared Sub LoadImpostazioniPulsantiFormati()
        Try
            ' Indexes 0 to 3 map to setting keys numbered 3 to 6; for example, i = 0 reads
            ' pulsanteFormato_3_visibile.
            For i As Integer = 0 To 3
                Dim formato As New Due_FormatoPulsante

                formato.visible = _settings.GetValore("pulsanteFormato_" & (i + 3).ToString() & "_visibile", True)
                formato.descrizionePulsante = _settings.GetValore("pulsanteFormato_" & (i + 3).ToString() & "_PulsantePDA", "Form. pers")
                formato.prefissoPietanza = _settings.GetValore("pulsanteFormato_" & (i + 3).ToString() & "_prefissoPietanza", "FP ")

                FormatiPulsanti.Add(formato)
            Next
        Catch ex As Exception
            ' A failure ends the loop, so the list keeps only the formats added before it.
            _log.Error("LoadImpostazioniPulsantiFormati: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub


End Class
