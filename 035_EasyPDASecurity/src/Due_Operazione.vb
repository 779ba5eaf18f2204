Imports Due.Utils
Imports System.Data.SqlServerCe
Imports log4net

''' <summary>
''' CanExecute turns each value into a list position by subtracting 30, so the values must stay
''' consecutive. Inserting a member in the middle shifts every later value.
''' </summary>
Public Enum Due_Operazione
    UnioneTavoli = 30
    SeparazioneTavoli
    SpostareComanda
    MessaggiPerCentriProduzione
    MessaggiPerCamerieri
    ModificaRiga
    DiminuisciRiga
    EliminaRiga
    EliminaComanda
    RichiestaContoTavolo
    StampaPersonalizzata
    CreaPreconto
    CreaPrecontoDefinitivo
    CreaRicevuta
    CreaFattura
    CreaScontrinoFiscale
    ModificaPrezzoRiga
    CreaSospeso
    Vuoto
    AttivazioneSottoTavoli
    ModificaPietanza
End Enum

Public Structure Due_Permesso
    Public chiavePermesso As Integer
    Public valore As Boolean
End Structure

Public NotInheritable Class Due_PermessiHandler

    ''' <summary>
    ''' This list is shared by all callers. Only Load fills it, and Load appends without clearing it
    ''' first.
    ''' </summary>
    Private Shared _permessi As New List(Of Due_Permesso)
    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_PermessiHandler))

    Public Shared Function CanExecute(ByVal codicePermesso As Due_Operazione) As Boolean
        Try
            ' The lookup is by position, so it relies on Load's ascending order with one row per
            ' code and no gaps from 90030. For example, CreaRicevuta (43) gives index 13, the
            ' fourteenth row. An index past the loaded rows throws, and the catch below refuses
            ' the operation.
            Dim index As Integer = codicePermesso - 30
            _log.Debug(index)
            Return _permessi(index).valore
        Catch ex As Exception
            _log.Error("CanExecute: " & Due_ReflectionUtils.GetExtendedDescription(ex), (ex))
            Return False
        End Try
    End Function

    Public Shared Sub Load(ByVal conn As SqlCeConnection)
        ' CanExecute's positional lookup depends on this ascending ORDER BY.
        Dim ricercaPermessi As String = "SELECT tabPermessi.CodiceOperazione, tabPermessi.Abilita FROM tabUtenti INNER JOIN tabPermessi ON tabUtenti.Gruppo = tabPermessi.IdGruppo WHERE idUtente=@idUtente AND (codiceOperazione>=90030 and codiceOperazione<=90060) order by tabPermessi.codiceOperazione asc"
        Using cmdPermesso As New SqlCeCommand(ricercaPermessi, conn)
            cmdPermesso.Parameters.AddWithValue("@idUtente", EasyPDA_Environment.EasyPDAGlobal.idUtenteGlobal)
            Using adpPermesso As New SqlCeDataAdapter(cmdPermesso)
                Using dtsPermesso As New DataSet
                    adpPermesso.Fill(dtsPermesso, "Permessi")
                    For i As Integer = 0 To dtsPermesso.Tables.Item("Permessi").Rows.Count - 1 Step 1
                        Dim dp As New Due_Permesso
                        If Not IsDBNull(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("CodiceOperazione")) Then dp.chiavePermesso = CInt(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("CodiceOperazione"))
                        ' A NULL Abilita leaves valore at False, so the operation is refused.
                        If Not IsDBNull(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("Abilita")) Then dp.valore = CBool(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("Abilita"))
                        _log.Debug("Aggiunto permesso " & dp.chiavePermesso.ToString())
                        _permessi.Add(dp)
                    Next
                End Using
            End Using
        End Using
    End Sub
End Class

Namespace My.Resources
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The manager is created on first access and reused after that.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EasyPDA_Security.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

    End Module
End Namespace
