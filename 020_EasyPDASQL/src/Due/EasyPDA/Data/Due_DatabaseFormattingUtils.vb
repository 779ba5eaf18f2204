' Static text helpers for building SQL: two render dates as month/day/year hour:minute text with
' no zero padding, and one escapes quotes for literals. Both date helpers log failures at debug
' level and return an empty string instead of throwing.
Namespace Due.EasyPDA.Data
Public NotInheritable Class Due_DatabaseFormattingUtils
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_DatabaseFormattingUtils))

    Public Shared Function FormatDateForSQLCE() As String
        Try
            ' Reads the current time separately for each part and leaves out seconds, unlike
            ' FormatDate.
            Return Month(Now) & "/" & DateAndTime.Day(Now) & "/" & Year(Now) & " " & Hour(Now) & ":" & Minute(Now)
        Catch ex As Exception
            If _log.IsDebugEnabled Then _log.Debug("FormatDateForSQLCE: " & Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    Public Shared Function FormatDate(ByVal dateValue As String) As String
        Try
            Dim myDate As Date
            myDate = Date.Parse(dateValue)

            ' Date.Parse reads the text in the current culture, and any text it cannot parse ends
            ' in the empty-string return below.
            Return myDate.Month & "/" & myDate.Day & "/" & myDate.Year & " " & myDate.Hour & ":" & myDate.Minute & ":" & myDate.Second
        Catch ex As Exception
            If _log.IsDebugEnabled Then _log.Debug("FormatDate: " & Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return String.Empty
        End Try
    End Function

    Public Shared Function SqlEscape(ByVal val As Object) As String
        ' Doubling each single quote keeps it inside a quoted SQL literal, so it's becomes it''s.
        Return (Global.Due.Utils.Due_StringUtils.ToString(val, String.Empty)).Replace("'", "''")
    End Function

End Class
End Namespace
