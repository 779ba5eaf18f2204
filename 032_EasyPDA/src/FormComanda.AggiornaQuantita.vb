' Changes the quantity or the portion format of one existing order row in the local database and
' refreshes what the form shows. aggiornaQuantitaArticolo reads the row from PIZ_TabComande and
' resolves its dish. It runs the daily-menu and stock checks, then builds the new description in
' each language and picks the price for the target format. When the resulting quantity drops to
' zero or below it deletes the row; otherwise it issues one UPDATE and then updates the row's
' variations, the two display text boxes and the grid. It reads form fields such as _idcomanda,
' _idtavolo, _idListinoTavolo and the selected row of _comandaDS, and may reset _idcomanda to 0.
Imports System.Data.SqlClient
Imports EasyPDA_BO
Imports Due.Data
Imports Due.Utils
Imports System.Data.SqlServerCe
Imports EasyPDA_SQL
Imports EasyPDA_BO.Due.EasyPDA.BO
Imports EasyPDA_SQL.Due.EasyPDA.BO
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Settings
Imports EasyPDA_Environment


Imports EasyPDA_Security

Imports Due.Utils.Due_DataTableUtils
Imports Due.EasyPDA.Logging
Imports intest
Imports EasyPDA_Form
Imports EasyPDA_Utils


Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region "Variabili di classe"


#End Region


    ''' <summary>
    ''' Applies a quantity delta (qta, which may be negative) or a format change to row idRigaMod of
    ''' the current order. It returns True only after a successful UPDATE. It returns False when a
    ''' menu or stock check refuses the change, and also after the row has been deleted.
    ''' formatoPreModifica is the row's format before this change and is used only to pick the price
    ''' for non-normal formats. An unknown dish raises InvalidOperationException.
    ''' </summary>
    Private Function aggiornaQuantitaArticolo(ByVal idRigaMod As Integer, ByVal qta As Double, _
                                       Optional ByVal formato As Due_FormatoPietanza = Due_FormatoPietanza.FormatoNormale, _
                                       Optional ByVal formatoPreModifica As Due_FormatoPietanza = Due_FormatoPietanza.FormatoNormale) As Boolean

        ' Fraction written to qta_Mezza for the new format: 0.5 for Mezza, 0.25 for Quarto,
        ' otherwise 0, which means no qta_Mezza update is made.
        Dim qtaMezza As Double

        Dim descrizione As String = ""
        ' Four slots, indexes 0 to 3, holding Descrizione_Lingua_1 to Descrizione_Lingua_4 after
        ' any format prefix has been added.
        Dim descrizioneLingua(3) As String

        ' Fraction already stored on the row, compared with qtaMezza so the column is rewritten
        ' only when it changes.
        Dim qtaMezzaPrec As Double

        Dim descrizione_Lingua_1 As String = String.Empty
        Dim descrizione_Lingua_2 As String = String.Empty
        Dim descrizione_Lingua_3 As String = String.Empty
        Dim descrizione_Lingua_4 As String = String.Empty
        Dim idArticolo As Int32?
        Dim desc As String = String.Empty

        Dim qta_Mezza As Double?
        ' Holds the stored pre-modification quantity at first, then is reused as the value to
        ' write, where -1 means the column is left untouched.
        Dim qtaPreModifica As Double?


        Dim aIva As Double
        Dim prezzo As Double
        Dim qta_Corrente As Double
        Dim Modificato As Nullable(Of Boolean)
        Dim rigaModificata As Boolean


        ' Stays -1 when the row is not found; that value is then passed to GetIndiceMenuDelGiorno.
        Dim idMenuDelGiorno As Integer = -1

        ' Reads the single row identified by order and row number. Every column needed later is
        ' read here in one round trip, before the form changes anything.
        Using cmd As New SqlCeCommand("Select top(1) idArticolo,descrizione,Descrizione_Lingua_1,Descrizione_Lingua_2,Descrizione_Lingua_3,Descrizione_Lingua_4,qta,prezzo,aiva,modificato,qtaPremodifica,qta_Mezza,idMenuDelGiorno from PIZ_TabComande " _
        & "where idComanda=" & _idcomanda & " and Riga=" & idRigaMod, Due_OrderManDAL.GlobalLocalDbConnection)

            Using reader As SqlCeDataReader = cmd.ExecuteReader

                ' If no row matches, every local keeps its initial value: idArticolo stays
                ' Nothing, and the quantities, price and VAT stay 0.
                If (reader.Read()) Then

                    descrizione_Lingua_1 = Due_StringUtils.ToString(reader, "Descrizione_Lingua_1", String.Empty)
                    descrizione_Lingua_2 = Due_StringUtils.ToString(reader, "Descrizione_Lingua_2", String.Empty)
                    descrizione_Lingua_3 = Due_StringUtils.ToString(reader, "Descrizione_Lingua_3", String.Empty)
                    descrizione_Lingua_4 = Due_StringUtils.ToString(reader, "Descrizione_Lingua_4", String.Empty)
                    idArticolo = Due_MathUtils.ToInt32Nullable(reader, "idArticolo", Nothing)
                    desc = Due_StringUtils.ToString(reader, "Descrizione", String.Empty)
                    qta_Mezza = Due_MathUtils.ToDoubleNotNullable(reader, "qta_Mezza", 0)
                    qtaPreModifica = Due_MathUtils.ToDoubleNotNullable(reader, "qtaPreModifica", 0)
                    aIva = Due_MathUtils.ToDoubleNotNullable(reader, "aIva", 0)
                    qta_Corrente = Due_MathUtils.ToDoubleNotNullable(reader, "Qta", 0)
                    prezzo = Due_MathUtils.ToDoubleNotNullable(reader, "Prezzo", 0)
                    Modificato = Due_MathUtils.ToBoolNotNullable(reader, "modificato", False)

                    ' The menu id read here feeds the daily-menu check, so a row that belongs to a
                    ' menu is validated against that menu.
                    idMenuDelGiorno = Due_MathUtils.ToInt32NotNullable(reader, "idMenuDelGiorno", -1)


                End If
            End Using

        End Using

        qtaMezza = 0

        Dim idPietanza As Int32
        ' A missing article id becomes -1, and -1 is what is passed to both dish lookups.
        If idArticolo.HasValue = True Then
            idPietanza = idArticolo.Value
        Else
            idPietanza = -1
        End If


        ' The dish is searched first in the regular categories and then in the cover-charge
        ' category. If neither lookup finds it, the exception stops the method before anything is
        ' written.
        Dim pietanza As Pietanza = Due_DataContext.Categorie.FindPietanzaById(idPietanza)
        If pietanza Is Nothing Then
            pietanza = Due_DataContext.CategoriaCoperti.FindPietanzaById(idPietanza)
            If pietanza Is Nothing Then
                Throw New InvalidOperationException("Pietanza (o coperto) non trovata per ID = " & idPietanza)
            End If
        End If

        ' Checks whether the dish may take quantity qta under its daily menu. A refusal returns
        ' False with the row unchanged.
        Dim indiceMenuDelGiorno As Integer = GetIndiceMenuDelGiorno(idMenuDelGiorno)
        If Not PuoAggiungerePietanzaConMenuDelGiorno(_idcomanda, pietanza.getIdPietanza(), qta, indiceMenuDelGiorno, True) Then Return False

        ' The light stock check runs only for dishes that use it and only when quantity is being
        ' added; decreases never consult stock.
        If pietanza.GetUseGiacenzaLight() And qta > 0 Then
            If Not TestStatoPietanzaGiacenzaLight(_idcomanda, pietanza, qta) Then
                Return False

            End If
        End If

        If qta_Mezza.HasValue = True Then
            qtaMezzaPrec = qta_Mezza.Value
        Else
            qtaMezzaPrec = 0.0
        End If

        ' The normal format keeps the stored descriptions. Every other format rebuilds them from
        ' the stored base text with a prefix, so the stored text must be the unprefixed
        ' description.
        If formato = Due_FormatoPietanza.FormatoNormale Then
            descrizione = desc
            descrizioneLingua(0) = descrizione_Lingua_1
            descrizioneLingua(1) = descrizione_Lingua_2
            descrizioneLingua(2) = descrizione_Lingua_3
            descrizioneLingua(3) = descrizione_Lingua_4
        Else
            ' Mezza and Quarto use form-level prefixes and also set the fraction. The four free
            ' formats take their prefix from FormatiPulsanti, index 0 to 3 for Libero1 to Libero4,
            ' and leave qtaMezza at 0.
            If formato = Due_FormatoPietanza.Mezza Then
                qtaMezza = 0.5
                descrizione = _halfPortionPrefix & desc
                descrizioneLingua(0) = _halfPortionPrefix & descrizione_Lingua_1
                descrizioneLingua(1) = _halfPortionPrefix & descrizione_Lingua_2
                descrizioneLingua(2) = _halfPortionPrefix & descrizione_Lingua_3
                descrizioneLingua(3) = _halfPortionPrefix & descrizione_Lingua_4
            ElseIf formato = Due_FormatoPietanza.Quarto Then
                qtaMezza = 0.25
                descrizione = _quarterPortionPrefix & desc
                descrizioneLingua(0) = _quarterPortionPrefix & descrizione_Lingua_1
                descrizioneLingua(1) = _quarterPortionPrefix & descrizione_Lingua_2
                descrizioneLingua(2) = _quarterPortionPrefix & descrizione_Lingua_3
                descrizioneLingua(3) = _quarterPortionPrefix & descrizione_Lingua_4
            ElseIf formato = Due_FormatoPietanza.Libero1 Then
                descrizione = Due_FormUtils.FormatiPulsanti(0).prefissoPietanza & desc
                descrizioneLingua(0) = Due_FormUtils.FormatiPulsanti(0).prefissoPietanza & descrizione_Lingua_1
                descrizioneLingua(1) = Due_FormUtils.FormatiPulsanti(0).prefissoPietanza & descrizione_Lingua_2
                descrizioneLingua(2) = Due_FormUtils.FormatiPulsanti(0).prefissoPietanza & descrizione_Lingua_3
                descrizioneLingua(3) = Due_FormUtils.FormatiPulsanti(0).prefissoPietanza & descrizione_Lingua_4
            ElseIf formato = Due_FormatoPietanza.Libero2 Then
                descrizione = Due_FormUtils.FormatiPulsanti(1).prefissoPietanza & desc
                descrizioneLingua(0) = Due_FormUtils.FormatiPulsanti(1).prefissoPietanza & descrizione_Lingua_1
                descrizioneLingua(1) = Due_FormUtils.FormatiPulsanti(1).prefissoPietanza & descrizione_Lingua_2
                descrizioneLingua(2) = Due_FormUtils.FormatiPulsanti(1).prefissoPietanza & descrizione_Lingua_3
                descrizioneLingua(3) = Due_FormUtils.FormatiPulsanti(1).prefissoPietanza & descrizione_Lingua_4
            ElseIf formato = Due_FormatoPietanza.Libero3 Then
                descrizione = Due_FormUtils.FormatiPulsanti(2).prefissoPietanza & desc
                descrizioneLingua(0) = Due_FormUtils.FormatiPulsanti(2).prefissoPietanza & descrizione_Lingua_1
                descrizioneLingua(1) = Due_FormUtils.FormatiPulsanti(2).prefissoPietanza & descrizione_Lingua_2
                descrizioneLingua(2) = Due_FormUtils.FormatiPulsanti(2).prefissoPietanza & descrizione_Lingua_3
                descrizioneLingua(3) = Due_FormUtils.FormatiPulsanti(2).prefissoPietanza & descrizione_Lingua_4
            ElseIf formato = Due_FormatoPietanza.Libero4 Then
                descrizione = Due_FormUtils.FormatiPulsanti(3).prefissoPietanza & desc
                descrizioneLingua(0) = Due_FormUtils.FormatiPulsanti(3).prefissoPietanza & descrizione_Lingua_1
                descrizioneLingua(1) = Due_FormUtils.FormatiPulsanti(3).prefissoPietanza & descrizione_Lingua_2
                descrizioneLingua(2) = Due_FormUtils.FormatiPulsanti(3).prefissoPietanza & descrizione_Lingua_3
                descrizioneLingua(3) = Due_FormUtils.FormatiPulsanti(3).prefissoPietanza & descrizione_Lingua_4
            End If

        End If


        Dim prezzoSelezionato As Double
        Dim categoria As Integer

        ' The normal format keeps the price already on the row. Other formats fetch a price from
        ' the dish for this table's price list, chosen by the new format and the previous one
        ' together. For example, Mezza with a previous Libero2 uses getPrezzo_Libero2_Mezzo.
        If formato = Due_FormatoPietanza.FormatoNormale Then
            prezzoSelezionato = prezzo
        Else
            ' The category is read here only for non-normal formats; it is passed to the variation
            ' update for the free formats.
            categoria = pietanza.getCategoria()

            If Not pietanza Is Nothing Then
                ' Pairs of new and previous format with no branch here leave prezzoSelezionato at
                ' its default of 0.
                If formato = Due_FormatoPietanza.Mezza Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero1 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero2 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero3 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero4 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4_Mezzo(Me._idListinoTavolo)
                    End If

                ElseIf formato = Due_FormatoPietanza.Quarto Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero1 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero2 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero3 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Libero4 Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4_Quarto(Me._idListinoTavolo)
                    End If

                ElseIf formato = Due_FormatoPietanza.Libero1 Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Mezza Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Quarto Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Terzo Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero1_Terzo(Me._idListinoTavolo)
                    End If


                ElseIf formato = Due_FormatoPietanza.Libero2 Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Mezza Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Quarto Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2_Quarto(Me._idListinoTavolo)

                    ElseIf formatoPreModifica = Due_FormatoPietanza.Terzo Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero2_Terzo(Me._idListinoTavolo)
                    End If

                ElseIf formato = Due_FormatoPietanza.Libero3 Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Mezza Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Quarto Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Terzo Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero3_Terzo(Me._idListinoTavolo)
                    End If

                ElseIf formato = Due_FormatoPietanza.Libero4 Then
                    If formatoPreModifica = Due_FormatoPietanza.FormatoNormale Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Mezza Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4_Mezzo(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Quarto Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4_Quarto(Me._idListinoTavolo)
                    ElseIf formatoPreModifica = Due_FormatoPietanza.Terzo Then
                        prezzoSelezionato = pietanza.getPrezzo_Libero4_Terzo(Me._idListinoTavolo)
                    End If

                End If

                ' Rounds the looked-up price to two decimals, e.g. 3.333 becomes 3.33.
                prezzoSelezionato = Math.Round(prezzoSelezionato, 2)
            End If

        End If

        ' A row with no stored modified flag counts as unmodified.
        If Modificato.HasValue Then
            rigaModificata = Modificato.Value
        End If

        Dim qtaDaAggiornare As Double

        ' The quantity saved before the first modification is the floor used below to decide
        ' whether a decrease must be flagged. If no row was read it is -1000, so that comparison
        ' cannot trigger.
        If qtaPreModifica.HasValue = True Then
            qtaDaAggiornare = qtaPreModifica.Value
        Else
            qtaDaAggiornare = -1000
        End If

        Dim segnalaRiga As Boolean = False

        ' Defaults to -1 so the UPDATE leaves qtaPreModifica alone. Only a row's first
        ' modification captures its current quantity as the pre-modification value.
        qtaPreModifica = -1

        If rigaModificata = False Then
            qtaPreModifica = qta_Corrente
        End If

        ' Only the normal format adds the delta. A format change keeps the current quantity and
        ' alters description, price and fraction instead.
        If formato = Due_FormatoPietanza.FormatoNormale Then
            qta_Corrente = qta_Corrente + qta
        End If

        ' Any decrease on a row not yet modified is flagged.
        If qta < 0 And rigaModificata = False Then
            segnalaRiga = True
        End If

        ' A decrease is also flagged when the result falls below the saved quantity. For example,
        ' saved 3 and current 3 with qta -1 gives 2, which is below 3, so the row is flagged.
        If qta < 0 And qta_Corrente < qtaDaAggiornare Then
            segnalaRiga = True
        End If

        ' A format change on an unmodified row is flagged but does not store a pre-modification
        ' quantity.
        If formato <> Due_FormatoPietanza.FormatoNormale And rigaModificata = False Then
            segnalaRiga = True
            qtaPreModifica = -1
        End If

        ' Zero or below removes the row. The variation flag and description come from the row
        ' selected in _comandaDS, so the selection must point at idRigaMod.
        If qta_Corrente <= 0 Then
            EliminaRiga(idRigaMod, _comandaDS.Rows(_listaDettaglioCurrentRowIndex).IsVariazione, _comandaDS.Rows(_listaDettaglioCurrentRowIndex).Descrizione, False)
            txtVisoreBold.Text = ""
            txtVisoreIngredienti.Text = ""

            Dim nRighe As Int32
            ' Counts what is left of this order on this table. With nothing left, _idcomanda
            ' becomes 0 so the form no longer refers to an empty order.
            nRighe = Due_DbCeUtils.ExecuteScalar(Of Int32)("Select count(*) as nRighe from PIZ_tabComande where idComanda=" & _idcomanda & " AND IDTAVOLO=" & _idtavolo, Due_OrderManDAL.GlobalLocalDbConnection, 0)

            If nRighe = 0 Then

                _idcomanda = 0


            End If

        Else
            If rigaModificata = False Then
                ' lo imposto qui perche´ faccio diverse update con la stessa stringa SQL quindi lo devo fare una volta sola e soprattutto prima di modificare le quantita´ in comanda
                EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GestioneDescrizionePreModifica(Me._idcomanda, idRigaMod, idRigaMod)
            End If

            Dim formatoStr As String

            ' The formato column is written only for formats other than normal, Mezza, Quarto and
            ' Terzo. Concatenating the enum writes its numeric value.
            If formato <> Due_FormatoPietanza.FormatoNormale And formato <> Due_FormatoPietanza.Mezza And formato <> Due_FormatoPietanza.Quarto And formato <> Due_FormatoPietanza.Terzo Then
                formatoStr = "formato=" & formato & ","
            Else
                formatoStr = ""
            End If

            Dim qtaMezzaStr As String

            ' Commas become dots so the decimal literal is valid SQL under cultures that use a
            ' comma separator, e.g. 0,5 becomes 0.5.
            If qtaMezzaPrec <> qtaMezza And qtaMezza <> 0.0 Then
                qtaMezzaStr = "qta_Mezza=" & Replace(qtaMezza, ",", ".") & ", "
            Else
                qtaMezzaStr = ""
            End If

            Dim sqlDescrizioniLingua As String = ""
            Dim i As Integer



            ' Builds "Descrizione_Lingua_n=N'...'," for n from 1 to 4. Each piece ends with a
            ' comma, so the fragments after it can follow directly.
            For i = 1 To 4

                sqlDescrizioniLingua = sqlDescrizioniLingua & "" & "Descrizione_Lingua_" & i & "=N'" & EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils.SqlEscape(descrizioneLingua(i - 1)) & "',"
            Next


            ' There are four UPDATE variants. qtaPreModifica is written only when it is not -1,
            ' and segnalazione=1 only when segnalaRiga is set. prezzo is written only for
            ' non-normal formats. Totale is always the quantity times the chosen price, e.g. 2 ×
            ' 4.50 = 9.
            If qtaPreModifica = -1 Then
                If segnalaRiga = False Then

                    ' For the normal format no prezzo is written and prezzoSelezionato equals the
                    ' stored price, so Totale stays consistent with the row's own price.
                    EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET " & sqlDescrizioniLingua & formatoStr & IIf(formato <> Due_FormatoPietanza.FormatoNormale, "prezzo=" & Replace(prezzoSelezionato.ToString, ",", ".") & ",", "").ToString & " descrizione='" & EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils.SqlEscape(descrizione) & "',  " & qtaMezzaStr & " qta=" & Replace(qta_Corrente.ToString, ",", ".") & ", Totale=" & Replace(qta_Corrente * prezzoSelezionato, ",", ".") & "  WHERE idComanda=" & _idcomanda & " AND Riga=" & idRigaMod)

                Else
                    ' Same statement with the row flagged for attention.
                    EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET " & sqlDescrizioniLingua & formatoStr & IIf(formato <> Due_FormatoPietanza.FormatoNormale, "prezzo=" & Replace(prezzoSelezionato.ToString, ",", ".") & ",", "").ToString & " descrizione='" & EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils.SqlEscape(descrizione) & "', " & qtaMezzaStr & " segnalazione=1,  qta=" & Replace(qta_Corrente.ToString, ",", ".") & ", Totale=" & Replace(qta_Corrente * prezzoSelezionato, ",", ".") & " WHERE idComanda=" & _idcomanda & " AND Riga=" & idRigaMod)

                End If
            Else

                If segnalaRiga = False Then

                    ' The first modification of the row also stores the quantity it had before
                    ' this change.
                    EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET " & sqlDescrizioniLingua & formatoStr & IIf(formato <> Due_FormatoPietanza.FormatoNormale, "prezzo=" & Replace(prezzoSelezionato.ToString, ",", ".") & ",", "").ToString & " descrizione='" & EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils.SqlEscape(descrizione) & "', " & qtaMezzaStr & " qtaPreModifica=" & Replace(qtaPreModifica.ToString, ",", ".") & ", qta=" & Replace(qta_Corrente.ToString, ",", ".") & ", Totale=" & Replace(qta_Corrente * prezzoSelezionato, ",", ".") & " WHERE idComanda=" & _idcomanda & " AND Riga=" & idRigaMod)

                Else
                    ' First modification that is also flagged: both qtaPreModifica and
                    ' segnalazione are written.
                    EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET " & sqlDescrizioniLingua & formatoStr & IIf(formato <> Due_FormatoPietanza.FormatoNormale, "prezzo=" & Replace(prezzoSelezionato.ToString, ",", ".") & ",", "").ToString & " descrizione='" & EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils.SqlEscape(descrizione) & "', " & qtaMezzaStr & " segnalazione=1, qtaPreModifica=" & Replace(qtaPreModifica.ToString, ",", ".") & ", qta=" & Replace(qta_Corrente.ToString, ",", ".") & ", Totale=" & Replace(qta_Corrente * prezzoSelezionato, ",", ".") & " WHERE idComanda=" & _idcomanda & " AND Riga=" & idRigaMod)
                End If
            End If

            ' Variations follow the main row. The normal format passes the quantity delta, the
            ' free formats pass category and format, and Mezza, Quarto and Terzo make no variation
            ' update.
            If formato = Due_FormatoPietanza.FormatoNormale Then

                UpdateVariazioniRigaFormatoNormale(idRigaMod, qta)
            ElseIf formato = Due_FormatoPietanza.Libero1 Or formato = Due_FormatoPietanza.Libero2 Or formato = Due_FormatoPietanza.Libero3 Or formato = Due_FormatoPietanza.Libero4 Then

                UpdateVariazioniRigaFormatoSpeciale(idRigaMod, categoria, formato)
            End If

            ' Language 0 shows the base description; languages 1 to 4 map to slots 0 to 3, e.g.
            ' language 2 shows Descrizione_Lingua_2. The amount is the price times the new
            ' quantity with two decimals, e.g. 2 × 4.50 gives 9.00.
            If EasyPDAGlobal.idLinguaUtente = 0 Then 'italiano

                txtVisoreBold.Text = qta_Corrente & "x " & descrizione & " €" & Format((prezzoSelezionato * qta_Corrente), "#,##0.00")
                txtVisoreIngredienti.Text = qta_Corrente & "x " & descrizione & " €" & Format((prezzoSelezionato * qta_Corrente), "#,##0.00")

            Else
                txtVisoreBold.Text = qta_Corrente & "x " & descrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Format((prezzoSelezionato * qta_Corrente), "#,##0.00")
                txtVisoreIngredienti.Text = qta_Corrente & "x " & descrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Format((prezzoSelezionato * qta_Corrente), "#,##0.00")

            End If

            ' The grid is reloaded only when the order list or the detail list is visible, so the
            ' shown rows reflect the UPDATE just made.
            If Me._isListaComandaVisibile = True Or Me._isListaDettagioVisible = True Then
                FillDatagrid(Me._isListaComandaVisibile, Me._idtavolo, Me._idsala, False, True, False)
            End If
            ' Reached only after a successful UPDATE; the deletion branch falls through to the
            ' False below.
            Return True


        End If
        Return False

    End Function




End Class
