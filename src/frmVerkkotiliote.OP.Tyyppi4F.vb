Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    Sub tulk_op_yr_tiliote_pdf_tyyppi4()

        '6.10.2020

        Dim pv0 As String, li As Long, nimi As String, rnro As String, rs() As String
        Dim Velallinen As String, tilino As String, vastatili As String
        Dim rivi As String
        Dim rs2 As String()
        Dim rs3 As String()
        Dim aineisto As String()
        ' Splitting on CR alone leaves the LF of CRLF text at the start of each later element.
        ' Trim removes it from rivi, but the 3-character test below still sees it.
        aineisto = Me.txtLahdeAineisto.Text.Split(Chr(13))
        li = 0
        Dim timeraika As Double
        timeraika = Now().TimeOfDay.TotalSeconds

        ' onkoTurvaa is the number of lines in the current block, counted up to the next line with
        ' a "." in its first six characters. In this method the search starts at li+2, so it is at
        ' least 2 unless the end of the text is near.
        Do While li < UBound(aineisto)

            Dim uc As Integer
            Dim onkoTurvaa As Integer
            uc = li + 2
            If uc >= UBound(aineisto) Then
                onkoTurvaa = UBound(aineisto) - li + 1
            Else
                Dim test As String
                Dim pvv As String
                Dim vrr As String
                ' Padding with six spaces keeps both 3-character Substring calls in range on short
                ' or empty lines.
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
                onkoTurvaa = uc - li


                ' When the scan stopped on the last line, that line also belongs to the block.
                If uc = UBound(aineisto) Then onkoTurvaa = onkoTurvaa + 1

            End If

            rivi = aineisto(CLng(li)).Trim
            rs2 = rivi.Split(" ")

            Dim test3 As String
            test3 = rivi + "        "

            ' A transaction start line has a "." in its first 8 characters (the date) and a comma
            ' (the decimal amount). Lines ending with "Saldo" are balance lines and are skipped.
            If test3.Substring(0, 8).Contains(".") And rivi.Contains(",") And Not rivi.Trim.EndsWith("Saldo") Then

                rs = aineisto(CLng(li)).Trim.Split(" ")
                Do While li < UBound(aineisto) And UBound(rs) > 0 And Not yhteiset.fe_isdate(rs(0))
                    li = li + 1
                    rs = aineisto(CLng(li)).Trim.Split(" ")
                Loop


                ' Skips a page header. A line that is exactly "tiliote" runs to just past "Saajan
                ' pankin BIC"; any other line containing "tiliote" runs to just past "Päivä Määrä
                ' Selite". Reaching the end jumps to the label with li at the last line.
                If aineisto(CLng(li)).Trim.ToLower = "tiliote" Then
                    Do While Not aineisto(CLng(li)).Contains("Saajan pankin BIC")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                ElseIf aineisto(CLng(li)).ToLower.Contains("tiliote") Then
                    Do While Not aineisto(CLng(li)).Contains("Päivä Määrä Selite")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                End If
tilioteOhitettu:
                rs3 = aineisto(CLng(li)).Trim.Split(" ")

                ' The date comes from the original start line in rs2, not from the line li may
                ' have moved to.
                pv0 = rs2(0)

                ' With a token too short for a date, stepping back one cancels the increment at
                ' the end of the loop, so line li is tested again as a start.
                If pv0.Length < 6 Then
                    li = li - 1

                ElseIf pv0.Substring(pv0.Length - 5, 1) = "." Then

                    rnro = ""
                    Dim l2 As Integer
                    l2 = 0

                    ' Joins the tokens after the date until one holds a comma, because a spaced
                    ' amount splits into several tokens. For example "-1" and "234,50" give
                    ' "-1234,50". l2 ends on the token that holds the comma.
                    Do While Not rnro.Contains(",") And l2 < UBound(rs2)
                        l2 = l2 + 1
                        rnro = rnro + rs2(l2)
                    Loop

                    Velallinen = ""
                    ' The token two places after the amount counts as the reference only if it is
                    ' all digits; leading zeros are then dropped. Otherwise, and only for a 5-line
                    ' block, the whole line li+3 is used.
                    If UBound(rs2) >= (l2 + 2) Then
                        If rs2(l2 + 2) = vainNumerot(rs2(l2 + 2)) Then
                            Velallinen = ilmanEtunollia(vainNumerot(rs2(l2 + 2)))
                        End If

                    Else
                        If onkoTurvaa = 5 Then Velallinen = aineisto(li + 3)
                    End If

                    nimi = ""
                    ' The name is every token after the first, up to a token of "FI" plus a digit,
                    ' which begins an account number.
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
                    If nimi = "" Then
                        If onkoTurvaa = 2 Then
                            If UBound(rs2) >= 2 Then
                                nimi = nimi + rs2(2) + " "
                                nimi = nimi.Trim
                                If nimi.Length > 30 Then nimi = nimi.Substring(0, 30)

                            End If
                        End If

                    End If

                    If Velallinen = "" Then

                        pp = li
                        If pp > UBound(aineisto) Then GoTo velallinenHaettu
                        ' The reference is the lines after the "Viesti:" line up to the
                        ' next-to-last line of the block, cut to 30 characters. For example, a
                        ' 6-line block with "Viesti:" at li+2 yields lines li+3 and li+4.
                        Do While pp < li + onkoTurvaa - 1 And Not aineisto(CLng(pp)).Contains("Viesti:")
                            pp = pp + 1
                            If pp > UBound(aineisto) Then GoTo velallinenHaettu
                        Loop

                        If pp < li + onkoTurvaa - 1 Then

                            For qq = (pp - li + 1) To (onkoTurvaa - 2)
                                Velallinen = Velallinen + aineisto(CLng(li + qq)) + " "
                            Next
                            Velallinen = Velallinen.Trim
                            If Velallinen.Length > 30 Then Velallinen = Velallinen.Substring(0, 30)

                        End If

                    End If
velallinenHaettu:
                    ' The sign must be read before it is stripped below. A minus marks an outgoing
                    ' payment: the txtTili account goes to the tilino column and the other side is
                    ' left as "????" to be filled in by hand. Otherwise the two sides swap.
                    If rnro.Contains("-") Then
                        tilino = Me.txtTili.Text
                        vastatili = "????"

                    Else
                        vastatili = Me.txtTili.Text
                        tilino = "????"

                    End If

                    ' The stored amount is unsigned, because the direction is already carried by
                    ' which column holds the account.
                    rnro = yhteiset.fe_KorvaaMerkki(rnro, "-", "")
                    rnro = yhteiset.fe_KorvaaMerkki(rnro, "+", "")

                    rnro = yhteiset.Summana(rnro)

                    ' Removes non-breaking spaces, which PDF text uses as thousands separators.
                    rnro = yhteiset.fe_KorvaaMerkki(rnro, Chr(160), "")

                    pp = 0
                    ' Skips leading commas, signs, blanks, non-breaking spaces (Asc 160), tabs and
                    ' digits so the name starts at its first other character. If nothing else is
                    ' left, the name is taken from the next line and Velallinen from line li+4,
                    ' when there is one. An empty name is left empty.
                    Do While nimi <> "" AndAlso (nimi.Substring(pp, 1) = "," Or nimi.Substring(pp, 1) = "-" Or nimi.Substring(pp, 1) = "+" Or nimi.Substring(pp, 1) = " " Or Asc(nimi.Substring(pp, 1)) = 160 Or nimi.Substring(pp, 1) = vbTab Or nimi.Substring(pp, 1) = "0" Or Val(nimi.Substring(pp, 1)) > 0)
                        pp = pp + 1
                        If pp >= nimi.Length Then
                            nimi = aineisto(li + 1).Trim
                            If li + 4 <= UBound(aineisto) Then Velallinen = aineisto(li + 4).Trim
                            GoTo seuraava
                        End If
                    Loop

                    nimi = nimi.Substring(pp)
seuraava:
                    rs = nimi.Split(" ")
                    If UBound(rs) > 0 Then
                        ' A last word containing "UTV" is dropped from the name.
                        If rs(UBound(rs)).Contains("UTV") Then
                            nimi = ""
                            For pp = 0 To UBound(rs) - 1
                                nimi = nimi + rs(CLng(pp)) + " "
                            Next
                            nimi = nimi.Trim
                        End If
                    End If


                    ' Zero amounts add no row.
                    If EuroYht.fe_yleisVal(rnro) = 0 Then

                    Else

                        ResultGrid.Rows.Add(Me.txtTosno.Text, pv0, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, nimi, Velallinen, vastatili, tilino, rnro)

                    End If

                    ' Restarting the clock after each row makes that limit apply per transaction.
                    timeraika = Now().TimeOfDay.TotalSeconds
                End If

            End If

            li = li + 1
        Loop

    End Sub

    Sub tulk_op_yr_tiliote_pdf_tyyppiF()

        Dim pv0 As String, li As Long, nimi As String, rnro As String, rs() As String
        Dim Velallinen As String, tilino As String, vastatili As String
        Dim rivi As String
        Dim rs2 As String()
        Dim rs3 As String()
        Dim aineisto As String()

        nimi = ""

        Dim uusiaineisto As String
        uusiaineisto = Me.txtLahdeAineisto.Text

        ' Turns CRLF and bare LF into single CRs, so lines carry no leading LF. A blank line
        ' between two lines still leaves one empty element.
        uusiaineisto = uusiaineisto.Replace(Chr(10), Chr(13))
        uusiaineisto = uusiaineisto.Replace(Chr(13) + Chr(13), Chr(13))


        aineisto = uusiaineisto.Split(Chr(13))

        li = 0
        Dim onkoTurvaa As Integer

        Do While li < UBound(aineisto)

            Dim uc As Integer

            ' Starts at li+1, so a block here may be a single line.
            uc = li + 1
            If uc >= UBound(aineisto) Then
                onkoTurvaa = UBound(aineisto) - li + 1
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

            rivi = aineisto(CLng(li)).Trim

            Dim staikapaikka As Integer
            ' Keeps the start line, because li moves past date and header lines before the name is
            ' read.
            staikapaikka = li

            rs2 = rivi.Split(" ")

            Dim test3 As String
            test3 = rivi + "        "

            If test3.Substring(0, 8).Contains(".") And rivi.Contains(",") And Not rivi.Trim.EndsWith("Saldo") Then

                onkoTurvaa = uc - li

                If uc = UBound(aineisto) Then onkoTurvaa = onkoTurvaa + 1

                Dim kokeillaankoTulkintaohjeita = False
                If Not Me.mEtsitaanSopivaaTulkintaohjetta Then kokeillaankoTulkintaohjeita = False

                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 1"

                rs = aineisto(CLng(li)).Trim.Split(" ")

                Dim testtikaa As String
                If rs(0).Length >= 6 Then
                    ' Expands a two-digit year for the date check. "06.10.20" becomes
                    ' "06.10.2020".
                    testtikaa = rs(0).Substring(0, rs(0).Length - 2) & "20" & rs(0).Substring(rs(0).Length - 2, 2)
                Else
                    testtikaa = "999.999.99999"
                End If

                Do While li < UBound(aineisto) And UBound(rs) > 0 And Not yhteiset.fe_isdate(testtikaa)
                    li = li + 1
                    rs = aineisto(CLng(li)).Trim.Split(" ")
                    If rs(0).Length >= 6 Then
                        testtikaa = rs(0).Substring(0, rs(0).Length - 2) & "20" & rs(0).Substring(rs(0).Length - 2, 2)
                    Else
                        testtikaa = "999.999.99999"
                    End If
                Loop
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 2"



                If aineisto(CLng(li)).Trim.ToLower = "tiliote" Then
                    Do While Not aineisto(CLng(li)).Contains("Saajan pankin BIC")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                ElseIf aineisto(CLng(li)).ToLower.Contains("tiliote") Then
                    Do While Not aineisto(CLng(li)).Contains("Päivä Määrä Selite")
                        li = li + 1
                        If li >= UBound(aineisto) Then GoTo tilioteOhitettu
                    Loop
                    li = li + 1
                End If
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 3"

tilioteOhitettu:
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 4"

                rs3 = aineisto(CLng(li)).Trim.Split(" ")

                pv0 = rs2(0)
                If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 5"

                If pv0.Length < 6 Then
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 6"
                    li = li - 1
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 7"


                Else
                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 8"


                    ' Expects dd.mm.yy, where "06.10.20" has its "." third from the end.
                    If pv0.Substring(pv0.Length - 3, 1) = "." Then

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 9"


                        rnro = ""
                        Dim l2 As Integer
                        l2 = 0

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 10"

                        Do While Not rnro.Contains(",") And l2 < UBound(rs2)
                            l2 = l2 + 1
                            rnro = rnro + rs2(l2)
                        Loop
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 11"

                        Velallinen = ""
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 12"

                        If UBound(rs2) >= (l2 + 2) Then
                            If rs2(l2 + 2) = vainNumerot(rs2(l2 + 2)) Then
                                Velallinen = ilmanEtunollia(vainNumerot(rs2(l2 + 2)))
                            End If
                        Else
                            ' Blocks of 4 or 5 lines take the whole line li+3 as the reference.
                            If onkoTurvaa = 4 Or onkoTurvaa = 5 Then Velallinen = aineisto(li + 3)
                        End If
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 13"

                        nimi = ""
                        If onkoTurvaa = 1 Then

                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 14"


                            ' The name is the third token, or the fourth when the third reads as a
                            ' positive number.
                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If


                        ElseIf (aineisto(staikapaikka + 1) + "      ").Substring(0, 6).Contains(".") Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 15"

                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If
                        ElseIf Val((aineisto(staikapaikka + 1) + " ").Substring(0, 1)) > 0 Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 16"

                            If UBound(rs3) >= 2 Then
                                nimi = rs3(2)
                                If EuroYht.fe_yleisVal(nimi) > 0 Then
                                    If UBound(rs3) >= 3 Then

                                        nimi = rs3(3)

                                    End If
                                End If
                            End If
                        ElseIf aineisto(staikapaikka + 1).ToLower.StartsWith("fi") Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 17"

                            If UBound(rs3) >= 2 Then nimi = rs3(2)
                            If EuroYht.fe_yleisVal(nimi) > 0 And UBound(rs3) >= 3 Then
                                nimi = rs3(3)

                            End If
                            If nimi = "LUOTON" Then nimi = "LUOTON MAKSU"
                        Else
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 18"


                            nimi = aineisto(staikapaikka + 1)

                            Dim kirkk As Integer
                            ' Cuts the name before the first "fi" that is followed by a digit,
                            ' then drops a trailing "*". For "ABC OY * FI5", InStr gives 10, so
                            ' the name becomes "ABC OY". Only the first "fi" is tested.
                            kirkk = InStr(nimi.ToLower, "fi")
                            If kirkk > 1 And kirkk + 1 < nimi.Length Then
                                Dim kdfgh As String
                                kdfgh = nimi.Substring(kirkk + 1, 1)
                                If kdfgh = "0" Or Val(kdfgh) > 0 Then
                                    nimi = nimi.Substring(0, kirkk - 1).Trim
                                    If nimi.EndsWith("*") Then
                                        If nimi.Length > 1 Then
                                            nimi = nimi.Substring(0, nimi.Length - 1).Trim
                                        End If
                                    End If

                                End If

                            End If



                        End If


                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 19"

                        If nimi = "" Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 20"

                            If onkoTurvaa = 2 Or onkoTurvaa = 1 Then

                                If UBound(rs2) >= 2 Then
                                    If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 21"

                                    nimi = nimi + rs2(2) + " "
                                    nimi = nimi.Trim
                                    If nimi.Length > 30 Then nimi = nimi.Substring(0, 30)

                                End If
                            End If

                        End If


                        Dim pp As Integer, qq As Integer
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 22"
                        If Velallinen = "" Then
                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 23"

                            pp = li
                            If pp > UBound(aineisto) Then GoTo velallinenHaettu
                            Do While pp < li + onkoTurvaa - 1 And Not aineisto(CLng(pp)).Contains("Viesti:")
                                pp = pp + 1
                                If pp > UBound(aineisto) Then GoTo velallinenHaettu
                            Loop

                            If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 24"

                            If pp < li + onkoTurvaa - 1 Then
                                For qq = (pp - li + 1) To (onkoTurvaa - 2)
                                    Velallinen = Velallinen + aineisto(CLng(li + qq)) + " "
                                Next
                                Velallinen = Velallinen.Trim
                                If Velallinen.Length > 30 Then Velallinen = Velallinen.Substring(0, 30)
                            End If
                        End If
velallinenHaettu:
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 25"

                        If rnro.Contains("-") Then
                            tilino = Me.txtTili.Text
                            vastatili = "????"

                        Else
                            vastatili = Me.txtTili.Text
                            tilino = "????"

                        End If
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 26"

                        rnro = yhteiset.fe_KorvaaMerkki(rnro, "-", "")
                        rnro = yhteiset.fe_KorvaaMerkki(rnro, "+", "")

                        rnro = yhteiset.Summana(rnro)

                        rnro = yhteiset.fe_KorvaaMerkki(rnro, Chr(160), "")

                        pp = 0
                        ' This only tests nimi and never shortens it. If every character is a
                        ' digit, sign, separator or blank, Velallinen comes from line li+4, when
                        ' there is one, and the "UTV" trim runs. Otherwise the jump to valmis adds
                        ' the row with nimi as it is, also when nimi is empty.
                        Do While nimi <> "" AndAlso (nimi.Substring(pp, 1) = "," Or nimi.Substring(pp, 1) = "-" Or nimi.Substring(pp, 1) = "+" Or nimi.Substring(pp, 1) = " " Or Asc(nimi.Substring(pp, 1)) = 160 Or nimi.Substring(pp, 1) = vbTab Or nimi.Substring(pp, 1) = "0" Or Val(nimi.Substring(pp, 1)) > 0)
                            pp = pp + 1
                            If pp >= nimi.Length Then
                                If li + 4 <= UBound(aineisto) Then Velallinen = aineisto(li + 4).Trim
                                GoTo seuraava
                            End If
                        Loop
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 27"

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

                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 28"

valmis:
                        If kokeillaankoTulkintaohjeita Then Me.Text = "tr = " & onkoTurvaa & " / " & "Paikka 29"
                        ResultGrid.Rows.Add(Me.txtTosno.Text, pv0, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, nimi, Velallinen, vastatili, tilino, rnro)

                    End If

                End If

            End If

            li = li + 1
        Loop

    End Sub

End Class
