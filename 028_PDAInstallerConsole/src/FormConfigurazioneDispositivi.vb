' Edits the device list kept in configDisp.xml beside the executable. On load, every slot of
' m_disp is first marked deleted, then the file's rows fill slots from 0, and the list box shows
' the rows whose IP is not 0.0.0.0. Adding a device fills the slot after index, and removing one
' only flags its slot. Closing rewrites the file from every unflagged slot, in slot order. Removal
' relies on list positions matching the visible slots in order.
Imports System.Reflection
Imports System.IO

Public Class FormConfigurazioneDispositivi

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' One device slot: tipo holds the stored code "1", "2" or "3", and eliminato marks a slot that
    ''' is empty or removed and must not be written back.
    ''' </summary>
    Private Structure dispostivo
        Dim descrizione As String
        Dim ip As String
        Dim tipo As String
        Dim eliminato As Boolean
    End Structure

    ''' <summary>
    ''' Indices 0 to 100 give 101 slots; index is the highest slot filled so far and only grows, so
    ''' removed slots are never reused and free no capacity.
    ''' </summary>
    Dim m_disp(100) As dispostivo
    Dim index As Integer

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Try

            Dim ds As New DataSet
            Dim row(2) As String
            Dim i As Integer
            Dim ConfigPath As String = Path.Combine( _
                                            Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), _
                                            "configDisp.xml")
            ' The file is read so the table keeps its columns; its rows are then cleared and
            ' rebuilt from m_disp.
            ds.ReadXml(ConfigPath)
            ds.Tables(0).Rows.Clear()
            ds.WriteXml(ConfigPath)

            For i = 0 To 100
                If m_disp(i).eliminato = False Then
                    row(0) = m_disp(i).descrizione
                    row(1) = m_disp(i).ip
                    row(2) = m_disp(i).tipo
                    ds.Tables(0).Rows.Add(row)
                End If
            Next
            ds.WriteXml(ConfigPath)
            ds = Nothing

            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormConfigurazioneDispositivi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim k As Integer

            ' This must run before loading, so slots the file does not fill stay flagged and are
            ' not written back on close.
            For k = 0 To 100
                m_disp(k).eliminato = True
            Next

            caricaDispositiviConfigurati()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub caricaDispositiviConfigurati()
        Try

            Dim ds As New DataSet
            Dim ConfigPath As String = Path.Combine( _
                                            Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), _
                                            "configDisp.xml")
            ds.ReadXml(ConfigPath)
            Dim i As Long
            Dim tmpDescrizione As Object
            Dim tipoDisp As String


            For i = 0 To ds.Tables(0).Rows.Count - 1

                tipoDisp = ""
                ' The code becomes a label for display only; an unknown code is shown as stored,
                ' and m_disp keeps the raw code.
                tipoDisp = ds.Tables(0).Rows(i).Item("tipoDisp")

                If tipoDisp = "1" Then

                    tipoDisp = "Palmare"
                ElseIf tipoDisp = "2" Then
                    tipoDisp = "Stampante di rete"
                ElseIf tipoDisp = "3" Then
                    tipoDisp = "Access point"
                End If

                If Not (ds.Tables(0).Rows(i).Item("IP") = "0.0.0.0") Then

                    tmpDescrizione = ds.Tables(0).Rows(i).Item("descrizione") & " (" & ds.Tables(0).Rows(i).Item("IP") & ", " & tipoDisp & ")"
                    lstDispositivi.Items.Add(tmpDescrizione)

                End If

                m_disp(i).descrizione = ds.Tables(0).Rows(i).Item("descrizione")
                m_disp(i).ip = ds.Tables(0).Rows(i).Item("IP")
                m_disp(i).tipo = ds.Tables(0).Rows(i).Item("tipoDisp")
                m_disp(i).eliminato = False
                ' After the loop, index is the last row's slot: three rows fill slots 0 to 2, so
                ' the next added device goes to slot 3.
                index = i

            Next

            ds = Nothing

        Catch ex As Exception

            Dim ds As New DataSet
            Dim dt As New DataTable
            Dim row(2) As String
            Dim ConfigPath As String

            dt.Columns.Add("Descrizione")
            dt.Columns.Add("IP")
            dt.Columns.Add("tipoDisp")
            ds.Tables.Add(dt)

            row(0) = ""
            row(1) = "0.0.0.0"
            row(2) = "1"
            ds.Tables(0).Rows.Add(row)

            ConfigPath = Path.Combine( _
                                            Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), _
                                            "configDisp.xml")
            If Not File.Exists(ConfigPath) Then ds.WriteXml(ConfigPath)
            ds = Nothing

        End Try
    End Sub

    Private Sub cmdConferma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConferma.Click
        Try

            Dim tipo As String

            If txtDescrizione.Text = "" Then
                MsgBox("Inserire una descrizione per il dispositivo.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information)
                Exit Sub
            ElseIf txtIP.Text = "" Then
                MsgBox("Inserire un indirizzo IP per il dispositivo.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information)
                Exit Sub
            ElseIf index + 1 > UBound(m_disp) Then
                MsgBox("Numero massimo di dispositivi raggiunto.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information)
                Exit Sub
            Else
                m_disp(index + 1).descrizione = txtDescrizione.Text
                m_disp(index + 1).ip = txtIP.Text

                If optPalmare.Checked Then
                    m_disp(index + 1).tipo = "1"
                    tipo = "Palmare"
                ElseIf optStampante.Checked Then
                    m_disp(index + 1).tipo = "2"
                    tipo = "Stampante di rete"
                Else
                    m_disp(index + 1).tipo = "3"
                    tipo = "Access point"
                End If

                m_disp(index + 1).eliminato = False
                index = index + 1
                ' The item is appended at the end, matching its slot coming after all earlier
                ' ones.
                lstDispositivi.Items.Add(m_disp(index).descrizione & " (" & m_disp(index).ip & ", " & tipo & ")")
                txtIP.Text = ""
                txtDescrizione.Text = ""
                optPalmare.Checked = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdElimina.Click
        Try
            If lstDispositivi.SelectedIndex < 0 Then Exit Sub

            If MsgBox("Eliminare il dispositivo selezionato?", MsgBoxStyle.YesNo, "Attenzione") = MsgBoxResult.Yes Then
                Dim posizione As Integer = -1
                Dim k As Integer
                For k = 0 To 100
                    If Not m_disp(k).eliminato AndAlso m_disp(k).ip <> "0.0.0.0" Then
                        posizione = posizione + 1
                        If posizione = lstDispositivi.SelectedIndex Then
                            m_disp(k).eliminato = True
                            Exit For
                        End If
                    End If
                Next
                lstDispositivi.Items.Remove(lstDispositivi.SelectedItem)
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
