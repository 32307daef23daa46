' Turns the pasted transaction listing in txtLahdeAineisto into ResultGrid rows, one per
' transaction, with three parsers for different line layouts. Each parser splits the text on CR
' and takes the year suffix Tosend from a "Nro" or "Period" header. It then walks the lines for a
' dd.mm date, takes the next lines as the entry text (Tekstit) and reference (VSLN), and searches
' forward for the signed amount. The loop index a is moved inside the loop body, so a
' transaction's lines are used up and scanning resumes after its amount line. The amount's sign
' decides which account column gets txtTili.Text and which gets "????"; the other columns are
' copied from form fields.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the layout where a transaction starts with a line holding only a five-character date.
    ''' A first pass rewrites numbered amount lines into bare amounts, so the shared amount search
    ''' further down can find them.
    ''' </summary>
    Public Sub tulk_sp()
        Dim rivi As String, rit() As String, a As Long
        Dim Tosend, apu As String
        Dim ikS As Long
        Dim VSLN As String
        Dim Tekstit, tstms, tstks, summa As String

        ' ikS is the next transaction number the first pass expects, so numbered lines are only
        ' matched in order 1, 2, 3 and so on.
        ikS = 1
        Tosend = ""
        Tekstit = ""
        VSLN = ""

        ' Splitting CRLF text on CR leaves an LF at the start of every piece except the first.
        rit = txtLahdeAineisto.Text.Split(Chr(13))

        ' The loop starts at 1 because rit(0) comes before any CR and so never begins with the LF.
        For a = 1 To UBound(rit)
            If InStr(rit(a), Chr(10)) <> 0 Then
                rit(a) = fe_KorvaaMerkki(rit(a), Chr(10), "")
            End If
        Next

        For a = 1 To UBound(rit)
            ' A line such as "3 -45,00" is taken when its first word equals ikS (3): the line
            ' becomes "-45,00" and ikS moves to 4. A bare "3" also moves ikS on, which keeps the
            ' count when the amount sits elsewhere. Any other second word leaves ikS unchanged.
            If fe_etsiSana(rit(a), 1, " ") = Str(ikS).Trim Then
                apu = fe_etsiSana(rit(a), 2, " ")
                If apu = "" Then
                    ikS = ikS + 1
                Else
                    If Len(apu) > 3 Then
                        If apu.Substring(0, 1) = "+" Or apu.Substring(0, 1) = "-" Then
                            If apu.Substring(Len(apu) - 3, 1) = "," Then
                                rit(a) = apu

                                ikS = ikS + 1

                            End If
                        End If
                    End If
                End If
            End If
        Next


        ' The loop stops one line early because the body reads rit(a + 1).
        For a = 0 To UBound(rit) - 1

            rivi = rit(a)

            ' Tosend is looked for only until it is found, so the first matching header wins.
            If Tosend = "" Then
                If rit(a) = "Nro" Then
                    If InStr(rit(a + 1), "/") > 0 Then
                        Tosend = fe_etsiSana(rit(a + 1), 2, "/")
                        ' The text is kept only when EuroYht.fe_yleisVal and Str turn it back into
                        ' the same text; anything else is cleared, and a later header can still
                        ' set Tosend.
                        If Tosend <> Str(EuroYht.fe_yleisVal(Tosend)).Trim Then
                            Tosend = ""
                        End If
                    End If
                End If
                If rit(a) = "Period" Then
                    Tosend = fe_etsiSanaOik(rit(a + 1), 1, ".")
                End If
            End If

            ' A line of exactly five characters with a dot at index 2 (dd.mm) starts a
            ' transaction, but only if it forms a valid date with Tosend appended.
            If Len(rivi) = 5 Then
                If rivi.Substring(2, 1) = "." Then
                    Dim pvm As String = rivi + "." + Tosend

                    If fe_isdate(pvm) Then

                        ' When the next line is a second valid dd.mm date, that date replaces pvm
                        ' and its line is skipped.
                        If Len(rit(a + 1)) = 5 Then
                            If fe_isdate(rit(a + 1) + "." + Tosend) Then

                                pvm = rit(a + 1) + "." + Tosend
                                a = a + 1
                            End If
                        End If
                        ' The line after the date or dates is the entry text.
                        a = a + 1

                        Tekstit = rit(a)

                        ' Each suffix is removed at most once, in the order /J, /A, /K, so "X/K/J"
                        ' loses both suffixes but "X/J/K" keeps "/J".
                        If Tekstit.EndsWith("/J") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/A") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/K") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If

                        ' The line after the text is the first guess for VSLN. Lines starting with
                        ' codes 706, 720, 710 or 721 are skipped to reach it.
                        a = a + 1
                        VSLN = rit(a)

                        ' For a 706 or 720 line, the reference is the line directly below it.
                        If VSLN.StartsWith("706 ") Or VSLN.StartsWith("720 ") Then
                            a = a + 1
                            VSLN = rit(a)
                        Else

                            ' For a 710 line, the next line is used if it is longer than three
                            ' characters; otherwise the 710 line itself stays as VSLN.
                            If rit(a).StartsWith("710 ") Then
                                If Len(rit(a + 1)) > 3 Then
                                    VSLN = rit(a + 1)
                                    a = a + 1
                                Else
                                    VSLN = rit(a)
                                End If
                            Else


                                ' When the line after a plain one starts with 710 or 721, the
                                ' reference is two lines down. If none of these codes appear, the
                                ' plain line stays as VSLN.
                                If rit(a + 1).StartsWith("710 ") Then
                                    VSLN = rit(a + 2)
                                    a = a + 2
                                Else
                                    If rit(a + 1).StartsWith("721 ") Then
                                        VSLN = rit(a + 2)
                                        a = a + 2
                                    End If
                                End If
                            End If
                        End If

                        ' The line after "GIRERING" is read without moving a, so the amount search
                        ' still starts right after the GIRERING line.
                        If VSLN = "GIRERING" Then
                            VSLN = rit(a + 1)
                        End If

                        ' Both prefixes are ten characters long, so Substring(10) keeps only the
                        ' value after them.
                        If VSLN.StartsWith("REFERENS= ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If
                        If VSLN.StartsWith("ARK.KOD = ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If

                        ' The amount line starts with + or -, has a digit next and a comma third
                        ' from the end, as in "-45,00". The search stops at the last line; a
                        ' transaction with no amount line gives no row.
                        summa = ""
                        Do While a < UBound(rit)
                            a = a + 1
                            If rit(a).StartsWith("-") Or rit(a).StartsWith("+") Then

                                If Len(rit(a)) > 4 Then
                                    If rit(a).Substring(Len(rit(a)) - 3, 1) = "," Then
                                        If InStr("0123456789", rit(a).Substring(1, 1)) > 0 Then
                                            summa = rit(a).Substring(1)
                                            summa = SisainenTrim(summa)
                                            If rit(a).StartsWith("-") Then

                                                ' A negative amount puts txtTili.Text in the second
                                                ' account column and "????" in the first; a positive
                                                ' amount does the reverse. summa itself carries no
                                                ' sign.
                                                tstms = "????"
                                                tstks = txtTili.Text
                                            Else
                                                tstms = txtTili.Text
                                                tstks = "????"
                                            End If

                                            Exit Do
                                        End If
                                    End If
                                End If

                            End If

                        Loop

                        ' Column order is voucher number, date, entry type, cost centre field,
                        ' txtLsno, text, reference, the two account columns and the amount.
                        If summa <> "" Then ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, Tekstit, VSLN, tstms, tstks, summa)

                        ikS = ikS + 1

                    End If


                End If
            End If


        Next

    End Sub


    ''' <summary>
    ''' Parses layouts where date lines come in three shapes. Each shape is rewritten to the common
    ''' form "33333333333333333 X dd.mm text", so one branch below handles them all. Amounts may
    ''' also appear as numbered lines, which are matched against the running transaction count
    ''' telkm.
    ''' </summary>
    Sub tulk_sp2()
        Dim rivi As String, rit() As String, a As Long
        Dim Tosend As String
        Dim VSLN As String
        Dim pvm As String
        Dim Tekstit, tstms, tstks, summa As String

        Dim telkm As Long

        Tosend = ""
        Tekstit = ""
        VSLN = ""
        rit = txtLahdeAineisto.Text.Split(Chr(13))

        For a = 1 To UBound(rit)
            If InStr(rit(a), Chr(10)) <> 0 Then
                rit(a) = fe_KorvaaMerkki(rit(a), Chr(10), "")
            End If
        Next

        For a = 0 To UBound(rit) - 1

            rivi = rit(a)

            If Tosend = "" Then
                If rit(a) = "Nro" Then
                    If InStr(rit(a + 1), "/") > 0 Then
                        Tosend = fe_etsiSana(rit(a + 1), 2, "/")
                        If Tosend <> Str(EuroYht.fe_yleisVal(Tosend)).Trim Then
                            Tosend = ""
                        End If
                    End If
                End If
                If rit(a) = "Period" Then
                    Tosend = fe_etsiSanaOik(rit(a + 1), 1, ".")
                End If
                ' For the sample "Nro 003/008 0150Osuus", field 2 on "/" is "008 0150Osuus", and
                ' its first space-separated word gives Tosend "008".
                If rivi.StartsWith("Nro ") Then          'Nro 003/008 0150Osuus
                    Tosend = fe_etsiSana(rivi, 2, "/")
                    Tosend = fe_etsiSana(Tosend, 1, " ")
                End If
            End If


            ' A line of 11 to 29 characters starting with "dd.mm " and a valid date gets the
            ' 20-character prefix with A. That makes it longer than 30 characters, so the branch
            ' further down parses it.
            If Len(rivi) < 30 And Len(rivi) > 10 Then
                If rivi.Substring(2, 1) = "." Then
                    If rivi.Substring(5, 1) = " " Then
                        pvm = rivi.Substring(0, 5) + "." + Tosend
                        If fe_isdate(pvm) Then
                            rivi = "33333333333333333 A " & rivi
                        End If

                    End If

                End If
            End If

            ' For a date-only line, a skips two lines, and the line two below becomes the text
            ' after the date.
            If Len(rivi) = 5 Then
                If rivi.Substring(2, 1) = "." Then

                    pvm = rivi.Substring(0, 5) + "." + Tosend
                    If fe_isdate(pvm) Then
                        a = a + 2
                        rivi = "33333333333333333 J " & rivi & " " & rit(a)
                    End If
                End If
            End If

            ' In the prefixed form, word 1 is the digits, word 2 the letter and word 3 the date. A
            ' long line whose third word is not a dd.mm date is ignored.
            If Len(rivi) > 30 Then

                ' A line already carrying " J " at characters 17 to 19 gets its first 17
                ' characters replaced with the fixed digits.
                If rivi.Substring(17, 3) = " J " Then
                    rivi = "33333333333333333 J " & rivi.Substring(20)
                End If
                pvm = fe_etsiSana(rivi, 3, " ")
                If Len(pvm) = 5 Then
                    If pvm.Substring(2, 1) <> "." Then
                        pvm = ""
                    End If
                Else
                    pvm = ""
                End If


                If fe_isdate(pvm & "." & Tosend) Then

                    ' telkm counts accepted transactions, so the nth one looks for a numbered
                    ' amount line starting with "n ".
                    telkm += 1

                    ' InStr is 1-based and Substring is 0-based. With the 20-character prefix, the
                    ' date is found at 21 and Substring(26) starts after the date and its
                    ' following space.
                    Dim pssn As Integer = InStr(rivi, pvm)
                    Tekstit = Trim(rivi.Substring(pssn + 5))

                    ' When the text is only "710 TILISIIRTO", the line above is used as the entry
                    ' text.
                    If Tekstit = "710 TILISIIRTO" Then
                        Tekstit = rit(a - 1)
                    End If
                    pvm = pvm & "." & Tosend

                    If fe_isdate(pvm) Then

                        ' Here the suffixes are removed in the order /A, /K, /J, each at most
                        ' once.
                        If Tekstit.EndsWith("/A") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/K") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/J") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        a = a + 1
                        VSLN = rit(a)

                        If VSLN.StartsWith("706 ") Or VSLN.StartsWith("720 ") Then
                            a = a + 1
                            VSLN = rit(a)
                        Else

                            If rit(a).StartsWith("710 ") Then
                                If Len(rit(a + 1)) > 3 Then
                                    VSLN = rit(a + 1)
                                    a = a + 1
                                Else
                                    VSLN = rit(a)
                                End If
                            Else


                                If rit(a + 1).StartsWith("710 ") Then
                                    VSLN = rit(a + 2)
                                    a = a + 2
                                Else
                                    If rit(a + 1).StartsWith("721 ") Then
                                        VSLN = rit(a + 2)
                                        a = a + 2
                                    End If
                                End If
                            End If
                        End If

                        If VSLN = "GIRERING" Then
                            VSLN = rit(a + 1)
                        End If

                        If VSLN.StartsWith("REFERENS= ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If
                        If VSLN.StartsWith("ARK.KOD = ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If

                        summa = ""
                        Do While a < UBound(rit)
                            a = a + 1
                            If rit(a).StartsWith("-") Or rit(a).StartsWith("+") Then
                                If Len(rit(a)) > 4 Then
                                    If rit(a).Substring(Len(rit(a)) - 3, 1) = "," Then
                                        If InStr("0123456789", rit(a).Substring(1, 1)) > 0 Then
                                            summa = rit(a).Substring(1)
                                            summa = SisainenTrim(summa)
                                            If rit(a).StartsWith("-") Then

                                                tstms = "????"
                                                tstks = txtTili.Text
                                            Else
                                                tstms = txtTili.Text
                                                tstks = "????"
                                            End If
                                            Exit Do
                                        End If
                                    End If
                                End If
                            ElseIf rit(a).StartsWith(Trim(Str(telkm)) + " ") Then
                                pssn = InStr(rit(a), " ")
                                If rit(a).Substring(pssn, 1) = "-" Or rit(a).Substring(pssn, 1) = "+" Then
                                    summa = SisainenTrim(rit(a).Substring(pssn + 0))
                                    If summa.Substring(Len(summa) - 3, 1) = "," Then
                                        If summa.StartsWith("-") Then

                                            tstms = "????"
                                            tstks = txtTili.Text
                                        Else
                                            tstms = txtTili.Text
                                            tstks = "????"
                                        End If
                                        summa = summa.Substring(1)
                                        Exit Do

                                    End If

                                End If

                            End If


                        Loop

                        ' A transaction whose search reaches the last line without any amount
                        ' gives no row.
                        If summa <> "" Then ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, Tekstit, VSLN, tstms, tstks, summa)

                    End If

                End If


            End If


        Next

    End Sub
    ''' <summary>
    ''' Parses a layout where a transaction line starts with "dd.mm" followed by a second
    ''' five-character field. It can also read the opening balance into txtAlkuSaldo. After the
    ''' amount is found, it rescans the transaction's lines for a VIITE or FIHH reference that
    ''' overrides VSLN.
    ''' </summary>
    Sub tulk_Hand_Kayttotili1024()
        Dim rivi As String, rit() As String, a As Long
        Dim Tosend As String
        Dim VSLN As String
        Dim pvm As String
        Dim Tekstit, tstms, tstks, summa As String

        Dim telkm, alku As Long
        Dim alkusaldo As String = ""

        Tosend = ""
        Tekstit = ""
        VSLN = ""
        rit = txtLahdeAineisto.Text.Split(Chr(13))

        For a = 1 To UBound(rit)
            If InStr(rit(a), Chr(10)) <> 0 Then
                rit(a) = fe_KorvaaMerkki(rit(a), Chr(10), "")
            End If
        Next

        For a = 0 To UBound(rit) - 1

            rivi = rit(a)
            ' alku marks the line where this transaction's scan starts, for the reference search
            ' after the amount.
            alku = a
            ' The opening balance is read only when chkPoimiAlkusaldo is checked, and only from a
            ' "SALDO " line whose second word is a date.
            If chkPoimiAlkusaldo.Checked Then
                If alkusaldo = "" Then
                    If rivi.StartsWith("SALDO ") Then
                        If IsDate(fe_etsiSana(rivi, 2, " ")) Then
                            ' The amount is read from the 17th character on (Mid is 1-based), so
                            ' it depends on the column layout. Only the first dated SALDO line is
                            ' used, because alkusaldo is non-empty afterwards.
                            alkusaldo = Mid(rivi, 17).Trim

                            ' The text is converted with EuroYht.fe_yleisVal and then formatted
                            ' with fe_mk before it is shown.
                            alkusaldo = fe_mk(EuroYht.fe_yleisVal(alkusaldo))
                            txtAlkuSaldo.Text = alkusaldo

                        End If
                    End If
                End If
            End If


            If Tosend = "" Then
                If rit(a) = "Nro" Then
                    If InStr(rit(a + 1), "/") > 0 Then
                        Tosend = fe_etsiSana(rit(a + 1), 2, "/")
                        If Tosend <> Str(EuroYht.fe_yleisVal(Tosend)).Trim Then
                            Tosend = ""
                        End If
                    End If
                End If
                If rit(a) = "Period" Then
                    Tosend = fe_etsiSanaOik(rit(a + 1), 1, ".")
                End If
                If rivi.StartsWith("Nro ") Then          'Nro 003/008 0150Osuus
                    Tosend = fe_etsiSana(rivi, 2, "/")
                    Tosend = fe_etsiSana(Tosend, 1, " ")
                End If
            End If


            ' A line starting "dd.mm " sets pvm without a date check; the check on the first word
            ' below decides.
            If Len(rivi) > 5 Then
                If rivi.Substring(2, 1) = "." Then
                    If rivi.Substring(5, 1) = " " Then
                        pvm = rivi.Substring(0, 5) + "." + Tosend
                    End If

                End If
            End If

            ' A date-only line is joined with the next two lines into one line, and a moves past
            ' them. A date that fails the check clears pvm.
            If Len(rivi) = 5 Then
                If rivi.Substring(2, 1) = "." Then
                    pvm = rivi.Substring(0, 5) + "." + Tosend

                    If fe_isdate(pvm) Then
                        rivi = rivi & " " & rit(a + 1) & " " & rit(a + 2)
                        a = a + 2
                    Else
                        pvm = ""
                    End If
                End If
            End If


            ' pvm is not reset between lines, so after a transaction it still holds the last full
            ' date. The gate then passes, and the first-word test below rejects non-date lines.
            If pvm <> "" Then

                pvm = fe_etsiSana(rivi, 1, " ")
                If Len(pvm) = 5 Then
                    If pvm.Substring(2, 1) <> "." Then
                        pvm = ""
                    End If
                Else
                    pvm = ""
                End If


                If fe_isdate(pvm & "." & Tosend) Then

                    telkm += 1

                    ' The date is at position 1, so Substring(11) skips "dd.mm", a space, the next
                    ' five-character field and its space. For example, "dd.mm dd.mm text" gives
                    ' "text".
                    Dim pssn As Integer = InStr(rivi, pvm)
                    Tekstit = Trim(rivi.Substring(pssn + 10))

                    If Tekstit = "710 TILISIIRTO" Then
                        Tekstit = rit(a - 1)
                    End If
                    pvm = pvm & "." & Tosend

                    If fe_isdate(pvm) Then

                        If Tekstit.EndsWith("/A") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/K") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        If Tekstit.EndsWith("/J") Then
                            Tekstit = Tekstit.Substring(0, Len(Tekstit) - 2).Trim
                        End If
                        ' From here, the suffix stripping, VSLN choice and amount search work as
                        ' in tulk_sp2.
                        a = a + 1
                        VSLN = rit(a)

                        If VSLN.StartsWith("706 ") Or VSLN.StartsWith("720 ") Then
                            a = a + 1
                            VSLN = rit(a)
                        Else

                            If rit(a).StartsWith("710 ") Then
                                If Len(rit(a + 1)) > 3 Then
                                    VSLN = rit(a + 1)
                                    a = a + 1
                                Else
                                    VSLN = rit(a)
                                End If
                            Else


                                If rit(a + 1).StartsWith("710 ") Then
                                    VSLN = rit(a + 2)
                                    a = a + 2
                                Else
                                    If rit(a + 1).StartsWith("721 ") Then
                                        VSLN = rit(a + 2)
                                        a = a + 2
                                    End If
                                End If
                            End If
                        End If

                        If VSLN = "GIRERING" Then
                            VSLN = rit(a + 1)
                        End If

                        If VSLN.StartsWith("REFERENS= ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If
                        If VSLN.StartsWith("ARK.KOD = ") Then
                            VSLN = VSLN.Substring(10).Trim
                        End If

                        summa = ""
                        Do While a < UBound(rit)
                            a = a + 1
                            If rit(a).StartsWith("-") Or rit(a).StartsWith("+") Then
                                If Len(rit(a)) > 4 Then
                                    If rit(a).Substring(Len(rit(a)) - 3, 1) = "," Then
                                        If InStr("0123456789", rit(a).Substring(1, 1)) > 0 Then
                                            summa = rit(a).Substring(1)
                                            summa = SisainenTrim(summa)
                                            If rit(a).StartsWith("-") Then

                                                tstms = "????"
                                                tstks = txtTili.Text
                                            Else
                                                tstms = txtTili.Text
                                                tstks = "????"
                                            End If
                                            Exit Do
                                        End If
                                    End If
                                End If
                            ElseIf rit(a).StartsWith(Trim(Str(telkm)) + " ") Then
                                pssn = InStr(rit(a), " ")
                                If rit(a).Substring(pssn, 1) = "-" Or rit(a).Substring(pssn, 1) = "+" Then
                                    summa = SisainenTrim(rit(a).Substring(pssn + 0))
                                    If summa.Substring(Len(summa) - 3, 1) = "," Then
                                        If summa.StartsWith("-") Then

                                            tstms = "????"
                                            tstks = txtTili.Text
                                        Else
                                            tstms = txtTili.Text
                                            tstks = "????"
                                        End If
                                        summa = summa.Substring(1)
                                        Exit Do

                                    End If

                                End If

                            End If


                        Loop
                        ' Searches from the date line to ten lines below for a reference that
                        ' overrides VSLN. It takes the text after "VIITE = " (8 characters), or
                        ' the line after one with "FIHH" at characters 5 to 8. The search stops at
                        ' the first amount line, which is line a, signed or numbered.
                        For i As Long = alku To Math.Min(alku + 10, a)
                            If rit(i).StartsWith("VIITE =") Then
                                VSLN = rit(i).Substring(8)
                                Exit For
                            End If
                            If Mid(rit(i), 5, 4) = "FIHH" Then
                                VSLN = rit(i + 1)
                                Exit For
                            End If
                            If rit(i).StartsWith("-") Or rit(i).StartsWith("+") Then
                                If rit(i).Substring(Len(rit(i)) - 3, 1) = "," Then
                                    Exit For
                                End If
                            End If
                        Next

                        ' Only a transaction with an amount gives a row, and its VSLN may have
                        ' been replaced by the VIITE or FIHH search.
                        If summa <> "" Then ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, Tekstit, VSLN, tstms, tstks, summa)

                    End If

                End If


            End If


        Next

    End Sub
End Class
