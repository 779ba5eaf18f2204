''' <summary>
''' Shows device and session information (the user name plus battery and memory bars) and offers
''' actions to close the form, free memory, or wipe every suspended order from the local database.
''' The network-signal monitor's warning and error thresholds are read from settings as strings and
''' converted to integers during construction. The constructor, the load handler and every button
''' handler catch any exception and log it through the shared logger. The full-screen state is
''' re-applied whenever the form is activated or clicked.
''' </summary>
Public Class FrmInfoPDA
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(FrmInfoPDA))

    Private Sub cmdChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Try
            Me.Close()
        Catch ex As Exception
            _log.Error("cmdChiudi_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            ' If reading or converting the warning threshold throws, the error-level assignment is
            ' skipped too, and the monitor keeps its designer values.
            Me.CurrentNetworkInterfaceMonitor.WarningLevel = Due.Utils.Due_MathUtils.ToInt32NotNullable(EasyPDA_Settings.SettingsHandler.Settings.GetString("sogliaSegnale_Attenzione"), 0)
            Me.CurrentNetworkInterfaceMonitor.ErrorLevel = Due.Utils.Due_MathUtils.ToInt32NotNullable(EasyPDA_Settings.SettingsHandler.Settings.GetString("sogliaSegnale_Blocco"), 0)
        Catch ex As Exception
            _log.Error("New: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        ' Runs on every activation, so full screen is restored each time the form regains focus.
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Private Sub cmdEliminaComandeSospese_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminaComandeSospese.Click
        Try
            If MsgBox("Eliminare tutte le comande sospese nel palmare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' Deletion needs two consecutive Yes answers; answering No at either prompt leaves
                ' the table untouched.
                If MsgBox("Sei sicuro?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    'Delete dalla tabella delle comande sul palmare
                    If Not EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.EnsureLocalDbConnection Then
                        EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
                        Exit Sub
                    End If
                    ' There is no WHERE clause, so every row of PIZ_tabComande is removed.
                    Due.Data.Due_DbCeUtils.ExecuteNonQuery("Delete from PIZ_tabComande", _
                                                           EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)

                End If
            End If
        Catch ex As Exception
            _log.Error("cmdEliminaComandeSospese_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub FrmInfoPDA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The global user name is copied once at load, so later changes are not reflected
            ' here.
            lblNomeUtente.Text = EasyPDA_Environment.EasyPDAGlobal.nomeUtenteGlobal
        Catch ex As Exception
            _log.Error("FrmInfoPDA_Load: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub FreeMemoryBTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeMemoryBTN.Click
        Try
            Due_NavigationWorkFlow.FreeMemory()
            ' The bars are redrawn after freeing memory so they show the current readings.
            Due_BatteryBar1.Refresh()
            Due_MemoryBar1.Refresh()
        Catch ex As Exception
            _log.Error("FreeMemoryBTN_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub
End Class
