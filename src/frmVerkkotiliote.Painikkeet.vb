' Handlers and helpers for the form's three working areas: the source text in txtLahdeAineisto,
' the result in ResultGrid, and the counter-account rules in grdVastatilit bound to dsVastatilit.
' ResultGrid's ten columns are used by index throughout: 0 Tosno, 1 date, 2 and 3 laji and KustP,
' 4 Lsno, 5 Selite1, 6 Selite2, 7 Debet, 8 Kredit, 9 amount. After interpretation the grid can be
' renumbered, totalled, edited column by column, saved or read back as tab-separated text, or
' exported as KTL records. Rule changes set mTartteeTallentaaVastatilit, which is offered for
' saving before the rules are replaced. The search for a fitting instruction drives cmdTulkitse
' through every list combination and communicates through mEtsitaanSopivaaTulkintaohjetta and
' mTulkintaTulos.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numbers the vouchers again from the Tosno of row 0, by the rules of the source: cmdTulkitse
    ''' runs it when chkTosnoJuokseva is checked, cmdNumeroiUudelleen on demand.
    ''' </summary>
    Private Sub NumeroiTositteet()
        ' tosite always starts from row 0's Tosno. In some branches row 0 is overwritten with that
        ' same value, and in others it is left alone.
        Dim tosite As String
        Dim pankki As String = cboPankki.Text
        ' Evelia's Tiliote format becomes the key "EvTiliote". That key matches no Case, so it is
        ' numbered by Case Else, while other Evelia formats hit the empty Evelia case and keep
        ' their numbers.
        If pankki = "Evelia" And cboVerkkopankkimuoto.Text = "Tiliote" Then
            pankki = "EvTiliote"
        End If

        Select Case pankki
            Case "Amex", "Eurocard", "Mastercard"

                ' For the three card sources, row 0 keeps its number and every later row counts up
                ' by one; row 0 "100" gives 101, 102 and so on.
                tosite = Val(ResultGrid.Item(0, 0).Value)
                If ResultGrid.Rows.Count > 1 Then
                    For i = 1 To ResultGrid.Rows.Count - 1
                        tosite = tosite + 1
                        ResultGrid.Item(0, i).Value = tosite.ToString
                    Next
                End If
            Case "TITO"
                ' kertymä is the running balance of the current TITO voucher. A voucher closes
                ' when its "****" rows net to zero within a cent.
                Dim kertymä As Double = 0
                tosite = Val(ResultGrid.Item(0, 0).Value)
                If ResultGrid.Rows.Count > 0 Then
                    For i = 0 To ResultGrid.Rows.Count - 1
                        ' A row with "****" as Debet subtracts its amount and one with "****" as
                        ' Kredit adds it; the number advances only after the balance returns to
                        ' zero. For example, "****"-debit 100, then "****"-credit 60 and 40 gives
                        ' -100, -40, 0, so all three rows share one number.
                        If ResultGrid.Item(7, i).Value = "****" Then
                            kertymä = kertymä - fe_yleisVal(ResultGrid.Item(9, i).Value)
                            ResultGrid.Item(0, i).Value = tosite.ToString
                            If Math.Abs(kertymä) < 0.01 Then
                                tosite = tosite + 1
                                kertymä = 0
                            End If
                        ElseIf ResultGrid.Item(8, i).Value = "****" Then
                            kertymä = kertymä + fe_yleisVal(ResultGrid.Item(9, i).Value)
                            ResultGrid.Item(0, i).Value = tosite.ToString
                            If Math.Abs(kertymä) < 0.01 Then
                                tosite = tosite + 1
                                kertymä = 0
                            End If
                        Else
                            ' A row with no "****" side is a voucher of its own, and it also drops
                            ' any unbalanced remainder.
                            ResultGrid.Item(0, i).Value = tosite.ToString
                            tosite = tosite + 1
                            kertymä = 0
                        End If
                    Next
                End If
            Case "Evelia"
            Case "Revolut"
                ' Starting one below row 0's number, only rows that touch txtTili advance the
                ' count, so rows without the account share the previous row's number. If row 0
                ' itself lacks the account, it ends up one below its old number.
                tosite = Val(ResultGrid.Item(0, 0).Value) - 1
                For X = 0 To ResultGrid.Rows.Count - 1
                    If ResultGrid.Item(7, X).Value = txtTili.Text Or ResultGrid.Item(8, X).Value = txtTili.Text Then
                        tosite = tosite + 1
                    End If
                    ResultGrid.Item(0, X).Value = tosite.ToString
                Next
            Case Else
                Dim edPanoTunnistettu As Boolean = False
                Dim edOtoTunnistettu As Boolean = False
                ' A single row is left as it is.
                If ResultGrid.Rows.Count > 1 Then
                    tosite = Val(ResultGrid.Item(0, 0).Value) - 1

                    ' These three copy methods number every row consecutively, with no pairing.
                    If cboKopiointitapa.Text = "Lemonsoft v, Accountstatement.rdl tiliöinteineen" Or cboKopiointitapa.Text = "Lemonsoft v, Accountstatement.rdl" Or cboKopiointitapa.Text = "Lemonsoft v, Accountstatement.rdl, tapa 3" Then
                        For i = 0 To ResultGrid.Rows.Count - 1
                            tosite = tosite + 1
                            ResultGrid.Item(0, i).Value = tosite.ToString
                        Next
                    Else

                        For i = 0 To ResultGrid.Rows.Count - 1

                            ' The flags pair "****" rows. Tracing a "****"-debit row, then
                            ' "****"-credit, then "****"-credit: the first row advances and sets
                            ' edPanoTunnistettu, and the next two keep the same number because
                            ' that flag stays set. A later "****"-debit advances again because
                            ' edOtoTunnistettu was cleared.
                            If ResultGrid.Item(7, i).Value = "****" Then
                                If edOtoTunnistettu = True Then
                                    tosite = tosite
                                    edPanoTunnistettu = False
                                Else
                                    tosite = tosite + 1
                                    edPanoTunnistettu = True
                                End If
                            ElseIf ResultGrid.Item(8, i).Value = "****" Then
                                If edPanoTunnistettu = True Then
                                    tosite = tosite
                                    edOtoTunnistettu = False
                                Else
                                    tosite = tosite + 1
                                    edOtoTunnistettu = True
                                End If
                            Else
                                ' Rows with no "****" side always advance and leave the pairing
                                ' flags untouched.
                                tosite = tosite + 1
                            End If

                            ResultGrid.Item(0, i).Value = tosite.ToString
                            ' With the first source in the list, the number and date of a row
                            ' whose Selite1 starts with the tested text are kept in the two
                            ' globals. A later match overwrites them.
                            If cboPankki.SelectedIndex = 0 Then
                                If UCase(ResultGrid.Item(5, i).Value).startswith("SEB KORT BANK") Then
                                    gSailoSEBtosno = ResultGrid.Item(0, i).Value
                                    gSailoSEBpvm = ResultGrid.Item(1, i).Value
                                End If
                            End If
                        Next
                    End If

                End If
        End Select
    End Sub

    ''' <summary>
    ''' "????" in Debet and Kredit becomes the text of txtKysymysmerkkienTilalle.
    ''' </summary>
    Private Sub KorvaaKysymysmerkit()
        For i = 0 To ResultGrid.Rows.Count - 1
            ' Only the exact text "????" is replaced; any other content, including longer text
            ' containing it, stays.
            If ResultGrid.Item(7, i).Value = "????" Then
                ResultGrid.Item(7, i).Value = txtKysymysmerkkienTilalle.Text
            End If
            If ResultGrid.Item(8, i).Value = "????" Then
                ResultGrid.Item(8, i).Value = txtKysymysmerkkienTilalle.Text
            End If
        Next
    End Sub

    ''' <summary>
    ''' The test that the interpretation search applies to every row of a result: a real date from
    ''' 2000 on and an amount with two decimals.
    ''' </summary>
    Private Function onkoRiviSopiva(ByVal i As Integer) As Boolean
        ' Both the date check and the year come from column 1 and use the cell's value as it
        ' stands.
        If Not fe_isdate(ResultGrid.Item(1, i).Value) Then
            Return False
        Else
            If Year(ResultGrid.Item(1, i).Value) < 2000 Then
                Return False
            End If
        End If

        ' The amount must have its third character from the end as "," or "."; for example "12,5"
        ' fails because that character is "1". An amount shorter than three characters makes
        ' Substring throw, which the caller treats as unfit.
        Dim summa As String = SisainenTrim(ResultGrid.Item(9, i).Value)
        If (summa.Substring(summa.Length - 3, 1) <> "," And summa.Substring(summa.Length - 3, 1) <> ".") Then
            Return False
        Else
            ' With both separators removed, the amount must be digits only and nonzero. The one
            ' zero accepted is exactly "0,00".
            summa = summa.Replace(",", "")
            summa = summa.Replace(".", "")
            If vainNumerot(summa) <> summa Or fe_yleisVal(summa) = 0 Then
                If SisainenTrim(ResultGrid.Item(9, i).Value) <> "0,00" Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The totals of deposits and withdrawals (or debits and credits), the row count and the
    ''' closing balance in lblPanotYht, lblOtotYht and lblRivejaKpl, from the grid as it stands.
    ''' </summary>
    Private Sub LaskeYhteissummat()
        ' panoKertyma and PanoLkm sum the rows where the tracked account is the debit,
        ' and they are shown as "Panot" (or "Debet"). otoKertyma and OtoLkm sum
        ' the credit side and are shown as "Otot" (or "Kredit"). The tracked account is
        ' txtOstovelkatili for "osto", txtMyyntisaamistili for "myynti", any account other
        ' than "****" for "dk", and txtTili otherwise. Split rows are included, because
        ' splitting has already run.
        Dim panoKertyma As Double = 0
        Dim otoKertyma As Double = 0
        Dim PanoLkm As Long = 0
        Dim OtoLkm As Long = 0
        For i = 0 To ResultGrid.Rows.Count - 1
            Select Case gTulkinnanTyyppi
                Case "osto"
                    If ResultGrid.Item(7, i).Value = txtOstovelkatili.Text Then
                        panoKertyma = panoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        PanoLkm = PanoLkm + 1
                    End If
                    If ResultGrid.Item(8, i).Value = txtOstovelkatili.Text Then
                        otoKertyma = otoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        OtoLkm = OtoLkm + 1
                    End If
                Case "myynti"
                    If ResultGrid.Item(7, i).Value = txtMyyntisaamistili.Text Then
                        panoKertyma = panoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        PanoLkm = PanoLkm + 1
                    End If
                    If ResultGrid.Item(8, i).Value = txtMyyntisaamistili.Text Then
                        otoKertyma = otoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        OtoLkm = OtoLkm + 1
                    End If
                Case "dk"
                    If ResultGrid.Item(7, i).Value <> "****" Then
                        panoKertyma = panoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        PanoLkm = PanoLkm + 1
                    End If
                    If ResultGrid.Item(8, i).Value <> "****" Then
                        otoKertyma = otoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        OtoLkm = OtoLkm + 1
                    End If
                Case Else ' tili-pankki
                    If ResultGrid.Item(7, i).Value = txtTili.Text Then
                        panoKertyma = panoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        PanoLkm = PanoLkm + 1
                    End If
                    If ResultGrid.Item(8, i).Value = txtTili.Text Then
                        otoKertyma = otoKertyma + fe_yleisVal(ResultGrid.Item(9, i).Value)
                        OtoLkm = OtoLkm + 1
                    End If
            End Select
        Next
        lblRivejaKpl.Text = "Rivejä: " & ResultGrid.Rows.Count & " kpl"
        ' When both totals are zero, the labels are left as they are unless both are empty; only
        ' then is the placeholder shown. cmdLaskePanotOtot empties them first so that the
        ' placeholder appears.
        If panoKertyma <> 0 Or otoKertyma <> 0 Then
            If gTulkinnanTyyppi = "dk" Then
                lblPanotYht.Text = "Debet " & PanoLkm & " kpl, yhteensä     " & panoKertyma.ToString("### ### ##0.00")
                lblOtotYht.Text = "Kredit " & OtoLkm & " kpl, yhteensä     " & otoKertyma.ToString("### ### ##0.00")
            Else
                lblPanotYht.Text = "Panot " & PanoLkm & " kpl, yhteensä     " & panoKertyma.ToString("### ### ##0.00")
                lblOtotYht.Text = "Otot " & OtoLkm & " kpl, yhteensä     " & otoKertyma.ToString("### ### ##0.00")
                If gTulkinnanTyyppi = "myynti" Then
                    lblRivejaKpl.Text = "Tilille " & txtMyyntisaamistili.Text & " kirjattu " & (panoKertyma - otoKertyma).ToString("### ### ##0.00") & "             " & lblRivejaKpl.Text
                Else
                    ' Loppusaldo is Alkusaldo plus the deposits minus the withdrawals; for example
                    ' 1000 + 250 - 100 gives 1150. It is shown only when txtAlkuSaldo holds text.
                    If txtAlkuSaldo.Text.Trim() <> "" Then lblRivejaKpl.Text = "Alkusaldo " & fe_yleisVal(txtAlkuSaldo.Text).ToString("### ### ##0.00") & ", Loppusaldo " & (fe_yleisVal(txtAlkuSaldo.Text) + panoKertyma - otoKertyma).ToString("### ### ##0.00") & "             " & lblRivejaKpl.Text
                End If
            End If
        Else 'Tulkinta ei ole käynnistynyt
            If lblPanotYht.Text = "" And lblOtotYht.Text = "" Then
                lblPanotYht.Text = "(aseta gTulkinnantyyppi)"
            End If
        End If
        If gTulkinnanTyyppi = "dk" Then
            If panoKertyma = otoKertyma Then
            Else
                ' With unequal sides, the difference, its half and its double are prefixed to the
                ' row count; debits 500 and credits 300 give 200, 100 and 400.
                lblRivejaKpl.Text = "DK-Ero " & Format(panoKertyma - otoKertyma, "### ### ##0.00") & ", josta puolet:  " & Format((panoKertyma - otoKertyma) / 2, "### ### ##0.00") & "  ja tuplat: " & Format((panoKertyma - otoKertyma) * 2, "### ### ##0.00") & "   " & lblRivejaKpl.Text
            End If
        End If

        ' The totals label sits 40 pixels right of cmdKTL, and the other two labels are
        ' right-aligned to its right edge.
        lblPanotYht.Left = cmdKTL.Left + cmdKTL.Width + 40
        lblOtotYht.Left = lblPanotYht.Left + lblPanotYht.Width - lblOtotYht.Width
        lblRivejaKpl.Left = lblPanotYht.Left + lblPanotYht.Width - lblRivejaKpl.Width
    End Sub

    '*** Vastatilit (grdVastatilit, dsVastatilit)

    Private Sub cmdTallenna_Click(sender As Object, e As EventArgs) Handles cmdTallenna.Click
        ' Without a file name yet, the name is asked as "Tallenna nimellä" asks it.
        If lblVastatilitiedosto.Text.Substring(0, 7) = "(avatun" Then
            ' The other handler saves under a chosen name.
            cmdVastatilitTallenna_Click(sender, e)
        Else
            ' The schema is left out of the written XML.
            dsVastatilit.WriteXml(lblVastatilitiedosto.Text, XmlWriteMode.IgnoreSchema)
            mTartteeTallentaaVastatilit = False
        End If
    End Sub

    ''' <summary>
    ''' Unsaved rules are offered for saving before they are replaced.
    ''' </summary>
    Private Sub TarjoaVastatilienTallennus()
        If mTartteeTallentaaVastatilit Then
            ' Declining keeps the unsaved rules only until the caller replaces them.
            If MsgBox("Tallennetaanko vastatilimääritykset " + lblVastatilitiedosto.Text + "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' cmdTallenna is passed as the sender so that the handler runs as if the button
                ' had been clicked.
                cmdTallenna_Click(cmdTallenna, EventArgs.Empty)
            End If
        End If
    End Sub

    Private Sub cmdUusi_Click(sender As Object, e As EventArgs) Handles cmdUusi.Click
        TarjoaVastatilienTallennus()
        dsVastatilit.Clear()
        ' cmdTallenna recognises this placeholder by its "(avatun" prefix and then asks for a
        ' name.
        lblVastatilitiedosto.Text = "(avatun vastatilitiedoston nimi)"
        mTartteeTallentaaVastatilit = False
    End Sub

    Private Sub cmdAvaaViimeisimmista_Click(sender As Object, e As EventArgs) Handles cmdAvaaViimeisimmista.Click
        ' Nothing happens without a chosen row or file name, so the current rules are neither
        ' offered for saving nor cleared.
        If grdViimeisimmatVastatilitiedostot.CurrentRow Is Nothing Then Exit Sub
        Dim tiedosto As String = grdViimeisimmatVastatilitiedostot.CurrentRow.Cells(0).Value & ""
        If tiedosto = "" Then Exit Sub
        TarjoaVastatilienTallennus()
        Try
            ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
            grdVastatilit.AllowUserToAddRows = False
            ' No file is named while the rules are cleared, so that a failed read leaves none to be saved over.
            lblVastatilitiedosto.Text = "(avatun vastatilitiedoston nimi)"
            dsVastatilit.Clear()
            ' ReadXml(String) takes the name as a URI, which Mono refuses for the program's folder ":\winyr\" on Linux.
            dsVastatilit.ReadXml(New System.IO.StringReader(System.IO.File.ReadAllText(tiedosto)))
            grdVastatilit.AllowUserToAddRows = True
            lblVastatilitiedosto.Text = tiedosto
            mTartteeTallentaaVastatilit = False
        Catch ex As Exception
            ' If the read fails, the rules stay cleared and the file name stays as the
            ' placeholder; only the new-row line is restored before the error text is shown.
            grdVastatilit.AllowUserToAddRows = True
            MessageBox.Show(Err.Description)
        End Try
    End Sub

    Private Sub cmdKopioiVas_Click(sender As Object, e As EventArgs) Handles cmdKopioiVas.Click
        ' The last row of grdVastatilit is the empty new-row line.
        gridi_Leikepoydalle(grdVastatilit, False, grdVastatilit.Rows.Count - 1)
    End Sub

    Private Sub cmdLiitaVas_Click(sender As Object, e As EventArgs) Handles cmdLiitaVas.Click
        ' Rows "text<TAB>account" are appended to the rules.
        ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
        grdVastatilit.AllowUserToAddRows = False
        For Each rivi As String In Clipboard.GetText.Replace(vbCr, "").Split(vbLf)
            If rivi.Trim <> "" Then
                Dim osat() As String = rivi.Split(vbTab)
                ' A row without a tab gets an empty account.
                dtVastatilit.Rows.Add(osat(0), If(osat.Length > 1, osat(1), ""))
                ' Blank lines are skipped and do not mark the rules as changed.
                mTartteeTallentaaVastatilit = True
            End If
        Next
        grdVastatilit.AllowUserToAddRows = True
    End Sub

    Private Sub btnMuodostaMakro_Click(sender As Object, e As EventArgs) Handles btnMuodostaMakro.Click
        ' The selected rows (all rows when none is selected) become the split macro that
        ' cmdTulkitse expands: the ten columns joined by "/", the rows by "#".
        Dim rivit As New List(Of Integer)
        ' A row is collected once, however many of its cells are selected.
        For Each solu As DataGridViewCell In ResultGrid.SelectedCells
            If Not rivit.Contains(solu.RowIndex) Then rivit.Add(solu.RowIndex)
        Next
        ' With no selection, every grid row goes into the macro.
        If rivit.Count = 0 Then rivit.AddRange(Enumerable.Range(0, ResultGrid.Rows.Count))
        ' Sorting keeps the grid's order whatever order the cells were selected in.
        rivit.Sort()
        Dim osat As New List(Of String)
        For Each i In rivit
            ' An empty cell becomes an empty field, so every row always gives exactly ten fields
            ' and nine slashes.
            osat.Add(String.Join("/", Enumerable.Range(0, 10).Select(Function(j) CStr(ResultGrid.Item(j, i).Value & ""))))
        Next
        Dim makro As String = String.Join("#", osat)
        ' On the new-row line, or with no current rule, the macro becomes a new rule with empty
        ' text; otherwise it replaces the current rule's account column.
        If grdVastatilit.CurrentRow Is Nothing OrElse grdVastatilit.CurrentRow.IsNewRow Then
            ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
            grdVastatilit.AllowUserToAddRows = False
            dtVastatilit.Rows.Add("", makro)
            grdVastatilit.AllowUserToAddRows = True
        Else
            grdVastatilit.CurrentRow.Cells(1).Value = makro
        End If
        mTartteeTallentaaVastatilit = True
    End Sub

    Private Sub btnAvaaMakro_Click(sender As Object, e As EventArgs) Handles btnAvaaMakro.Click
        If grdVastatilit.CurrentRow Is Nothing Then Exit Sub
        Dim makro As String = grdVastatilit.CurrentRow.Cells(1).Value & ""
        ' The grid is widened to ten columns so that a macro can be expanded into an empty grid.
        If ResultGrid.ColumnCount < 10 Then ResultGrid.ColumnCount = 10
        For Each osa As String In makro.Split("#")
            Dim kentat() As String = osa.Split("/")
            ' ReDim Preserve pads a row with fewer than ten fields with empty values and cuts off
            ' any beyond the tenth.
            ReDim Preserve kentat(9)
            ' The rows are appended after any rows already in the grid.
            ResultGrid.Rows.Add(kentat)
        Next
    End Sub

    '*** Lähdeaineisto (txtLahdeAineisto)

    Private Sub cmdTyhjenna_Click(sender As Object, e As EventArgs) Handles cmdTyhjenna.Click
        txtLahdeAineisto.Text = ""
    End Sub

    Private Sub cmdLiita_Click(sender As Object, e As EventArgs) Handles cmdLiita.Click
        txtLahdeAineisto.Text = Clipboard.GetText
    End Sub

    Private Sub cmdLiitaPoistaen_Click(sender As Object, e As EventArgs) Handles cmdLiitaPoistaen.Click
        If txtPoistaLiitettaessa.Text = "" Then
            txtLahdeAineisto.Text = Clipboard.GetText
        Else
            ' Every occurrence of the text in txtPoistaLiitettaessa is removed before the text is
            ' shown.
            txtLahdeAineisto.Text = Clipboard.GetText.Replace(txtPoistaLiitettaessa.Text, "")
        End If
    End Sub

    Private Sub cmdLiitaUTF8_Click(sender As Object, e As EventArgs) Handles cmdLiitaUTF8.Click
        ' The Unicode minus sign (U+2212) becomes an ordinary "-".
        txtLahdeAineisto.Text = Clipboard.GetText.Replace(ChrW(&H2212), "-")
    End Sub

    Private Sub cmdAvaaAlkuperainen_Click(sender As Object, e As EventArgs) Handles cmdAvaaAlkuperainen.Click
        Dim avaa As New OpenFileDialog()
        ' The dialog opens in the folder of the last opened file when that folder still exists.
        If System.IO.Directory.Exists(fe_PaljasHakemisto(lblTiedostonimi.Text)) Then avaa.InitialDirectory = fe_PaljasHakemisto(lblTiedostonimi.Text)
        avaa.Filter = "Tekstitiedostot (*.txt;*.csv)|*.txt;*.csv|Kaikki tiedostot (*.*)|*.*"
        If avaa.ShowDialog() = DialogResult.OK Then
            ' The file is read with Encoding.Default, and only then is the optional conversion of
            ' DOS letters applied.
            Dim teksti As String = System.IO.File.ReadAllText(avaa.FileName, System.Text.Encoding.Default)
            If chkMuunnaAakkoset.Checked Then teksti = sepa_DosSkanditWiniksi(teksti)
            txtLahdeAineisto.Text = teksti
            lblTiedostonimi.Text = avaa.FileName
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim avaa As New OpenFileDialog()
        avaa.Filter = "Kaikki tiedostot (*.*)|*.*"
        If avaa.ShowDialog() = DialogResult.OK Then
            ' The converted text lies in gAppPath & "~unicode.tmp" as one length-prefixed string.
            merkisto_LueANSItiedostoUnicodeTiedostoksi(avaa.FileName)
            Using lukija As New System.IO.BinaryReader(System.IO.File.OpenRead(gAppPath & "~unicode.tmp"))
                ' ReadString reads the length prefix and then that many characters.
                txtLahdeAineisto.Text = lukija.ReadString
            End Using
            lblTiedostonimi.Text = avaa.FileName
        End If
    End Sub

    '*** Tulkintatulos (ResultGrid)

    Private Sub cmdKaannaSelite1Selite2_Click(sender As Object, e As EventArgs) Handles cmdKaannaSelite1Selite2.Click
        ' The same swap serves the descriptions, here, and Debet and Kredit, in cmdVaihdaDK.
        VaihdaSarakkeet(5, 6)
    End Sub

    Private Sub cmdVaihdaDK_Click(sender As Object, e As EventArgs) Handles cmdVaihdaDK.Click
        VaihdaSarakkeet(7, 8)
    End Sub

    Private Sub VaihdaSarakkeet(ByVal eka As Integer, ByVal toka As Integer)
        For i = 0 To ResultGrid.Rows.Count - 1
            ' The value is held in apu so that the first column is not lost before it is copied
            ' into the second.
            Dim apu As Object = ResultGrid.Item(eka, i).Value
            ResultGrid.Item(eka, i).Value = ResultGrid.Item(toka, i).Value
            ResultGrid.Item(toka, i).Value = apu
        Next
    End Sub

    Private Sub cmdTyhjennaSelite2_Click(sender As Object, e As EventArgs) Handles cmdTyhjennaSelite2.Click
        For i = 0 To ResultGrid.Rows.Count - 1
            ResultGrid.Item(6, i).Value = ""
        Next
    End Sub

    Private Sub cmdTyhjennaLajiJaKustP_Click(sender As Object, e As EventArgs) Handles cmdTyhjennaLajiJaKustP.Click
        For i = 0 To ResultGrid.Rows.Count - 1
            ResultGrid.Item(2, i).Value = ""
            ResultGrid.Item(3, i).Value = ""
        Next
    End Sub

    Private Sub cmdSiirraLsnoTosno_Click(sender As Object, e As EventArgs) Handles cmdSiirraLsnoTosno.Click
        For i = 0 To ResultGrid.Rows.Count - 1
            ResultGrid.Item(0, i).Value = ResultGrid.Item(4, i).Value
        Next
    End Sub

    Private Sub cmdSiirraSelite2Lsno_Click(sender As Object, e As EventArgs) Handles cmdSiirraSelite2Lsno.Click
        For i = 0 To ResultGrid.Rows.Count - 1
            ResultGrid.Item(4, i).Value = ResultGrid.Item(6, i).Value
        Next
    End Sub

    Private Sub btnSiivoaOy_Click(sender As Object, e As EventArgs) Handles btnSiivoaOy.Click
        ' The company-form words Oy and Oyj go from both descriptions, in any case.
        For i = 0 To ResultGrid.Rows.Count - 1
            For j = 5 To 6
                Dim selite As String = ResultGrid.Item(j, i).Value & ""
                ' The word is replaced only when it stands alone, between whitespace or at either
                ' end, so a name such as "Oyster" keeps its letters.
                selite = System.Text.RegularExpressions.Regex.Replace(selite, "(^|\s)Oyj?(?=\s|$)", " ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Runs of whitespace left by the removal collapse to a single space, and the ends
                ' are trimmed.
                ResultGrid.Item(j, i).Value = System.Text.RegularExpressions.Regex.Replace(selite, "\s+", " ").Trim
            Next
        Next
    End Sub

    Private Sub cmdLisaaTyhjaRiviValiin_Click(sender As Object, e As EventArgs) Handles cmdLisaaTyhjaRiviValiin.Click
        ' The empty row goes above the current row, pushing it down.
        If ResultGrid.CurrentRow IsNot Nothing Then ResultGrid.Rows.Insert(ResultGrid.CurrentRow.Index, 1)
    End Sub

    Private Sub cmdNumeroiUudelleen_Click(sender As Object, e As EventArgs) Handles cmdNumeroiUudelleen.Click
        ' NumeroiTositteet reads row 0 without checking, so it runs only when the grid has rows.
        If ResultGrid.Rows.Count > 0 Then NumeroiTositteet()
    End Sub

    Private Sub cmdKysymysmerkkienTilalle_Click(sender As Object, e As EventArgs) Handles cmdKysymysmerkkienTilalle.Click
        KorvaaKysymysmerkit()
    End Sub

    Private Sub cmdLisaaKumuSaldo_Click(sender As Object, e As EventArgs) Handles cmdLisaaKumuSaldo.Click
        ' The balance after each transaction goes to KustP: txtTili as debit adds, as credit
        ' subtracts.
        Dim saldo As Double = fe_yleisVal(txtAlkuSaldo.Text)
        For i = 0 To ResultGrid.Rows.Count - 1
            If ResultGrid.Item(7, i).Value = txtTili.Text Then saldo = saldo + fe_yleisVal(ResultGrid.Item(9, i).Value)
            If ResultGrid.Item(8, i).Value = txtTili.Text Then saldo = saldo - fe_yleisVal(ResultGrid.Item(9, i).Value)
            ResultGrid.Item(3, i).Value = fe_mk(saldo)
        Next
    End Sub

    Private Sub cmdLaskePanotOtot_Click(sender As Object, e As EventArgs) Handles cmdLaskePanotOtot.Click
        ' Emptied labels let LaskeYhteissummat show its placeholder when both totals are zero.
        lblPanotYht.Text = ""
        lblOtotYht.Text = ""
        LaskeYhteissummat()
    End Sub

    Private Sub cmdEtsi_Click(sender As Object, e As EventArgs) Handles cmdEtsi.Click
        EtsiSolu(1)
    End Sub

    Private Sub cmdEtsiEd_Click(sender As Object, e As EventArgs) Handles cmdEtsiEd.Click
        EtsiSolu(-1)
    End Sub

    ''' <summary>
    ''' Selects the next (suunta 1) or previous (-1) cell from the current one whose text contains
    ''' txtEtsi's text; with chkHaeVainKentasta, only in the column chosen in cboHaeVainKentasta.
    ''' </summary>
    Private Sub EtsiSolu(ByVal suunta As Integer)
        Dim sarakkeita As Integer = ResultGrid.ColumnCount
        Dim soluja As Integer = ResultGrid.Rows.Count * sarakkeita
        If soluja = 0 Or txtEtsi.Text = "" Then Exit Sub
        ' The cells are numbered row by row as row times columns plus column; with ten columns,
        ' the cell at row 2, column 3 is 23. Without a current cell, a forward search starts at
        ' cell 0.
        Dim kohta As Integer = -suunta
        If ResultGrid.CurrentCell IsNot Nothing Then kohta = ResultGrid.CurrentCell.RowIndex * sarakkeita + ResultGrid.CurrentCell.ColumnIndex
        For n = 1 To soluja
            Dim k As Integer = kohta + n * suunta
            ' The search stops at either end of the grid and does not wrap around.
            If k < 0 Or k >= soluja Then Exit For
            Dim sarake As Integer = k Mod sarakkeita
            ' cboHaeVainKentasta's index is compared directly with the column index.
            If chkHaeVainKentasta.Checked And sarake <> cboHaeVainKentasta.SelectedIndex Then Continue For
            ' UCase on both sides makes the match case-insensitive; an empty cell reads as "".
            If UCase(ResultGrid.Item(sarake, k \ sarakkeita).Value & "").Contains(UCase(txtEtsi.Text)) Then
                ResultGrid.CurrentCell = ResultGrid.Item(sarake, k \ sarakkeita)
                Exit Sub
            End If
        Next
        MsgBox("Ei löytynyt: " & txtEtsi.Text)
    End Sub

    Private Sub cmdEtsiSeuraavaEpasopivaRivi_Click(sender As Object, e As EventArgs) Handles cmdEtsiSeuraavaEpasopivaRivi.Click
        Dim alku As Integer = 0
        ' The search starts from the row after the current cell, so repeated clicks step through
        ' the unfit rows.
        If ResultGrid.CurrentCell IsNot Nothing Then alku = ResultGrid.CurrentCell.RowIndex + 1
        For i = alku To ResultGrid.Rows.Count - 1
            Dim sopiva As Boolean = False
            ' A row that makes the test throw (an amount under three characters) is unfit too.
            Try
                sopiva = onkoRiviSopiva(i)
            Catch
            End Try
            If Not sopiva Then
                ' Selecting the date cell scrolls the unfit row into view.
                ResultGrid.CurrentCell = ResultGrid.Item(1, i)
                Exit Sub
            End If
        Next
        MsgBox("Epäsopivia rivejä ei löytynyt")
    End Sub

    '*** Tulkintatulos tiedostoon: rivi riviä kohti, sarakkeet sarkaimin erotettuina

    Private Sub cmdTallennaTulkinta_Click(sender As Object, e As EventArgs) Handles cmdTallennaTulkinta.Click
        ' The timestamp in the name keeps each save in a new file in gJuurenPolku.
        TallennaTulkinta(gJuurenPolku & "tulkinta" & Format(Now(), "yyyyMMdd_HHmmss") & ".txt")
    End Sub

    Private Sub cmdTallennaTulkintaNimella_Click(sender As Object, e As EventArgs) Handles cmdTallennaTulkintaNimella.Click
        Dim tallenna As New SaveFileDialog()
        tallenna.InitialDirectory = gJuurenPolku
        tallenna.Filter = "Tulkintatulokset (*.txt)|*.txt|Kaikki tiedostot (*.*)|*.*"
        If tallenna.ShowDialog() = DialogResult.OK Then TallennaTulkinta(tallenna.FileName)
    End Sub

    Private Sub TallennaTulkinta(ByVal tiedosto As String)
        Dim rivit As New List(Of String)
        For i = 0 To ResultGrid.Rows.Count - 1
            ' Every grid column is written, joined by tabs, so LueTulkinta reads the file back
            ' into the same ten columns.
            rivit.Add(String.Join(vbTab, Enumerable.Range(0, ResultGrid.ColumnCount).Select(Function(j) CStr(ResultGrid.Item(j, i).Value & ""))))
        Next
        System.IO.File.WriteAllLines(tiedosto, rivit)
        lblStatus.Text = "Tallennettu " & tiedosto
        ' Process.Start opens the file in the program associated with its extension.
        If chkAvaaTallennettuTulkintatulosMuistiossa.Checked Then Process.Start(tiedosto)
    End Sub

    Private Sub cmdLueTulkinta_Click(sender As Object, e As EventArgs) Handles cmdLueTulkinta.Click
        Dim avaa As New OpenFileDialog()
        avaa.InitialDirectory = gJuurenPolku
        avaa.Filter = "Tulkintatulokset (*.txt)|*.txt|Kaikki tiedostot (*.*)|*.*"
        If avaa.ShowDialog() = DialogResult.OK Then LueTulkinta(avaa.FileName)
    End Sub

    Private Sub LueTulkinta(ByVal tiedosto As String)
        ' Reading replaces the grid's rows rather than appending to them.
        ResultGrid.Rows.Clear()
        ResultGrid.ColumnCount = 10
        For Each rivi As String In System.IO.File.ReadAllLines(tiedosto)
            ResultGrid.Rows.Add(rivi.Split(vbTab))
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim tallenna As New SaveFileDialog()
        tallenna.InitialDirectory = gJuurenPolku
        tallenna.Filter = "CSV (*.csv)|*.csv|Kaikki tiedostot (*.*)|*.*"
        ' gridi_Exceliin writes the whole grid to the chosen file.
        If tallenna.ShowDialog() = DialogResult.OK Then gridi_Exceliin(ResultGrid, tallenna.FileName)
    End Sub

    '*** KTL: saapuvat viitemaksut reskontraa varten

    Private Sub cmdKTL_Click(sender As Object, e As EventArgs) Handles cmdKTL.Click
        Dim tallenna As New SaveFileDialog()
        tallenna.InitialDirectory = gJuurenPolku
        tallenna.Filter = "KTL-tiedostot (*.ktl)|*.ktl|Kaikki tiedostot (*.*)|*.*"
        ' Each record from KTLrivit becomes a line of its own.
        If tallenna.ShowDialog() = DialogResult.OK Then System.IO.File.WriteAllLines(tallenna.FileName, KTLrivit())
    End Sub

    ''' <summary>
    ''' The deposits whose Selite2 is a reference number, as KTL records of 90 characters: the
    ''' batch record "0", a reference record "3" a payment (account, booking and payment date
    ''' yymmdd, archive id, reference, payer, amount in cents) and the sum record "9". Demo mode
    ''' takes two payments at most.
    ''' </summary>
    Friend Function KTLrivit() As List(Of String)
        Dim rivit As New List(Of String)
        Dim summa As Long = 0
        ' The batch record holds "0", the creation time as yyMMddHHmm, and a fixed tail, padded or
        ' cut to 90 characters.
        rivit.Add(PadRightOrTruncate("0" & Format(Now(), "yyMMddHHmm") & "00" & Space(9) & "1", 90))
        For i = 0 To ResultGrid.Rows.Count - 1
            Dim viite As String = SisainenTrim(ResultGrid.Item(6, i).Value & "")
            ' Only deposits count: rows whose Debet is txtTili and whose Selite2, with internal
            ' spaces handled by SisainenTrim, passes fe_onkoviite.
            If ResultGrid.Item(7, i).Value = txtTili.Text And fe_onkoviite(viite) Then
                ' rivit already holds the batch record, so a count above 2 means two payments have
                ' been taken.
                If gDemoversio And rivit.Count > 2 Then Exit For
                Dim pvm As String = Format(CDate(ResultGrid.Item(1, i).Value), "yyMMdd")
                ' Rounding turns the amount into whole cents, so a product such as 150,25 * 100
                ' coming out just under 15025 still gives 15025.
                Dim sentit As Long = Math.Round(fe_yleisVal(ResultGrid.Item(9, i).Value) * 100)
                summa = summa + sentit
                ' The account's digits are zero-padded to 14; the booking date is repeated as the
                ' payment date; the Tosno serves as the archive id in 16 characters; the reference
                ' is zero-padded to 20; and Selite1 is the payer in 12 characters.
                rivit.Add("3" & ZeroPadLeft(vainNumerot(txtTili.Text), 14) & pvm & pvm & PadRightOrTruncate(ResultGrid.Item(0, i).Value & "", 16) &
                          ZeroPadLeft(viite, 20) & PadRightOrTruncate(ResultGrid.Item(5, i).Value & "", 12) & "1 " & ZeroPadLeft(sentit.ToString, 10) & "0  ")
            End If
        Next
        ' rivit.Count - 1 is the number of payment records, since the batch record is excluded and
        ' the sum record is not yet added. For example, two payments of 15025 and 10000 cents give
        ' "9", "000002", "00000025025" and seventeen zeros.
        rivit.Add(PadRightOrTruncate("9" & ZeroPadLeft((rivit.Count - 1).ToString, 6) & ZeroPadLeft(summa.ToString, 11) & New String("0", 17), 90))
        Return rivit
    End Function

    '*** Valinnat ja käyttöönottoavain

    Private Sub cmdTallennaValinnat_Click(sender As Object, e As EventArgs) Handles cmdTallennaValinnat.Click
        Dim tallenna As New SaveFileDialog()
        tallenna.InitialDirectory = gSoftanPolku
        tallenna.FileName = "verkkote.oma"
        tallenna.Filter = "Valinnat (*.oma)|*.oma|Kaikki tiedostot (*.*)|*.*"
        ' se_TallennaFormi stores the form's choices in the chosen file, by default verkkote.oma
        ' in gSoftanPolku.
        If tallenna.ShowDialog() = DialogResult.OK Then se_TallennaFormi(tallenna.FileName, Me)
    End Sub

    Private Sub cmdLueValinnat_Click(sender As Object, e As EventArgs) Handles cmdLueValinnat.Click
        Dim avaa As New OpenFileDialog()
        avaa.InitialDirectory = gSoftanPolku
        avaa.FileName = "verkkote.oma"
        avaa.Filter = "Valinnat (*.oma)|*.oma|Kaikki tiedostot (*.*)|*.*"
        ' se_LueFormi reads the choices back into this form.
        If avaa.ShowDialog() = DialogResult.OK Then se_LueFormi(avaa.FileName, Me, 1)
    End Sub

    Private Sub cmdSyotaKayttoonottovain_Click(sender As Object, e As EventArgs) Handles cmdSyotaKayttoonottovain.Click
        ' The key is accepted exactly as frmMDI's Load accepts it; any other answer keeps demo mode.
        Dim aspolku As String = FileIO.FileSystem.CurrentDirectory.Substring(0, 1) & ":\asterits\syscore.oma"
        Dim avain As String = InputBox("Syötä vuoden 2026 käyttöönottoavain" & vbLf & vbLf & "KÄYTTÖÖNOTTOAVAIN:", "Tapahtumat netistä Taldania Kirjanpitoon, ver: " & gVersioPvm)
        If avain = "<KAYTTOONOTTOAVAIN_2026>" Or avain = "<KAYTTOONOTTOAVAIN_ERITYIS>" Then
            ' Accepting one of these two keys also creates the folder and writes the file that the
            ' path names.
            System.IO.Directory.CreateDirectory(FileIO.FileSystem.CurrentDirectory.Substring(0, 1) & ":\asterits")
            System.IO.File.WriteAllText(aspolku, "Allowed processors 8" & vbCrLf)
            gDemoversio = False
        ElseIf avain = "<KAYTTOONOTTOAVAIN_2025>" And Format(Now(), "yyyyMM") < "202603" Then
            gDemoversio = False
        Else
            MsgBox("Käyttöönottoavain ei kelpaa. Jatketaan esittelytilassa.", MsgBoxStyle.OkOnly, "DEMOTILA")
            Exit Sub
        End If
        ' Once the key is accepted, full copying with headers is enabled, the buttons get their
        ' full texts, the demo prefix leaves the title and the key button is hidden.
        ResultGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        cmdLeikepoydalle.Text = "Kopioi leikepöydälle"
        cmdKTL.Text = "Tallenna KTL:ksi reskontraa varten"
        Text = Text.Replace("Demoversio - ", "")
        cmdSyotaKayttoonottovain.Visible = False
    End Sub

    '*** Sopivan tulkintaohjeen etsintä

    Private Sub cmdEtsiTulkintaohje_Click(sender As Object, e As EventArgs) Handles cmdEtsiTulkintaohje.Click
        ' Starting from 0, 0, 0 tries every combination from the top of the lists.
        EtsiSopivaTulkintaohje(0, 0, 0)
    End Sub

    Private Sub cmdEtsiSeuraavaSopivaTulkintaohje_Click(sender As Object, e As EventArgs) Handles cmdEtsiSeuraavaSopivaTulkintaohje.Click
        ' The +1 skips the current copy method. If that passes the end of its list, the search
        ' goes on with the next format.
        EtsiSopivaTulkintaohje(cboPankki.SelectedIndex, cboVerkkopankkimuoto.SelectedIndex, cboKopiointitapa.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Tries every source, format and copy method in the order of the lists, from the given
    ''' choice on, running cmdTulkitse in search mode, and stops at the first whose result is
    ''' "sopiva", leaving that choice selected with its result in the grid.
    ''' </summary>
    Private Sub EtsiSopivaTulkintaohje(ByVal pankki As Integer, ByVal muoto As Integer, ByVal tapa As Integer)
        ' The flag stays set through every cmdTulkitse click of this search and is cleared in
        ' Finally, even after Exit Sub or an exception.
        mEtsitaanSopivaaTulkintaohjetta = True
        ' Whether the text is TITO is found out once a search.
        mTulkitaankoTITO = "ei vielä kysytty"
        lblStatus.Text = ""
        Try
            ' Only the starting source begins at the given format, and only the starting source
            ' and format begin at the given method; every later list starts at 0. For example, a
            ' start of 2, 1, 3 tries 2/1/3 onward, then 2/2/0, then 3/0/0.
            For p = Math.Max(pankki, 0) To cboPankki.Items.Count - 1
                cboPankki.SelectedIndex = p
                For m = If(p = pankki, Math.Max(muoto, 0), 0) To cboVerkkopankkimuoto.Items.Count - 1
                    cboVerkkopankkimuoto.SelectedIndex = m
                    For k = If(p = pankki And m = muoto, Math.Max(tapa, 0), 0) To cboKopiointitapa.Items.Count - 1
                        cboKopiointitapa.SelectedIndex = k
                        ' The result is emptied before each click, so a "sopiva" left from an
                        ' earlier attempt cannot stop the search.
                        mTulkintaTulos = ""
                        cmdTulkitse.PerformClick()
                        If mTulkintaTulos = "sopiva" Then Exit Sub
                        ' The pause is offered only when the attempt produced rows; answering No
                        ' leaves that unfit choice and its rows in place.
                        If chkTaukoTulkinnassa.Checked And ResultGrid.Rows.Count > 0 Then
                            If MsgBox("Tulkintaohje " & cboPankki.Text & " / " & cboVerkkopankkimuoto.Text & " / " & cboKopiointitapa.Text & " ei sopinut. Jatketaanko etsintää?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                        End If
                    Next
                Next
            Next
            ' The status is set only when every remaining combination has been tried.
            lblStatus.Text = "Sopivaa tulkintaohjetta ei löytynyt"
        Finally
            mEtsitaanSopivaaTulkintaohjetta = False
        End Try
    End Sub

End Class
