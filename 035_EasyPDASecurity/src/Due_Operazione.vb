' Decides whether the logged-in user may perform each point-of-sale operation, from permission
' rows held in a shared in-memory list. Load must run first: it replaces the list with the rows of
' the current user's group. CanExecute then maps a Due_Operazione to its row code and returns that
' row's flag, refusing on any failure. A resources module at the end lazily builds and caches the
' assembly's ResourceManager.
Imports Due.Utils
Imports System.Data.SqlServerCe
Imports log4net

''' <summary>
''' Each value is the code of its permission row less 90000 (UnioneTavoli, 30, is row 90030); CanExecute
''' looks the row up by that code. The second block names the same operations as the handheld's screens
''' call them.
''' </summary>
Public Enum Due_Operazione
    ''' <summary>
    ''' Later members count up by one from 30, so the last, COMANDE_APPLICA_SCONTO, is 51 (row
    ''' 90051), which is inside the 90030–90060 window that Load reads.
    ''' </summary>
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
    COMANDE_APPLICA_SCONTO

    ''' <summary>
    ''' Aliases take their target's value and do not continue the count, so UNISCI_TAVOLI and
    ''' UnioneTavoli both check row 90030.
    ''' </summary>
    UNISCI_TAVOLI = UnioneTavoli
    SEPARA_TAVOLI = SeparazioneTavoli
    SPOSTA_TAVOLO = SpostareComanda
    GestioneMessaggiConTavoliInGestione = MessaggiPerCentriProduzione
    NuovoMessaggio = MessaggiPerCamerieri
    DiminuzioneQuantitaPietanzaStampata = DiminuisciRiga
    EliminazionePietanzaStampata = EliminaRiga
    EliminazioneComanda = EliminaComanda
    RichiestaConto = RichiestaContoTavolo
    Stampa_PRECONTO_Conto = CreaPreconto
    Stampa_PRECONTO_DEFINITIVO_Conto = CreaPrecontoDefinitivo
    Stampa_RICEVUTA_Conto = CreaRicevuta
    Stampa_FATTURA_Conto = CreaFattura
    Stampa_SCONTRINO_FISCALE_Conto = CreaScontrinoFiscale
    COMANDE_MODIFICA_PREZZO_VENDITA = ModificaPrezzoRiga
    RISTORNO_PRODOTTI = AttivazioneSottoTavoli
End Enum

Public Structure Due_Permesso
    ''' <summary>
    ''' Holds the full row code (for example 90043), not the enum value.
    ''' </summary>
    Public chiavePermesso As Integer
    ''' <summary>
    ''' Stays False when the row's Abilita is NULL, so that operation is refused.
    ''' </summary>
    Public valore As Boolean
End Structure

Public NotInheritable Class Due_PermessiHandler

    ''' <summary>
    ''' This list is shared by all callers. Only Load fills it, with the rows of the user who logged in.
    ''' </summary>
    Private Shared _permessi As New List(Of Due_Permesso)
    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_PermessiHandler))

    Public Shared Function CanExecute(ByVal codicePermesso As Due_Operazione) As Boolean
        Try
            ' The row is found by its code, 90000 + the operation's value: CreaRicevuta (43) reads
            ' row 90043. An operation with no row throws, and the catch below refuses it.
            Dim chiave As Integer = 90000 + codicePermesso
            _log.Debug(chiave)
            ' If Load has not run, the list is empty and every operation is refused. If two rows
            ' share a code, the one added first wins.
            Return _permessi.First(Function(p) p.chiavePermesso = chiave).valore
        Catch ex As Exception
            _log.Error("CanExecute: " & Due_ReflectionUtils.GetExtendedDescription(ex), (ex))
            Return False
        End Try
    End Function

    Public Shared Sub Load(ByVal conn As SqlCeConnection)
        ' Clearing first makes a second Load replace the rows instead of adding duplicates.
        _permessi.Clear()
        ' Permissions come from the user's group, not the user. Only codes 90030–90060 are read,
        ' in ascending order.
        Dim ricercaPermessi As String = "SELECT tabPermessi.CodiceOperazione, tabPermessi.Abilita FROM tabUtenti INNER JOIN tabPermessi ON tabUtenti.Gruppo = tabPermessi.IdGruppo WHERE idUtente=@idUtente AND (codiceOperazione>=90030 and codiceOperazione<=90060) order by tabPermessi.codiceOperazione asc"
        Using cmdPermesso As New SqlCeCommand(ricercaPermessi, conn)
            ' The global user id must be set before Load, or the query matches the wrong user or
            ' none.
            cmdPermesso.Parameters.AddWithValue("@idUtente", EasyPDA_Environment.EasyPDAGlobal.idUtenteGlobal)
            Using adpPermesso As New SqlCeDataAdapter(cmdPermesso)
                Using dtsPermesso As New DataSet
                    adpPermesso.Fill(dtsPermesso, "Permessi")
                    For i As Integer = 0 To dtsPermesso.Tables.Item("Permessi").Rows.Count - 1 Step 1
                        Dim dp As New Due_Permesso
                        ' A NULL code leaves chiavePermesso at 0. No operation maps to 0, because
                        ' CanExecute only asks for 90030 and up, so such a row is never used.
                        If Not IsDBNull(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("CodiceOperazione")) Then dp.chiavePermesso = CInt(dtsPermesso.Tables.Item("Permessi").Rows(i).Item("CodiceOperazione"))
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
                ' The manager is built on the first read and reused after that.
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
                ' Returns only what was last set. Nothing here passes this value to the
                ' ResourceManager.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

    End Module
End Namespace
