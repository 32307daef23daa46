' Parses bank statement text pasted into txtLahdeAineisto and appends booking rows to ResultGrid.
' Both parsers split the text into lines and treat a line containing " J ", " A " or " K " as the
' end of a block and the transaction line. From that line and the lines after it they read a date,
' a signed amount, a description and a reference, and add one grid row. A TILISIIRTO entry then
' yields one extra row for each amount group found after it. The D variant first removes page
' header blocks and, for tapa 2, the lines between a ";" line and the next balance or amount line.
' The only shared state is the form: txtVuosi supplies the century, txtTili the own account,
' txtTosno, EntryTypeBox, txtKustP and txtLsno fixed columns, and ResultGrid receives the output.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the pasted lines directly, with no header filtering, and expects the labels to carry
    ''' colons ("RAHAMÄÄRÄ:", "SAAJA:", "Viesti:").
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppi5() 'OP_tiliote WordPadista

        Dim rivit(), s(), rivi, kirjausselite, viite, saaja, tilinumero, rahamaara, tapahtuma_pvm As String
        Dim i As Long

        Dim ot As String = txtLahdeAineisto.Text

        ' With line feeds removed, CRLF text splits cleanly on carriage returns alone.
        ot = ot.Replace(vbLf, "")

        rivit = ot.Split(Chr(13))

        i = 0
        ' The last line never starts a block, because the search needs at least one line after i.
        Do While i < UBound(rivit)

            Dim i2 As Int32 = i + 2
            Dim riveja As Int32
            ' Near the end of the text no marker is sought, and the block is simply the remaining
            ' lines.
            If i2 >= UBound(rivit) Then
                riveja = UBound(rivit) - i + 1
            Else
                Do While i2 < UBound(rivit) And Not rivit(i2 - 1).Contains(" J ") And Not rivit(i2 - 1).Contains(" A ") And Not rivit(i2 - 1).Contains(" K ")
                    i2 = i2 + 1
                Loop
                riveja = i2 - i
                ' Reaching the last index without a marker widens the block so that it includes
                ' the final line.
                If i2 = UBound(rivit) Then riveja = riveja + 1
            End If
            i = i2 - 1
            rivi = rivit(i)

            ' The text after the first 20 characters must begin with an 8-character date that has
            ' dots at positions 2 and 5, followed by a space. The empty Then branch below skips
            ' lines where a ninth character follows the date directly.
            If rivi.Length > 35 Then 'Lisää jokainen Tiliote erikseen gridiin
                rivi = rivi.Substring(20).Trim

                tapahtuma_pvm = rivi.Substring(0, 8)
                If tapahtuma_pvm.Substring(2, 1) = "." And tapahtuma_pvm.Substring(5, 1) = "." Then

                    If rivi.Substring(8, 1) <> " " Then
                    Else

                        ' s(0) is the date and s(1) the first word after it, which is used later
                        ' as a fallback description.
                        s = rivi.Split(" ")

                        ' From here rivit(i) is the description line and rivit(i + 1) the first
                        ' reference candidate.
                        i = i + 1

                        ' tapahtuma_pvm has eight characters, so position 5 was already tested
                        ' above and this branch runs for every line that reaches it. The year
                        ' gains a century: "05.03.24" becomes "05.03.2024" when txtVuosi holds
                        ' fewer than two characters after trimming. Otherwise the first two
                        ' characters of txtVuosi.Text are inserted.
                        If tapahtuma_pvm.Substring(tapahtuma_pvm.Length - 3, 1) = "." Then
                            If Len(Trim(txtVuosi.Text)) < 2 Then
                                tapahtuma_pvm = tapahtuma_pvm.Substring(0, 6) & "20" & tapahtuma_pvm.Substring(6, 2)
                            Else
                                tapahtuma_pvm = tapahtuma_pvm.Substring(0, 6) & txtVuosi.Text.Substring(0, 2) & tapahtuma_pvm.Substring(6, 2)
                            End If

                            ' fe_cposr's result is used as a 1-based position, with 0 meaning not
                            ' found. "+" is tried first, then "-", and the amount is everything
                            ' from that sign to the end of the line. When neither sign is found,
                            ' rahamaara is not assigned in this pass.
                            Dim apu As Int32 = yhteiset.fe_cposr(rivi, "+")
                            If apu = 0 Then apu = yhteiset.fe_cposr(rivi, "-")

                            If apu > 0 Then
                                rahamaara = rivi.Substring(apu - 1)
                            End If

                            ' The reference is looked for on the line after the description. A
                            ' leading "viite" label is cut with its first 7 characters, and on a
                            ' longer line a label starting at position 9 is cut with its first 16
                            ' characters.
                            viite = rivit(i + 1)

                            If viite.ToLower.StartsWith("viite") Then
                                viite = yhteiset.SisainenTrim(viite.Substring(7))
                            End If
                            If viite.Length > 16 Then
                                If viite.Substring(9).ToLower.StartsWith("viite") Then
                                    viite = yhteiset.SisainenTrim(viite.Substring(16))
                                End If
                            End If

                            ' If vainNumerot changes the candidate, it is not taken as the
                            ' reference and the next line is used instead. A bare "Viesti:" label
                            ' there moves one line further. These branches need lines up to i + 3
                            ' to exist.
                            If Not viite = vainNumerot(viite) Then
                                viite = rivit(i + 2)
                            End If
                            If viite.ToLower.Trim = "viesti:" Then
                                viite = rivit(i + 3)
                            End If

                            ' The description is the description line without its first word, and
                            ' a trailing two-character tag whose first character is "/" is
                            ' dropped. For example, "X TILISIIRTO /A" gives "TILISIIRTO".
                            kirjausselite = rivit(i)
                            Dim sx() As String = kirjausselite.Split(" ") 'Alkuperäinen rivi
                            kirjausselite = ""

                            If UBound(sx) > 0 Then
                                For i20 As Int32 = 1 To UBound(sx)
                                    kirjausselite = kirjausselite & sx(i20) & " "
                                Next i20
                                kirjausselite = kirjausselite.Trim

                                If kirjausselite.Length > 1 AndAlso kirjausselite.Substring(kirjausselite.Length - 2, 1) = "/" Then
                                    kirjausselite = kirjausselite.Substring(0, kirjausselite.Length - 2).Trim
                                End If
                            End If

                            ' InStr is 1-based, so piste + 2 is the 0-based index three characters
                            ' past the first dot. When that index also holds a dot, a leading date
                            ' is cut off: in "05.03.24 MAKSU" piste is 3, index 5 is ".", and
                            ' Substring(8).Trim gives "MAKSU".
                            Dim piste As Int32 = InStr(kirjausselite, ".")
                            If kirjausselite.Length > piste + 5 Then
                                If kirjausselite.Substring(piste + 2, 1) = "." Then
                                    kirjausselite = kirjausselite.Substring(piste + 5).Trim
                                End If
                            End If

                            ' An empty result falls back to the first word after the date on the
                            ' transaction line.
                            If kirjausselite.Trim = "" Then kirjausselite = s(1)

                            ' Without a reference, the lines after the first "Viesti:" line are
                            ' joined with spaces, up to index i + riveja - 2. Here riveja, the
                            ' line count of the block that ended at the transaction line, serves
                            ' as the length of the window after it.
                            If viite = "" Then
                                Dim xo As Int32 = i
                                Do While xo < i + riveja - 1 And Not rivit(xo).Contains("Viesti:")
                                    xo = xo + 1
                                Loop

                                If xo < i + riveja - 1 Then
                                    For i20 As Int32 = xo - i + 1 To riveja - 2
                                        viite = viite & rivit(i + i20) & " "
                                    Next i20
                                    viite = viite.Trim
                                End If
                            End If

                            ' The sign must be read here, before the spaces and signs are stripped
                            ' below; after that the text carries no sign. The own account goes to
                            ' tilinumero for outflows and to saaja for inflows. The other side
                            ' gets "****" for TILISIIRTO, which is itemised below, or "????"
                            ' otherwise.
                            If rahamaara.Contains("-") Then
                                tilinumero = txtTili.Text

                                If kirjausselite = "TILISIIRTO" Then
                                    saaja = "****"
                                Else
                                    saaja = "????"
                                End If
                            Else
                                saaja = txtTili.Text
                                If kirjausselite = "TILISIIRTO" Then
                                    tilinumero = "****"
                                Else
                                    tilinumero = "????"
                                End If
                            End If

                            ' Spaces and both signs are removed only after the direction has been
                            ' decided. Summana then receives text such as "1250,00" from "-1
                            ' 250,00".
                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, " ", "")
                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "-", "")
                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "+", "")
                            rahamaara = yhteiset.Summana(rahamaara)

                            ' The reference is capped at 30 characters, and any reference
                            ' containing SALDO in any case is blanked.
                            If viite.Length > 30 Then viite = viite.Substring(0, 30)

                            If viite.ToUpper.Contains("SALDO") Then viite = ""
                            ' Rows.Add fills the grid columns in argument order: five values from
                            ' the form with the date among them, then the parsed description,
                            ' reference, saaja, tilinumero and amount.
                            ResultGrid.Rows.Add(txtTosno.Text, tapahtuma_pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, kirjausselite, viite, saaja, tilinumero, rahamaara)

                            ' Itemisation scans the lines after the description up to index i +
                            ' riveja - 1. Each pass finds an amount line, then the next "SAAJA:"
                            ' line as that row's description and the line after "Viesti:" as its
                            ' reference, and adds a row. A field not found in a pass keeps its
                            ' value from the previous pass or from the main row.
                            If kirjausselite = "TILISIIRTO" Then 'Erottele tilisiirtojen määrät
                                Dim i20 As Long = i + 1
                                Do While i20 < i + riveja - 1
                                    Do While i20 < UBound(rivit) And Not rivit(i20).StartsWith("RAHAMÄÄRÄ:") And i20 < i + riveja - 1
                                        i20 = i20 + 1
                                    Loop
                                    If rivit(i20).StartsWith("RAHAMÄÄRÄ:") Then
                                        ' The amount lies between the 11-character "RAHAMÄÄRÄ: "
                                        ' prefix and a 6-character suffix, which is cut whatever
                                        ' it holds. "RAHAMÄÄRÄ: 1 250,00 EUROA" gives "1 250,00".
                                        rahamaara = rivit(i20).Substring(Len("RAHAMÄÄRÄ: "), Len(rivit(i20)) - Len("RAHAMÄÄRÄ: ") - Len(" EUROA"))
                                    ElseIf i20 = i + riveja - 1 Then
                                        Exit Do
                                    End If

                                    i20 = i20 + 1

                                    ' ohita is set when a scan reaches the last line of the text.
                                    ' It skips the remaining lookups of this pass, but the pass
                                    ' still adds its row.
                                    Dim ohita As Boolean = False
                                    If i20 < UBound(rivit) Then
                                        Do Until rivit(i20).StartsWith("SAAJA:") Or i20 >= i + riveja - 1
                                            i20 = i20 + 1
                                            If i20 >= UBound(rivit) Then ohita = True : Exit Do
                                        Loop
                                        If Not ohita AndAlso rivit(i20).StartsWith("SAAJA:") Then
                                            kirjausselite = rivit(i20).Substring(Len("SAAJA: "))
                                        End If
                                    End If

                                    If Not ohita Then
                                        i20 = i20 + 1

                                        If i20 < UBound(rivit) Then
                                            ' Stopping at an amount line leaves i20 on it, so the
                                            ' next outer pass reads that line as the following
                                            ' item's amount.
                                            Do Until rivit(i20).StartsWith("Viesti:") Or rivit(i20).StartsWith("RAHAMÄÄRÄ:") Or i20 >= i + riveja - 1
                                                i20 = i20 + 1
                                                If i20 >= UBound(rivit) Then ohita = True : Exit Do
                                            Loop
                                            If Not ohita AndAlso rivit(i20).StartsWith("Viesti:") Then
                                                viite = rivit(i20 + 1)
                                            End If
                                        End If
                                    End If

                                    'TässäOn kaksi erää ja Tiliote erittelee ne

                                    If rahamaara.Contains("-") Then
                                        ' For itemised rows the placeholders sit the other way
                                        ' round from the main row: a negative amount puts "****"
                                        ' in tilinumero, otherwise it goes in saaja.
                                        tilinumero = "****"
                                        saaja = "????"
                                    Else
                                        saaja = "****"
                                        tilinumero = "????"
                                    End If

                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, " ", "")
                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "-", "")
                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "+", "")
                                    rahamaara = yhteiset.Summana(rahamaara)

                                    If viite.Length > 30 Then viite = viite.Substring(0, 30)

                                    If viite.ToUpper.Contains("SALDO") Then viite = ""

                                    ResultGrid.Rows.Add(txtTosno.Text, tapahtuma_pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, kirjausselite, viite, saaja, tilinumero, rahamaara)
                                Loop

                                ' After the closing i += 1, the block search resumes with
                                ' rivit(i20) as the first line it tests, which passes over the
                                ' itemised lines.
                                i = i20 - 2
                            End If

                        End If

                    End If
                End If
            End If
            ' i is on the transaction line or, once that line is parsed, on its description line.
            ' Stepping one on lets the next search begin after it.
            i += 1
        Loop

    End Sub

    ''' <summary>
    ''' Runs the D parser with tapa 2, which also drops the lines between a ";" line and the next
    ''' balance or amount line.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppiD2()
        tulk_op_yr_tiliote_pdf_tyyppiD(2)
    End Sub

    ''' <summary>
    ''' Applies the same block scan as tulk_op_yr_tiliote_pdf_tyyppi5 to filtered lines. Labels are
    ''' matched here without colons, and two SEPA reference layouts get extra handling. Only tapa =
    ''' 2 changes the filtering; any other value keeps every line that passes the first filter.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppiD(tapa As Integer) 'OP_tiliote kopioimalla raakatekstistä. Tyypin nimi mukaan listasta

        Dim s(), tpl(), tt(), rivi, kirjausselite, viite, saaja, tilinumero, rahamaara, tapahtuma_pvm As String
        Dim i, i3 As Long
        Dim lahde As String = txtLahdeAineisto.Text

        ' Each CRLF pair becomes Chr(255) so that a one-character Split breaks the text into
        ' lines. A lone CR or LF stays inside its line.
        lahde = lahde.Replace(Chr(13) & Chr(10), Chr(255))
        s = lahde.Split(Chr(255))

        ' Lines are kept from the start until one begins with "Tiliote" or "Yhteystiedot Osoite
        ' Puhelin Internet". They are then dropped until a line beginning "Tiliöinti Määrä euroa",
        ' and keeping resumes on the line after it. None of these marker lines is kept. Text that
        ' yields a single line leaves tt as Nothing.
        Dim alkua As Boolean
        If UBound(s) > 0 Then
            alkua = True : i3 = 0
            For i = 0 To UBound(s)
                If s(i).StartsWith("Tiliote") Then alkua = False
                If s(i).StartsWith("Yhteystiedot Osoite Puhelin Internet") Then alkua = False

                If alkua Then
                    ReDim Preserve tt(i3) : tt(i3) = s(i)
                    i3 = i3 + 1
                End If

                If s(i).StartsWith("Tiliöinti Määrä euroa") Then alkua = True
            Next i
        End If

        ' Runs only when tt has more than three lines; otherwise tpl stays Nothing and the parse
        ' loop below does nothing.
        If tt IsNot Nothing AndAlso UBound(tt) > 2 Then
            alkua = True : i3 = 0
            For i = 0 To UBound(tt)
                ' A line beginning with ";" stops copying and is itself dropped; the string
                ' "false" converts to False. Copying restarts, including the current line, at a
                ' line beginning "SALDO ". It also restarts at a marker line longer than 10
                ' characters whose third-to-last character is a comma, such as "... K 12,50".
                If tapa = 2 Then
                    If Mid(tt(i), 1, 1) = ";" Then
                        alkua = "false"
                    ElseIf Mid(tt(i), 1, 6) = "SALDO " Then
                        alkua = True
                    ElseIf Not alkua And Len(tt(i)) > 10 Then
                        If InStr(tt(i), " J ") > 0 Or InStr(tt(i), " A ") > 0 Or InStr(tt(i), " K ") > 0 Then
                            If Mid(tt(i), Len(tt(i)) - 2, 1) = "," Then
                                alkua = True
                            End If
                        End If
                    End If
                End If
                If alkua Then
                    ReDim Preserve tpl(i3) : tpl(i3) = tt(i)
                    i3 = i3 + 1
                End If
            Next i
        End If

        i = 0
        Do While tpl IsNot Nothing AndAlso i < UBound(tpl)

            Dim i2 As Int32 = i + 2
            Dim riveja As Int32
            If i2 >= UBound(tpl) Then
                riveja = UBound(tpl) - i + 1
            Else
                Do While i2 < UBound(tpl) And Not tpl(i2 - 1).Contains(" J ") And Not tpl(i2 - 1).Contains(" A ") And Not tpl(i2 - 1).Contains(" K ")
                    i2 = i2 + 1
                Loop
                riveja = i2 - i
                If i2 = UBound(tpl) Then riveja = riveja + 1
            End If
            i = i2 - 1
            rivi = tpl(i)

            If rivi.Length > 35 Then 'Lisää jokainen Tiliote erikseen gridiin
                rivi = rivi.Substring(20).Trim

                tapahtuma_pvm = rivi.Substring(0, 8)
                If tapahtuma_pvm.Substring(2, 1) = "." And tapahtuma_pvm.Substring(5, 1) = "." Then

                    If rivi.Substring(8, 1) <> " " Then
                    Else

                        s = rivi.Split(" ")

                        i = i + 1

                        If tapahtuma_pvm.Substring(tapahtuma_pvm.Length - 3, 1) = "." Then
                            If Len(Trim(txtVuosi.Text)) < 2 Then
                                tapahtuma_pvm = tapahtuma_pvm.Substring(0, 6) & "20" & tapahtuma_pvm.Substring(6, 2)
                            Else
                                tapahtuma_pvm = tapahtuma_pvm.Substring(0, 6) & txtVuosi.Text.Substring(0, 2) & tapahtuma_pvm.Substring(6, 2)
                            End If

                            Dim apu As Int32 = yhteiset.fe_cposr(rivi, "+")
                            If apu = 0 Then apu = yhteiset.fe_cposr(rivi, "-")

                            If apu > 0 Then
                                rahamaara = rivi.Substring(apu - 1)
                            End If

                            viite = tpl(i + 1)

                            If viite.ToLower.StartsWith("viite") Then
                                viite = yhteiset.SisainenTrim(viite.Substring(7))
                            End If
                            If viite.Length > 16 Then
                                If viite.Substring(9).ToLower.StartsWith("viite") Then
                                    viite = yhteiset.SisainenTrim(viite.Substring(16))
                                End If
                            End If

                            If Not viite = vainNumerot(viite) Then
                                viite = tpl(i + 2)
                            End If
                            If viite.ToLower.Trim = "viesti:" Then
                                viite = tpl(i + 3)
                            End If

                            kirjausselite = tpl(i)
                            Dim sx() As String = kirjausselite.Split(" ") 'Alkuperäinen rivi
                            kirjausselite = ""

                            If UBound(sx) > 0 Then
                                For i20 As Int32 = 1 To UBound(sx)
                                    kirjausselite = kirjausselite & sx(i20) & " "
                                Next i20
                                kirjausselite = kirjausselite.Trim

                                If kirjausselite.Length > 1 AndAlso kirjausselite.Substring(kirjausselite.Length - 2, 1) = "/" Then
                                    kirjausselite = kirjausselite.Substring(0, kirjausselite.Length - 2).Trim
                                End If
                            End If

                            Dim piste As Int32 = InStr(kirjausselite, ".")
                            If kirjausselite.Length > piste + 5 Then
                                If kirjausselite.Substring(piste + 2, 1) = "." Then
                                    kirjausselite = kirjausselite.Substring(piste + 5).Trim
                                End If
                            End If

                            If kirjausselite.Trim = "" Then kirjausselite = s(1)

                            ' When "SEPA-MAKSU" appears on two lines in a row, the reference is
                            ' taken from the line after the second one.
                            If viite = "SEPA-MAKSU" Then
                                If tpl(i + 2) = "SEPA-MAKSU" Then
                                    viite = tpl(i + 3)
                                End If
                            End If

                            ' For a doubled "SEPA PIKASIIRTO", the reference is the line after the
                            ' "MXaksajan viite:" label when that label sits at i + 5. Otherwise it
                            ' is the line at i + 3, with line i + 4 appended unless it equals one
                            ' of the listed codes, whose Case has no statements.
                            If viite = "SEPA PIKASIIRTO" Then
                                If tpl(i + 2) = "SEPA PIKASIIRTO" Then
                                    If tpl(i + 5) = "MXaksajan viite:" Then
                                        viite = tpl(i + 6)
                                    Else
                                        viite = tpl(i + 3)
                                        Select Case tpl(i + 4)
                                            Case "HELSFIHH", "BIGKFIH1", "CITIFIHX", "DABAFIHH", "DABAFIHX", "DNBAFIHX", "HANDFIHH", "HOLVFIHH", "NDEAFIHH", "OMASP", "OKOYFIHH", "POPFFI22", "SBANFIHH", "ESSEFIHX", "SWEDFIHH", "ITELFIHH", "AABAFI22"
                                            Case Else
                                                viite = viite & " " & tpl(i + 4)
                                        End Select
                                    End If
                                End If
                            End If

                            ' Here any line containing "Viesti", with or without a colon, starts
                            ' the message.
                            If viite = "" Then
                                Dim xo As Int32 = i
                                Do While xo < i + riveja - 1 And Not tpl(xo).Contains("Viesti")
                                    xo = xo + 1
                                Loop

                                If xo < i + riveja - 1 Then
                                    For i20 As Int32 = xo - i + 1 To riveja - 2
                                        viite = viite & tpl(i + i20) & " "
                                    Next i20
                                    viite = viite.Trim
                                End If
                            End If

                            If rahamaara.Contains("-") Then
                                tilinumero = txtTili.Text

                                If kirjausselite = "TILISIIRTO" Then
                                    saaja = "****"
                                Else
                                    saaja = "????"
                                End If
                            Else
                                saaja = txtTili.Text
                                If kirjausselite = "TILISIIRTO" Then
                                    tilinumero = "****"
                                Else
                                    tilinumero = "????"
                                End If
                            End If

                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, " ", "")
                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "-", "")
                            rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "+", "")
                            rahamaara = yhteiset.Summana(rahamaara)

                            If viite.Length > 30 Then viite = viite.Substring(0, 30)

                            If viite.ToUpper.Contains("SALDO") Then viite = ""
                            ResultGrid.Rows.Add(txtTosno.Text, tapahtuma_pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, kirjausselite, viite, saaja, tilinumero, rahamaara)

                            ' Itemisation matches labels without colons. The amount is cut after
                            ' the 10-character "RAHAMÄÄRÄ " prefix, and the description follows
                            ' the 6-character "SAAJA " prefix. i is not moved past the itemised
                            ' lines, so the next block search resumes right after the description
                            ' line.
                            If kirjausselite = "TILISIIRTO" Then 'Erottele tilisiirtojen määrät
                                Dim i20 As Long = i + 1
                                Do While i20 < i + riveja - 1
                                    Do While i20 < UBound(tpl) And Not tpl(i20).StartsWith("RAHAMÄÄRÄ") And i20 < i + riveja - 1
                                        i20 = i20 + 1
                                    Loop
                                    ' When the scan ends at the last line of the text without an
                                    ' amount line, the previous amount is kept, and this pass adds
                                    ' a row with it.
                                    If tpl(i20).StartsWith("RAHAMÄÄRÄ") Then
                                        rahamaara = tpl(i20).Substring(Len("RAHAMÄÄRÄ "), Len(tpl(i20)) - Len("RAHAMÄÄRÄ ") - Len(" EUROA"))
                                    ElseIf i20 = i + riveja - 1 Then
                                        Exit Do
                                    End If

                                    i20 = i20 + 1

                                    Dim ohita As Boolean = False
                                    If i20 < UBound(tpl) Then
                                        Do Until tpl(i20).StartsWith("SAAJA") Or i20 >= i + riveja - 1
                                            i20 = i20 + 1
                                            If i20 >= UBound(tpl) Then ohita = True : Exit Do
                                        Loop
                                        If Not ohita AndAlso tpl(i20).StartsWith("SAAJA") Then
                                            kirjausselite = tpl(i20).Substring(Len("SAAJA "))
                                        End If
                                    End If

                                    If Not ohita Then
                                        i20 = i20 + 1

                                        If i20 < UBound(tpl) Then
                                            Do Until tpl(i20).StartsWith("Viesti") Or tpl(i20).StartsWith("RAHAMÄÄRÄ") Or i20 >= i + riveja - 1
                                                i20 = i20 + 1
                                                If i20 >= UBound(tpl) Then ohita = True : Exit Do
                                            Loop
                                            If Not ohita AndAlso tpl(i20).StartsWith("Viesti") Then
                                                viite = tpl(i20 + 1)
                                            End If
                                        End If
                                    End If

                                    'TässäOn kaksi erää ja Tiliote erittelee ne

                                    If rahamaara.Contains("-") Then
                                        tilinumero = "****"
                                        saaja = "????"
                                    Else
                                        saaja = "****"
                                        tilinumero = "????"
                                    End If

                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, " ", "")
                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "-", "")
                                    rahamaara = yhteiset.fe_KorvaaMerkki(rahamaara, "+", "")
                                    rahamaara = yhteiset.Summana(rahamaara)

                                    If viite.Length > 30 Then viite = viite.Substring(0, 30)

                                    If viite.ToUpper.Contains("SALDO") Then viite = ""

                                    ResultGrid.Rows.Add(txtTosno.Text, tapahtuma_pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, kirjausselite, viite, saaja, tilinumero, rahamaara)
                                Loop
                            End If

                        End If

                    End If
                End If
            End If
            ' Steps past the transaction or description line; lines already itemised may be tested
            ' again as block lines, but only marker lines end a block.
            i += 1
        Loop
    End Sub

End Class
