' Turns text pasted into txtLahdeAineisto into voucher rows appended to ResultGrid, with tulk_sp6
' and tulk_sp5 each reading a different line layout of the same kind of listing. Both normalise
' line breaks, split the text into lines and scan them top to bottom. Each takes the date from the
' latest "KIRJAUSPÄIVÄ " line and treats a line as a transaction only when it carries the next
' number in the sequence 1, 2, 3. From each such line they walk back over earlier lines for payee,
' description and reference, read the signed amount, put txtTili on the debit or credit side by
' the sign and add one row. The methods share only the form's controls; each call rereads them,
' restarts numbering at 1 and adds rows without clearing the grid.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the layout where a transaction is either one line holding payee, number and signed
    ''' amount, or a number line whose amount sits below and whose payee and description lie in the
    ''' lines above.
    ''' </summary>
    Public Sub tulk_sp6()

        Dim tositelaji As String = Me.EntryTypeBox.Text
        ' alkusaldo is used only in debug mode, where it becomes a running balance.
        Dim alkusaldo As Double = EuroYht.fe_yleisVal(Me.txtAlkuSaldo.Text)

        Dim aineisto As String = Me.txtLahdeAineisto.Text
        ' Turning CR into LF makes each CRLF two LFs, and the next Replace collapses pairs; it
        ' runs once, so a run of three breaks still leaves one empty line, which matches no rule
        ' below.
        aineisto = aineisto.Replace(vbCr, vbLf)
        aineisto = aineisto.Replace(vbLf & vbLf, vbLf)
        ' Tabs become ";" inside a line only; nothing below splits on ";".
        aineisto = aineisto.Replace(vbTab, ";")

        Dim asetus() As String = aineisto.Split(vbLf)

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

        ' The number the next transaction must carry; it grows only when a row is added, so
        ' transactions must be numbered 1, 2, 3 without gaps, and one missing number stops all
        ' further matches.
        Dim tosnopv As Integer = 1
        Dim num As Integer
        Dim aposk As Integer
        Dim jposk As Integer
        Dim kposk As Integer
        Dim tapposkn As Integer

        Dim laskuri As Integer

        tr = False

        For laskuri = 0 To UBound(asetus)
            rivi = asetus(laskuri)
            ' 13 is the length of the "KIRJAUSPÄIVÄ " prefix; the date stays in pvm for every
            ' later transaction until the next such line.
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then pvm = rivi.Substring(13).Trim()
            tr = False
            summa = ""
            saaja = ""
            ' AndAlso binds tighter than Or. The test means (line is only the number AndAlso the
            ' line above, if any, does not end in " J") Or (line starts with the number and a space).
            If rivi = Str(tosnopv).Trim AndAlso (laskuri = 0 OrElse Not asetus(laskuri - 1).EndsWith(" J")) Or rivi.StartsWith(Str(tosnopv).Trim & " ") Then
                tr = True
            Else
                ' Single-line form: the number stands between spaces, and one of the markers " A
                ' ", " J " or " K " must be on the line too.
                If InStr(rivi, " " & Str(tosnopv).Trim & " ") > 0 Then
                    If InStr(rivi, " A ") > 0 Or InStr(rivi, " J ") > 0 Or InStr(rivi, " K ") > 0 Then
                        num = InStr(rivi, " " & Str(tosnopv).Trim & " ")
                        ' InStr is 1-based, so num - 1 is the 0-based index of the space before
                        ' the number; saaja gets everything before it and summa everything after
                        ' the number. With number 3, "1 A 05.03 KAUPPA 3 -12,50" gives num 17,
                        ' saaja "1 A 05.03 KAUPPA" and summa "-12,50".
                        saaja = rivi.Substring(0, num - 1).Trim()
                        summa = rivi.Substring(num + Len(Str(tosnopv).Trim)).Trim
                        ' Only a signed amount confirms the line as a transaction; otherwise tr
                        ' stays False and the line is ignored.
                        If summa.StartsWith("-") Or summa.StartsWith("+") Then
                            tr = True
                            aposk = InStr(rivi, " A ")
                            jposk = InStr(rivi, " J ")
                            kposk = InStr(rivi, " K ")
                            ' num ends as the smallest nonzero position among the three markers,
                            ' so the payee is cut after whichever marker comes first.
                            num = 0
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
                                ' num + 8 skips the space, the marker letter, its space and six
                                ' more characters; in the example above aposk is 2 and
                                ' Substring(10) leaves "KAUPPA".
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

                ' A non-empty summa means the single-line form already supplied amount and payee,
                ' so only the multi-line form is searched.
                If summa <> "" Then
                Else
                    ' haetaan summa
                    If rivi = Str(tosnopv).Trim Then
                        ' A line holding just the number has its amount two lines further down;
                        ' otherwise the amount follows the number on the same line.
                        summa = asetus(laskuri + 2)
                    Else
                        summa = rivi.Substring(Len(Str(tosnopv).Trim)).Trim
                    End If

                    ' haetaan saaja
                    saaja = ""
                    ' Walks back up to 16 lines, not past the first line. The first line with a J,
                    ' A, K or JE marker gives the payee and ends the search.
                    For tapposkn = laskuri - 1 To Math.Max(laskuri - 16, 0) Step -1
                        ' The markers are tested in the order J, A, K, JE, so a line carrying more
                        ' than one is read by the first in that order.
                        If InStr(asetus(tapposkn), " J ") > 0 Then
                            num = InStr(asetus(tapposkn), " J ")
                            ' The payee is taken only if text follows the marker and six
                            ' characters; a J line without such text still ends the search,
                            ' leaving the payee empty.
                            If Len(asetus(tapposkn)) > num + 8 Then
                                saaja = asetus(tapposkn).Substring(num + 8).Trim
                            End If
                            Exit For
                        Else
                            If InStr(asetus(tapposkn), " A ") > 0 Then
                                num = InStr(asetus(tapposkn), " A ")
                                saaja = asetus(tapposkn).Substring(num + 8).Trim
                                Exit For
                            Else
                                If InStr(asetus(tapposkn), " K ") > 0 Then
                                    num = InStr(asetus(tapposkn), " K ")
                                    saaja = asetus(tapposkn).Substring(num + 8).Trim
                                    Exit For
                                Else
                                    If InStr(asetus(tapposkn), " JE ") > 0 Then
                                        num = InStr(asetus(tapposkn), " JE ")
                                        ' " JE " is one character longer than the single-letter
                                        ' markers, hence 9 instead of 8.
                                        saaja = asetus(tapposkn).Substring(num + 9).Trim
                                        Exit For
                                    Else
                                        ' These two lines are passed over and the walk goes on
                                        ' upward.
                                        If asetus(tapposkn) = "MAKSAJAN VIITE" Then
                                        ElseIf asetus(tapposkn) = "NOTPROVIDED" Then
                                        ElseIf asetus(tapposkn) = "706 MAKSUPALVELU" Then
                                            ' Since the walk goes upward, asetus(tapposkn + 1) is
                                            ' the line just below, already visited; the
                                            ' description comes from it and the search for a payee
                                            ' continues.
                                            selite = asetus(tapposkn + 1)
                                        ElseIf asetus(tapposkn) = "760 LAINANHOITO" Then
                                            ' Here the line itself is the description and the line
                                            ' above it the payee, minus any trailing " /J".
                                            selite = asetus(tapposkn)
                                            saaja = asetus(tapposkn - 1)
                                            If saaja.EndsWith(" /J") Then saaja = saaja.Substring(0, Len(saaja) - 3).Trim
                                            Exit For
                                        ElseIf asetus(tapposkn) = "710 SEPA PIKASIIRTO" Then
                                            selite = asetus(tapposkn + 1)
                                        ElseIf asetus(tapposkn) = "710 TILISIIRTO" Then
                                            ' The description is the first line below that is
                                            ' neither "MAKSAJAN VIITE" nor, right after it,
                                            ' "NOTPROVIDED".
                                            If asetus(tapposkn + 1) = "MAKSAJAN VIITE" Then
                                                If asetus(tapposkn + 2) = "NOTPROVIDED" Then
                                                    selite = asetus(tapposkn + 3)
                                                Else
                                                    selite = asetus(tapposkn + 2)
                                                End If
                                            Else
                                                selite = asetus(tapposkn + 1)
                                            End If
                                            ' The line above becomes the payee only if it is
                                            ' longer than 7 characters with "." at index 2 and a
                                            ' space at index 5; that six-character prefix is cut
                                            ' off, otherwise the walk goes on.
                                            If Len(asetus(tapposkn - 1)) > 7 Then
                                                If asetus(tapposkn - 1).Substring(5, 1) = " " Then
                                                    If asetus(tapposkn - 1).Substring(2, 1) = "." Then
                                                        saaja = asetus(tapposkn - 1).Substring(6).Trim
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        ElseIf asetus(tapposkn) = "710 VIITESIIRTO" Then
                                            If asetus(tapposkn + 1) = "MAKSAJAN VIITE" Then
                                                selite = asetus(tapposkn + 2)
                                            Else
                                                selite = asetus(tapposkn + 1)
                                            End If
                                            If Len(asetus(tapposkn - 1)) > 7 Then
                                                ' The opposite test: here the line above becomes the
                                                ' payee only when it lacks that prefix.
                                                If asetus(tapposkn - 1).Substring(5, 1) <> " " Then
                                                    If asetus(tapposkn - 1).Substring(2, 1) <> "." Then
                                                        saaja = asetus(tapposkn - 1)
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Other lines shorter than six characters are skipped.
                                            If Len(asetus(tapposkn)) < 6 Then
                                            Else
                                                ' A line containing " OY" is taken as payee at once;
                                                ' any other line is only a candidate, and a higher
                                                ' line can still replace it.
                                                If InStr(asetus(tapposkn), " OY") <> 0 Then
                                                    saaja = asetus(tapposkn)
                                                    Exit For
                                                Else
                                                    saaja = asetus(tapposkn)
                                                    ' If the description picked so far is the text "720
                                                    ' TILISIIRTO", the line below the current one
                                                    ' replaces it.
                                                    If selite = "720 TILISIIRTO" Then selite = asetus(tapposkn + 1)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Each pattern ends in a space, so one is appended to let a marker at the very
                    ' end of the payee match; Trim removes it again.
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/J ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/A ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/JE ", "").Trim

                    ' Drops a leading six-character prefix: "05.03 KAUPPA" has "." at index 2 and
                    ' a space at index 5 and becomes "KAUPPA".
                    If Len(saaja) > 6 Then
                        If saaja.Substring(2, 1) = "." Then
                            If saaja.Substring(5, 1) = " " Then
                                saaja = saaja.Substring(6).Trim
                            End If
                        End If
                    End If
                End If

                ' In debug mode the cost-centre column shows the balance after this entry and the
                ' type column the transaction number; both are then non-empty, so the defaults
                ' below keep them.
                If Me.chkDebug.Checked Then
                    alkusaldo += EuroYht.fe_yleisVal(summa)
                    kustp = Trim(CStr(alkusaldo))
                    laji = Str(tosnopv).Trim()
                End If
                ' The sign picks the side: with "-" the txtTili account goes to credit, otherwise
                ' to debit, and "????" fills the other side. Both branches drop the first
                ' character, the sign.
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
                ' Columns in order: voucher number, date, type, cost centre, tap, payee,
                ' description, debit, credit, amount; tap is never filled in this method.
                ResultGrid.Rows.Add(Me.txtTosno.Text, pvm, laji, kustp, tap, saaja, selite, debet, kredit, summa)
                tosnopv += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles the layout where a transaction is a line holding only its number, the signed amount
    ''' is on the line right below, and payee and reference lie in the lines above.
    ''' </summary>
    Public Sub tulk_sp5()

        Dim tositelaji As String = Me.EntryTypeBox.Text

        Dim aineisto As String = Me.txtLahdeAineisto.Text
        aineisto = aineisto.Replace(vbCr, vbLf)
        aineisto = aineisto.Replace(vbLf & vbLf, vbLf)
        aineisto = aineisto.Replace(vbTab, ";")

        Dim asetus() As String = aineisto.Split(vbLf)
        Dim asrivi As Integer

        Dim rivi As String
        Dim kredit As String
        Dim debet As String
        Dim saaja As String
        ' pvm starts empty and nothing is read until the first "KIRJAUSPÄIVÄ " line, so numbered
        ' lines before it are ignored.
        Dim pvm As String = ""

        Dim tosnopv As Integer = 1
        Dim summa As String

        Dim tap As String
        Dim laji As String
        Dim kustp As String
        Dim selite As String

        Dim tapposkn As Integer
        ' alkusaldo starts at zero here, not from txtAlkuSaldo, so the debug balance counts from
        ' 0.
        Dim alkusaldo As Double


        For asrivi = 0 To UBound(asetus)
            rivi = asetus(asrivi)
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then pvm = rivi.Substring(13).Trim()
            If pvm <> "" Then
                If rivi = Str(tosnopv).Trim Then
                    tap = ""
                    laji = ""
                    kustp = ""
                    selite = ""
                    summa = asetus(asrivi + 1)
                    saaja = ""
                    ' Walks back up to 10 lines, not past the first line. A five-character line equal
                    ' to the booking date's "dd.mm" marks the date line, and the payee is the line
                    ' after it.
                    For tapposkn = asrivi - 1 To Math.Max(asrivi - 10, 0) Step -1
                        ' The date check comes first in each step, so the walk stops at the date
                        ' line before the reference rules look at it.
                        If Len(asetus(tapposkn)) = 5 Then
                            If asetus(tapposkn) = pvm.Substring(0, 5) Then
                                saaja = asetus(tapposkn + 1)
                                Exit For
                            End If
                        End If
                        ' The reference rules do not stop the walk; because it moves upward, a
                        ' rule matched on a higher line overwrites tap set from a lower one.
                        If asetus(tapposkn) = "NOTPROVIDED" Then
                            tap = asetus(tapposkn + 1)
                        End If
                        If asetus(tapposkn) = "MAKSAJAN VIITE" And asetus(tapposkn + 1) <> "NOTPROVIDED" Then
                            ' A real payer reference goes through yhteiset.fe_etunollatpois; when
                            ' it is "NOTPROVIDED", the rule above already took the line after that
                            ' one.
                            tap = yhteiset.fe_etunollatpois(asetus(tapposkn + 1))
                        End If
                        If asetus(tapposkn) = "721 KORTTIOSTO" Then
                            tap = asetus(tapposkn + 1)
                        End If
                        If asetus(tapposkn) = "720 TILISIIRTO" Then
                            ' If yhteiset.fe_onkoviite accepts the line below, that is the
                            ' reference; otherwise tap takes the line directly above the
                            ' transaction number.
                            If yhteiset.fe_onkoviite(asetus(tapposkn + 1)) Then
                                tap = asetus(tapposkn + 1)
                            Else
                                tap = asetus(asrivi - 1)
                            End If
                        End If
                    Next

                    ' Fallback: any five-character "dd.mm" line within 10 lines. The year is
                    ' appended only so the line can be checked as a date; a leap year lets 29.02 pass.
                    If saaja = "" Then

                        For tapposkn = asrivi - 1 To Math.Max(asrivi - 10, 0) Step -1
                            If Len(asetus(tapposkn)) = 5 Then
                                If asetus(tapposkn).Substring(2, 1) = "." Then
                                    If yhteiset.fe_isdate(asetus(tapposkn) & ".2024") Then
                                        saaja = asetus(tapposkn + 1)
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    End If

                    ' Wider fallback over 18 lines, with only lines of three or more characters
                    ' checked for the ".".
                    If saaja = "" Then

                        For tapposkn = asrivi - 1 To Math.Max(asrivi - 18, 0) Step -1
                            ' AndAlso keeps Substring(2, 1) from running on lines shorter than
                            ' three characters.
                            If Len(asetus(tapposkn)) > 2 AndAlso asetus(tapposkn).Substring(2, 1) = "." Then
                                If yhteiset.fe_isdate(asetus(tapposkn) & ".2024") Then
                                    saaja = asetus(tapposkn + 1)
                                    Exit For
                                End If
                            Else
                                ' "PALVELUMAKSUT " is 14 characters, so tap keeps the rest of the
                                ' line and the payee becomes the fixed text "PALVELUMAKSU".
                                If asetus(tapposkn).StartsWith("PALVELUMAKSUT AJALTA") Then
                                    tap = asetus(tapposkn).Substring(14).Trim
                                    saaja = "PALVELUMAKSU"
                                    Exit For

                                End If
                            End If
                        Next

                    End If

                    ' Same marker cleanup as in tulk_sp6.
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/J ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/A ", "").Trim
                    saaja = yhteiset.fe_KorvaaMerkki(saaja & " ", "/JE ", "").Trim


                    ' Same debug columns, balance and sign handling as in tulk_sp6.
                    If Me.chkDebug.Checked Then
                        alkusaldo += EuroYht.fe_yleisVal(summa)
                        kustp = Trim(CStr(alkusaldo))
                        laji = Str(tosnopv).Trim()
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
                    ' Compared with tulk_sp6, tap and selite swap places: tap goes to the seventh
                    ' column, and selite, never set in this method, leaves the fifth empty.
                    ResultGrid.Rows.Add(Me.txtTosno.Text, pvm, laji, kustp, selite, saaja, tap, debet, kredit, summa)
                    tosnopv += 1
                End If
            End If
        Next

    End Sub

End Class
