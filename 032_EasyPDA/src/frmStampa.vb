' Lets the user choose, for each production centre of an order (idComanda), whether to print and
' on which printer, talking to a server process only through rows in piz_Messaggi. On load it
' inserts a GETLISTPRT request, finds that row's id with GetIndex and lets TimerTest poll the row
' until it turns into LISTREGOLE, while Load spins on EasyPDAGlobal.RispostaStampaVeloce. The
' returned '#' lists fill the printer combos, and ApplicaRegole shows one row per centre. Pressing
' print inserts a STAMPAPERS request with the chosen centres and printers, and TimerPrint polls
' for STAMPAOK in the same way. RispostaStampaVeloce is the shared flag: it is reset to 0 before
' each request and set to 1 by a timer when an answer, or a missing row, ends the wait.
Option Explicit On 

Imports System.Data.SqlClient
Imports Due.Utils
Imports Due.Windows.Forms
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment
Imports EasyPDA_Utils

Public Class frmStampa
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmStampa))

    ''' <summary>
    ''' Counts TimerTest ticks spent waiting for the printer list; the 26th tick gives up.
    ''' </summary>
    Private MaxLoop As Integer
    ''' <summary>
    ''' Set by the timeout, by a TimerTest exception or by the exit button; it ends Load's wait loop
    ''' even when no answer has arrived.
    ''' </summary>
    Private ForzaUscita As Boolean

    Private NomiStampanti() As String
    Private IdStampanti() As String

    Public idComanda As Integer
    Private idRegole() As String
    Private ClosingForm As Boolean


    ''' <summary>
    ''' Printer name shown in each screen row, indexed by row number minus one and filled by
    ''' ApplicaRegole.
    ''' </summary>
    Private ArrayStampanti(10) As String
    ''' <summary>
    ''' Production centre description for each screen row, indexed like ArrayStampanti.
    ''' </summary>
    Private Label(10) As String

    ''' <summary>
    ''' Id of the GETLISTPRT row in piz_Messaggi that TimerTest polls and Load deletes once it is
    ''' answered.
    ''' </summary>
    Private CurrentIndexStampa As Integer
    ''' <summary>
    ''' Id of the STAMPAPERS row that TimerPrint polls and cmdStampaDiff_Click deletes.
    ''' </summary>
    Private CurrentIndexLaunchStampa As Integer

    ''' <summary>
    ''' The four '#'-separated lists read from the LISTREGOLE answer: printer ids, printer names,
    ''' centre ids and, per centre position, the id of the printer assigned to it.
    ''' </summary>
    Private ListaIDStampanti As String
    Private ListaDESCRStampanti As String
    Private ListaIDRegole As String
    Private listaDescrCDP As String

    Dim fW As frmWait

    ''' <summary>
    ''' Activation and clicks both reapply the full-screen layout, so the form stays full screen
    ''' after other windows have covered it.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Private Sub frmStampa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            MaxLoop = 0

            ' Cleared first so that the wait below waits for this request's answer and not for a
            ' flag left at 1 by an earlier exchange.
            EasyPDAGlobal.RispostaStampaVeloce = 0
            ForzaUscita = False
            ' se non ho la lista delle stampanti inizio a prenderla

            Dim adesso As Date
            Dim ListaParam As SortedList(Of String, Object)
            adesso = Now
            ListaParam = New SortedList(Of String, Object)
            ' inserisco la richiesta di prelievo delle stampanti
            ListaParam.Add("idcomanda", Me.idComanda)
            ListaParam.Add("TipoMessaggio", "GETLISTPRT")
            ListaParam.Add("UtenteMittente", EasyPDAGlobal.NomePalmare)
            ListaParam.Add("StatoMessaggio", 0)
            ListaParam.Add("MessaggioLetto", 0)
            ListaParam.Add("MessaggioInviato", 1)
            ListaParam.Add("DataOra", adesso)
            Due_OrderManDAL.ExecuteRemoteNonQuery("INSERT INTO piz_Messaggi(idcomanda,TipoMessaggio,UtenteMittente,StatoMessaggio,MessaggioLetto,MessaggioInviato,DataOra) values(@idcomanda,@TipoMessaggio,@UtenteMittente,@StatoMessaggio,@MessaggioLetto,@MessaggioInviato,@DataOra)", ListaParam, CommandType.Text)

            Application.DoEvents()
            ' The new row's id is not returned by the insert, so it is looked up again by the
            ' exact timestamp and device name written just above.
            Me.CurrentIndexStampa = GetIndex(adesso, EasyPDAGlobal.NomePalmare)
            Me.TimerTest.Enabled = True

            ' Busy wait that keeps the message loop running so TimerTest can tick; it ends when
            ' TimerTest sets the flag to 1 or when ForzaUscita is set.
            Do While EasyPDAGlobal.RispostaStampaVeloce = 0 And Not ForzaUscita
                Application.DoEvents()
            Loop

            Dim nomeStampantePredefinita As String
            ' A flag of 1 with ForzaUscita set means the row went missing, so the combos are
            ' filled only when a real list came back.
            If EasyPDAGlobal.RispostaStampaVeloce = 1 And ForzaUscita = False Then
                ' se ho la lista...
                NomiStampanti = Me.ListaDESCRStampanti.Split("#"c)

                If UBound(NomiStampanti) > 0 Then
                    nomeStampantePredefinita = NomiStampanti(0)
                End If
                IdStampanti = ListaIDStampanti.Split("#"c)

                Dim i As Integer
                ' The loop stops one short of UBound, so the last piece of the split, the empty
                ' string after a trailing '#' as in "3#5#", is not added; names are indexed by the
                ' id list's count, so both lists must have the same length.
                For i = 0 To UBound(IdStampanti) - 1
                    Me.prt1.Items.Add(NomiStampanti(i))
                    Me.prt2.Items.Add(NomiStampanti(i))
                    Me.prt3.Items.Add(NomiStampanti(i))
                    Me.prt4.Items.Add(NomiStampanti(i))
                    Me.prt5.Items.Add(NomiStampanti(i))
                    Me.prt6.Items.Add(NomiStampanti(i))
                    Me.prt7.Items.Add(NomiStampanti(i))
                    Me.prt8.Items.Add(NomiStampanti(i))
                    Me.prt9.Items.Add(NomiStampanti(i))
                    Me.prt10.Items.Add(NomiStampanti(i))


                Next
                ' Runs only after the combos are filled, because it sets each combo's Text to a
                ' printer name taken from the same lists.
                Me.ApplicaRegole()
                EasyPDAGlobal.RispostaStampaVeloce = 0
                ' The request row is removed only on success; on timeout or error it stays in the
                ' table.
                Due_OrderManDAL.ExecuteRemoteNonQuery("delete from piz_Messaggi where id=" & Me.CurrentIndexStampa)
            End If

        Catch ex As Exception
            _log.Error("frmStampa_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the two centre lists into screen rows: listaDescrCDP maps each position to a printer
    ''' id, which becomes a name through IdStampanti/NomiStampanti, and ListaIDRegole maps each
    ''' position to a centre id, whose description is read from piz_tabCentriProduzione. Rows 1 to
    ''' the last non-empty position are then shown and checked.
    ''' </summary>
    Private Function ApplicaRegole() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim stringa As String
        Dim stringaCDP As String
        Dim Splitted(2) As String
        stringa = ""
        stringaCDP = ""
        ' Splitted is declared with upper bound 2, so this test holds and both lists are always
        ' copied before splitting.
        If UBound(Splitted) > 0 Then
            stringa = ListaIDRegole
            stringaCDP = listaDescrCDP
        End If
        Splitted = stringaCDP.Split("#"c)
        ' Position i of the printer list gives the printer of screen row i+1; an empty piece
        ' leaves that row's printer unset, and an id not found among IdStampanti leaves it unset
        ' as well.
        For i = 0 To UBound(Splitted) - 1
            If Splitted(i) <> "" Then
                For j = 0 To UBound(IdStampanti) - 1
                    If Splitted(i) = IdStampanti(j) Then
                        ArrayStampanti(i) = NomiStampanti(j)
                        Exit For
                    End If
                Next
            End If
        Next
        Dim UltimopianoAttivo As Integer
        Splitted = stringa.Split("#"c)
        ' Kept so cmdStampaDiff_Click can send the centre id of each checked row, using the same
        ' positions as the screen rows.
        idRegole = stringa.Split("#"c)
        Dim conn As SqlConnection
        ' recupero i dati delle regole
        conn = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        ' If every piece is empty this stays 0, so row 1 is still shown below.
        UltimopianoAttivo = 0
        Using adapter As New SqlDataAdapter("Select * from piz_tabCentriProduzione", conn)
            Using ds As New DataSet
                adapter.Fill(ds, "CDP")
                For i = 0 To UBound(Splitted) - 1
                    If Splitted(i) <> "" Then
                        ' Records the highest non-empty position; for "4##7#" the pieces are
                        ' "4","","7","" and the loop covers 0 to 2, giving 2.
                        UltimopianoAttivo = i
                        For j = 0 To ds.Tables("CDP").Rows.Count - 1
                            If CStr(ds.Tables("CDP").Rows(j).Item("id")) = Splitted(i) Then
                                Label(i) = CStr(ds.Tables("CDP").Rows(j).Item("descrizione"))
                                Exit For
                            End If
                        Next
                    End If
                Next
            End Using
        End Using
        ' Number of rows to show: with the last active position at 2, i is 3 and rows 1 to 3
        ' become visible and checked. A gap such as position 1 above is shown too, with no
        ' description.
        i = UltimopianoAttivo + 1
        If i >= 10 Then
            lbl10.Visible = True
            prt10.Visible = True
            chk10.Visible = True
            chk10.Checked = True
            lbl10.Text = Label(9)
            prt10.Text = ArrayStampanti(9)
        End If
        If i >= 9 Then
            lbl9.Visible = True
            prt9.Visible = True
            chk9.Visible = True
            chk9.Checked = True
            lbl9.Text = Label(8)
            prt9.Text = ArrayStampanti(8)
        End If
        If i >= 8 Then
            lbl8.Visible = True
            prt8.Visible = True
            chk8.Visible = True
            chk8.Checked = True
            lbl8.Text = Label(7)
            prt8.Text = ArrayStampanti(7)
        End If

        If i >= 7 Then
            lbl7.Visible = True
            prt7.Visible = True
            chk7.Visible = True
            chk7.Checked = True
            lbl7.Text = Label(6)
            prt7.Text = ArrayStampanti(6)
        End If

        If i >= 6 Then
            lbl6.Visible = True
            prt6.Visible = True
            chk6.Visible = True
            chk6.Checked = True
            lbl6.Text = Label(5)
            prt6.Text = ArrayStampanti(5)
        End If

        If i >= 5 Then
            lbl5.Visible = True
            prt5.Visible = True
            chk5.Visible = True
            chk5.Checked = True
            lbl5.Text = Label(4)
            prt5.Text = ArrayStampanti(4)
        End If

        If i >= 4 Then
            lbl4.Visible = True
            prt4.Visible = True
            chk4.Visible = True
            chk4.Checked = True
            lbl4.Text = Label(3)
            prt4.Text = ArrayStampanti(3)
        End If

        If i >= 3 Then
            lbl3.Visible = True
            prt3.Visible = True
            chk3.Visible = True
            chk3.Checked = True
            lbl3.Text = Label(2)
            prt3.Text = ArrayStampanti(2)
        End If

        If i >= 2 Then
            lbl2.Visible = True
            prt2.Visible = True
            chk2.Visible = True
            chk2.Checked = True
            lbl2.Text = Label(1)
            prt2.Text = ArrayStampanti(1)
        End If

        If i >= 1 Then
            lbl1.Visible = True
            prt1.Visible = True
            chk1.Visible = True
            chk1.Checked = True
            lbl1.Text = Label(0)
            prt1.Text = ArrayStampanti(0)
        End If
        ' Shows the form here, once the rows are laid out.
        Me.Show()
        Return True
    End Function

    Private Sub frmStampa_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ClosingForm = True
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it is reached through cmdStampaDiff_Click_1 after the server ping
    ''' succeeds.
    ''' </summary>
    Private Sub cmdStampaDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' effettuare la stampa personalizzata
        Try
            EasyPDAGlobal.RispostaStampaVeloce = 0
            ' effettuo la stampa velocizzata
            Dim adesso As Date
            Dim ListaParam As SortedList(Of String, Object)

            Dim Messaggio1 As String
            Dim Messaggio2 As String
            Dim Stampacompleta As Integer
            If Me.chkCompleta.Checked Then
                Stampacompleta = 1
            Else
                Stampacompleta = 0
            End If
            Dim i As Integer

            Messaggio1 = ""
            ' Each checked row adds its centre id with a trailing '#'; rows 1 and 3 checked with
            ' idRegole "4","","7" give "4#7#".
            If chk1.Checked Then Messaggio1 = Messaggio1 & idRegole(0) & "#"
            If chk2.Checked Then Messaggio1 = Messaggio1 & idRegole(1) & "#"
            If chk3.Checked Then Messaggio1 = Messaggio1 & idRegole(2) & "#"
            If chk4.Checked Then Messaggio1 = Messaggio1 & idRegole(3) & "#"
            If chk5.Checked Then Messaggio1 = Messaggio1 & idRegole(4) & "#"
            If chk6.Checked Then Messaggio1 = Messaggio1 & idRegole(5) & "#"
            If chk7.Checked Then Messaggio1 = Messaggio1 & idRegole(6) & "#"
            If chk8.Checked Then Messaggio1 = Messaggio1 & idRegole(7) & "#"
            If chk9.Checked Then Messaggio1 = Messaggio1 & idRegole(8) & "#"
            If chk10.Checked Then Messaggio1 = Messaggio1 & idRegole(9) & "#"
            Messaggio2 = ""
            ' Printer ids use '%' as the separator, in the same order as Messaggio1; a combo text
            ' that matches no known printer sends "0".
            If chk1.Checked Then Messaggio2 = Messaggio2 & GetID(prt1.Text) & "%"
            If chk2.Checked Then Messaggio2 = Messaggio2 & GetID(prt2.Text) & "%"
            If chk3.Checked Then Messaggio2 = Messaggio2 & GetID(prt3.Text) & "%"
            If chk4.Checked Then Messaggio2 = Messaggio2 & GetID(prt4.Text) & "%"
            If chk5.Checked Then Messaggio2 = Messaggio2 & GetID(prt5.Text) & "%"
            If chk6.Checked Then Messaggio2 = Messaggio2 & GetID(prt6.Text) & "%"
            If chk7.Checked Then Messaggio2 = Messaggio2 & GetID(prt7.Text) & "%"
            If chk8.Checked Then Messaggio2 = Messaggio2 & GetID(prt8.Text) & "%"
            If chk9.Checked Then Messaggio2 = Messaggio2 & GetID(prt9.Text) & "%"
            If chk10.Checked Then Messaggio2 = Messaggio2 & GetID(prt10.Text) & "%"

            adesso = Now
            ListaParam = New SortedList(Of String, Object)
            ' inserisco la richiesta di conferma stampa
            ListaParam.Add("idcomanda", Me.idComanda)
            ListaParam.Add("TipoMessaggio", "STAMPAPERS")
            ListaParam.Add("UtenteMittente", EasyPDAGlobal.NomePalmare)
            ListaParam.Add("StatoMessaggio", 0)
            ListaParam.Add("MessaggioLetto", 0)
            ListaParam.Add("MessaggioInviato", 1)
            ListaParam.Add("StampaCompleta", Stampacompleta)
            ListaParam.Add("Messaggio1", Messaggio1)
            ListaParam.Add("Messaggio2", Messaggio2)
            ListaParam.Add("DataOra", adesso)
            Due_OrderManDAL.ExecuteRemoteNonQuery("INSERT INTO piz_Messaggi(idcomanda,TipoMessaggio,UtenteMittente,StatoMessaggio,MessaggioLetto,MessaggioInviato,StampaCompleta,Messaggio1,Messaggio2,DataOra) values(@idcomanda,@TipoMessaggio,@UtenteMittente,@StatoMessaggio,@MessaggioLetto,@MessaggioInviato,@StampaCompleta,@Messaggio1,@Messaggio2,@DataOra)", ListaParam, CommandType.Text)

            Application.DoEvents()

            ' The request row's id is again found by its timestamp and device name; TimerPrint
            ' polls that row.
            Me.CurrentIndexLaunchStampa = GetIndex(adesso, EasyPDAGlobal.NomePalmare)
            Me.TimerPrint.Enabled = True
            ' Cleared before each print; if it is set while waiting, TimerPrint builds the message
            ' from the text after the <L> marker instead.
            EasyPDAGlobal.erroreStampa = False

            Dim tagAttesa As String
            ' The wait dialog is modal, but TimerPrint keeps ticking on the same message loop, so
            ' the answer can arrive while the dialog is open; its Tag is read before disposal.
            Using f As New frmWait(Text, "Stampa in corso...")
                f.ShowDialog()
                tagAttesa = Due_StringUtils.ToString(f.Tag, String.Empty)
            End Using
            ' Holds here until TimerPrint sets the flag, in case the dialog closed first.
            Do While EasyPDAGlobal.RispostaStampaVeloce = 0
                Application.DoEvents()
            Loop
            If EasyPDAGlobal.RispostaStampaVeloce = 1 Then
                Due_OrderManDAL.ExecuteRemoteNonQuery("delete from piz_Messaggi where id=" & Me.CurrentIndexLaunchStampa)
                ' The row is deleted on any answer, but the form closes only when the wait dialog
                ' reported "OK" through its Tag.
                If tagAttesa = "OK" Then Me.Close()
            End If

        Catch ex As Exception
            _log.Error("cmdStampaDiff_click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show("Error")
        End Try
    End Sub

    ''' <summary>
    ''' Maps a printer name to its id by position in the two parallel lists, stopping one short of
    ''' UBound as the fill loop does; an unknown name or an exception gives "0".
    ''' </summary>
    Private Function GetID(ByVal NomeStampante As String) As String
        Dim i As Integer
        Try
            GetID = "0"
            For i = 0 To UBound(NomiStampanti) - 1
                If NomeStampante = NomiStampanti(i) Then
                    GetID = IdStampanti(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            _log.Error("GetID: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            GetID = "0"
        End Try
    End Function

    Private Sub TimerTest_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerTest.Tick
        Try
            ' Turned off at the start of each tick and turned back on only while no answer has
            ' arrived, so ticks never overlap a running query.
            TimerTest.Enabled = False
            Me.MaxLoop = MaxLoop + 1
            ' The 26th tick gives up: with 25 earlier ticks spent, ForzaUscita releases Load's
            ' wait without setting the answer flag.
            If MaxLoop > 25 Then
                Me.TimerTest.Enabled = False
                Me.ForzaUscita = True
                MsgBox("Errore durante lettura stampanti. Procedura interrotta.")
                Exit Sub
            End If

            Dim i As Integer
            Dim conn As SqlConnection
            conn = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            ' recupero prima la lista delle stampanti
            Using adapter As New SqlDataAdapter("Select TipoMessaggio,idStampanti,NomiStampanti,Messaggio1,Messaggio2 from piz_Messaggi where id=" & Me.CurrentIndexStampa, conn)
                Using ds As New DataSet
                    adapter.Fill(ds, "ListaStampanti")
                    i = ds.Tables("ListaStampanti").Rows.Count
                    If i > 0 Then
                        ' The server answers by changing the same row's TipoMessaggio; while it
                        ' still has another value the request is pending and the timer is
                        ' restarted.
                        If ds.Tables("ListaStampanti").Rows(0).Item("TipoMessaggio").ToString = "LISTREGOLE" Then
                            ' OK lista stampanti e cdp ricevuta
                            ListaIDStampanti = CStr(ds.Tables("ListaStampanti").Rows(0).Item("idStampanti"))
                            ListaDESCRStampanti = CStr(ds.Tables("ListaStampanti").Rows(0).Item("NomiStampanti"))
                            ListaIDRegole = CStr(ds.Tables("ListaStampanti").Rows(0).Item("Messaggio1"))
                            listaDescrCDP = CStr(ds.Tables("ListaStampanti").Rows(0).Item("Messaggio2"))
                            ' Releases Load's wait; Load then reads the four lists stored just
                            ' above.
                            EasyPDAGlobal.RispostaStampaVeloce = 1
                            Me.TimerTest.Enabled = False
                            Me.cmdStampaDiff.Enabled = True
                        Else
                            TimerTest.Enabled = True
                        End If
                    Else
                        ' errore nella ricezione delle stampanti
                        EasyPDAGlobal.RispostaStampaVeloce = 1
                        Me.ForzaUscita = True
                        MsgBox("Errore nel recupero delle stampanti disponibili. Procedura Interrotta")
                        Me.TimerTest.Enabled = False
                    End If
                End Using
            End Using
        Catch ex As Exception
            _log.Error("TimerTest_Tick (1): " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            ' The timer stays off after an exception, and ForzaUscita lets Load stop waiting.
            Me.ForzaUscita = True
        End Try
    End Sub

    Private Sub TimerPrint_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPrint.Tick
        ' Disabled before the query and re-enabled only while the answer is pending; after an
        ' exception it stays off.
        TimerPrint.Enabled = False
        Try

            Dim i As Integer
            Dim conn As SqlConnection
            conn = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            Using adapter As New SqlDataAdapter("Select TipoMessaggio,Messaggio1 from piz_Messaggi where id=" & Me.CurrentIndexLaunchStampa, conn)
                Using ds As New DataSet
                    adapter.Fill(ds, "ConfermaStampa")
                    ' se ho risposto controllo se era OK...
                    i = ds.Tables("ConfermaStampa").Rows.Count
                    If i > 0 Then
                        ' Any other TipoMessaggio means the print request is still pending, so the
                        ' timer is restarted.
                        If CStr(ds.Tables("ConfermaStampa").Rows(0).Item("TipoMessaggio")) = "STAMPAOK" Then
                            Dim Result As String = ""
                            If Not IsDBNull(ds.Tables("ConfermaStampa").Rows(0).Item("Messaggio1")) Then
                                Result = CStr(ds.Tables("ConfermaStampa").Rows(0).Item("Messaggio1"))
                                ''<COPYAGGIUNTIVA1><COPYAGGIUNTIVA2><COPYAGGIUNTIVA3><COPYAGGIUNTIVA4><L>STAMPA_PRNNONATT
                                ' ricerco la stringa di errore se c'e'
                                Dim comando As String
                                ' Keeps the text before the <L> marker with every '<' removed: for
                                ' "ABC<L>XYZ" InStr gives 4, Mid takes "ABC<" and Replace leaves
                                ' "ABC". With no marker InStr is 0, Mid returns "" and comando is
                                ' empty.
                                comando = Replace(Mid(Result, 1, InStr(Result, "<L>")), "<", "")

                                EasyPDAGlobal.stringaErroreStampa = ""
                                If LCase(comando) = "stampa_prnnonatt" Then
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    ' Drops the last character of "Errore: " (8 characters, 7
                                    ' kept), leaving "Errore:".
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(comando) = "stampa_copalz" Then
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(comando) = "stampa_cartaquasies" Then
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(comando) = "stampa_cartaes" Then
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                Else
                                    ' Any other prefix, including an empty one, counts as success.
                                    EasyPDAGlobal.stringaErroreStampa = "Stampa eseguita correttamente."
                                End If
                            End If
                            If EasyPDAGlobal.erroreStampa Then
                                ' Overrides the message just built with the text from the <L>
                                ' marker onwards, as passed to Utility.GetStringaErroreStampanti.
                                EasyPDAGlobal.stringaErroreStampa = Utility.GetStringaErroreStampanti(Mid(Result, InStr(Result, "<L>")))
                            End If
                            ' Releases the wait in cmdStampaDiff_Click, which then deletes the
                            ' row.
                            EasyPDAGlobal.RispostaStampaVeloce = 1
                            Me.TimerPrint.Enabled = False
                        Else
                            Me.TimerPrint.Enabled = True
                        End If
                    Else
                        ' errore nella ricezione della risposta
                        EasyPDAGlobal.RispostaStampaVeloce = 1
                        MsgBox("Errore nella stampa. Procedura Interrotta")
                        Me.TimerPrint.Enabled = False
                    End If
                End Using
            End Using
        Catch ex As Exception
            _log.Error("TimerPrint_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub cmdStampaDiff_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStampaDiff.Click
        Try
            ' If the server does not answer the ping, nothing is sent and no request row is
            ' created.
            If Not EasyPDA_NET.Due.NET.Due_NetUtils.PingServer("cmdStampaDiff_Click_1", True) Then Exit Sub
            cmdStampaDiff_Click(sender, e)
        Catch ex As Exception
            _log.Error("cmdStampaDiff_Click_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub cmdEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
        Try
            ' Also ends Load's wait loop if the printer list has not arrived yet.
            ForzaUscita = True
            Me.Close()
        Catch ex As Exception
            _log.Error("cmdEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a message row by its exact DataOra and by the device name taken from EasyPDAGlobal;
    ''' the scalar is the first matching id, so two inserts by the same device with the same
    ''' timestamp cannot be told apart.
    ''' </summary>
    Private Function GetIndex(ByVal dataOra As Date, ByVal IPAddress As String) As Integer
        Dim ListaParam As New SortedList(Of String, Object)
        ListaParam.Add("UtenteMittente", EasyPDAGlobal.NomePalmare)
        ListaParam.Add("DataOra", dataOra)
        GetIndex = CInt(Due_OrderManDAL.ExecuteRemoteScalar("Select id from piz_Messaggi where DataOra=@DataOra and UtenteMittente=@UtenteMittente", ListaParam, CommandType.Text))
    End Function
End Class
