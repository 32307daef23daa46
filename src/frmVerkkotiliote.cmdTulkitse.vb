' Turns text pasted or loaded from a bank, card or bookkeeping export into a ten-column voucher
' grid each time the interpret button is clicked. The handler first checks that bank, format and
' copy method are chosen, asks before discarding an existing result and saves the counter-account
' mapping table. It then calls one interpreter, chosen through three nested exact-text selections.
' After that it runs a fixed chain of passes over the rows in ResultGrid: forced date, cell
' cleanup and letter repair, filtering by own account, letter case, Lsno from Selite2, four
' counter-account matching passes with defaults, date reformatting, optional renumbering and
' splitting of rows whose account cell holds a split specification. Later passes rely on earlier
' ones, so their order matters. In search mode the outcome goes into mTulkintaTulos instead of
' message boxes, and totals and demo limits are applied at the end.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every press, including repeated presses that rebuild the result from scratch. Only
    ''' the mapping table and the saved form settings carry over between runs. When
    ''' mEtsitaanSopivaaTulkintaohjetta is set, the confirmation is skipped and errors are recorded
    ''' in mTulkintaTulos instead of being shown.
    ''' </summary>
    Private Sub cmdTulkitse_Click(sender As System.Object, e As System.EventArgs) Handles cmdTulkitse.Click
        ' The copy button is enabled at the very start, before validation, so it ends up enabled
        ' even when the run stops at a missing selection.
        If cmdLeikepoydalle.Enabled = False Then cmdLeikepoydalle.Enabled = True
        ' gTulkinnanTyyppi is emptied before any interpreter runs, so a value set during an
        ' earlier run cannot leak into this one.
        gTulkinnanTyyppi = ""

        ' The three selections are checked in order: bank, format, copy method. The first empty
        ' one shows its message and returns. This happens before the grid, the mapping file or the
        ' button caption is changed, so an incomplete selection leaves everything as it was.
        If cboPankki.Text = "" Then
            MsgBox("Valitse pankki")
            Exit Sub
        End If
        If cboVerkkopankkimuoto.Text = "" Then
            MsgBox("Valitse verkkopankkimuoto")
            Exit Sub
        End If
        If cboKopiointitapa.Text = "" Then
            MsgBox("Valitse kopiointitapa")
            Exit Sub
        End If

        ' The overwrite question is asked only outside search mode, only with the checkbox ticked
        ' and only when the grid already holds rows. vbDefaultButton2 makes No the default, and
        ' answering No returns with the old result and the old button caption intact.
        If mEtsitaanSopivaaTulkintaohjetta = False Then
            If chkKysyEnnenKorvausta.Checked Then
                If ResultGrid.Rows.Count > 0 Then
                    If MsgBox("Päivitetään tulkintatulos. Jos olet tehnyt tulkintatulokseen muutoksia, ne katoavat. Päivitetäänkö silti ?", vbYesNo + vbDefaultButton2, "PÄIVITETÄÄN TULKINTATULOS") = vbNo Then
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' DoEvents lets the form repaint the new caption before the long synchronous work begins.
        ' It also handles any other queued input at this point, so clicks made meanwhile are
        ' processed before interpretation starts.
        cmdTulkitse.Text = "tulkitsen .."
        Application.DoEvents()

        ' With user-added rows switched off, the grid has no trailing new-row entry. Every loop
        ' below that runs to Rows.Count - 1 therefore visits interpreted rows only and never an
        ' empty placeholder.
        ResultGrid.AllowUserToAddRows = False
        lblPanotYht.Text = "" 'Tällä erottuu, onko tulkinta tullut tehtyä
        lblOtotYht.Text = ""

        ' Set to True only when the mapping table was written to the file named in
        ' lblVastatilitiedosto. While it stays False, the save dialog below is offered.
        Dim vastatilitTallennettu As Boolean = False
        ' A label starting with "(avatun" marks that no mapping file is in use, so nothing is
        ' written here and the save dialog follows. Otherwise the table goes back into the named
        ' file. When mTartteeTallentaaVastatilit is set this happens only after a Yes; when it is
        ' not set it happens without asking, so the file is rewritten on every run.
        If lblVastatilitiedosto.Text.Substring(0, 7) = "(avatun" Then
        Else
            If mTartteeTallentaaVastatilit Then
                If MsgBox("Tallennetaanko vastatilimääritykset vanhan " & lblVastatilitiedosto.Text & "-tiedoston päälle?", vbYesNo) = MsgBoxResult.Yes Then
                    ' IgnoreSchema writes only the data rows of dsVastatilit, with no inline XML
                    ' schema in the file.
                    dsVastatilit.WriteXml(lblVastatilitiedosto.Text, XmlWriteMode.IgnoreSchema)
                    mTartteeTallentaaVastatilit = False
                    vastatilitTallennettu = True
                End If
            Else
                dsVastatilit.WriteXml(lblVastatilitiedosto.Text, XmlWriteMode.IgnoreSchema)
                mTartteeTallentaaVastatilit = False
                vastatilitTallennettu = True
            End If
        End If
        ' The dialog appears when no mapping file is in use, or when the user declined to
        ' overwrite the current one. Cancelling it leaves the label and the flag unchanged, and
        ' interpretation still continues.
        If Not vastatilitTallennettu Then
            Dim objSaveFileDialog As New System.Windows.Forms.SaveFileDialog

            With objSaveFileDialog
                .InitialDirectory = Globalit.gJuurenPolku
                .Filter = "Vastatilimääritykset (*.vas)|*.vas|Kaikki tiedostot (*.*)|*.*"
                .FilterIndex = 1
                ' RestoreDirectory puts the process's current directory back after the dialog
                ' closes, so browsing to another folder does not move relative paths used
                ' elsewhere.
                .RestoreDirectory = True

                ' Without a current file the dialog proposes perus.vas in Globalit.gJuurenPolku.
                ' After a declined overwrite the name box starts empty.
                If lblVastatilitiedosto.Text.Substring(0, 7) = "(avatun" Then
                    .FileName = "perus.vas"
                End If
                If .ShowDialog = DialogResult.OK Then
                    dsVastatilit.WriteXml(.FileName, XmlWriteMode.IgnoreSchema)
                    ' After a successful save the label names the chosen file, so the next run
                    ' writes to that file without showing the dialog.
                    lblVastatilitiedosto.Text = .FileName
                    mTartteeTallentaaVastatilit = False
                End If
            End With
        End If
        ' The form is handed to EuroYht.se_TallennaFormi, together with a file name under
        ' Globalit.gSoftanPolku, before any interpreter runs. Whatever that call stores is
        ' therefore stored even when interpretation later fails.
        EuroYht.se_TallennaFormi(Globalit.gSoftanPolku & "verkkote.oma", Me)
        ' Every later pass addresses these ten columns by index: 0 Tosno, 1 date, 4 Lsno, 5 and 6
        ' the two descriptions, 7 Debet, 8 Kredit, 9 Summa. Inserting or reordering a column would
        ' need every numeric index in this method changed, including the ten-element rows built by
        ' the split pass.
        ResultGrid.ColumnCount = 10
        ResultGrid.Columns(0).HeaderText = "Tosno"
        ResultGrid.Columns(1).HeaderText = "Pvm"
        ResultGrid.Columns(2).HeaderText = "Laji"
        ResultGrid.Columns(3).HeaderText = "KustP"
        ResultGrid.Columns(4).HeaderText = "Lsno"
        ResultGrid.Columns(5).HeaderText = "Selite1"
        ResultGrid.Columns(6).HeaderText = "Selite2"
        ResultGrid.Columns(7).HeaderText = "Debet"
        ResultGrid.Columns(8).HeaderText = "Kredit"
        ResultGrid.Columns(9).HeaderText = "Summa"

        ' Only the amount column is right-aligned; all other columns keep the grid's default
        ' alignment.
        ResultGrid.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Rows are discarded here, after the mapping save and before dispatch. An interpreter that
        ' throws at once therefore leaves an empty grid rather than the previous result.
        ResultGrid.Rows.Clear()
        lblPanotYht.Text = ""
        lblOtotYht.Text = ""
        lblRivejaKpl.Text = ""

        ' Dispatch and every pass run inside this Try. An exception anywhere stops the remaining
        ' passes and jumps to the Catch at the end, and rows already written stay in the grid as
        ' they are at that moment.
        Try
            ' Dispatch matches the exact, case-sensitive text of the three combo boxes: bank, then
            ' format, then copy method. A combination with no matching Case calls nothing and
            ' raises no error, so the grid stays empty while the passes below still run on zero
            ' rows. Several labels lead to the same procedure, and some procedures take an integer
            ' or string that picks a variant.
            Select Case cboPankki.Text

                Case "Handelsbanken"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritysverkkopankki"

                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_hand_yr_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 1"
                                    tulk_hand_hlo_tapmaal() 'HUOM väärin nimetty, mutta tarkistettu, että tämä tulkinta toimii.
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_hand_hlo_tapmaal_selain_2() 'HUOM väärin nimetty, mutta tarkistettu, että tämä tulkinta toimii.
                                Case "tilitapahtumat maalaamalla, selaintyyppi 3"
                                    tulk_hand_hlo_tapmaal_selain_3() 'HUOM väärin nimetty, mutta tarkistettu, että tämä tulkinta toimii.
                                Case "tilitapahtumat tiedostoon"
                                    tulk_hand_yr_tiedostoon()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_hand_yr_pdf_verkkotiliote_maal()
                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_hand_yr_html_verkkotiliote_maal()
                                Case "Primetili"
                                    ' tulk_sp and tulk_sp2 are also reached from several other
                                    ' bank entries further down. A change inside either of them
                                    ' affects every label that calls it.
                                    tulk_sp()
                                Case "Rahamarkkinatili"
                                    tulk_sp2()
                            End Select


                        Case "Henkilöasiakkaan verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_hand_hlo_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_hand_hlo_tapmaal_selain_2()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 3"
                                    tulk_hand_hlo_tapmaal_selain_3()
                                Case "tilitapahtumat tiedostoon"
                                    tulk_hand_hlo_tiedostoon()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_hand_hlo_pdf_verkkotiliote_maal()
                                Case "Käyttötili 10/2024"
                                    tulk_Hand_Kayttotili1024()

                            End Select
                    End Select

                Case "Aktia"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritysverkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_aktia_yr_tapmaal()
                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_aktia_yr_html_verkkotiliote_maal()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_aktia_yr_pdf_verkkotiliote_maal()
                                Case "tiliote/kontoutdrag pdf"
                                    tulk_aktia_yr_pdf_kontoutdrag()
                            End Select
                        Case "Verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_aktia_hlo_tapmaal()
                                Case "etsi tilitapahtumat, maalaamalla"
                                    tulk_aktia_hlo_etsitapmaal()
                                Case "tiliote tekstitiedostona"
                                    tulk_aktia_yr_tiliote_txt()
                            End Select
                    End Select

                Case "OmaSp"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritysverkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_omasp_yr_html_verkkotiliote_maal()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_omasp_yr_pdf_verkkotiliote_maal()
                                Case "pdf-muotoinen verkkotiliote, tapa 2"
                                    tulk_omasp_yr_pdf_verkkotiliote_maal2()

                            End Select

                        Case "Yritystili"
                            Select Case cboKopiointitapa.Text

                                Case "pdf tiliote 2022/7"
                                    tulk_sp6()
                                Case "pdf tiliote 2022/8"
                                    tulk_sp5()
                                Case "pdf tiliote 2023/5 (Win 10)"
                                    tulk_sp7()
                                Case "pdf tiliote 2023/5 (Win 11)"
                                    tulk_sp()
                                Case "pdf tiliote, poimi saajan nimi"
                                    tulk_sp8()

                            End Select
                    End Select

                Case "Danske Bank"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Business Online"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_danske_busi_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_danske_business_tapmaal_selain2()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 3"
                                    tulk_danske_business_tapmaal_selain3()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 4"
                                    tulk_danske_business_tapmaal_selain4()
                                Case "tilitapahtumat tiedostoon csv, tyyppi 2"
                                    tulk_danske_csv_tapa2()
                                Case "tilitapahtumat tiedostoon csv"
                                    tulk_danske_csv()
                                Case "verkkotiliote pdf maalaamalla, tyyppi K"
                                    ' The K and K3 labels call one procedure and differ only in
                                    ' the integer passed, 0 or 2.
                                    tulk_danske_pdf_tyyppiK(0)
                                Case "verkkotiliote pdf maalaamalla, tyyppi K4"
                                    tulk_danske_pdf_tyyppiK4(0)
                                Case "verkkotiliote pdf maalaamalla, tyyppi K3"
                                    tulk_danske_pdf_tyyppiK(2)
                                Case "verkkotiliote pdf maalaamalla, tyyppi K2" 'Tämä on tehty pdf-tiliotteelle, jossa ei ole summakenttää
                                    tulk_danske_pdf_tyyppiK2()
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_danske_pdf()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 2"
                                    tulk_danske_pdf_tyyppi2()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 3"
                                    tulk_danske_pdf_tyyppi3()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 4"
                                    tulk_danske_pdf_tyyppi4()
                                Case "tulosta taulukkoon csv"
                                    tulk_danske_taulukkoon_csv()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 4b"
                                    tulk_danske_pdf_tyyppi4b()
                            End Select
                        Case "Henkilöasiakkaan verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_danske_yksit_pdf()
                                Case "verkkotiliote pdf maalaamalla, Firefox 52.0"
                                    tulk_danske_yksit_pdf_firefox52()
                            End Select
                        Case "Tiliotteita 8/24 alkaen"
                            Select Case cboKopiointitapa.Text
                                Case "Danske-tili"
                                    tulk_danske_2024_08fi()
                                Case "Danske account - Statement of Account"
                                    tulk_danske_2024_08()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 4b"
                                    tulk_danske_pdf_tyyppi4b()
                            End Select

                    End Select

                Case "BankNorwegian"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "luottokortti"
                            Select Case cboKopiointitapa.Text
                                ' This card entry reuses a procedure that also appears in another
                                ' bank's list, so both entries share its behaviour.
                                Case "tapahtumat"
                                    tulk_hand_hlo_tapmaal_selain_3() 'HUOM väärin nimetty, mutta tarkistettu, että tämä tulkinta toimii.
                            End Select
                    End Select
                Case "Nordea"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yrityksen Classic-verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla, tyyppi 2"
                                    tulk_nordea_classic_tapmaal_tyyppi2()
                                Case "tilitapahtumat maalaamalla"
                                    tulk_nordea_classic_tapmaal()

                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_nordea_cn_html_tiliote_maalaamalla()
                                Case "html-verkkotiliote maalaamalla, selain IE"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_IE()

                                Case "html-verkkotiliote maalaamalla, muoto 2"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2()
                                Case "html-verkkotiliote maalaamalla, muoto 2, selain IE"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2_selain_IE()
                                Case "html-verkkotiliote maalaamalla, muoto 2, selain Firefox"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2_selain_firefox()

                                Case "tekstimuotoinen verkkotiliote"
                                    tulk_nordea_cn_tiliote_txt()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_nordea_yr_pdf_tiliote_maalaamalla()

                            End Select
                        Case "Henkilöasiakkaan verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_nordea_hlo_tapmaal()
                                Case "tapahtumaluettelo ajalta txt"
                                    tulk_nordea_hlo_tapahtumaluettelo_ajalta_txt()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_nordea_hlo_pdf_tiliote_maalaamalla()
                                Case "pdf-tiliote 10/2025"
                                    ' Both labels call one procedure, and the 0 or 2 passed is the
                                    ' only difference between them.
                                    tulk_nordea_hlo_pdf_tiliote202510(0)
                                Case "pdf-tiliote 10/2025 (selite siivoten)"
                                    tulk_nordea_hlo_pdf_tiliote202510(2)
                            End Select
                        Case "Yrityksen verkkopankki (Corporate Netbank)"

                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_nordea_cn_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_nordea_cn_tapmaal_selain2()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 3"
                                    tulk_nordea_cn_tapmaal_selain3()

                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_nordea_cn_html_tiliote_maalaamalla()
                                Case "html-verkkotiliote maalaamalla, selain IE"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_IE()

                                Case "html-verkkotiliote maalaamalla, selain Firefox"
                                    tulk_nordea_cn_html_tiliote_maalaamalla_firefox()

                                Case "tekstimuotoinen verkkotiliote"
                                    tulk_nordea_cn_tiliote_txt()
                                Case "tapahtumat csv"
                                    tulk_nordea_csv()
                            End Select

                        Case "Nordea Business"
                            Select Case cboKopiointitapa.Text
                                Case "Tapahtumat"
                                    tulk_nordea_business_tapahtumat()
                                Case "Tapahtumat ja tiedot"
                                    tulk_nordea_business_tapahtumat2(0)
                                Case "csv (tapahtumat ja tiedot)"
                                    tulk_nordea_business_csv(0)
                                Case "maalaamalla (tapahtumat ja tiedot)"
                                    tulk_nordea_business_csv2(0)
                                Case "Tiliote"
                                    tulk_Nordea_tiliote()
                                Case "Tapahtumat ja tiedot pvm toisinpäin"
                                    tulk_nordea_business_tapahtumat3(0)
                                Case "Kontoutdrag 5/2024"
                                    tulk_Nordea_tiliote2()
                                ' This label and the one above it call the same procedure with no
                                ' argument, so both give identical results.
                                Case "Tiliote 7/2024"
                                    tulk_Nordea_tiliote2()
                            End Select

                    End Select


                Case "S-Pankki"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritysten verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "LähiTapiola verkkotiliote pdf maalaamalla"
                                    tulk_spankki_lahitapiola_yr_tiliote_pdf()
                                Case "LähiTapiola päivätyypin pdf-verkkotiliote maalaamalla"
                                    tulk_spankki_lahitapiola_yr_paivatyypin_tiliote_pdf()
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_spankki_yr_tiliote_pdf()
                            End Select
                        Case "Verkkopankki"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_spankki_hlo_tapmaal()
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_spankki_hlo_tiliote_pdf()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 2"
                                    tulk_spankki_hlo_tiliote_pdf_tyyppi2()
                                Case "VISA pdf-laskun tapahtumat maalaamalla"
                                    tulk_spankki_hlo_visa_pdf_tapmaal()
                            End Select
                    End Select


                Case "OP"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Printed out by customer"
                            Select Case cboKopiointitapa.Text
                                Case "Bank statement - Current account"
                                    tulk_op_OP20260415US(0)
                                Case "Bank statement - Current account, selite2"
                                    tulk_op_OP20260415US(2)
                            End Select
                        Case "Tulostettu asiakkaalla"
                            Select Case cboKopiointitapa.Text
                                Case "Yritystili"
                                    tulk_op_tulostettu_asiakkalla_yritystili(0)
                                Case "Yritystili NETS tapahtumat eritellen"
                                    tulk_op_tulostettu_asiakkalla_yritystili(2)
                                Case "Yritystili 2"
                                    tulk_op_tulostettu_asiakkalla_yritystili2(0)
                                Case "Yritystili 10/2021 alkaen"
                                    ' This label reuses tulk_sp2, the same call used for
                                    ' screen-copied statements under other bank entries.
                                    tulk_sp2()
                            End Select
                        Case "Yrityksen OP-verkkopalvelu"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_op_yr_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_op_yr_tapmaal_selain_2()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 3"
                                    tulk_op_yr_tapmaal_selain_3()
                                Case "tilitapahtumat csv"
                                    tulk_op_tapahtumat_csv()
                                Case "verkkotiliote csv"
                                    tulk_op_yr_tiliote_csv()

                                Case "verkkotiliote csv, muoto 2"
                                    tulk_op_yr_tiliote_csv_muoto2()
                                Case "verkkotiliote mac numbers csv"
                                    tulk_op_mac_numbers_csv()

                                Case "verkkotiliote csv sis. maksupalvelu"
                                    tulk_op_yr_tiliote_csv_maksupalvelu()
                                Case "verkkotiliote pdf maalaamalla, tyyppi D"
                                    tulk_op_yr_tiliote_pdf_tyyppiD(0)
                                Case "verkkotiliote pdf maalaamalla, tyyppi D2"
                                    tulk_op_yr_tiliote_pdf_tyyppiD2()
                                Case "verkkotiliote pdf maalaamalla, tyyppi F"
                                    tulk_op_yr_tiliote_pdf_tyyppiF()
                                Case "verkkotiliote pdf maalaamalla, tyyppi K"
                                    tulk_op_yr_tiliote_pdf_tyyppiK()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 0"
                                    tulk_op_yr_tiliote_pdf_tyyppi0()
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_op_yr_tiliote_pdf()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 2"
                                    tulk_op_yr_tiliote_pdf_tyyppi2()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 4"
                                    tulk_op_yr_tiliote_pdf_tyyppi4()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 5"
                                    tulk_op_yr_tiliote_pdf_tyyppi5()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 6"
                                    tulk_op_yr_tiliote_pdf_tyyppi6()
                                Case "tiliote Kultalinkistä maalaamalla"
                                    tulk_op_yr_tiliote_kultalinkki()
                                Case "tiliote Kultalinkistä maalaamalla, sis. maksupalvelu"
                                    tulk_op_yr_tiliote_kultalinkki_maksupalvelu()
                                Case "tapahtumat Kultalinkistä, tab-eroteltu"
                                    tulk_kultalinkki_tab()
                            End Select
                        Case "OP-verkkopalvelu"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_op_hlo_tapmaal()
                                Case "tilitapahtumat maalaamalla, selaintyyppi 2"
                                    tulk_op_hlo_tapmaal_selain2()
                                Case "verkkotiliote csv"
                                    tulk_op_yr_tiliote_csv()
                                Case "verkkotiliote pdf maalaamalla"
                                    tulk_op_yr_tiliote_pdf()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 2"
                                    tulk_op_yr_tiliote_pdf_tyyppi2()
                                Case "verkkotiliote pdf maalaamalla, tyyppi 3"
                                    tulk_op_hlo_tiliote_pdf_tyyppi3()
                            End Select
                        Case "csv"
                            Select Case cboKopiointitapa.Text
                                Case "Myyntilaskut.csv - maksupvm"
                                    ' The first label passes 1 and the second passes 2 to the same
                                    ' procedure. tulk_op_csv2 below is also given 1.
                                    tulk_op_csv(1)
                                Case "Myyntilaskut.csv - laskun päiväys"
                                    tulk_op_csv(2)
                                Case "Yrityksen verkkopankki csv 9/2024"
                                    tulk_op_csv2(1)
                            End Select
                    End Select

                Case "POP"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritysverkkopalvelu"
                            Select Case cboKopiointitapa.Text
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_pop_yr_pdf(0)

                                Case "pdf-muotoinen verkkotiliote maalaamalla, säilytä viitenumero KTL"

                                    tulk_pop_yr_pdf(2)

                                Case "Yritystili"

                                    tulk_sp2()

                                Case "html tiliote"
                                    tulk_pop_yr_html2()

                                Case "pdf-tiliote 6/2026"
                                    tulk_POP202606(4)

                                Case "tilitapahtumat maalaamalla"
                                    tulk_pop_yr_tapmaal()
                                Case "html-muotoinen verkkotiliote maalaamalla"
                                    tulk_pop_yr_html()
                            End Select
                        Case "Henkilöasiakas"
                            Select Case cboKopiointitapa.Text
                                Case "Käyttelytili"
                                    tulk_pop_henkilo()
                            End Select
                    End Select

                Case "Ålandsbanken"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Internetkonttori"
                            Select Case cboKopiointitapa.Text
                                Case "tilitapahtumat maalaamalla"
                                    tulk_alands_yr_tapmaal()
                                Case "pdf-muotoinen verkkotiliote maalaamalla"
                                    tulk_alands_yr_pdf_verkkotiliote_maal()
                                Case "pdf-muotoinen verkkotiliote maalaamalla 2"
                                    tulk_alands_yr_pdf_verkkotiliote_maal2()
                            End Select
                        Case "BusinessNet"
                            Select Case cboKopiointitapa.Text
                                Case "Tulostettu Ålandsbanken BusinessNetin kautta (uusimmasta vanhimpaan)"
                                    tulk_alands_businessNet(2)
                                Case "Tulostettu Ålandsbanken BusinessNetin kautta"
                                    tulk_alands_businessNet(0)
                            End Select
                    End Select

                Case "XML-tiliote"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "camt.053"
                            Select Case cboKopiointitapa.Text
                                Case "camt.053"
                                    tulk_camt053()
                            End Select
                    End Select
                Case "Amex"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Amex"
                            Select Case cboKopiointitapa.Text
                                Case "korttitapahtumat csv"
                                    tulk_amex_csv()
                            End Select
                    End Select

                Case "Eurocard"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Eurocard"
                            Select Case cboKopiointitapa.Text
                                Case "korttitapahtumat csv"
                                    tulk_eurocard_csv()
                                Case "korttitapahtumat csv, muoto 2"
                                    tulk_eurocard_csv_muoto2()

                                Case "e-laskun visualisoinnin tapahtumarivit maalattuna (IE, Aktia)"
                                    tulk_eurocard_elasku_visualisointi_Aktia_ie()
                                Case "e-laskun visualisoinnin tapahtumarivit maalattuna (Chrome, Aktia)"
                                    tulk_eurocard_elasku_visualisointi_Aktia_chrome()
                                Case "e-laskun visualisoinnin tapahtumarivit maalattuna (Tapa 3)"
                                    tulk_eurocard_elasku_visualisointi_tapa3()
                            End Select
                    End Select

                Case "Mastercard"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Mastercard"
                            Select Case cboKopiointitapa.Text
                                Case "lasku txt"
                                    tulk_mastercard_lasku_txt()
                            End Select
                        Case "Nordea Business Card"
                            Select Case cboKopiointitapa.Text
                                Case "korttilasku maalaamalla"
                                    tulk_mastercard_nordea_business_card_maalaamalla()
                                Case "korttilasku maalaamalla, malli 2"
                                    tulk_mastercard_nordea_business_card_maalaamalla_2()
                                Case "korttilasku maalaamalla, malli 3"
                                    tulk_mastercard_nordea_business_card_maalaamalla3()
                            End Select
                    End Select
                Case "PayPal"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "PayPal"
                            Select Case cboKopiointitapa.Text
                                Case "tapahtumat csv"
                                    tulk_paypal_csv()
                                Case "tapahtumat csv, tyyppi 2"
                                    tulk_paypal_csv_2()
                                Case "tapahtumat csv, tyyppi 3"
                                    tulk_paypal_csv_3()
                            End Select
                    End Select
                Case "Finvoice"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Finvoice"
                            Select Case cboKopiointitapa.Text
                                Case "Finvoice verkkolasku xml"
                                    tulk_finvoice()
                            End Select
                    End Select

                Case "Holvi"

                    Select Case cboVerkkopankkimuoto.Text
                        Case "Holvi käyttötili"
                            Select Case cboKopiointitapa.Text
                                Case "Excel account statement"
                                    tulk_holvi_excel()
                                Case "Tiliote pdf maalaamalla"
                                    tulk_holvi_pdf()
                                Case "Tiliote pdf maalaamalla, tyyppi 2"
                                    tulk_holvi_pdf_2()
                                Case "Tiliote pdf maalaamalla, tyyppi 3"
                                    tulk_holvi_pdf_3()

                                Case "Account Statement, tyyppi 2"
                                    tulk_holvi_pdf_4()
                                Case "Tiliote 8/2024"
                                    tulk_holvi_202408()
                                Case "Tiliote 9/2024"
                                    tulk_holvi_202409()
                                Case "Account Statement 10/2024"
                                    tulk_holvi_pdf_202410()
                                Case "Tiliote 3/2026"
                                    ' This label reuses tulk_holvi_202409, the same call made two
                                    ' entries above.
                                    tulk_holvi_202409()

                            End Select

                    End Select

                Case "TITO"

                    Select Case cboVerkkopankkimuoto.Text
                        Case "TITO"

                            Select Case cboKopiointitapa.Text
                                Case "TITO"
                                    tulk_tito()
                            End Select
                    End Select

                Case "palkka.fi"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "palkka.fi"
                            Select Case cboKopiointitapa.Text
                                Case "palkkojen tiliöintitosite csv"
                                    tulk_palkka_fi_csv()
                            End Select
                    End Select

                Case "Ropo"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Ropo"

                            Select Case cboKopiointitapa.Text
                                Case "ostolaskujen laskuluettelo"
                                    ' One procedure handles both invoice lists and is told which
                                    ' one by the text "osto" or "myynti".
                                    tulk_ropo_ostoluettelo("osto")
                                Case "myyntilaskujen laskuluettelo"
                                    tulk_ropo_ostoluettelo("myynti")
                            End Select
                    End Select


                Case "Ecom"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Ecom"

                            Select Case cboKopiointitapa.Text
                                Case "Ostopäiväkirja"
                                    tulk_ecom_ostopaivakirja()
                                Case "Laskutuspäiväkirjan tilierittely"
                                    tulk_ecom_laskutuspaivakirjantilierittely()
                                Case "Laskutuspäiväkirja laskuittain"
                                    tulk_ecom_laskutuspvk()
                                Case "Laskutuspäiväkirja 10/2023"
                                    tulk_ecom_laskutuspvk1023()
                                Case "procountor_or.csv"
                                    tulk_ecom_procountor_or_csv()
                                Case "Laskutuspäiväkirja (*.xlsx) 12/2025"
                                    tulk_ecom_laskutuspvkxlsx1225()
                                Case "Ostopäiväkirja (*.xlsx) 7/2026"
                                    tulk_ecom_osto0726()
                            End Select
                    End Select

                Case "Muu pääkirja"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "csv pääkirja"
                            Select Case cboKopiointitapa.Text
                                Case "csv pääkirja 1"
                                    tulk_csv_paakirja_1()
                                Case "csv pääkirja 2"
                                    tulk_csv_paakirja_2()
                                Case "csv pääkirja 3"
                                    tulk_csv_paakirja_3()
                                Case "Lean System (Roima)"
                                    tulk_csv_paakirja_4()

                            End Select
                    End Select


                Case "Tikon"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Excel"
                            Select Case cboKopiointitapa.Text
                                Case "Pääkirja"
                                    tulk_Tikon_Excel_Paakirja()
                                Case "Tuloslaskelma"
                                    tulk_Tikon_Excel_Tuloslaskelma("Tuloslaskelma")

                                Case "Tase"
                                    tulk_Tikon_Excel_Tuloslaskelma("Tase")
                            End Select
                    End Select
                Case "Briox"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Excel"
                            Select Case cboKopiointitapa.Text
                                Case "Pääkirja"
                                    tulk_Briox_Excel_Paakirja()
                                Case "Tuloslaskelma"
                                    ' Four labels share one procedure, which receives
                                    ' "Tuloslaskelma", "Tase", "TaseB" or "TulosB" as its only
                                    ' input.
                                    tulk_Briox_Tuloslaskelma("Tuloslaskelma")
                                Case "Tase"
                                    tulk_Briox_Tuloslaskelma("Tase")
                                Case "Tase, luvut B-sarakkeesta"
                                    tulk_Briox_Tuloslaskelma("TaseB")
                                Case "Tuloslaskelma, luvut B-sarakkeesta"
                                    tulk_Briox_Tuloslaskelma("TulosB")
                            End Select
                    End Select

                Case "Muu tiliote"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "muu tiliote"
                            Select Case cboKopiointitapa.Text
                                Case "muu tiliote K"
                                    tulk_vismamp20_tiliote_sulkuinen()

                                Case "muu tiliote 1"
                                    tulk_muu_tiliote()
                                Case "muu tiliote 2"
                                    tulk_vismamp20_tiliote()
                            End Select
                        Case "määrämittainen"
                            Select Case cboKopiointitapa.Text
                                Case "KTL viitemaksut"
                                    tulk_ktl()
                            End Select
                    End Select


                Case "Revolut"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Revolut Business"
                            Select Case cboKopiointitapa.Text
                                Case "Transaction Statement"
                                    ' Each statement layout has two calls that differ only in the
                                    ' argument: 1 for the plain label, 2 for the label that puts
                                    ' the fee on its own row.
                                    tulk_RevolutBusiness(1)
                                Case "Transaction Statement (Fee omalle rivilleen)"
                                    tulk_RevolutBusiness(2)
                                Case "Transaction Statement 2022"
                                    tulk_RevolutBusiness2(1)
                                Case "Transaction Statement 2022 (Fee omalle rivilleen)"
                                    tulk_RevolutBusiness2(2)
                            End Select
                    End Select

                Case "TransferWise"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "TransferWise"
                            Select Case cboKopiointitapa.Text
                                Case "EUR statement"
                                    tulk_transferwise()
                            End Select
                    End Select

                Case "SP"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Yritystili"
                            Select Case cboKopiointitapa.Text
                                Case "pdf tiliote"
                                    tulk_sp()
                                Case "ruudulta kopioitu tiliote"
                                    tulk_sp2()
                                Case "Edge"
                                    tulk_sp4()
                                Case "pdf tiliote 2022"
                                    tulk_sp5()
                                Case "pdf tiliote 2022/7"
                                    tulk_sp6()
                            End Select
                        Case "Käyttötili"
                            Select Case cboKopiointitapa.Text
                                Case "pdf tiliote"
                                    tulk_sp3()
                            End Select
                    End Select

                Case "Evelia"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Ostolaskupäiväkirja"
                            Select Case cboKopiointitapa.Text
                                Case "pdf Ostopäiväkirja"
                                    tulk_eveliapdfostopvk()
                            End Select
                        Case "Myyntilaskupäiväkirja"
                            Select Case cboKopiointitapa.Text
                                Case "pdf Laskupäiväkirja"
                                    tulk_eveliapdfmyyntipvk()
                            End Select
                        Case "Tiliote"
                            Select Case cboKopiointitapa.Text
                                Case "Tiliote"
                                    tulk_eveliaTiliote()
                            End Select

                    End Select
                Case "FloMembers"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Ledger-summary"
                            Select Case cboKopiointitapa.Text
                                Case "Excel kopiointitulos"
                                    tulk_FloMembers_Ledgersummary_Excel()
                            End Select
                    End Select


                Case "Heeros"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Circula"
                            Select Case cboKopiointitapa.Text
                                Case "Tiliote"
                                    tulk_Heeros(0)
                                Case "Tiliote erittelytapahtumin"
                                    tulk_Heeros(2)
                            End Select
                        Case "csv"
                            Select Case cboKopiointitapa.Text
                                Case "osto- ja myyntilaskupäiväkirja"
                                    tulk_Heeroscsv(1)
                                Case "osto- ja myyntilaskupäiväkirja, poimi myös tositenro"
                                    tulk_Heeroscsv(2)
                            End Select
                    End Select

                Case "Lemonsoft"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "pdf"
                            Select Case cboKopiointitapa.Text
                                Case "Pitkä tase ja tuloslaskelma"
                                    tulk_Lemonsoft(0)
                                Case "Pitkä tase ja tuloslaskelma, ei tilikauden tulos tiliä"
                                    tulk_Lemonsoft(1)

                            End Select
                        Case "pdf tiliote"
                            Select Case cboKopiointitapa.Text
                                Case "pdf tiliote (poimi tiliöinti)"
                                    tulk_LemonsoftPdf(0)
                                Case "pdf tiliote"
                                    tulk_LemonsoftPdf(1)
                                Case "pdf tiliote (poimi vain 4-numeroiset tiliöinnit)"
                                    tulk_LemonsoftPdf(2)
                                Case "Nordea tmi, pdf tiliote (poimi tiliöinti)"
                                    tulk_LemonsoftPdf(3)
                                Case "Nordea tmi, pdf tiliote"
                                    tulk_LemonsoftPdf(4)
                                Case "Nordea tmi, pdf tiliote (poimi vain 4-numeroiset tiliöinnit)"
                                    tulk_LemonsoftPdf(5)

                                Case "Lemonsoft v, Accountstatement.rdl"
                                    tulk_Lemonsoft_v_accountstatement(0)
                                Case "Lemonsoft v, Accountstatement.rdl tiliöinteineen"
                                    tulk_Lemonsoft_v_accountstatement(2)
                                Case "Lemonsoft v, Accountstatement.rdl, tapa 3"
                                    tulk_Lemonsoft_v_accountstatement2(3)
                            End Select
                    End Select

                Case "Taldania"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Kirjanpito"
                            Select Case cboKopiointitapa.Text
                                Case "päiväkirja"
                                    tulk_TaldaniaPvk()
                                Case "päiväkirja (pdf)"
                                    tulk_TaldaniaPvkPdf()
                            End Select
                    End Select
                Case "Vitec FuturSoft"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "ProFutur AutoFutur"
                            Select Case cboKopiointitapa.Text
                                Case "Kirjanpitoaineisto Excel"
                                    tulk_vitecfutursoft_kirjanpitoaineisto()
                                Case "Ostolaskujen tiliöinti laskuittain Excel"
                                    tulk_vitecfutursoft_ostolaskujentiliointirivitlaskuittain()
                                Case "Ostolaskujen tiliöinti laskuittain Excel, tapa 2"
                                    tulk_vitecfutursoft_ostolaskujentiliointirivitlaskuittain2()
                            End Select
                    End Select

                Case "Alisa Pankki"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Tiliote"
                            Select Case cboKopiointitapa.Text
                                Case "Tiliote (pdf)"
                                    tulk_AlisaPdf()
                                Case "Tiliote usea kk (pdf)"
                                    tulk_AlisaPdf2()
                            End Select
                    End Select
                Case "Csv, määrämittainen jne"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Csv"
                            Select Case cboKopiointitapa.Text
                                Case "Palkkojen-kirjanpito_Asiakkaan-Nimi-Oy"
                                    tulk_PalkkojenKirjanpito()
                            End Select
                    End Select
                Case "VIVA wallet"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Tiliote"
                            Select Case cboKopiointitapa.Text
                                Case "Tiliote (pdf)"
                                    tulk_viva_wallet()

                            End Select
                    End Select
                Case "Entre"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Kirjanpito"
                            Select Case cboKopiointitapa.Text
                                Case "Tuloslaskelma (pdf)"
                                    tulk_entre_tuloslaskelma(1)
                                Case "Tase (pdf)"
                                    tulk_entre_tuloslaskelma(2)
                            End Select
                    End Select
                Case "eTasku"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Tapahtumakooste"
                            Select Case cboKopiointitapa.Text
                                Case "pdf"
                                    tulk_eTasku()
                            End Select
                    End Select

                Case "Wise"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Wise"
                            Select Case cboKopiointitapa.Text

                                Case "EUR statement"
                                    tulk_wise()
                                Case "EUR statement 03/2026"
                                    tulk_wise2()
                            End Select

                    End Select
                Case "SumUp"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "SumUp"
                            Select Case cboKopiointitapa.Text
                                Case "SumUp-tiliote"
                                    tulk_sumup()
                            End Select

                    End Select
                Case "Fivaldi"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "csv"
                            Select Case cboKopiointitapa.Text
                                Case "Tase"
                                    ' Each numbered Tase or Tuloslaskelma label passes a value one
                                    ' less than the number in its text, and the plain label passes
                                    ' 0. For example, "Tase 7 G" passes 6.
                                    tulk_FivaldiCsvTase(0)
                                Case "Tase 7 G"
                                    tulk_FivaldiCsvTase(6)
                                Case "Tase 8 H"
                                    tulk_FivaldiCsvTase(7)
                                Case "Tase 9 I"
                                    tulk_FivaldiCsvTase(8)
                                Case "Tase 10 J"
                                    tulk_FivaldiCsvTase(9)
                                Case "Tuloslaskelma"
                                    tulk_FivaldiCsvTuloslaskelma(0)
                                Case "Tuloslaskelma 13 M"
                                    tulk_FivaldiCsvTuloslaskelma(12)
                                Case "Tuloslaskelma 15 O"
                                    tulk_FivaldiCsvTuloslaskelma(14)
                                Case "Tuloslaskelma 17 Q"
                                    tulk_FivaldiCsvTuloslaskelma(16)
                                Case "Tuloslaskelma 18 R"
                                    tulk_FivaldiCsvTuloslaskelma(17)
                            End Select
                    End Select

                Case "Econet"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Excel"
                            Select Case cboKopiointitapa.Text
                                Case "Luettelo käytetyistä tileistä"
                                    tulk_Econet(0)
                                Case "Luettelo käytetyistä tileistä ilman nollasaldoja"
                                    tulk_Econet(2)
                            End Select
                    End Select
                Case "Qred"
                    Select Case cboVerkkopankkimuoto.Text
                        Case "Luottokortti"
                            Select Case cboKopiointitapa.Text
                                Case "Luottokorttilasku"
                                    tulk_qred()
                            End Select

                    End Select

            End Select


            ' A forced date overwrites column 1 of every row before date normalisation runs. The
            ' forced text is therefore reformatted like any other date: "5.3.24" becomes
            ' "05.03.2024" when optPPKKVVVV is checked.
            If txtPakkopaivays.Text.Trim <> "" Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    ResultGrid(1, i).Value = txtPakkopaivays.Text.Trim
                Next
            End If

            ' Every cell of every row is passed through ilmanRivinvaihtoja and replaced by what it
            ' returns. This runs before any comparison below, so the matching passes see the
            ' returned text.
            For rivinumero = 0 To ResultGrid.Rows.Count - 1
                For sarakenumero = 0 To ResultGrid.Columns.Count - 1
                    ResultGrid.Item(sarakenumero, rivinumero).Value = ilmanRivinvaihtoja(ResultGrid.Item(sarakenumero, rivinumero).Value)
                Next
            Next
            ' The loop runs from the last row to the first because RemoveAt shifts every later row
            ' up by one. Walking backwards keeps the indices that are still to be visited valid.
            ' With txtTili "1910", optVainOtot drops rows whose Debet is "1910", and optVainPanot
            ' drops rows whose Kredit is "1910".
            For i = ResultGrid.Rows.Count - 1 To 0 Step -1
                If optVainOtot.Checked Then 'Kun otetaan vain otot
                    If ResultGrid.Item(7, i).Value = txtTili.Text Then
                        ResultGrid.Rows.RemoveAt(i)
                    End If
                ElseIf optVainPanot.Checked Then 'Kun otetaan vain panot
                    If ResultGrid.Item(8, i).Value = txtTili.Text Then
                        ResultGrid.Rows.RemoveAt(i)
                    End If
                End If
            Next
            ' Records whether any cell anywhere in the grid contained "¡" or "´". The flag covers
            ' the whole grid, not a single cell or row.
            Dim ylimaaraMerkki As Boolean = False
            For i = 0 To ResultGrid.Rows.Count - 1
                For j = 0 To ResultGrid.Columns.Count - 1
                    ' The eight replacements turn "{", "|", "}", "~" into ä, ö, å, ü and "[", "\",
                    ' "]", "^" into Ä, Ö, Å, Ü. They apply to every column, amounts and accounts
                    ' included, so a genuine bracket, pipe, backslash, caret or tilde anywhere is
                    ' converted too. For example, "P{iv{n|s" becomes "Päivänös".
                    If ResultGrid.Item(j, i).Value.ToString.Contains("{") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("{", "ä")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("|") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("|", "ö")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("}") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("}", "å")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("~") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("~", "ü")
                    End If


                    If ResultGrid.Item(j, i).Value.ToString.Contains("[") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("[", "Ä")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("\") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("\", "Ö")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("]") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("]", "Å")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("^") Then
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("^", "Ü")
                    End If
                    ' "¡" becomes ä and "´" becomes Ä. Either one also sets the flag that enables
                    ' the é replacement after this loop.
                    If ResultGrid.Item(j, i).Value.ToString.Contains("¡") Then
                        If Not ylimaaraMerkki Then
                            ylimaaraMerkki = True
                        End If
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("¡", "ä")
                    End If
                    If ResultGrid.Item(j, i).Value.ToString.Contains("´") Then
                        If Not ylimaaraMerkki Then
                            ylimaaraMerkki = True
                        End If
                        ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("´", "Ä")
                    End If
                Next
            Next
            ' Runs only if a "¡" or "´" was found. Then every "é" in every cell becomes "ö", even
            ' in rows that had neither marker: one "¡" in row 3 turns "é" in row 40 into "ö" as
            ' well.
            If ylimaaraMerkki Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    For j = 0 To ResultGrid.Columns.Count - 1
                        If ResultGrid.Item(j, i).Value.ToString.Contains("é") Then
                            ResultGrid.Item(j, i).Value = ResultGrid.Item(j, i).Value.ToString.Replace("é", "ö")
                        End If
                    Next
                Next
            End If

            ' Only the two description columns, 5 and 6, have their case changed. Dates, accounts
            ' and amounts are untouched, and with none of the three options checked the
            ' descriptions keep their case.
            If optIsoiksi.Checked Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    ResultGrid.Item(5, i).Value = ResultGrid.Item(5, i).Value.ToString.ToUpper
                    ResultGrid.Item(6, i).Value = ResultGrid.Item(6, i).Value.ToString.ToUpper
                Next
            ElseIf optPieniksi.Checked Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    ResultGrid.Item(5, i).Value = ResultGrid.Item(5, i).Value.ToString.ToLower
                    ResultGrid.Item(6, i).Value = ResultGrid.Item(6, i).Value.ToString.ToLower
                Next
            ElseIf optIsotAlkukirjaimet.Checked Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    For j = 5 To 6
                        Dim selite As String = ResultGrid.Item(j, i).Value 'Siistitään selitekenttää siten, että kaikki sanat kirjoitetaan isolla alkukirjaimella
                        ' Empty descriptions are skipped, so only non-empty text is replaced with
                        ' the capitalised form.
                        If selite.Length > 0 Then
                            Dim korjattuSelite As String = ""
                            Dim osat() As String = selite.Split(CType(" ", Char()))
                            For k = 0 To UBound(osat)
                                If osat(k).Length > 0 Then
                                    osat(k) = osat(k).Substring(0, 1).ToUpper & osat(k).Substring(1, osat(k).Length - 1).ToLower
                                End If
                                korjattuSelite = korjattuSelite & osat(k) & " "
                            Next
                            korjattuSelite = korjattuSelite.Trim
                            korjattuSelite = fe_isotAlkukirjaimet(selite) 'siistitään vielä tarvittaessa lyhennepisteet tai roomalaiset numerot tällä koodilla

                            ResultGrid.Item(j, i).Value = korjattuSelite
                        End If

                    Next
                Next
            End If

            ' InStr returns the match position or 0. Here And works bitwise, and Not
            ' chkDebug.Checked converts to -1 or 0. So 57 And -1 gives 57 (true), while 57 And 0
            ' gives 0 (false). The block runs only when the fixed cardholder text is found in
            ' txtLahdeAineisto and debug is off.
            If InStr(txtLahdeAineisto.Text, "Kortinhaltija: MATTI MEIKÄLÄINEN") And Not chkDebug.Checked Then
                If cboKopiointitapa.Text = "e-laskun visualisoinnin tapahtumarivit maalattuna (Tapa 3)" Then
                    ' PerformClick raises the button's Click only when the button can be selected.
                    ' Its handler then works on the grid as built so far, before reference
                    ' handling and account matching.
                    btnSiivoaOy.PerformClick()
                End If
            End If

            ' This inner Try confines failures of the Lsno derivation to a message box. The
            ' account matching, date and split passes still run after it.
            Try
                ' Unless optLsnoAina is checked, Lsno is derived only for rows whose Kredit is
                ' still "????", meaning no account had been set for it by this point.
                If Not optLsnoAina.Checked() Then
                    For i = 0 To ResultGrid.Rows.Count - 1
                        If ResultGrid.Item(8, i).Value = "????" Then
                            ' SisainenTrim's result for Selite2 is the source text for every Lsno
                            ' option below; Selite1 plays no part here.
                            Dim viite As String = SisainenTrim(ResultGrid.Item(6, i).Value)

                            ' kaikkiNumeroita stays True only when every character of Selite2 is a digit.
                            ' Val gives 0 for a non-digit, so "0" itself is told apart explicitly,
                            ' and "&" is rejected on its own. An empty Selite2 also passes, with
                            ' viite empty.
                            Dim kaikkiNumeroita As Boolean = True
                            For j = 0 To viite.Length - 1
                                Dim merkki As String = viite.Substring(j, 1)
                                If merkki <> "&" Then
                                    If Val(merkki) = 0 And merkki <> "0" Then
                                        kaikkiNumeroita = False
                                        Exit For
                                    End If
                                Else
                                    kaikkiNumeroita = False
                                    Exit For
                                End If
                            Next
                            ' Since an empty Selite2 passes the digit test,
                            ' optLsnoViiteSellaisenaan writes an empty Lsno for such a row. The
                            ' other three options leave Lsno alone when the text is empty.
                            If kaikkiNumeroita = True Then
                                If optLsnoViiteSellaisenaan.Checked Then
                                    ResultGrid.Item(4, i).Value = viite
                                ElseIf optViiteIlmanTarkistetta.Checked Then
                                    If viite.Length > 0 Then
                                        ResultGrid.Item(4, i).Value = viite.Substring(0, viite.Length - 1)
                                    End If
                                ElseIf optViitteenLopusta.Checked Then
                                    If viite.Length > 0 Then
                                        viite = viite.Substring(0, viite.Length - 1)
                                    End If
                                    If viite.Length >= Val(txtViitteenLopusta.Text) Then
                                        ResultGrid.Item(4, i).Value = viite.Substring(viite.Length - Val(txtViitteenLopusta.Text))
                                        If ResultGrid.Item(4, i).Value.length > Val(txtViitteenLopusta.Text) Then
                                            ResultGrid.Item(4, i).Value = ResultGrid.Item(4, i).Value.substring(0, Val(txtViitteenLopusta.Text))
                                        End If
                                    End If
                                ElseIf optViiteMerkistaMerkkia.Checked Then
                                    If viite.Length > 0 Then
                                        viite = viite.Substring(0, viite.Length - 1)
                                        If viite.Length >= Val(txtViitteenMerkista.Text) Then
                                            ResultGrid.Item(4, i).Value = viite.Substring(Val(txtViitteenMerkista.Text) - 1)
                                            If ResultGrid.Item(4, i).Value.length > Val(txtViitteenMerkkia.Text) Then
                                                ResultGrid.Item(4, i).Value = ResultGrid.Item(4, i).Value.substring(0, Val(txtViitteenMerkkia.Text))
                                            End If
                                        End If
                                    End If


                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' After this message the method continues with the rows as they are. Lsno values
                ' already derived for earlier rows are kept.
                MsgBox(ex.Message & vbLf & vbLf & "Laskunnumeron muodostaminen viitenumerosta antoi virheen. Jatketaan eteenpäin", , "Tapahtumat netistä Taldania Kirjanpitoon - versio:" & Versio.gVersioPvm)
            End Try


            ' The defaults replace the "????" that no pass filled, at the end of the last, amount
            ' pass. A blank default field keeps "????".
            Dim oletusDebet As String
            oletusDebet = "????"
            ' Trim is used only to test for blankness. Non-blank text from either default box is
            ' stored untrimmed, leading and trailing spaces included.
            If Trim(txtOletusdebet.Text) <> "" Then oletusDebet = txtOletusdebet.Text
            Dim oletusKredit As String
            oletusKredit = "????"
            If Trim(txtOletuskredit.Text) <> "" Then oletusKredit = txtOletuskredit.Text

            ' First matching pass: a cell still "????" in Debet or Kredit takes the account from a
            ' mapping row whose key equals Selite1 exactly, ignoring case. Both cells of a row are
            ' checked, so both can receive the same account.
            For i = 0 To ResultGrid.Rows.Count - 1
                If Not IsDBNull(ResultGrid.Item(7, i).Value) Then
                    If ResultGrid.Item(7, i).Value = "????" Then
                        ' Stops one row short of Rows.Count, leaving out the mapping grid's final
                        ' row. When that grid lets users add rows, the final row is its empty
                        ' new-row entry.
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                ' Rows with a blank key or a blank account are skipped. In the
                                ' Contains passes below this matters, because an empty key is
                                ' contained in every description and would match every row.
                                If grdVastatilit.Item(0, j).Value.trim() <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim() <> "" Then
                                            If Not IsNothing(ResultGrid.Item(5, i).Value) Then
                                                If ResultGrid.Item(5, i).Value.ToString.ToUpper = grdVastatilit.Item(0, j).Value.ToString.ToUpper Then
                                                    ' The inner loop does not stop at the first hit, and
                                                    ' the "????" test sits outside it. When several keys
                                                    ' match, the last one in the table wins: keys
                                                    ' "kesko" then "KESKO" with accounts 4000 and 4010
                                                    ' give Selite1 "Kesko" the account 4010.
                                                    ResultGrid.Item(7, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If

                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End If
                End If


                If Not IsDBNull(ResultGrid.Item(8, i).Value) Then
                    ' Same exact Selite1 match for the Kredit cell, using the same mapping rows
                    ' and the same last-match-wins rule.
                    If ResultGrid.Item(8, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim() <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim() <> "" Then
                                            If Not IsNothing(ResultGrid.Item(5, i).Value) Then
                                                If ResultGrid.Item(5, i).Value.ToString.ToUpper = grdVastatilit.Item(0, j).Value.ToString.ToUpper Then
                                                    ResultGrid.Item(8, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If

                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End If
                End If

            Next


            ' Second pass: cells still "????" take the account of any key contained in Selite1,
            ' ignoring case. Because this runs after the exact pass, an exact key always beats a
            ' substring key.
            For i = 0 To ResultGrid.Rows.Count - 1
                If Not IsDBNull(ResultGrid.Item(7, i).Value) Then
                    If ResultGrid.Item(7, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(5, i).Value) Then
                                                ' Selite1 "K-MARKET KESKUSTA" is matched by both
                                                ' "K-MARKET" and "MARKET". Whichever of the two
                                                ' comes later in the mapping table decides the
                                                ' account.
                                                If ResultGrid.Item(5, i).Value.ToString.ToUpper.Contains(grdVastatilit.Item(0, j).Value.ToString.ToUpper) Then
                                                    ResultGrid.Item(7, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                If Not IsDBNull(ResultGrid.Item(8, i).Value) Then
                    If ResultGrid.Item(8, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(5, i).Value) Then
                                                If ResultGrid.Item(5, i).Value.ToString.ToUpper.Contains(grdVastatilit.Item(0, j).Value.ToString.ToUpper) Then
                                                    ResultGrid.Item(8, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If

                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End If
                End If
                ' With txtMyyntisaamistili filled, a row whose Lsno is non-empty, passes
                ' fe_vainNumeroita and has Debet equal to txtTili gets the receivables account in
                ' Kredit. This overwrites whatever Kredit held, including an account the passes
                ' above had set. Because Kredit is then no longer "????", the later passes cannot
                ' change it.
                If txtMyyntisaamistili.Text.Trim <> "" Then
                    If fe_vainNumeroita(ResultGrid.Item(4, i).Value) And ResultGrid.Item(4, i).Value <> "" And ResultGrid.Item(7, i).Value = txtTili.Text Then
                        ResultGrid.Item(8, i).Value = txtMyyntisaamistili.Text
                    End If
                End If
            Next

            ' Third pass: like the second, but the key is searched in Selite2. It fills only cells
            ' that neither Selite1 pass nor the receivables rule has filled.
            For i = 0 To ResultGrid.Rows.Count - 1
                If Not IsDBNull(ResultGrid.Item(7, i).Value) Then
                    If ResultGrid.Item(7, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(6, i).Value) Then
                                                If ResultGrid.Item(6, i).Value.ToString.ToUpper.Contains(grdVastatilit.Item(0, j).Value.ToString.ToUpper) Then
                                                    ResultGrid.Item(7, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                If Not IsDBNull(ResultGrid.Item(8, i).Value) Then
                    If ResultGrid.Item(8, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(6, i).Value) Then
                                                If ResultGrid.Item(6, i).Value.ToString.ToUpper.Contains(grdVastatilit.Item(0, j).Value.ToString.ToUpper) Then
                                                    ResultGrid.Item(8, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next


            ' Fourth pass: the key must equal the Summa text exactly, ignoring case. A key of
            ' "12.50" therefore matches "12.50" but not "12,50" or "12.5". Cells still "????"
            ' after this pass take the defaults.
            For i = 0 To ResultGrid.Rows.Count - 1
                If Not IsDBNull(ResultGrid.Item(7, i).Value) Then
                    If ResultGrid.Item(7, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(9, i).Value) Then
                                                If ResultGrid.Item(9, i).Value.ToString.ToUpper = grdVastatilit.Item(0, j).Value.ToString.ToUpper Then
                                                    ResultGrid.Item(7, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                If Not IsDBNull(ResultGrid.Item(8, i).Value) Then
                    If ResultGrid.Item(8, i).Value = "????" Then
                        For j = 0 To grdVastatilit.Rows.Count - 2
                            If Not IsDBNull(grdVastatilit.Item(0, j).Value) Then
                                If grdVastatilit.Item(0, j).Value.trim <> "" Then
                                    If Not IsDBNull(grdVastatilit.Item(1, j).Value) Then
                                        If grdVastatilit.Item(1, j).Value.trim <> "" Then
                                            If Not IsNothing(ResultGrid.Item(9, i).Value) Then
                                                If ResultGrid.Item(9, i).Value.ToString.ToUpper = grdVastatilit.Item(0, j).Value.ToString.ToUpper Then
                                                    ResultGrid.Item(8, i).Value = grdVastatilit.Item(1, j).Value
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                If ResultGrid.Item(7, i).Value = "????" Then
                    ResultGrid.Item(7, i).Value = oletusDebet
                End If
                If ResultGrid.Item(8, i).Value = "????" Then
                    ResultGrid.Item(8, i).Value = oletusKredit
                End If
            Next
            ' The three parts are declared outside the loop and are not reset per row. A row whose
            ' date matches none of the forms below keeps the values set by the previous row, and
            ' the first row starts from 0.
            Dim tunnus As Integer
            Dim pk As Integer
            Dim vu As Integer

            Dim etsittavaPvm As String = ""
            For i = 0 To ResultGrid.Rows.Count - 1
                etsittavaPvm = ResultGrid.Item(1, i).Value
                ' A dotted date is split on ".": the first part is the day and the second the
                ' month. Val turns "05" into 5 and non-numeric text into 0.
                If etsittavaPvm.Contains(".") Then
                    Dim pvmOsat() As String = etsittavaPvm.Split(".")
                    tunnus = Val(pvmOsat(0))
                    pk = Val(pvmOsat(1))
                    ' A year is read only when a third part exists. "5.3" keeps the year from the
                    ' previous row, or 0 for the first row, which then becomes 2000.
                    If UBound(pvmOsat) > 1 Then
                        vu = Val(pvmOsat(2))
                    End If
                ElseIf etsittavaPvm.Length = 6 Then
                    tunnus = Val(etsittavaPvm.Substring(0, 2))
                    pk = Val(etsittavaPvm.Substring(2, 2))
                    vu = Val(etsittavaPvm.Substring(4, 2))
                ElseIf etsittavaPvm.Length = 8 Then
                    tunnus = Val(etsittavaPvm.Substring(0, 2))
                    pk = Val(etsittavaPvm.Substring(2, 2))
                    vu = Val(etsittavaPvm.Substring(4, 4))
                End If
                ' Years below 100 are taken as 2000 plus the value, so 24 becomes 2024 and 0
                ' becomes 2000.
                If vu < 100 Then
                    vu = vu + 2000
                End If

                ' For 5.3.2024 the four options give "05.03.2024", "5.3.2024", "5.3.24" and
                ' "05.03.24". The two-digit forms subtract 2000 from the year. With no option
                ' checked, column 1 keeps the text it had.
                If optPPKKVVVV.Checked Then
                    ResultGrid.Item(1, i).Value = Format(tunnus, "00") & "." & Format(pk, "00") & "." & Format(vu, "0000")
                ElseIf optPKVVVV.Checked Then
                    ResultGrid.Item(1, i).Value = tunnus & "." & pk & "." & vu
                ElseIf optPKVV.Checked Then
                    ResultGrid.Item(1, i).Value = tunnus & "." & pk & "." & Format(vu - 2000, "00")
                ElseIf optPPKKVV.Checked Then
                    ResultGrid.Item(1, i).Value = Format(tunnus, "00") & "." & Format(pk, "00") & "." & Format(vu - 2000, "00")
                End If
            Next

            ' Renumbering runs before the split pass. Split rows that copy Tosno with "."
            ' therefore get the parent's new number, and the rows they add are not renumbered.
            If chkTosnoJuokseva.Checked Then 'tositenumero juoksevaksi
                NumeroiTositteet()

            End If

            ' One ten-element buffer is reused for every added row. Each of its fields is
            ' rewritten for every part, so nothing carries over between parts.
            Dim alku(9) As String
            Dim debAlku As String

            ' A "/" in Debet or Kredit marks a split specification, which usually arrives through
            ' an account from the mapping table. The cell holds parts separated by "#", each a
            ' "/"-separated list of the ten column values of a new row. The loop runs backwards so
            ' that rows inserted below row i are never visited again.
            For i = ResultGrid.Rows.Count - 1 To 0 Step -1 'Erotesymboli on #
                If ResultGrid.Item(7, i).Value.contains("/") Then
                    Dim jaannos As Double
                    ' jaannos starts as the parent's amount and tracks what is left to assign. A
                    ' Summa field of "*" takes its current value.
                    jaannos = fe_yleisVal(ResultGrid.Item(9, i).Value)
                    ' Up to thirty parts are taken from Debet. The loop stops at the first part
                    ' for which fe_etsiSana returns an empty string.
                    For j = 1 To 30 'Debetkentän vastatilit
                        debAlku = fe_etsiSana(ResultGrid.Item(7, i).Value, j, "#")
                        If debAlku = "" Then
                            Exit For
                        End If
                        For k = 0 To 9
                            ' Field codes in each part: "." copies the parent's value in that
                            ' column, an empty field stays empty, "*" in Summa takes the remaining
                            ' jaannos (elsewhere it stays a literal "*"), and any other text is
                            ' used as it stands.
                            Select Case fe_etsiSana(debAlku, k + 1, "/")
                                Case "." 'nykyistä arvoa
                                    alku(k) = CType(ResultGrid.Item(k, i).Value, String)
                                Case ""
                                    alku(k) = ""
                                Case "*"
                                    If k = 9 Then
                                        alku(k) = Format(jaannos, "0.00")
                                    Else
                                        alku(k) = "*"
                                    End If
                                Case Else
                                    alku(k) = fe_etsiSana(debAlku, k + 1, "/")
                            End Select
                        Next
                        'tässä korvataan kentän 9 summa %-arvosta
                        If alku(9).Contains("%") Then
                            alku(9) = fe_KorvaaMerkki(alku(9), "%", "")
                            ' A Summa field such as "60%" becomes that share of the parent's
                            ' amount. With a parent amount of 100 it becomes "60.00".
                            alku(9) = Format(fe_yleisVal(ResultGrid.Item(9, i).Value) * fe_yleisVal(alku(9)) / 100, "0.00")
                        End If
                        ' An empty Debet or Kredit in an added row becomes "****". That marker is
                        ' what the jaannos arithmetic below tests against.
                        If alku(7) = "" Then
                            alku(7) = "****"
                        End If
                        If alku(8) = "" Then
                            alku(8) = "****"
                        End If
                        If alku(7) <> "****" Then
                            jaannos = jaannos - fe_yleisVal(alku(9))
                        End If

                        If alku(8) <> "****" Then
                            jaannos = jaannos + fe_yleisVal(alku(9))
                        End If
                        alku(9) = Format(fe_yleisVal(alku(9)), "0.00")
                        ' Part j is inserted at i + j, so the added rows appear directly under the
                        ' parent in the order written in the specification.
                        ResultGrid.Rows.Insert(i + j, New Object() {alku(0), alku(1), alku(2), alku(3), alku(4), alku(5), alku(6), alku(7), alku(8), alku(9)})
                    Next
                    ' The parent's Debet becomes "****" so the credit check below and later passes
                    ' do not treat it as a specification again.
                    ResultGrid.Item(7, i).Value = "****"

                End If
                ' The Kredit specification is read from the same parent row after any debit split.
                ' Its rows are inserted at i + 1 onward and push the debit split rows further
                ' down, so credit rows end up above debit rows.
                If ResultGrid.Item(8, i).Value.contains("/") Then
                    Dim jaannos As Double
                    jaannos = fe_yleisVal(ResultGrid.Item(9, i).Value)
                    ' Up to ten parts are taken from Kredit, against thirty for Debet.
                    For j = 1 To 10 'Kreditkentän vastatilit
                        debAlku = fe_etsiSana(ResultGrid.Item(8, i).Value, j, "#")
                        If debAlku = "" Then
                            Exit For
                        End If
                        For k = 0 To 9
                            Select Case fe_etsiSana(debAlku, k + 1, "/")
                                Case "." 'nykyistä arvoa
                                    alku(k) = CType(ResultGrid.Item(k, i).Value, String)
                                Case ""
                                    alku(k) = ""
                                Case "*"
                                    If k = 9 Then
                                        alku(k) = Format(jaannos, "0.00")
                                    Else
                                        ' In a Kredit specification, "*" in any column other than
                                        ' Summa gives an empty field, not the literal "*" that the
                                        ' debit branch writes.
                                        alku(k) = ""
                                    End If
                                Case Else
                                    alku(k) = fe_etsiSana(debAlku, k + 1, "/")
                            End Select
                        Next
                        'tässä korvataan kentän 9 summa %-arvosta
                        If alku(9).Contains("%") Then
                            alku(9) = fe_KorvaaMerkki(alku(9), "%", "")

                            alku(9) = Format(fe_yleisVal(ResultGrid.Item(9, i).Value) * fe_yleisVal(alku(9)) / 100, "0.00")
                        End If
                        ' Here the signs are mirrored: a Kredit on the added row lowers jaannos
                        ' and a Debet raises it. Empty account fields are not turned into "****"
                        ' in this branch.
                        If alku(8) <> "****" Then
                            jaannos = jaannos - fe_yleisVal(alku(9))
                        End If

                        If alku(7) <> "****" Then
                            jaannos = jaannos + fe_yleisVal(alku(9))
                        End If
                        alku(9) = Format(fe_yleisVal(alku(9)), "0.00")
                        ' Rows are inserted in specification order below the parent, and the
                        ' parent's Kredit then becomes "****".
                        ResultGrid.Rows.Insert(i + j, New Object() {alku(0), alku(1), alku(2), alku(3), alku(4), alku(5), alku(6), alku(7), alku(8), alku(9)})
                    Next
                    ResultGrid.Item(8, i).Value = "****"
                End If

            Next

            ' KorvaaKysymysmerkit is called only when rows exist and the checkbox is ticked, after
            ' every matching, default and split step has finished.
            If ResultGrid.Rows.Count > 0 Then
                If chkKysymysmerkkienTilalle.Checked Then
                    KorvaaKysymysmerkit()
                End If
            End If
            ResultGrid.AutoResizeColumns()

            ' In search mode the result is "sopiva" only if there is at least one row and
            ' onkoRiviSopiva accepts every row. The first rejected row ends the check with
            ' "epäsopiva". Failures are recorded as "pulmailmoitus" in the Catch.
            If mEtsitaanSopivaaTulkintaohjetta Then
                mTulkintaTulos = "sopiva"
                If ResultGrid.Rows.Count = 0 Then
                    mTulkintaTulos = "epäsopiva"
                Else
                    For i = 0 To ResultGrid.Rows.Count - 1
                    If Not onkoRiviSopiva(i) Then
                            mTulkintaTulos = "epäsopiva"
                            Exit For
                    End If
                    Next
                End If
            End If

            ' Tosno becomes a number through Val only when the grid holds more than one row: "12a"
            ' gives 12 and "" gives 0. With a single row, Tosno keeps its text.
            If ResultGrid.Rows.Count > 1 Then
                For i = 0 To ResultGrid.Rows.Count - 1
                    ResultGrid.Item(0, i).Value = Val(ResultGrid.Item(0, i).Value)
                Next
            End If

            ' Both calls run after all row changes are done. gDemoversio is read only after them.
            LaskeYhteissummat()
            OtaKampanjaHuomioonGdemoversiossa()
            If gDemoversio Then
                ' Disable stops the grid from putting cell contents on the clipboard through
                ' Ctrl+C. The button captions tell the user about the two-row limit.
                ResultGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
                cmdLeikepoydalle.Text = "Kopioi leikepöydälle (demossa vain kaksi riviä)"
                cmdKTL.Text = "Tallenna KTL:ksi reskontraa varten (demossa vain kaksi riviä)"
                Text = "Demoversio - " & Text
                cmdSyotaKayttoonottovain.Visible = True
            Else
                cmdLeikepoydalle.Text = "Kopioi leikepöydälle"
                cmdKTL.Text = "Tallenna KTL:ksi reskontraa varten"
                ' Copying is enabled again explicitly, because an earlier run in demo state may
                ' have disabled it on this same grid.
                ResultGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
                cmdSyotaKayttoonottovain.Visible = False
            End If
            ' When ticked, the two button handlers run in this order on the finished grid:
            ' cmdTyhjennaSelite2 first, then btnSiivoaOy. PerformClick does nothing for a button
            ' that cannot be selected.
            If chkAfKludge2.Checked Then
                cmdTyhjennaSelite2.PerformClick()
                btnSiivoaOy.PerformClick()

            End If
        Catch ex As Exception
            ' In search mode the failure is recorded silently so that trying the next instruction
            ' is not interrupted by a message box.
            If mEtsitaanSopivaaTulkintaohjetta Then
                mTulkintaTulos = "pulmailmoitus"
            Else
                ' Will catch all exceptions that derive from the Exception class
                Dim tSanoma As String = "Vinkkejä:" & vbLf
                tSanoma = tSanoma & "- kokeile valita jokin muu tulkintaohje" & vbLf
                tSanoma = tSanoma & "- tyhjennä iso tekstikenttä ennen liittämistä" & vbLf
                tSanoma = tSanoma & "- poista kopioidun tekstin alusta ja lopusta turhat tyhjät rivit" & vbLf
                tSanoma = tSanoma & "- jos tekstien välissä turhia rivinvaihtoja, muokkaa ne pois tekstistä" & vbLf
                tSanoma = tSanoma & "- selaintyyppi 1 = IE7 ym., selaintyyppi 2 = Chrome 37 ym." & vbLf
                tSanoma = tSanoma & "- jos ei silti toimi tai jos sopiva tulkintaohje puuttuu, ota yhteyttä tuki@ohjelmisto.example" & vbLf
                ' The developer note is appended only while a debugger is attached. A user's
                ' message has only the exception text and the hints.
                If System.Diagnostics.Debugger.IsAttached Then
                    tSanoma = tSanoma & vbLf
                    tSanoma = tSanoma & "Kehitysympäristössä kommentoi try ja lisää try tämän cath yläpuolelle, jotta saat ohjelman pysähtymään virheriville" & vbLf
                    tSanoma = tSanoma & "etsi tekstiä 'emotryä jotta löydät kaksi muutettavaa kohtaa" & vbLf
                End If

                MsgBox(ex.Message & vbLf & vbLf & tSanoma)
            End If
        End Try

        ' The caption is restored after success and after a handled exception alike. The early
        ' returns above skip this line, but they exit before the caption was changed.
        cmdTulkitse.Text = "Päivitä tulkintatulos"

    End Sub

End Class
