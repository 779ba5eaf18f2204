' Turns an integer colour whose lowest byte is red, next green and next blue into a Color, logging
' failures through log4net.
Imports System.Drawing
Imports log4net


Public Class Due_ConversionUtils

#Region "Membri della classe"
    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_ConversionUtils))
#End Region

#Region "Funzioni della classe"
    Public Shared Function ToRGB(ByVal colore As Integer) As Color
        Try
            Dim wrgb(2) As Integer
            Dim appoggio As String

            ' Hex is padded and cut to six digits, so any higher bytes are dropped; &HFF8000 gives
            ' red 0, green 128, blue 255.
            appoggio = Right("000000" & Hex(colore), 6)
            wrgb(0) = CInt("&H" + Mid(appoggio, 5, 2))
            wrgb(1) = CInt("&H" + Mid(appoggio, 3, 2))
            wrgb(2) = CInt("&H" + Mid(appoggio, 1, 2))
            Return Color.FromArgb(wrgb(0), wrgb(1), wrgb(2))

        Catch ex As Exception
            _log.Error("ToRGB: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function
#End Region

End Class
