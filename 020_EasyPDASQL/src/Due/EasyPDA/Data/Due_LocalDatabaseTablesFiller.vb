' Copies the rows of a DataSet's first table into an existing local SQL Server Compact table.
' FillLocalTable opens the table through an updatable result set and inserts one record per source
' row, matching columns by position. The local table must therefore have the same columns in the
' same order as the DataSet. When an insert fails, the two DescribeRecord overloads write the
' source row and the built record to the log, and then the exception is thrown again.
Imports System.Text
Imports System.Data.SqlServerCe
Imports Due.Utils
Imports Due.Log

Namespace Due.EasyPDA.Data
Public Class Due_LocalDatabaseTablesFiller
    Implements IDisposable

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_LocalDatabaseTablesFiller))

    '| -----------------------------------------------------------------------------------------------|
    '|                                         General                                                |
    '| -----------------------------------------------------------------------------------------------|

    Public Sub Dispose() Implements IDisposable.Dispose

    End Sub

    '| -----------------------------------------------------------------------------------------------|
    '|                                    Database fill up                                            |
    '| -----------------------------------------------------------------------------------------------|

    Public Sub FillLocalTable(ByVal nomeTabella As String, ByVal serverDs As DataSet, ByVal conn As SqlCeConnection)

        Using cmd As SqlCeCommand = conn.CreateCommand

            ' TableDirect with the table name as CommandText opens that table without a SELECT
            ' statement.
            cmd.CommandType = CommandType.TableDirect
            cmd.CommandText = nomeTabella

            Using rst As SqlCeResultSet = cmd.ExecuteResultSet(ResultSetOptions.Updatable Or ResultSetOptions.Scrollable)

                Dim aColumn As DataColumn
                For Each aRow As DataRow In serverDs.Tables(0).Rows
                    ' A new record is made for each source row, filled column by column and
                    ' inserted before the next row is read.
                    Dim record As SqlCeUpdatableRecord = rst.CreateRecord()

                    For Each aColumn In serverDs.Tables(0).Columns
                        ' Columns whose names start with FaxData are written as NULL instead of
                        ' their server values.
                        If Not aColumn.ColumnName.StartsWith("FaxData") Then
                            ' Values are read by column name but written by ordinal, so this
                            ' depends on the local column order matching the DataSet.
                            record.SetValue(aColumn.Ordinal, aRow(aColumn.ColumnName))
                        Else
                            record.SetValue(aColumn.Ordinal, DBNull.Value)
                        End If
                    Next

                    Try
                        rst.Insert(record)
                    Catch ex As Exception
                        _log.ErrorFormat("Errore durante l'inserimento del record nella tabella {0}", nomeTabella)
                        _log.ErrorFormat("Original record: {0}", DescribeRecord(serverDs, aRow))
                        _log.ErrorFormat("Destination record: {0}", DescribeRecord(serverDs, record))
                        _log.Error(ex)
                        ' Rethrowing stops the copy at the first row that fails and passes the
                        ' error to the caller.
                        Throw
                    End Try
                Next

            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Writes one line per source column with its name, its type, its length when above zero, NULL
    ''' when it allows nulls, and its value. A nullable String column code of length 50 holding x
    ''' gives "code ( System.String [ 50 ]  NULL  ) = 'x'".
    ''' </summary>
    Private Function DescribeRecord(ByRef sourceDataSet As DataSet, ByRef record As DataRow) As String
        Dim strb As New StringBuilder()
        For Each column As DataColumn In sourceDataSet.Tables(0).Columns
            strb.Append(column.ColumnName)
            strb.Append(" ( ")
            strb.Append(column.DataType.ToString())
            If column.MaxLength > 0 Then
                strb.Append(" [ ")
                strb.Append(column.MaxLength)
                strb.Append(" ] ")
            End If
            strb.Append(" ")
            If column.AllowDBNull Then
                strb.Append("NULL ")
            End If
            strb.Append(" )")
            strb.Append(" = '")
            strb.Append(record(column.ColumnName).ToString())
            strb.Append("'")
            strb.Append(Environment.NewLine)
        Next
        Return strb.ToString()
    End Function

    ''' <summary>
    ''' Same layout as the DataRow overload, but the values come from the record built for the
    ''' insert, looked up by the source column names.
    ''' </summary>
    Private Function DescribeRecord(ByRef sourceDataSet As DataSet, ByRef record As SqlCeUpdatableRecord) As String
        Dim strb As New StringBuilder()
        For Each column As DataColumn In sourceDataSet.Tables(0).Columns
            strb.Append(column.ColumnName)
            strb.Append(" ( ")
            strb.Append(column.DataType.ToString())
            If column.MaxLength > 0 Then
                strb.Append(" [ ")
                strb.Append(column.MaxLength)
                strb.Append(" ] ")
            End If
            strb.Append(" ")
            If column.AllowDBNull Then
                strb.Append("NULL ")
            End If
            strb.Append(" )")
            strb.Append(" = '")
            strb.Append(record(column.ColumnName).ToString())
            strb.Append("'")
            strb.Append(Environment.NewLine)
        Next
        Return strb.ToString()
    End Function

End Class
End Namespace
