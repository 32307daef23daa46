Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses a statement layout where each transaction is numbered 1, 2, 3… in order. A row is
    ''' added per number found, and the running balance starts from txtAlkuSaldo.
    ''' </summary>
    Public Sub tulk_sp6()

        Dim tositelaji As String = Me.EntryTypeBox.Text
        Dim alkusaldo As Double = EuroYht.fe_yleisVal(Me.txtAlkuSaldo.Text)

        Dim aineisto As String = Me.txtLahdeAineisto.Text
        ' CR becomes LF first, so a CRLF pair turns into a double LF and the next replace folds it
        ' to one line break.
        aineisto = aineisto.Replace(vbCr, vbLf)
        aineisto = aineisto.Replace(vbLf & vbLf, vbLf)
        ' Tabs become semicolons so tab-separated cells stay on one line as a single string.
        aineisto = aineisto.Replace(vbTab, ";")

        Dim rivit() As String = aineisto.Split(vbLf)

        Dim rivi As String
        Dim kredit As String
        Dim debet As String
        Dim pvm As String
        Dim saaja As String
        Dim tr As Boolean
        Dim tap As String
        Dim laji As String
        Dim kustp As String
        Dim selite As String
        Dim summa As String

        Dim nro As Integer = 1
        Dim num As Integer
        Dim aposk As Integer
        Dim jposk As Integer
        Dim kposk As Integer
        Dim j As Integer

        Dim laskuri As Integer

        tr = False

        For laskuri = 0 To UBound(rivit)
            rivi = rivit(laskuri)
            ' The booking date carries over to every later transaction until the next KIRJAUSPÄIVÄ
            ' line. 13 is the length of "KIRJAUSPÄIVÄ ".
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then pvm = rivi.Substring(13).Trim()
            tr = False
            summa = ""
            saaja = ""
            ' AndAlso binds tighter than Or. The test means (line is only the number AndAlso the
            ' line above, if any, does not end in " J") Or (line starts with the number and a space).
            If rivi = Str(nro).Trim AndAlso (laskuri = 0 OrElse Not rivit(laskuri - 1).EndsWith(" J")) Or rivi.StartsWith(Str(nro).Trim & " ") Then
                tr = True
            Else
                ' Single-line form: the number stands between spaces on a line that also carries
                ' an A, J or K marker. Text before the number is the payee and text after it is
                ' the amount.
                If InStr(rivi, " " & Str(nro).Trim & " ") > 0 Then
                    If InStr(rivi, " A ") > 0 Or InStr(rivi, " J ") > 0 Or InStr(rivi, " K ") > 0 Then
                        num = InStr(rivi, " " & Str(nro).Trim & " ")
                        saaja = rivi.Substring(0, num - 1).Trim()
                        summa = rivi.Substring(num + Len(Str(nro).Trim)).Trim
                        ' Only a signed amount makes the line a transaction.
                        If summa.StartsWith("-") Or summa.StartsWith("+") Then
                            tr = True
                            aposk = InStr(rivi, " A ")
                            jposk = InStr(rivi, " J ")
                            kposk = InStr(rivi, " K ")
                            num = 0
                            ' Picks the earliest of the three markers. The payee starts nine
                            ' characters after that marker's leading space.
                            If aposk > 0 Then num = aposk
                            If jposk > 0 Then
                                If num > 0 Then
                                    If jposk < num Then num = jposk
                                Else
                                    num = jposk
                                End If
                            End If
                            If kposk > 0 Then
                                If num > 0 Then
                                    If kposk < num Then num = kposk
                                Else
                                    num = kposk
                                End If
                            End If
                            If num > 0 Then
                                saaja = saaja.Substring(num + 8).Trim
                            End If
                        End If
                    End If
                End If
            End If

            If tr = True Then
                selite = ""
                laji = ""
                kustp = ""
                tap = ""

                ' A non-empty summa means the single-line form already supplied amount and payee.
                If summa <> "" Then
                Else
                    ' haetaan summa
                    If rivi = Str(nro).Trim Then
                        ' A bare number line has its amount two lines below.
                        summa = rivit(laskuri + 2)
                    Else
                        summa = rivi.Substring(Len(Str(nro).Trim)).Trim
                    End If

                    ' haetaan saaja
                    saaja = ""
                    ' Walks back up to 16 lines, not past the first line. The first line with a J,
                    ' A, K or JE marker gives the payee and ends the search.
                    For j = laskuri - 1 To Math.Max(laskuri - 16, 0) Step -1
                        If InStr(rivit(j), " J ") > 0 Then
                            num = InStr(rivit(j), " J ")
                            If Len(rivit(j)) > num + 8 Then
                                saaja = rivit(j).Substring(num + 8).Trim
                            End If
                            Exit For
                        Else
                            If InStr(rivit(j), " A ") > 0 Then
                                num = InStr(rivit(j), " A ")
                                saaja = rivit(j).Substring(num + 8).Trim
                                Exit For
                            Else
                                If InStr(rivit(j), " K ") > 0 Then
                                    num = InStr(rivit(j), " K ")
                                    saaja = rivit(j).Substring(num + 8).Trim
                                    Exit For
                                Else
                                    If InStr(rivit(j), " JE ") > 0 Then
                                        num = InStr(rivit(j), " JE ")
                                        saaja = rivit(j).Substring(num + 9).Trim
                                        Exit For
                                    Else
                                        ' Reference and NOTPROVIDED lines are passed over so the
                                        ' search continues upward.
                                        If rivit(j) = "MAKSAJAN VIITE" Then
                                        ElseIf rivit(j) = "NOTPROVIDED" Then
                                        ElseIf rivit(j) = "706 MAKSUPALVELU" Then
                                            ' Service-code lines set the description from the line
                                            ' below, but the search keeps going for a payee.
                                            selite = rivit(j + 1)
                                        ElseIf rivit(j) = "760 LAINANHOITO" Then
                                            selite = rivit(j)
                                            saaja = rivit(j - 1)
                                            ' For 760 the payee is the line above, with a trailing
                                            ' " /J" removed.
                                            If saaja.EndsWith(" /J") Then saaja = saaja.Substring(0, Len(saaja) - 3).Trim
                                            Exit For
                                        ElseIf rivit(j) = "710 SEPA PIKASIIRTO" Then
                                            selite = rivit(j + 1)
                                        ElseIf rivit(j) = "710 TILISIIRTO" Then
                                            If rivit(j + 1) = "MAKSAJAN VIITE" Then
                                                If rivit(j + 2) = "NOTPROVIDED" Then
                                                    selite = rivit(j + 3)
                                                Else
                                                    selite = rivit(j + 2)
                                                End If
                                            Else
                                                selite = rivit(j + 1)
                                            End If
                                            ' Here the line above is taken only if it starts with
                                            ' a "dd.mm " prefix, and only the text after that
                                            ' prefix is used.
                                            If Len(rivit(j - 1)) > 7 Then
                                                If rivit(j - 1).Substring(5, 1) = " " Then
                                                    If rivit(j - 1).Substring(2, 1) = "." Then
                                                        saaja = rivit(j - 1).Substring(6).Trim
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        ElseIf rivit(j) = "710 VIITESIIRTO" Then
                                            If rivit(j + 1) = "MAKSAJAN VIITE" Then
                                                selite = rivit(j + 2)
                                            Else
                                                selite = rivit(j + 1)
                                            End If
                                            ' For 710 VIITESIIRTO the line above is taken whole,
                                            ' but only if it does not look like a "dd.mm " line.
                                            If Len(rivit(j - 1)) > 7 Then
                                                If rivit(j - 1).Substring(5, 1) <> " " Then
                                                    If rivit(j - 1).Substring(2, 1) <> "." Then
                                                        saaja = rivit(j - 1)
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Lines under six characters are ignored.
                                            If Len(rivit(j)) < 6 Then
                                            Else
                                                ' A line containing " OY" ends the search. Any other
                                                ' line is only provisional and is replaced by lines
                                                ' further up.
                                                If InStr(rivit(j), " OY") <> 0 Then
                                                    saaja = rivit(j)
                                                    Exit For
                                                Else
                                                    saaja = rivit(j)
                                                    If selite = "720 TILISIIRTO" Then selite = rivit(j + 1)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' The appended space lets a marker at the very end of the text match the same
                    ' pattern as one followed by more text.
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/J ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/A ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/JE ", "").Trim

                    ' Removes a leading date, e.g. "03.02 NAME" becomes "NAME". The length check
                    ' keeps Substring(5, 1) in range.
                    If Len(saaja) > 6 Then
                        If saaja.Substring(2, 1) = "." Then
                            If saaja.Substring(5, 1) = " " Then
                                saaja = saaja.Substring(6).Trim
                            End If
                        End If
                    End If
                End If

                ' Debug mode puts the running balance in the cost-centre column and the
                ' transaction number in the type column. Because both are then non-empty, the
                ' defaults below do not apply.
                If Me.chkDebug.Checked Then
                    alkusaldo += EuroYht.fe_yleisVal(summa)
                    kustp = Trim(CStr(alkusaldo))
                    laji = Str(nro).Trim()
                End If
                ' The first character, the sign, is dropped in both branches. The account goes to
                ' the debit or credit side by sign, and the other side gets "????".
                If summa.StartsWith("-") Then
                    summa = summa.Substring(1)
                    debet = "????"
                    kredit = txtTili.Text()
                Else
                    summa = summa.Substring(1)
                    kredit = "????"
                    debet = txtTili.Text
                End If
                summa = yhteiset.Summana(summa)

                If laji = "" Then laji = tositelaji
                If kustp = "" Then kustp = Me.txtKustP.Text
                ResultGrid.Rows.Add(Me.txtTosno.Text, pvm, laji, kustp, tap, saaja, selite, debet, kredit, summa)
                ' The number advances only when a row is added, so a gap in the numbering stops
                ' all further matches.
                nro += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses a layout where a bare number line is followed by its amount. The debug balance starts
    ''' from zero here, not from txtAlkuSaldo.
    ''' </summary>
    Public Sub tulk_sp5()

        Dim tositelaji As String = Me.EntryTypeBox.Text

        Dim aineisto As String = Me.txtLahdeAineisto.Text
        aineisto = aineisto.Replace(vbCr, vbLf)
        aineisto = aineisto.Replace(vbLf & vbLf, vbLf)
        aineisto = aineisto.Replace(vbTab, ";")

        Dim rivit() As String = aineisto.Split(vbLf)
        Dim i As Integer

        Dim rivi As String
        Dim kredit As String
        Dim debet As String
        Dim saaja As String
        Dim pvm As String = ""

        Dim nro As Integer = 1
        Dim summa As String

        Dim tap As String
        Dim laji As String
        Dim kustp As String
        Dim selite As String

        Dim j As Integer
        Dim alkusaldo As Double


        For i = 0 To UBound(rivit)
            rivi = rivit(i)
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then pvm = rivi.Substring(13).Trim()
            ' Nothing is read until a KIRJAUSPÄIVÄ line has set the booking date.
            If pvm <> "" Then
                If rivi = Str(nro).Trim Then
                    tap = ""
                    laji = ""
                    kustp = ""
                    selite = ""
                    summa = rivit(i + 1)
                    saaja = ""
                    ' Walks back up to 10 lines, not past the first line. A five-character line equal
                    ' to the booking date's "dd.mm" marks the date line, and the payee is the line
                    ' after it.
                    For j = i - 1 To Math.Max(i - 10, 0) Step -1
                        If Len(rivit(j)) = 5 Then
                            If rivit(j) = pvm.Substring(0, 5) Then
                                saaja = rivit(j + 1)
                                Exit For
                            End If
                        End If
                        ' Reference-type lines fill tap. Because the walk goes upward, a match
                        ' higher up overwrites a lower one.
                        If rivit(j) = "NOTPROVIDED" Then
                            tap = rivit(j + 1)
                        End If
                        If rivit(j) = "MAKSAJAN VIITE" And rivit(j + 1) <> "NOTPROVIDED" Then
                            tap = yhteiset.fe_etunollatpois(rivit(j + 1))
                        End If
                        If rivit(j) = "721 KORTTIOSTO" Then
                            tap = rivit(j + 1)
                        End If
                        If rivit(j) = "720 TILISIIRTO" Then
                            ' If the line below is not a reference, the line just above the
                            ' transaction number is used instead.
                            If yhteiset.fe_onkoviite(rivit(j + 1)) Then
                                tap = rivit(j + 1)
                            Else
                                tap = rivit(i - 1)
                            End If
                        End If
                    Next

                    ' Fallback: any five-character "dd.mm" line within 10 lines. The year is
                    ' appended only so the line can be checked as a date; a leap year lets 29.02 pass.
                    If saaja = "" Then

                        For j = i - 1 To Math.Max(i - 10, 0) Step -1
                            If Len(rivit(j)) = 5 Then
                                If rivit(j).Substring(2, 1) = "." Then
                                    If yhteiset.fe_isdate(rivit(j) & ".2024") Then
                                        saaja = rivit(j + 1)
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    End If

                    ' Wider fallback over 18 lines, with only lines of three or more characters
                    ' checked for the ".".
                    If saaja = "" Then

                        For j = i - 1 To Math.Max(i - 18, 0) Step -1
                            If Len(rivit(j)) > 2 AndAlso rivit(j).Substring(2, 1) = "." Then
                                If yhteiset.fe_isdate(rivit(j) & ".2024") Then
                                    saaja = rivit(j + 1)
                                    Exit For
                                End If
                            Else
                                If rivit(j).StartsWith("PALVELUMAKSUT AJALTA") Then
                                    ' 14 skips "PALVELUMAKSUT ", so tap keeps the period text that
                                    ' starts with "AJALTA". The payee is then the fixed word
                                    ' PALVELUMAKSU.
                                    tap = rivit(j).Substring(14).Trim
                                    saaja = "PALVELUMAKSU"
                                    Exit For

                                End If
                            End If
                        Next

                    End If

                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/J ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/A ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/JE ", "").Trim


                    If Me.chkDebug.Checked Then
                        alkusaldo += EuroYht.fe_yleisVal(summa)
                        kustp = Trim(CStr(alkusaldo))
                        laji = Str(nro).Trim()
                    End If
                    If summa.StartsWith("-") Then
                        summa = summa.Substring(1)
                        debet = "????"
                        kredit = txtTili.Text()
                    Else
                        summa = summa.Substring(1)
                        kredit = "????"
                        debet = txtTili.Text
                    End If
                    summa = yhteiset.Summana(summa)

                    If laji = "" Then laji = tositelaji
                    If kustp = "" Then kustp = Me.txtKustP.Text
                    ' Unlike tulk_sp6, selite goes in the fifth column and tap in the seventh.
                    ResultGrid.Rows.Add(Me.txtTosno.Text, pvm, laji, kustp, selite, saaja, tap, debet, kredit, summa)
                    nro += 1
                End If
            End If
        Next

    End Sub

End Class
