' Rebuilds a Resco SmartGrid grid as a given number of equal-width columns, with no header, no
' rows, no touch scrolling and no full-row selection. The widths come from forcedWidth when it is
' positive, otherwise from the grid's current width. Any exception is logged and swallowed, so
' this method never throws to its caller.
Imports Due.Utils
Imports Due.CF.Components
Imports Resco.Controls.SmartGrid

Public NotInheritable Class Due_RescoGridUtils

    Private Shared ReadOnly _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_RescoGridUtils))

    Public Shared Sub CreateColumns(ByVal grd As Due_MobileGrid, ByVal numeroColonne As Integer, Optional ByVal customizeCells As Boolean = False, Optional ByVal contentAlignment As Resco.Controls.SmartGrid.Alignment = CType(0, Resco.Controls.SmartGrid.Alignment), Optional ByVal forcedWidth As Integer = 0)
        Try
            Dim colwidth As Integer
            Dim totwidth As Integer
            If forcedWidth > 0 Then
                ' With Option Strict off, the Double quotient is rounded to the nearest Integer on
                ' assignment. For example, 100 / 3 = 33.33 gives 33, and 100 / 6 = 16.67 gives 17.
                ' If numeroColonne is zero, the quotient is infinite or undefined and its
                ' conversion throws, which the Catch logs.
                colwidth = forcedWidth / numeroColonne
                totwidth = forcedWidth
            Else
                colwidth = grd.Width / numeroColonne
                totwidth = grd.Width
            End If

            Dim col As Column
            With grd
                .SuspendLayout()
                ' Columns and rows are cleared before the new columns are added, so calling this
                ' again replaces the layout instead of adding to it.
                .ScrollHeight = 0
                .TouchScrolling = False
                'Cancella le colonne dalla datagrid
                .Columns.Clear()
                .ColumnHeadersVisible = False
                .FullRowSelect = False
                .Rows.Clear()
                'Crea le colonne
                For i As Integer = 0 To numeroColonne - 1
                    col = New Column
                    col.Alignment = contentAlignment
                    ' Only rounding up is corrected, and it is checked against totwidth. For
                    ' 100 over 6 columns, 17 * 6 = 102, so the last column gets 100 - 85 = 15.
                    ' Rounding down leaves a gap, as in 3 * 33 = 99.
                    If i = numeroColonne - 1 AndAlso colwidth * numeroColonne > totwidth Then
                        colwidth = totwidth - colwidth * (numeroColonne - 1)
                    End If
                    col.Width = colwidth
                    If customizeCells Then
                        col.CustomizeCells = True
                    End If
                    .Columns.Add(col)
                Next
                .ResumeLayout()
            End With

        Catch ex As System.Exception
            _log.Error("CreateColumns: " & ex.GetExtendedDescription, ex)
        End Try
    End Sub


End Class
