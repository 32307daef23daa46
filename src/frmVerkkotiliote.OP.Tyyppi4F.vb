' Two parsers turn the statement text in txtLahdeAineisto into ResultGrid rows, one row per
' transaction. Each walks the text line by line and treats a line as a transaction when a "."
' falls in its first eight characters, it holds a comma and it does not end with "Saldo"; the
' lines up to the next such line form its block, and the block length riveja steers where the name
' and reference are looked for. The date, the amount and maybe a reference come from the
' transaction line itself. The name comes from the line li reaches after skipping non-date lines
' and page headers, or from the block's following lines. The amount's sign decides whether txtTili
' fills the account or the counter-account column, with "????" in the other. tyyppi4 expects
' four-digit years, drops zero amounts and stops after a three-second stall; tyyppiF expects
' two-digit years and first folds line feeds into carriage returns.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses statements whose dates are written as dd.mm.yyyy. timeraika holds the time of day in
    ''' seconds when parsing started or when the last transaction line was handled.
    ''' </summary>
    Sub tulk_op_yr_tiliote_pdf_tyyppi4()

        '6.10.2020

        Dim pv0 As String, li As Long, nimi As String, summa As String, rs() As String
        Dim viite As String, tilino As String, vastatili As String
        Dim rivi As String
        Dim rs2 As String()
        Dim rs3 As String()
        Dim aineisto As String()
        ' The text is split on carriage returns only, so a line can keep a leading line feed; that
        ' is why lines are trimmed before their tokens are taken.
        aineisto = Me.txtLahdeAineisto.Text.Split(Chr(13))
        li = 0
        Dim timeraika As Double
        timeraika = Now().TimeOfDay.TotalSeconds

        ' riveja is the number of lines in the current block, counted up to the next line with
        ' a "." in its first six characters. In this method the search starts at li+2, so it is at
        ' least 2 unless the end of the text is near.
        Do While li < UBound(aineisto)

            Dim uc As Integer
            Dim riveja As Integer
            uc = li + 2
            If uc >= UBound(aineisto) Then
                riveja = UBound(aineisto) - li + 1
            Else
                Dim test As String
                Dim pvv As String
                Dim vrr As String
                ' Padding with six blanks keeps both three-character Substring calls in range on
                ' short or empty lines; pvv and vrr together are the line's first six characters.
                test = aineisto(uc) + "      "
                pvv = test.Substring(0, 3)
                vrr = test.Substring(pvv.Length, 3)
                Do While uc < UBound(aineisto) And Not pvv.Contains(".") And Not vrr.Contains(".") And vrr.Trim.Length <= 7
                    uc = uc + 1
                    test = aineisto(uc) + "      "
                    pvv = test.Substring(0, 3)
                    vrr = test.Substring(pvv.Length, 3)
                    ' Gives up on the whole parse once more than 3 seconds have passed since the
                    ' last added row.
                    If Now().TimeOfDay.TotalSeconds - timeraika > 3 Then Exit Sub

                Loop
                ' Example: a transaction line at li = 10 and the next line with a dot in its first
                ' six characters at 13 give uc = 13 and riveja = 3. When the scan ends on the last
                ' line, that line is counted in the block as well.
                riveja = uc - li


                If uc = UBound(aineisto) Then riveja = riveja + 1

            End If

            rivi = aineisto(li).Trim
            rs2 = rivi.Split(" ")

            Dim test3 As String
            test3 = rivi + "        "

            ' A line such as "06.10.2020 -12,50 ..." qualifies, while a balance line ending in
            ' "Saldo" is passed over even though it has a date and a comma.
            If test3.Substring(0, 8).Contains(".") And rivi.Contains(",") And Not rivi.Trim.EndsWith("Saldo") Then

                rs = aineisto(li).Trim.Split(" ")
                ' li moves forward until the first token passes yhteiset.fe_isdate, and a line
                ' with a single token stops the walk. pv0, summa and the reference token still
                ' come from rs2, the original line; the new li only decides which line rs3 reads
                ' and the base for the line-based lookups below.
                Do While li < UBound(aineisto) And UBound(rs) > 0 And Not yhteiset.fe_isdate(rs(0))
                    li = li + 1
                    rs = aineisto(li).Trim.Split(" ")
                Loop


                ' A page header found here moves li past its column heading row ("Saajan pankin
                ' BIC" or "Päivä Määrä Selite") to the first line after it. Running out of lines
                ' jumps to tilioteOhitettu with li at the last index reached.
                If aineisto(li).Trim.ToLower = "tiliote" Then
                    Do While Not aineisto(li).Contains("Saajan pankin BIC")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                ElseIf aineisto(li).ToLower.Contains("tiliote") Then
                    Do While Not aineisto(li).Contains("Päivä Määrä Selite")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                End If
tilioteOhitettu:
                rs3 = aineisto(li).Trim.Split(" ")

                pv0 = rs2(0)

                ' A first token under six characters sets li back by one, so after the increment
                ' at the end of the outer loop the next pass starts at the line li now points to.
                ' Otherwise the row is taken only when the fifth character from the end is a dot:
                ' in "06.10.2020", index 5 of 10 is ".".
                If pv0.Length < 6 Then
                    li = li - 1

                ElseIf pv0.Substring(pv0.Length - 5, 1) = "." Then

                    summa = ""
                    Dim l2 As Integer
                    l2 = 0

                    ' Tokens after the date are joined until a comma appears, which puts back
                    ' amounts split by a space. Example: {"06.10.2020", "-1", "234,56", "A",
                    ' "00123"} gives "-1" and then "-1234,56", and the loop stops with l2 = 2. If
                    ' no comma shows, every remaining token is joined.
                    Do While Not summa.Contains(",") And l2 < UBound(rs2)
                        l2 = l2 + 1
                        summa = summa + rs2(l2)
                    Loop

                    viite = ""
                    ' The reference is the token two places after the amount's last token, used
                    ' only when vainNumerot leaves it unchanged; in the example above that is
                    ' "00123", passed through ilmanEtunollia. With fewer tokens, a five-line block
                    ' takes the line at li + 3.
                    If UBound(rs2) >= (l2 + 2) Then
                        If rs2(l2 + 2) = vainNumerot(rs2(l2 + 2)) Then
                            viite = ilmanEtunollia(vainNumerot(rs2(l2 + 2)))
                        End If

                    Else
                        If riveja = 5 Then viite = aineisto(li + 3)
                    End If

                    nimi = ""
                    ' Index 0 of rs3 is skipped, and tokens are joined up to, but not including,
                    ' the first one starting with "FI" and a digit; the length check keeps
                    ' Substring(2, 1) in range. For "06.10.2020 ABC OY FI2112345600000785", nimi
                    ' becomes "ABC OY".
                    For l2 = 1 To UBound(rs3)
                        If rs3(l2).Length > 2 Then
                            If rs3(l2).Substring(0, 2) = "FI" And (rs3(l2).Substring(2, 1) = "0" Or Val(rs3(l2).Substring(2, 1)) <> 0) Then

                                Exit For
                            End If
                        End If
                        nimi = nimi + rs3(l2) + " "

                    Next
                    nimi = nimi.Trim
                    Dim pp As Integer, qq As Integer
                    ' Fallback for a two-line block: the third token of the transaction line, cut
                    ' to 30 characters.
                    If nimi = "" Then
                        If riveja = 2 Then
                            If UBound(rs2) >= 2 Then
                                nimi = nimi + rs2(2) + " "
                                nimi = nimi.Trim
                                If nimi.Length > 30 Then nimi = nimi.Substring(0, 30)

                            End If
                        End If

                    End If

                    If viite = "" Then

                        ' Looks for "Viesti:" from line li up to li + riveja - 2; when it is
                        ' found, the lines after it up to li + riveja - 2 are joined. Example:
                        ' riveja = 5 with "Viesti:" at li + 1 gives qq from 2 to 3, so lines li +
                        ' 2 and li + 3 are joined. Both bound checks jump to viiteHaettu with
                        ' viite still empty.
                        pp = li
                        If pp > UBound(aineisto) Then GoTo viiteHaettu
                        Do While pp < li + riveja - 1 And Not aineisto(CLng(pp)).Contains("Viesti:")
                            pp = pp + 1
                            If pp > UBound(aineisto) Then GoTo viiteHaettu
                        Loop

                        If pp < li + riveja - 1 Then

                            For qq = (pp - li + 1) To (riveja - 2)
                                viite = viite + aineisto(li + qq) + " "
                            Next
                            viite = viite.Trim
                            If viite.Length > 30 Then viite = viite.Substring(0, 30)

                        End If

                    End If
viiteHaettu:
                    ' The sign is read before it is stripped below, so these steps must stay in
                    ' this order. A "-" puts txtTili in tilino; otherwise it goes to vastatili.
                    If summa.Contains("-") Then
                        tilino = Me.txtTili.Text
                        vastatili = "????"

                    Else
                        vastatili = Me.txtTili.Text
                        tilino = "????"

                    End If

                    summa = yhteiset.fe_KorvaaMerkki(summa, "-", "")
                    summa = yhteiset.fe_KorvaaMerkki(summa, "+", "")

                    ' After both signs are removed, yhteiset.Summana reformats the digits, and
                    ' then non-breaking spaces, Chr(160), are dropped from its result.
                    summa = yhteiset.Summana(summa)

                    summa = yhteiset.fe_KorvaaMerkki(summa, Chr(160), "")

                    pp = 0
                    ' Skips leading commas, signs, blanks, non-breaking spaces (Asc 160), tabs and
                    ' digits so the name starts at its first other character. If nothing else is
                    ' left, the name is taken from the next line and viite from line li+4,
                    ' when there is one. An empty name is left empty.
                    Do While nimi <> "" AndAlso (nimi.Substring(pp, 1) = "," Or nimi.Substring(pp, 1) = "-" Or nimi.Substring(pp, 1) = "+" Or nimi.Substring(pp, 1) = " " Or Asc(nimi.Substring(pp, 1)) = 160 Or nimi.Substring(pp, 1) = vbTab Or nimi.Substring(pp, 1) = "0" Or Val(nimi.Substring(pp, 1)) > 0)
                        pp = pp + 1
                        If pp >= nimi.Length Then
                            nimi = aineisto(li + 1).Trim
                            If li + 4 <= UBound(aineisto) Then viite = aineisto(li + 4).Trim
                            GoTo seuraava
                        End If
                    Loop

                    nimi = nimi.Substring(pp)
seuraava:
                    ' When nimi has more than one word and its last word contains "UTV", that word
                    ' is dropped: "ABC OY UTV" becomes "ABC OY". This runs both after the normal
                    ' trim and after the next-line fallback.
                    rs = nimi.Split(" ")
                    If UBound(rs) > 0 Then
                        If rs(UBound(rs)).Contains("UTV") Then
                            nimi = ""
                            For pp = 0 To UBound(rs) - 1
                                nimi = nimi + rs(CLng(pp)) + " "
                            Next
                            nimi = nimi.Trim
                        End If
                    End If


                    ' Rows whose amount fe_yleisVal reads as zero are not added. The timer is
                    ' reset either way, so the three-second limit counts from the last transaction
                    ' line handled.
                    If EuroYht.fe_yleisVal(summa) = 0 Then

                    Else

                        ' Values go in grid column order: txtTosno, the raw date text pv0,
                        ' EntryTypeBox, txtKustP, txtLsno, then nimi, viite, vastatili, tilino and
                        ' summa.
                        ResultGrid.Rows.Add(Me.txtTosno.Text, pv0, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, nimi, viite, vastatili, tilino, summa)

                    End If

                    timeraika = Now().TimeOfDay.TotalSeconds
                End If

            End If

            li = li + 1
        Loop

    End Sub

    ''' <summary>
    ''' Parses statements whose dates are written as dd.mm.yy. It has no time limit, scans blocks
    ''' from li + 1, picks the name by what the line after the transaction line looks like, and adds
    ''' a row for every accepted transaction line, also when the amount is zero.
    ''' </summary>
    Sub tulk_op_yr_tiliote_pdf_tyyppiF()

        Dim pv0 As String, li As Long, nimi As String, summa As String, rs() As String
        Dim viite As String, tilino As String, vastatili As String
        Dim rivi As String
        Dim rs2 As String()
        Dim rs3 As String()
        Dim aineisto As String()

        nimi = ""

        Dim uusiaineisto As String
        uusiaineisto = Me.txtLahdeAineisto.Text

        ' The first Replace turns a CR LF ending into CR CR, and the second turns that into a
        ' single CR, so no line keeps a leading line feed.
        uusiaineisto = uusiaineisto.Replace(Chr(10), Chr(13))
        uusiaineisto = uusiaineisto.Replace(Chr(13) + Chr(13), Chr(13))


        aineisto = uusiaineisto.Split(Chr(13))

        li = 0
        Dim riveja As Integer

        Do While li < UBound(aineisto)

            Dim uc As Integer

            ' The scan starts right after the current line, so a transaction line directly
            ' followed by another one gets riveja = 1.
            uc = li + 1
            If uc >= UBound(aineisto) Then
                riveja = UBound(aineisto) - li + 1
            Else
                Dim test As String
                Dim pvv As String
                Dim vrr As String
                test = aineisto(uc) + "      "
                pvv = test.Substring(0, 3)
                vrr = test.Substring(pvv.Length, 3)
                Do While uc < UBound(aineisto) And Not pvv.Contains(".") And Not vrr.Contains(".") And vrr.Trim.Length <= 7
                    uc = uc + 1
                    test = aineisto(uc) + "      "
                    pvv = test.Substring(0, 3)
                    vrr = test.Substring(pvv.Length, 3)
                Loop
            End If

            rivi = aineisto(li).Trim

            Dim alkurivi As Integer
            ' alkurivi keeps the transaction line's index, because li can move during the date
            ' walk and the header skip, while the name rules look at the line after the
            ' transaction line.
            alkurivi = li

            rs2 = rivi.Split(" ")

            Dim test3 As String
            test3 = rivi + "        "

            If test3.Substring(0, 8).Contains(".") And rivi.Contains(",") And Not rivi.Trim.EndsWith("Saldo") Then

                ' riveja is set only for transaction lines; the variable lives outside the loop,
                ' so on other lines it keeps an older value. A scan ending on the last line adds
                ' that line to the block.
                riveja = uc - li

                If uc = UBound(aineisto) Then riveja = riveja + 1

                Dim kokeillaankoTulkintaohjeita = False
                If Not Me.mEtsitaanSopivaaTulkintaohjetta Then kokeillaankoTulkintaohjeita = False

                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 1"

                rs = aineisto(li).Trim.Split(" ")

                Dim pvm As String
                If rs(0).Length >= 6 Then
                    ' "20" is inserted before the last two characters, so "06.10.20" becomes
                    ' "06.10.2020" before fe_isdate checks it. Tokens shorter than six characters
                    ' get the fixed text "999.999.99999" in place of a built date.
                    pvm = rs(0).Substring(0, rs(0).Length - 2) & "20" & rs(0).Substring(rs(0).Length - 2, 2)
                Else
                    pvm = "999.999.99999"
                End If

                Do While li < UBound(aineisto) And UBound(rs) > 0 And Not yhteiset.fe_isdate(pvm)
                    li = li + 1
                    rs = aineisto(li).Trim.Split(" ")
                    If rs(0).Length >= 6 Then
                        pvm = rs(0).Substring(0, rs(0).Length - 2) & "20" & rs(0).Substring(rs(0).Length - 2, 2)
                    Else
                        pvm = "999.999.99999"
                    End If
                Loop
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 2"



                If aineisto(li).Trim.ToLower = "tiliote" Then
                    Do While Not aineisto(li).Contains("Saajan pankin BIC")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                ElseIf aineisto(li).ToLower.Contains("tiliote") Then
                    Do While Not aineisto(li).Contains("Päivä Määrä Selite")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                End If
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 3"

tilioteOhitettu:
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 4"

                rs3 = aineisto(li).Trim.Split(" ")

                pv0 = rs2(0)
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 5"

                If pv0.Length < 6 Then
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 6"
                    li = li - 1
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 7"


                Else
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 8"


                    ' The third character from the end must be a dot: "06.10.20" has "." at index
                    ' 5 of 8 and is accepted, while "06.10.2020" has "0" there and is not.
                    If pv0.Substring(pv0.Length - 3, 1) = "." Then

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 9"


                        summa = ""
                        Dim l2 As Integer
                        l2 = 0

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 10"

                        Do While Not summa.Contains(",") And l2 < UBound(rs2)
                            l2 = l2 + 1
                            summa = summa + rs2(l2)
                        Loop
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 11"

                        viite = ""
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 12"

                        If UBound(rs2) >= (l2 + 2) Then
                            If rs2(l2 + 2) = vainNumerot(rs2(l2 + 2)) Then
                                viite = ilmanEtunollia(vainNumerot(rs2(l2 + 2)))
                            End If
                        Else
                            ' Without a reference token, a four- or five-line block takes the line
                            ' at li + 3.
                            If riveja = 4 Or riveja = 5 Then viite = aineisto(li + 3)
                        End If
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 13"

                        nimi = ""
                        ' A one-line block, or a next line with a dot in its first six characters
                        ' or starting with a digit from 1 to 9, takes the third token of rs3. It
                        ' takes the fourth token instead when fe_yleisVal reads the third as above
                        ' zero.
                        If riveja = 1 Then

                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 14"


                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If


                        ElseIf (aineisto(alkurivi + 1) + "      ").Substring(0, 6).Contains(".") Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 15"

                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If
                        ElseIf Val((aineisto(alkurivi + 1) + " ").Substring(0, 1)) > 0 Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 16"

                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If
                        ElseIf aineisto(alkurivi + 1).ToLower.StartsWith("fi") Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 17"

                            If UBound(rs3) >= 2 Then nimi = rs3(2)
                            If EuroYht.fe_yleisVal(nimi) > 0 And UBound(rs3) >= 3 Then
                                nimi = rs3(3)

                            End If
                            If nimi = "LUOTON" Then nimi = "LUOTON MAKSU"
                        Else
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 18"


                            ' Otherwise the whole next line is the name, cut before "fi" when "fi"
                            ' is followed by a digit and is not at the start. A trailing "*" is
                            ' also removed. Example: "KAUPPA * FI12 3456" gives kohta = 10, the
                            ' character at index 11 is "1", and the name becomes "KAUPPA *" and
                            ' then "KAUPPA".
                            nimi = aineisto(alkurivi + 1)

                            Dim kohta As Integer
                            kohta = InStr(nimi.ToLower, "fi")
                            If kohta > 1 And kohta + 1 < nimi.Length Then
                                Dim merkki As String
                                merkki = nimi.Substring(kohta + 1, 1)
                                If merkki = "0" Or Val(merkki) > 0 Then
                                    nimi = nimi.Substring(0, kohta - 1).Trim
                                    If nimi.EndsWith("*") Then
                                        If nimi.Length > 1 Then
                                            nimi = nimi.Substring(0, nimi.Length - 1).Trim
                                        End If
                                    End If

                                End If

                            End If



                        End If


                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 19"

                        ' Fallback for one- and two-line blocks: the third token of the
                        ' transaction line, cut to 30 characters.
                        If nimi = "" Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 20"

                            If riveja = 2 Or riveja = 1 Then

                                If UBound(rs2) >= 2 Then
                                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 21"

                                    nimi = nimi + rs2(2) + " "
                                    nimi = nimi.Trim
                                    If nimi.Length > 30 Then nimi = nimi.Substring(0, 30)

                                End If
                            End If

                        End If


                        Dim pp As Integer, qq As Integer
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 22"
                        If viite = "" Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 23"

                            ' The same "Viesti:" search as in tyyppi4, from line li up to li +
                            ' riveja - 2, with the joined text cut to 30 characters.
                            pp = li
                            If pp > UBound(aineisto) Then GoTo viiteHaettu
                            Do While pp < li + riveja - 1 And Not aineisto(CLng(pp)).Contains("Viesti:")
                                pp = pp + 1
                                If pp > UBound(aineisto) Then GoTo viiteHaettu
                            Loop

                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 24"

                            If pp < li + riveja - 1 Then
                                For qq = (pp - li + 1) To (riveja - 2)
                                    viite = viite + aineisto(li + qq) + " "
                                Next
                                viite = viite.Trim
                                If viite.Length > 30 Then viite = viite.Substring(0, 30)
                            End If
                        End If
viiteHaettu:
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 25"

                        If summa.Contains("-") Then
                            tilino = Me.txtTili.Text
                            vastatili = "????"

                        Else
                            vastatili = Me.txtTili.Text
                            tilino = "????"

                        End If
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 26"

                        ' As in tyyppi4, the sign has already chosen the account columns before it
                        ' is stripped here. Summana and the Chr(160) removal follow.
                        summa = yhteiset.fe_KorvaaMerkki(summa, "-", "")
                        summa = yhteiset.fe_KorvaaMerkki(summa, "+", "")

                        summa = yhteiset.Summana(summa)

                        summa = yhteiset.fe_KorvaaMerkki(summa, Chr(160), "")

                        pp = 0
                        ' This only tests nimi and never shortens it. If every character is a
                        ' digit, sign, separator or blank, viite comes from line li+4, when
                        ' there is one, and the "UTV" trim runs. Otherwise the jump to valmis adds
                        ' the row with nimi as it is, also when nimi is empty.
                        Do While nimi <> "" AndAlso (nimi.Substring(pp, 1) = "," Or nimi.Substring(pp, 1) = "-" Or nimi.Substring(pp, 1) = "+" Or nimi.Substring(pp, 1) = " " Or Asc(nimi.Substring(pp, 1)) = 160 Or nimi.Substring(pp, 1) = vbTab Or nimi.Substring(pp, 1) = "0" Or Val(nimi.Substring(pp, 1)) > 0)
                            pp = pp + 1
                            If pp >= nimi.Length Then
                                If li + 4 <= UBound(aineisto) Then viite = aineisto(li + 4).Trim
                                GoTo seuraava
                            End If
                        Loop
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 27"

                        GoTo valmis
seuraava:
                        rs = nimi.Split(" ")
                        If UBound(rs) > 0 Then
                            If rs(UBound(rs)).Contains("UTV") Then
                                nimi = ""
                                For pp = 0 To UBound(rs) - 1
                                    nimi = nimi + rs(CLng(pp)) + " "
                                Next
                                nimi = nimi.Trim
                            End If
                        End If

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 28"

valmis:
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & riveja & " / " & "Paikka 29"
                        ' No zero-amount check is made, so every date that passes the check above
                        ' adds a row.
                        ResultGrid.Rows.Add(Me.txtTosno.Text, pv0, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, nimi, viite, vastatili, tilino, summa)

                    End If

                End If

            End If

            ' Any li set back or moved forward above carries into this increment, which decides
            ' the next line examined.
            li = li + 1
        Loop

    End Sub

End Class
