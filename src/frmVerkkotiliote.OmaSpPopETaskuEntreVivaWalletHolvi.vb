' Turns bank statement text pasted into txtLahdeAineisto into rows of ResultGrid, with one method
' per statement layout. Each method splits the text into lines on Chr(10), finds the lines that
' mark a transaction, and takes a date, description texts and an amount from that line or from
' lines a fixed distance away. The sign of the amount decides whether txtTili goes in the debet or
' the kredit column, and the other column gets a placeholder ("????" or "****"). Voucher number,
' type, cost and ledger fields come from txtTosno, EntryTypeBox, txtKustP and txtLsno, though
' several methods replace type and cost with a running number and a running balance when chkDebug
' is checked. None of the methods clears ResultGrid, so repeated calls add to the rows already
' there.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on fixed-column lines: after the five-character marker comes a two-digit day and then
    ''' a two-digit month, and the amount starts at character 88. For example, if InStr gives pp =
    ''' 10, the day is read at zero-based 14–15 and the month at 16–17, then joined with txtVuosi as
    ''' "dd.mm.yyyy".
    ''' </summary>
    Public Sub tulk_omasp_yr_html_verkkotiliote_maal()

        ' Verkkotiliotteen kirjausrivit tunnistetaan lajitunnuksesta (J, A, K, JE),
        ' jonka jälkeen tulevat päivä ja kuukausi; rahamäärä on rivin lopussa
        Dim pp As Integer
        Dim rr() As String
        Dim rw As String
        Dim s_ As String
        Dim mr As String
        Dim maksaja As String
        Dim saaja As String
        Dim kredit As String
        Dim debet As String
        Dim ww As Integer

        rr = txtLahdeAineisto.Text.Split(Chr(10))

        ww = 0

        Do While ww < UBound(rr) - 1

            ' Etsitään seuraava kirjausrivi
            rw = rr(ww) + Space(14)
            Do While ww < UBound(rr) And Not rw.Contains(" J   ") And Not rw.Contains(" A   ") And Not rw.Contains(" K   ") And Not rw.Contains(" JE  ")
                ww += 1
                rw = rr(ww) + Space(10)
            Loop

            ' Reaching the last line without a marker ends parsing, so a marker on the very last
            ' line never produces a row.
            If ww >= UBound(rr) Then Exit Sub

            ' The markers are tried in a fixed order, so a line that contains both " J   " and " K
            ' " is cut at the J marker.
            pp = InStr(rw, " J   ")
            If pp = 0 Then
                pp = InStr(rw, " A   ")
                If pp = 0 Then
                    pp = InStr(rw, " K   ")
                    If pp = 0 Then
                        pp = InStr(rw, " JE  ")
                    End If
                End If
            End If

            s_ = rw.Substring(pp + 4, 2) + "." + rw.Substring(pp + 6, 2) + "." + txtVuosi.Text
            ' The amount is taken from the unpadded line, so every transaction line must be longer
            ' than 87 characters.
            mr = rr(ww).Substring(87).Trim

            ' Poimitaan rahamäärä rivin lopusta, desimaalipiste muutetaan pilkuksi
            Dim mr2 As String
            Dim paikka As Integer
            Dim merkki As String
            mr2 = ""
            ' Scans from the right and keeps digits, minus signs and spaces, turns '.' into ',',
            ' drops '+', and stops at the first other character. For example, "Text 123.45-" gives
            ' "123,45-" after trimming.
            For paikka = mr.Length - 1 To 0 Step -1
                merkki = mr.Substring(paikka, 1)
                If Not Val(merkki) = 0 Or merkki = "0" Or merkki = "-" Or merkki = " " Then
                    mr2 = merkki + mr2
                ElseIf merkki = "." Then
                    mr2 = "," + mr2
                ElseIf merkki = "+" Then
                    mr2 = mr2
                Else
                    Exit For
                End If
            Next
            mr = mr2.Trim()

            maksaja = rr(ww)
            ' The payer is the 35-character field that starts five characters after the month
            ' digits; a line that does not reach that far is kept whole.
            If maksaja.Length >= pp + 9 Then
                maksaja = maksaja.Substring(pp + 9, 35).Trim
            End If
            saaja = rr(Math.Min(ww + 2, UBound(rr))).Trim
            ' The line two below is kept only when vainNumerot leaves it unchanged; otherwise the
            ' next line is used, as it is for a row on the second-to-last line.
            If saaja <> vainNumerot(saaja) Then
                saaja = rr(ww + 1).Trim
            End If

            ' The minus sign is checked before it is removed two lines below, so it still decides
            ' which side gets the account.
            If mr.Contains("-") Then
                kredit = txtTili.Text
                debet = "????"
            Else
                debet = txtTili.Text
                kredit = "????"
            End If
            mr = mr.Replace("-", "")
            mr = mr.Replace(" ", "")

            ResultGrid.Rows.Add(txtTosno.Text, s_, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, maksaja,
            saaja, debet, kredit, mr)

            ' Scanning resumes on the line after the transaction, so a receiver line is only read
            ' as a transaction if it holds a marker itself.
            ww += 1
        Loop

    End Sub

    ''' <summary>
    ''' A transaction line has trimmed text ending in '+' or '-' and contains a J or A code
    ''' surrounded by spaces or followed by a tab. Its date is read from two lines below: spaces,
    ''' tabs and every 'E' are removed and the first ten characters are kept. This means such a line
    ''' needs at least two lines after it, or four when the payer falls back.
    ''' </summary>
    Public Sub tulk_pop_yr_html()
        ' Yritystilin html-tiliotteen tulkinta

        Dim paiva As String
        Dim rr() As String
        Dim ii As Integer
        Dim maksaja As String
        Dim saaja As String
        Dim s() As String
        Dim sarkainRivi As Boolean
        Dim kredit As String
        Dim debet As String
        Dim mr As String
        Dim qq As String

        qq = txtLahdeAineisto.Text
        qq.Replace(Chr(13), "")
        rr = qq.Split(Chr(10))

        For ii = 0 To UBound(rr)
            If (rr(ii).Trim.EndsWith("-") Or rr(ii).Trim.EndsWith("+")) And (rr(ii).Contains(" A ") Or rr(ii).Contains(" J ") Or rr(ii).Contains("J" & vbTab) Or rr(ii).Contains("A" & vbTab)) Then
                paiva = rr(ii + 2).Replace(" ", "").Replace(vbTab, "").Replace("E", "").Substring(0, 10)
                Dim rivi As String
                rivi = rr(ii)
                If rr(ii).Contains("J" & vbTab) Or rr(ii).Contains("A" & vbTab) Then
                    sarkainRivi = True
                Else
                    sarkainRivi = False
                End If
                ' In a tab-separated row, three fields mean payer, code and amount; any other
                ' count leaves the payer empty and takes the amount from the second field.
                If sarkainRivi = True Then
                    s = rivi.Split(vbTab)
                    If UBound(s) = 2 Then
                        maksaja = s(0).Trim
                        mr = s(2)
                    Else
                        maksaja = ""
                        mr = s(1)
                    End If
                Else
                    Dim k1 As Integer
                    Dim k2 As Integer
                    Dim k3 As Integer
                    ' Of the two positions fe_cposr returns, the larger one is used. Text before
                    ' it becomes the payer and text from two characters on becomes the amount; if
                    ' both are 0, the row gets an empty payer and "0,00".
                    k1 = fe_cposr(rivi, " J ")
                    k2 = fe_cposr(rivi, " A ")
                    If k1 > k2 Then k3 = k1 Else k3 = k2
                    If k3 > 0 Then
                        maksaja = rivi.Substring(0, k3 - 1).Trim
                        mr = rivi.Substring(k3 + 1)
                    Else
                        maksaja = ""
                        mr = "0,00"
                    End If
                End If
                ' When no payer was found, it is taken from the line four below, with its first
                ' four characters dropped.
                If maksaja = "" Then
                    maksaja = rr(ii + 4).Trim.Substring(4)
                End If
                saaja = ""
                ' The sign test runs before fe_KorvaaMerkki replaces '-', '+' and '.', because the
                ' sign is gone after that.
                If mr.Contains("-") Then
                    kredit = txtTili.Text
                    debet = "????"
                Else
                    debet = txtTili.Text
                    kredit = "????"
                End If

                mr = fe_KorvaaMerkki(mr, "-", "")
                mr = fe_KorvaaMerkki(mr, "+", "")
                mr = fe_KorvaaMerkki(mr, ".", "")
                mr = mr.Trim()

                ResultGrid.Rows.Add(txtTosno.Text, paiva, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, maksaja, saaja, debet, kredit, mr)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Transaction lines begin with a running number and a tab, counted from 1. Date, year and
    ''' opening balance come from lines seen earlier, and the description and message come from the
    ''' nearest date-form line above or below. Only the next expected number matches, so a row
    ''' numbered out of order is skipped and every later number with it.
    ''' </summary>
    Public Sub tulk_pop_yr_html2()
        ' Yritystilin html-tiliotteen tulkinta, numeroidut tapahtumarivit

        Dim laji As String
        Dim paiva As String
        Dim rr() As String
        Dim ii As Integer
        Dim lsno As String
        Dim msg As String
        Dim Selite As String
        Dim debet As String
        Dim kredit As String
        Dim saldo As String
        Dim mr As String
        Dim qq As String
        Dim op As Integer
        Dim alkuSaldo As Double
        Dim alkuSaldoStr As String = ""
        Dim op2 As Integer
        Dim juoksevaNro As Integer
        Dim vuosi As String = ""

        ' Poistetaan tyhjät rivit
        qq = txtLahdeAineisto.Text
        ' A CRLF pair becomes one LF, but a blank line still leaves one empty element; for
        ' example, "a\r\n\r\nb" becomes "a\n\nb".
        qq = qq.Replace(Chr(13), Chr(10))
        qq = qq.Replace(Chr(10) & Chr(10), Chr(10))
        rr = qq.Split(Chr(10))

        juoksevaNro = 1
        For ii = 0 To UBound(rr)

            mr = rr(ii)
            ' Only the first line with " Saldo" that is longer than 20 characters counts. The text
            ' from two characters after the word is condensed with SisainenTrim, its last
            ' character is dropped, and the result goes to txtAlkuSaldo and the running balance.
            If alkuSaldoStr = "" Then
                If InStr(mr, " Saldo") > 0 And Len(mr) > 20 Then
                    op2 = InStr(mr, " Saldo") + 7
                    alkuSaldoStr = mr.Substring(op2).Trim
                    alkuSaldoStr = SisainenTrim(alkuSaldoStr)
                    alkuSaldoStr = alkuSaldoStr.Substring(0, Len(alkuSaldoStr) - 1)
                    txtAlkuSaldo.Text = alkuSaldoStr
                    alkuSaldo = fe_yleisVal(alkuSaldoStr)
                End If
            End If

            ' The year comes from the line after the one that is exactly "Päivämäärä". The first
            ' four characters of its third "."-separated piece are kept, so a "dd.mm.yyyy" value
            ' gives the year.
            If vuosi = "" Then
                If rr(ii) = "Päivämäärä" Then
                    vuosi = fe_etsiSana(rr(ii + 1), 3, ".")
                    vuosi = vuosi.Substring(0, 4)
                End If
            End If
            ' The first tab field after "Kirjauspäivä " gets the year appended with no separator.
            ' The resulting paiva is reused for every numbered row until the next such line.
            If rr(ii).StartsWith("Kirjauspäivä ") Then
                paiva = rr(ii).Substring(13).Trim
                paiva = fe_etsiSana(paiva, 1, vbTab)
                paiva = paiva & vuosi
            End If

            ' Str gives a positive number a leading space, hence the Trim before the tab is
            ' appended.
            If rr(ii).StartsWith(Str(juoksevaNro).Trim + vbTab) Then
                ' The txtVuosi fallback only affects date lines read after this row, because paiva
                ' has already been built.
                If vuosi = "" Then vuosi = txtVuosi.Text
                msg = ""
                laji = ""
                saldo = ""
                lsno = ""
                ' A trailing '+' is simply dropped; any other last character is dropped and the
                ' amount is marked negative with a leading '-'.
                mr = fe_etsiSana(rr(ii), 2, vbTab)
                If mr.EndsWith("+") Then
                    mr = mr.Substring(0, Len(mr) - 1)
                Else
                    mr = "-" + mr.Substring(0, Len(mr) - 1)
                End If
                Selite = ""
                msg = ""
                ' Walks back up to eight lines. msg holds the line just below the first line whose
                ' first six characters form a date when a year is added. Selite is the second "/"
                ' piece of that date line, or msg when that piece is empty.
                For op = ii - 1 To ii - 8 Step -1
                    If Len(rr(op)) > 5 Then
                        If IsDate(rr(op).Substring(0, 6) + "2024") Then
                            Selite = fe_etsiSana(rr(op), 2, "/").trim
                            If Selite = "" Then
                                Selite = msg
                                msg = ""
                            Else
                                ' Selite on asetettu
                            End If
                            Exit For
                        End If
                    End If
                    msg = rr(op)
                Next
                ' For an outgoing-payment header followed two lines later by "00000001", the
                ' description is searched forward in lines ii+3 to ii+8 instead. The message is
                ' then taken from two lines below the date line found there.
                If msg = "702 LÄHTEVÄT MAKSUT" Then
                    If rr(op + 2) = "00000001" Then
                        For op = ii + 3 To ii + 8
                            If Len(rr(op)) > 5 AndAlso IsDate(rr(op).Substring(0, 6) + "2024") Then
                                Selite = fe_etsiSana(rr(op), 2, "/").trim
                                If Selite = "" Then
                                    Selite = msg
                                    msg = ""
                                Else
                                    ' Selite on asetettu
                                End If
                                msg = rr(op + 2)
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' For a bank-fee line with no description, the text after its four-character code
                ' prefix becomes the description and the message is cleared.
                If UCase(msg) = "730 PANKIN PERIMÄ PALKKIO" Then
                    If Selite = "" Then
                        Selite = msg.Substring(4).Trim
                        msg = ""
                    End If
                End If

                If Selite = "705 SAAPUVAT VIITEMAKSUT" Then
                    Selite = "SAAPUVAT VIITEMAKSUT"
                End If
                If msg = "720 OTTO TILISIIRTO" Then
                    msg = ""
                End If
                ' In debug mode the type column gets the running number and the cost column gets
                ' the running balance, starting from the opening balance. Otherwise the text-box
                ' values are used below.
                If chkDebug.Checked Then
                    alkuSaldo = alkuSaldo + fe_yleisVal(mr)
                    saldo = Trim(alkuSaldo)
                    laji = Str(juoksevaNro).Trim
                End If

                If mr.StartsWith("-") Then
                    mr = mr.Substring(1)
                    debet = "????"
                    kredit = txtTili.Text
                Else
                    kredit = "????"
                    debet = txtTili.Text
                End If
                mr = Summana(mr)
                If laji = "" Then laji = EntryTypeBox.Text
                If saldo = "" Then saldo = txtKustP.Text
                ' Columns go in as debet, kredit, as in the other parsers, so
                ' a negative amount still ends with "????" in the eighth column and the account in
                ' the ninth.
                ResultGrid.Rows.Add(txtTosno.Text, paiva, laji, saldo, lsno, Selite, msg, debet, kredit, mr)
                juoksevaNro = juoksevaNro + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' A line counts as a transaction when its first space-separated word is a date and the second
    ''' word from the right is a signed amount with two decimals. The message is the following line
    ''' without its first word.
    ''' </summary>
    Public Sub tulk_eTasku()
        ' eTaskun tiliote: päiväys, selite ja etumerkillinen rahamäärä samalla rivillä,
        ' viesti seuraavalla rivillä

        Dim st As String
        Dim rr() As String
        Dim ss As String
        Dim c_ As Long
        Dim laji As String
        Dim r0 As String
        Dim mk As String
        Dim viesti As String
        Dim paiva As String
        Dim tt As String
        Dim debet As String
        Dim kredit As String
        Dim rahamaara As String
        Dim j_ As Boolean
        ' The voucher number is parsed once here, and it advances per row only when
        ' chkTosnoJuokseva is checked; otherwise every row gets the same number.
        Dim tosno As Long = CLng(fe_yleisVal(txtTosno.Text))
        st = txtLahdeAineisto.Text
        st = st.Replace(Chr(13), Chr(10))
        st = st.Replace(Chr(10) & Chr(10), Chr(10))
        rr = st.Split(Chr(10))
        Dim n_ As Integer
        Dim sana As String
        Dim i As Integer

        For i = 0 To UBound(rr)
            ss = rr(i)
            j_ = False
            If IsDate(fe_etsiSana(ss, 1, " ")) Then
                rahamaara = fe_etsiSanaOik(ss, 2, " ")
                If rahamaara.StartsWith("+") Or rahamaara.StartsWith("-") Then
                    ' The comma check requires exactly two decimals: "+12,50" has its comma at
                    ' zero-based index 3 of 6 characters, so it passes, while "+12,5" does not.
                    If rahamaara.Substring(Len(rahamaara) - 3, 1) = "," Then j_ = True
                End If
            End If
            If j_ Then
                paiva = fe_etsiSana(ss, 1, " ")
                laji = ""
                r0 = ""
                mk = ""
                ' The description is the text between the date and the first occurrence of the
                ' amount string, so the amount must appear in the line exactly as extracted.
                tt = ss.Substring(Len(paiva)).Trim
                n_ = InStr(tt, rahamaara)
                tt = tt.Substring(0, n_ - 1).Trim
                viesti = rr(i + 1)
                sana = fe_etsiSana(viesti, 1, " ")
                viesti = viesti.Substring(Len(sana)).Trim
                ' Only an amount greater than zero puts the account in debet; zero and negative
                ' amounts put it in kredit.
                If fe_yleisVal(rahamaara) > 0 Then
                    debet = txtTili.Text
                    kredit = "****"
                Else
                    debet = "****"
                    kredit = txtTili.Text
                End If
                ' The leading sign character is dropped, so the grid receives an unsigned amount.
                rahamaara = rahamaara.Substring(1)
                c_ = Str(tosno).Trim
                ResultGrid.Rows.Add(c_, paiva, laji, r0, mk, tt, viesti, debet, kredit, rahamaara)
                If chkTosnoJuokseva.Checked Then tosno = tosno + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses income-statement lines that start with a four-digit account number and a space, and
    ''' puts the account itself on one side and "****" on the other. tapa = 1 swaps the two sides
    ''' for every row. The date column is always left empty, so at the end the user is asked whether
    ''' to move to txtPakkopaivays.
    ''' </summary>
    Public Sub tulk_entre_tuloslaskelma(tapa As Integer)
        ' Tuloslaskelman rivit: tilinumero, selite ja rahamäärä

        Dim st As String = txtLahdeAineisto.Text

        st = st.Replace(Chr(13), Chr(10))
        st = st.Replace(Chr(10) & Chr(10), Chr(10))
        st = st.Replace(vbTab, ";")

        Dim rr() As String = st.Split(Chr(10))

        Dim ss As String
        Dim tt As String
        Dim vv As String
        Dim b_ As String
        Dim debet As String
        Dim kredit As String
        Dim apu As String

        Dim c_, laji, rahamaara, mk As String
        Dim j_ As Boolean
        Dim d_ As Double
        Dim v0 As String
        Dim lasku As Long = 0
        Dim t0 As Double ' tapahtumien laskennallinen saldo
        Dim r0 As String
        Dim tosno As Long = CLng(fe_yleisVal(txtTosno.Text))
        t0 = fe_yleisVal(txtAlkuSaldo.Text)
        ' Sets the form-level gTulkinnanTyyppi to "dk" before any rows are added.
        gTulkinnanTyyppi = "dk"

        Dim i As Integer
        For i = 0 To UBound(rr)
            ss = rr(i)
            j_ = False
            ' Requires more than 16 characters, a space in the fifth position and a first four
            ' characters accepted by fe_vainNumeroita.
            If Len(ss) > 16 Then
                If Mid(ss, 5, 1) = " " Then
                    If fe_vainNumeroita(Mid(ss, 1, 4)) Then
                        j_ = True
                    End If
                End If
            End If

            If j_ Then
                b_ = Mid(ss, 1, 5).Trim
                ' The text is split twice with fe_ErotaRahasummaJaTeksti. The first pass keeps the
                ' part it returns for 1 and cuts the account number off it; the second splits that
                ' remainder into amount (2) and description (1).
                vv = fe_ErotaRahasummaJaTeksti(ss, 1)
                vv = Mid(vv, 5).Trim
                rahamaara = fe_ErotaRahasummaJaTeksti(vv, 2)
                tt = fe_ErotaRahasummaJaTeksti(vv, 1)
                c_ = ""
                v0 = ""
                laji = ""
                r0 = ""
                mk = ""
                d_ = fe_yleisVal(rahamaara)
                ' A positive amount puts the account in debet; zero or a negative amount puts it
                ' in kredit. The tapa swap below is applied after this choice.
                If d_ > 0 Then
                    debet = b_
                    kredit = "****"
                Else
                    debet = "****"
                    kredit = b_
                    d_ = fe_yleisVal(CStr(d_))
                End If

                ' Tuloslaskelmassa debet ja kredit vaihtavat paikkaa
                If tapa = 1 Then
                    apu = debet
                    debet = kredit
                    kredit = apu
                End If

                ' The absolute value is formatted with at least one integer digit and two
                ' decimals, using the current culture's separator. For example, -1234.5 becomes
                ' "1234.50" under an invariant culture, before Summana is applied.
                rahamaara = Math.Abs(d_).ToString("###########0.00")
                rahamaara = Summana(rahamaara)

                ' The running balance starts from txtAlkuSaldo and is lowered when kredit holds
                ' the placeholder, otherwise raised. For example, 100 and a 30 row with kredit
                ' "****" give 70. Outside debug mode the seventh column is blanked.
                If chkDebug.Checked Then
                    lasku = lasku + 1
                    If kredit = "****" Then
                        t0 = t0 - fe_yleisVal(rahamaara)
                    Else
                        t0 = t0 + fe_yleisVal(rahamaara)
                    End If
                    r0 = Trim(fe_mk(t0))
                    laji = Str(lasku).Trim ' juokseva numero laji-sarakkeeseen
                Else
                    vv = ""
                End If

                c_ = Str(tosno).Trim
                ResultGrid.Rows.Add(c_, v0, laji, r0, mk, tt, vv, debet, kredit, rahamaara)

                If chkTosnoJuokseva.Checked Then tosno = tosno + 1
            End If
        Next

        If txtPakkopaivays.Text = "" Then
            If ResultGrid.Rows.Count > 0 Then
                If MsgBox("Syötä päiväys kohtaan 'Päiväykseksi joka riville', jos haluat päiväyksen tulkintatulokseen ja päivitä tulkintatulos" & vbLf & vbLf &
                        "Siirrytäänkö päiväys kohtaan?", vbYesNo Or vbQuestion, "SYÖTÄTKÖ PÄIVÄYKSEN?") = vbYes Then
                    txtPakkopaivays.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs two passes over the lines. The first pass merges continuation lines into their dated
    ''' transaction line and blanks them. The second pass reads the opening balance and builds one
    ''' row per line whose first two words are dates. A blanked line has an empty first word, which
    ''' IsDate rejects, so merged lines produce no rows of their own.
    ''' </summary>
    Public Sub tulk_viva_wallet()
        ' Viva Walletin tiliote: kirjaus- ja arvopäivä rivin alussa,
        ' jatkorivit yhdistetään tapahtumariviin

        Dim st As String = txtLahdeAineisto.Text

        st = st.Replace(Chr(13), Chr(10))
        st = st.Replace(Chr(10) & Chr(10), Chr(10))
        Dim rr() As String = st.Split(Chr(10))

        Dim ss As String
        Dim t_ As String
        Dim b_ As String
        Dim laji As String
        Dim r0 As String
        Dim uu As String
        Dim mk As String
        Dim j_ As Boolean
        Dim lasku As Integer
        Dim alkuSaldoStr As String = ""
        Dim alkuSaldo As Double
        Dim n_ As Integer
        Dim n2 As Integer
        Dim rahamaara As String
        Dim summa As String
        Dim kredit As String
        Dim debet As String
        Dim i As Integer
        Dim i2 As Integer

        For i = 0 To UBound(rr)
            If IsDate(fe_etsiSana(rr(i), 1, " ")) Then
                If IsDate(fe_etsiSana(rr(i), 2, " ")) Then
                    ' A dated row with no third word, or one followed by a line that is not another
                    ' dated row, is joined with the lines after it. All but the last continuation
                    ' are joined with a space and the last with " ¨ ", which is turned back into a
                    ' space further down.
                    If fe_etsiSana(rr(i), 3, " ") = "" Or
                        (i < UBound(rr) AndAlso Not (IsDate(fe_etsiSana(rr(i + 1), 1, " ")) And IsDate(fe_etsiSana(rr(i + 1), 2, " ")))) Then
                        ' The loop stops before the last index so that rr(i2 + 1) is always valid.
                        ' If no stop condition is met, every remaining line is joined with a plain
                        ' space.
                        For i2 = i + 1 To UBound(rr) - 1
                            Dim os1 As String = rr(i)
                            Dim os2 As String = rr(i2)
                            rr(i) = rr(i) + " " + rr(i2)
                            rr(i2) = ""
                            If IsDate(fe_etsiSana(rr(i2 + 1), 1, " ")) Then
                                If IsDate(fe_etsiSana(rr(i2 + 1), 2, " ")) Then
                                    rr(i) = os1 + " ¨ " + os2
                                    Exit For
                                End If
                            End If
                            If rr(i2 + 1).StartsWith("S i i r r e t t y s a l d o") Or rr(i2 + 1).StartsWith("Siirretty saldo") Then
                                rr(i) = os1 + " ¨ " + os2
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Next

        lasku = 1

        For i = 0 To UBound(rr)
            ss = rr(i)
            ' "T u o t a v a s a l d o" is 23 characters long, so the text after it is the
            ' balance. Assigning it to a Double relies on implicit string conversion; if the
            ' header is absent, txtAlkuSaldo is used instead.
            If ss.StartsWith("T u o t a v a s a l d o") Then
                alkuSaldoStr = ss.Substring(23)
                alkuSaldoStr = SisainenTrim(alkuSaldoStr)
                alkuSaldo = alkuSaldoStr
                txtAlkuSaldo.Text = alkuSaldoStr
            End If
            If alkuSaldoStr = "" Then
                If txtAlkuSaldo.Text.Trim <> "" Then
                    alkuSaldoStr = txtAlkuSaldo.Text.Trim
                    alkuSaldo = alkuSaldoStr
                End If
            End If

            j_ = False
            ' Tapahtumalla täytyy olla sekä kirjaus- että arvopäivä
            If IsDate(fe_etsiSana(ss, 1, " ")) Then
                If IsDate(fe_etsiSana(ss, 2, " ")) Then
                    j_ = True
                End If
            End If

            If j_ Then
                t_ = ""
                laji = ""
                r0 = ""
                uu = ""

                ' b_ is the first date. mk is everything after the first space, and t_ is
                ' everything after the second date.
                b_ = fe_etsiSana(ss, 1, " ")
                n_ = InStr(ss, " ")
                mk = ss.Substring(n_)
                n_ = InStr(mk, " ")
                If n_ > 0 Then
                    t_ = mk.Substring(n_)
                    ' The first cut drops t_ from the comma position fe_cposr returns. The second
                    ' keeps two characters past the next comma found, which are the amount's
                    ' decimals.
                    n_ = fe_cposr(t_, ",")
                    t_ = t_.Substring(0, n_ - 1).Trim
                    ' etsitään rahamäärän alku
                    n_ = fe_cposr(t_, ",")
                    rahamaara = t_.Substring(0, n_ + 2).Trim
                    ' Scans left from the comma. The amount starts after the first character that
                    ' is not a digit, space or sign, or at a '-' found just to the right. The text
                    ' before that point becomes mk.
                    For n2 = n_ - 1 To 1 Step -1
                        If InStr("0123456789 -+", rahamaara.Substring(n2 - 1, 1)) = 0 Then
                            rahamaara = rahamaara.Substring(n2).Trim
                            mk = t_.Substring(0, n2).Trim
                            t_ = ""

                            Exit For
                        Else
                            If Not InStr("-", rahamaara.Substring(n2, 1)) = 0 Then
                                rahamaara = rahamaara.Substring(n2).Trim
                                mk = t_.Substring(0, n2).Trim
                                t_ = ""

                                Exit For
                            End If
                        End If
                    Next
                Else
                    ' A line holding only the two dates takes its texts from the next two lines
                    ' and its amount from four lines below, always marked negative.
                    mk = rr(i + 2)
                    If mk.StartsWith("-") Then mk = mk.Substring(1).Trim
                    t_ = rr(i + 1)
                    rahamaara = "-" + rr(i + 4)
                    If t_ = "Maksa IBANille - Lähetetty Viva Walletilta" Then
                        n_ = InStr(mk, "-")
                        If n_ > 1 Then
                            t_ = mk.Substring(0, n_ - 1).Trim
                            mk = mk.Substring(n_ + 1).Trim
                        End If
                    End If
                End If

                If mk.StartsWith("Maksa IBANille -") Then
                    mk = mk.Substring(16).Trim
                End If
                If mk.StartsWith("Viva Wallet - Maksa IBANille veloitus - ") Then
                    t_ = fe_etsiSana(mk, 3, "-")
                    mk = "Viva Wallet veloitus"
                End If
                ' When mk has a third '-'-separated piece, the full text moves to t_ and that
                ' third piece becomes mk.
                If fe_etsiSana(mk, 3, "-") <> "" Then
                    t_ = mk
                    mk = fe_etsiSana(mk, 3, "-").trim
                End If

                mk = fe_KorvaaMerkki(mk, "¨", " ").Trim
                t_ = fe_KorvaaMerkki(t_, "¨", " ").Trim

                ' Outside debug mode, t_ is cut to its first '-' piece, or emptied when
                ' fe_onkoviite returns True for that piece after SisainenTrim.
                If chkDebug.Checked Then
                Else
                    If fe_onkoviite(SisainenTrim(fe_etsiSana(t_, 1, "-")).Trim) Then
                        t_ = ""
                    Else
                        t_ = fe_etsiSana(t_, 1, "-").trim
                    End If
                End If
                summa = SisainenTrim(rahamaara)

                If chkDebug.Checked Then
                    alkuSaldo = alkuSaldo + fe_yleisVal(summa)
                    r0 = Trim(alkuSaldo)
                    laji = Str(lasku).Trim ' juokseva numero laji-sarakkeeseen
                End If
                If summa.StartsWith("-") Then
                    summa = summa.Substring(1)
                    debet = "????"
                    kredit = txtTili.Text
                Else
                    kredit = "????"
                    debet = txtTili.Text
                End If
                summa = Summana(summa)
                If laji = "" Then laji = EntryTypeBox.Text
                If r0 = "" Then r0 = txtKustP.Text
                ResultGrid.Rows.Add(txtTosno.Text, b_, laji, r0, uu, mk, t_, debet, kredit, summa)

                lasku = lasku + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each transaction starts at a date line whose date is the first or second word. The next line
    ''' that starts with the transaction's running number, or ends with a sign, holds the amount,
    ''' and the line just before it holds the receiver or message. The running number lasku counts
    ''' from 1 per parsed transaction and is not taken from the file.
    ''' </summary>
    Public Sub tulk_holvi_pdf()
        ' Holvin pdf-tiliote: tapahtumat on numeroitu juoksevasti,
        ' rahamäärä etumerkkeineen tapahtumanumeron rivin lopussa

        Dim rr() As String
        Dim lasku As Long = 0
        Dim msg As String
        Dim lskno As String
        Dim iii As Integer
        Dim rw As String
        Dim pvm As String
        Dim saaja As String
        Dim debet As String
        Dim kredit As String
        Dim mm As String = ""

        rr = txtLahdeAineisto.Text.Split(Chr(10))
        Dim i As Integer = 0
        ' This skips to the first row that starts with "1 " or ends with a sign, then steps back
        ' six lines, or to the first line, so the first transaction's date line is scanned too.
        Do While i < UBound(rr) - 2 And Not rr(i).StartsWith("1 ") And Not (rr(i).Trim.EndsWith("+") Or rr(i).Trim.EndsWith("-"))
            i = i + 1
        Loop
        ' Going back six lines, or to the start, lets the date scan below see the first
        ' transaction's date line.
        If i > 6 Then
            i = i - 6
        Else
            i = 0
        End If

        Do While i < UBound(rr) - 1
            ' Päivämäärä on rivin ensimmäinen tai toinen sana

            rw = rr(i) + Space(2)
            Dim s_ As String() = rw.Split(" ")
            ' Skipping stops at a line where the first word has date form and a second word
            ' follows, or where a third word follows and either the second word has date form or
            ' the first word is 32 characters long.
            Do While i < UBound(rr) - 1 And (s_(1).Trim = "" Or Not onkoPaivamaaraMuotoa(s_(0))) And (s_(2).Trim = "" Or (Not onkoPaivamaaraMuotoa(s_(1)) And Not s_(0).Length = 32))
                i = i + 1
                rw = rr(i) + Space(2)
                s_ = rw.Split(" ")
            Loop
            If i = UBound(rr) - 1 Then Exit Sub
            ' If the first word is not date form, the second word becomes pvm even in the
            ' 32-character case, and the message starts from the third word.
            If onkoPaivamaaraMuotoa(s_(0)) Then
                pvm = s_(0)
                msg = ""
                For iii = 1 To UBound(s_)
                    msg = msg + s_(iii) + " "
                Next
                msg = msg.Trim
            Else
                pvm = s_(1)
                msg = ""
                For iii = 2 To UBound(s_)
                    msg = msg + s_(iii) + " "
                Next
                msg = msg.Trim
            End If
            lasku = lasku + 1
            lskno = lasku.ToString().Trim()

            ' Etsitään tapahtumanumerolla alkava summarivi
            i = i + 1
            Do While i < UBound(rr) And Not rr(i).StartsWith(lskno + " ") And Not (rr(i).Trim.EndsWith("+") Or rr(i).Trim.EndsWith("-"))
                i = i + 1
            Loop
            ' The line before the amount line is used as the receiver, with a case-insensitive
            ' "viite:" or "viesti:" prefix removed.
            saaja = rr(i - 1)
            If saaja.ToLower.StartsWith("viite:") Then saaja = saaja.Substring(6).Trim
            If saaja.ToLower.StartsWith("viesti:") Then saaja = saaja.Substring(7).Trim

            ' The first lskno.Length + 1 characters are removed even when the search stopped on a
            ' line that only ends with a sign.
            mm = rr(i).Substring(lskno.Length + 1)
            ' A plus anywhere in the amount puts the account in the debet column.
            If mm.Contains("+") Then
                debet = txtTili.Text
                kredit = "????"
            Else
                kredit = txtTili.Text
                debet = "????"
            End If
            ' The sign test must come before this cut, because the final two characters removed
            ' here hold the end of the line where the sign is.
            mm = mm.Substring(0, mm.Length - 2).Trim
            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, msg, saaja, debet, kredit, mm)
            i = i + 1
        Loop

    End Sub

End Class
