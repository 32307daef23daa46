' Turns statement and journal text pasted into txtLahdeAineisto into posting rows in ResultGrid.
' Each row has ten columns: voucher number, date, type, cost centre, document number, two
' descriptions, debit, credit and amount. Every method first normalises line breaks and tabs the
' same way, then scans the lines for ones that match its layout. Accounts come from the line or a
' nearby line, with the other side taken from a form box or a "****"/"????" placeholder. Four of
' the methods record their kind in gTulkinnanTyyppi. The two helper functions cut trailing amount
' columns off a description.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Muuttaa Wise-tiliotetiedoston asteritiedoston muotoon
    ''' </summary>
    Public Sub tulk_wise()
        gTulkinnanTyyppi = ""
        Dim tasamrk As String = txtLahdeAineisto.Text
        ' CR becomes LF, then one pass collapses doubled LFs, so CRLF ends up as a single break.
        ' Replace does not rescan, so three breaks in a row still leave one empty line.
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)
        Dim rivi As String
        Dim indeksi As Object
        Dim selite, selite2, debet, kredit, lsno As String
        Dim pvm As String = ""
        Dim vuosi As Object
        Dim rivilkm As String = 0

        Dim laji As String
        Dim ssum As Double
        ' ssum is a running balance that starts from the opening-balance box and is only updated
        ' in debug mode.
        ssum = fe_yleisVal(txtAlkuSaldo.Text)
        Dim summa, kustp As String
        Dim tapahtumarivi As Boolean
        Dim kohta As Integer


        For ind = 0 To UBound(rivit)
            tapahtumarivi = False
            rivi = rivit(ind)

            pvm = ""
            ' A date line has an English month name in word 2 and a year from 2024 to 2034 in word
            ' 3. For "5 March 2025 …", pvm becomes ".3.", then ".3.2025", then "5.3.2025".
            indeksi = fe_etsiSana(rivi, 2, " ")
            If (indeksi = "Jan" Or indeksi = "January") Then
                pvm = ".1."
            ElseIf (indeksi = "Feb" Or indeksi = "February") Then
                pvm = ".2."
            ElseIf (indeksi = "Mar" Or indeksi = "March") Then
                pvm = ".3."
            ElseIf (indeksi = "Apr" Or indeksi = "April") Then
                pvm = ".4."
            ElseIf indeksi = "May" Then
                pvm = ".5."
            ElseIf (indeksi = "Jun" Or indeksi = "June") Then
                pvm = ".6."
            ElseIf (indeksi = "Jul" Or indeksi = "July") Then
                pvm = ".7."
            ElseIf (indeksi = "Aug" Or indeksi = "August") Then
                pvm = ".8."
            ElseIf (indeksi = "Sep" Or indeksi = "September") Then
                pvm = ".9."
            ElseIf (indeksi = "Oct" Or indeksi = "October") Then
                pvm = ".10."
            ElseIf (indeksi = "Nov" Or indeksi = "November") Then
                pvm = ".11."
            ElseIf (indeksi = "Dec" Or indeksi = "December") Then
                pvm = ".12."
            End If

            If pvm <> "" Then
                vuosi = fe_etsiSana(rivi, 3, " ")
                If vuosi = "2024" Or vuosi = "2025" Or vuosi = "2026" Or vuosi = "2027" Or vuosi = "2028" Or vuosi = "2029" Or vuosi = "2030" Or vuosi = "2031" Or vuosi = "2032" Or vuosi = "2033" Or vuosi = "2034" Then
                    pvm &= fe_etsiSana(rivi, 3, " ")
                    pvm = fe_etsiSana(rivi, 1, " ") & pvm
                    tapahtumarivi = True
                End If
            End If

            If tapahtumarivi Then
                ' The date line that follows the "EUR statement" heading is not an entry, nor is a
                ' date line with no amount line after it.
                If ind = UBound(rivit) OrElse (ind > 0 AndAlso rivit(ind - 1) = "EUR statement") Then tapahtumarivi = False
            End If

            If tapahtumarivi Then
                rivilkm += 1

                ' The amount is the first word of the line after the date. Commas are removed, so
                ' "1,234.50" becomes "1234.50". A positive amount puts txtTili on the debit side
                ' and "????" on the credit side.
                summa = fe_etsiSana(rivit(ind + 1), 1, " ")
                summa = fe_KorvaaMerkki(summa, ",", "").Trim
                If fe_yleisVal(summa) > 0 Then
                    debet = txtTili.Text
                    kredit = "????"
                    ' In debug mode the running balance goes into the cost-centre column and the
                    ' entry counter into the type column, so each row shows the balance after it.
                    If chkDebug.Checked Then
                        ssum += fe_yleisVal(summa)
                        kustp = Trim(ssum)
                        laji = Str(rivilkm).Trim
                    End If
                Else
                    debet = "????"
                    kredit = txtTili.Text
                    ' A negative amount swaps the sides and drops its first character, the minus
                    ' sign, so the amount stored is positive.
                    summa = summa.Substring(1)
                    If chkDebug.Checked Then
                        ssum -= fe_yleisVal(summa)
                        kustp = Trim(ssum)
                        laji = Str(rivilkm).Trim
                    End If
                End If

                ' The description is the line just before the date line. Known prefixes are
                ' stripped from it below.
                If ind > 0 Then selite = rivit(ind - 1) Else selite = ""

                If selite.StartsWith("Card transaction of EUR issued by ") Then selite = selite.Substring(Len("Card transaction of EUR issued by "))
                If selite.StartsWith("Received money from Stripe Technology Europe Ltd with reference ") Then selite = selite.Substring(Len("Received money from Stripe Technology Europe Ltd with reference "))
                If selite.StartsWith("Card transaction of USD issued by ") Then selite = selite.Substring(Len("Card transaction of USD issued by "))

                selite2 = rivi

                ' InStr is 1-based, so Substring(kohta + 12) skips the 11-letter word and the two
                ' characters after it. For "5 March 2025 Transaction: TRANSFER-123", kohta is 14
                ' and the result is "TRANSFER-123".
                kohta = InStr(selite2, "Transaction", vbBinaryCompare)
                If kohta > 2 Then selite2 = selite2.Substring(kohta + 12).Trim

                ' laji and kustp are not reset per line, so once filled they carry over to
                ' the following entries.
                If laji = "" Then laji = EntryTypeBox.Text
                If kustp = "" Then kustp = txtKustP.Text
                ' Each row is inserted at the top, so the grid lists the entries in reverse of the
                ' text order.
                ResultGrid.Rows.Insert(0, New Object() {txtTosno.Text, pvm, laji, kustp, lsno, selite, selite2, debet, kredit, summa})

            End If

        Next
    End Sub

    ''' <summary>
    ''' Muuttaa tiliotteen asteritiedoston muotoon 26.7.2023
    ''' </summary>
    Public Sub tulk_ecom_osto0726()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)
        ' Marks the result as a purchase interpretation for code that reads gTulkinnanTyyppi.
        gTulkinnanTyyppi = "osto"
        Dim rivi As String
        Dim erotettu() As String
        Dim tosno As String = txtTosno.Text
        Dim pvm As String
        Dim laji As String
        Dim kustp As String
        Dim lsno As String
        Dim selite1 As String
        Dim maara As Double
        Dim selite2 As String
        Dim tili As String
        Dim debet As String
        Dim kredit As String
        Dim summa As String

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            erotettu = rivi.Split(";")
            ' A row needs at least six ";"-separated fields, indexes 0 to 5, and shorter lines are
            ' skipped.
            If UBound(erotettu) < 5 Then
                Continue For
            End If

            ' Only field 1 is date-checked, but the date written to the grid comes from field 0.
            If Not fe_isdate(erotettu(1)) Or Not fe_isdate(erotettu(1)) Then Continue For

            pvm = erotettu(0)
            laji = ""
            kustp = ""
            lsno = ""
            selite1 = erotettu(3)
            selite2 = erotettu(2)
            maara = fe_yleisVal(erotettu(4))
            tili = erotettu(5)
            ' The account is the part of field 5 before the first ":", trimmed.
            tili = Trim(fe_etsiSana(tili, 1, ":"))

            ' A negative amount credits that account against the payables box. Zero or a positive
            ' amount debits it.
            If maara < 0 Then
                kredit = tili
                debet = txtOstovelkatili.Text
            Else
                kredit = txtOstovelkatili.Text
                debet = tili
            End If

            ' The absolute value gets two decimals and no group separators before Summana formats
            ' it.
            summa = (Math.Abs(maara)).ToString("###########0.00")
            summa = Summana(summa)

            ResultGrid.Rows.Add(New Object() {tosno, pvm, laji, kustp, lsno, selite1, selite2, debet, kredit, summa})

        Next
    End Sub
    ''' <summary>
    ''' Muuntaa laskutuspvk xlsx 12.25 tiliotteen taldania-tiedostomuotoon
    ''' </summary>
    Public Sub tulk_ecom_laskutuspvkxlsx1225()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)
        ' Marks the result as a sales interpretation.
        gTulkinnanTyyppi = "myynti"
        Dim rivi As String
        Dim erotettu() As String
        Dim tosno As String
        Dim pvm As String
        Dim laji As String
        Dim kustp As String
        Dim lsno As String
        Dim selite1 As String
        Dim maara As Double
        Dim selite2 As String
        Dim tili As String
        Dim debet As String
        Dim kredit As String
        Dim summa As String

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            erotettu = rivi.Split(";")
            ' This layout needs seven fields, because the amount is at index 6.
            If UBound(erotettu) < 6 Then
                Continue For
            End If

            If Not fe_isdate(erotettu(1)) Or Not fe_isdate(erotettu(1)) Then Continue For


            ' The voucher column is left empty and the invoice number from field 0 goes into the
            ' document-number column.
            tosno = ""
            pvm = erotettu(1)
            laji = ""
            kustp = ""
            lsno = erotettu(0)
            selite1 = erotettu(3)
            selite2 = ""
            maara = fe_yleisVal(erotettu(6))
            ' The account is not on the invoice line. It is the fourth ";" field of the next line,
            ' cut before ":". The last line gets an empty account.
            If ind < UBound(rivit) Then tili = fe_etsiSana(rivit(ind + 1), 4, ";") Else tili = "" ' Tilinro talteen seuraavalta riviltä
            tili = Trim(fe_etsiSana(tili, 1, ":"))

            ' Here the sides are reversed compared with purchases. A negative amount debits the
            ' account and credits receivables.
            If maara < 0 Then
                debet = tili
                kredit = txtMyyntisaamistili.Text
            Else
                debet = txtMyyntisaamistili.Text
                kredit = tili
            End If

            summa = (Math.Abs(maara)).ToString("###########0.00")
            summa = Summana(summa)

            ResultGrid.Rows.Add(New Object() {tosno, pvm, laji, kustp, lsno, selite1, selite2, debet, kredit, summa})

        Next

    End Sub
    ''' <summary>
    ''' Muuntaa laskutuspvk tiliotteen taldania-tiedostomuotoon
    ''' </summary>
    Public Sub tulk_ecom_laskutuspvk1023()
        Dim rivi As String
        ' Marks the result as a debit/credit interpretation.
        gTulkinnanTyyppi = "dk"

        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)

        Dim tosno As String
        Dim pvm As String
        Dim kustp As String
        Dim laji As String
        Dim selite2 As String
        Dim kredit As String
        Dim selite1 As String
        Dim summa As String
        Dim debet As String

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            If Len(Trim(rivi)) <= 20 Then Continue For
            ' An entry line has more than 20 characters after trimming, four non-blank characters
            ' at the start and a space at index 4.
            If rivi.Substring(4, 1) <> " " Or Len(Trim(rivi.Substring(0, 4))) <> 4 Then Continue For ' Tositeid pelkkää aaaa

            ' The four-character id goes to the document-number column, and the voucher number
            ' comes from txtTosno.
            tosno = rivi.Substring(0, 4)
            pvm = fe_etsiSana(rivi, 2, " ")

            ' rpit is the 1-based position of the first ":", so Substring(rpit + 1) skips the
            ' colon and the character after it. Without a colon rpit is 0 and only the first
            ' character is dropped.
            Dim rpit As Integer = InStr(rivi, ":", vbBinaryCompare)

            selite1 = rivi.Substring(rpit + 1).Trim
            ' A line ending in " e" has its trailing amount columns cut off. Otherwise the
            ' description runs onto the next line, which is appended.
            If selite1.EndsWith(" e") Then
                selite1 = ecom3summaapois2(selite1)
            ElseIf ind < UBound(rivit) Then
                selite1 = (selite1 & " " & rivit(ind + 1)).Trim ' toinen rivi mukaan tähän
            End If

            summa = ""
            ' The amount is taken from the right end of an entry line that ends in " e".
            If rivi.EndsWith(" e") Then summa = fe_etsiSanaOik(rivi, 2, " ")

            ' Moves the outer loop index forward through the lines of this entry until a line
            ' whose first word ends in ":". The text before that colon is the account and is kept
            ' in kredit. Lines passed here are not read again by the For loop. The walk ends at the last
            ' line, and kredit stays empty when no such line follows.
            kredit = ""
            Do While ind < UBound(rivit)

                ind += 1
                If summa = "" Then
                    ' rivi still holds the line read in the previous pass here, so a missing
                    ' amount can be taken from a continuation line that ended in " e".
                    If rivi.EndsWith(" e") Then summa = fe_etsiSanaOik(rivi, 2, " ")
                End If
                rivi = rivit(ind)

                If fe_etsiSana(rivi, 1, " ").endswith(":") Then
                    kredit = fe_etsiSana(rivi, 1, ":")
                    Exit Do
                End If
            Loop

            ' A negative amount moves the account to debet, puts "****" on the credit side and
            ' makes the amount positive. Otherwise the amount text is kept as read.
            If fe_yleisVal(summa) < 0 Then
                debet = kredit
                kredit = "****"
                summa = (Math.Abs(fe_yleisVal(summa))).ToString("###########0.00")
            Else
                debet = "****"
            End If

            ' laji and kustp are set from the boxes on the first entry and then kept for every
            ' later entry.
            If laji = "" Then laji = EntryTypeBox.Text
            If kustp = "" Then kustp = txtKustP.Text


            ResultGrid.Rows.Add(New Object() {txtTosno.Text, pvm, laji, kustp, tosno, selite1, selite2, debet, kredit, summa})

        Next


    End Sub

    Public Sub tulk_ecom_laskutuspaivakirjantilierittely()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)

        Dim rivi As String
        Dim kredit As String
        Dim selite1 As String
        Dim lsno As String
        Dim laji As String
        Dim selite2 As String
        Dim pvm As String
        Dim summa As String
        Dim kustp As String
        Dim debet As String
        Dim rpit As Integer

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            ' Lines of 24 characters or fewer are skipped. This also keeps the fixed-position
            ' Substring calls below within the line.
            If Len(rivi) <= 24 Then Continue For ' Joku riveistä on niin lyhyitä

            ' A "Kausi:" line sets pvm to the text after the "-" that fe_cposr finds. The date
            ' stays in effect for all the entry lines that follow.
            If rivi.Substring(0, 6) = "Kausi:" Then
                rpit = fe_cposr(rivi, "-")
                If rpit > 0 Then pvm = Trim(rivi.Substring(rpit + 1))
            End If

            ' An entry line must start with four characters that round-trip through fe_yleisVal
            ' and Str unchanged, such as "3000". That code becomes the credit account.
            If Trim(Str(fe_yleisVal(rivi.Substring(0, 4)))) <> rivi.Substring(0, 4) Then Continue For ' Tositeid pelkkää aaaa
            kredit = rivi.Substring(0, 4)
            selite1 = rivi.Substring(4)

            ' The description ends at the first "%", or if there is none at the first ")", and
            ' keeps that character. With neither, the whole rest of the line is used.
            If InStr(selite1, "%", vbBinaryCompare) > 0 Then
                rpit = InStr(selite1, "%", vbBinaryCompare)
            ElseIf InStr(selite1, ")", vbBinaryCompare) > 0 Then
                rpit = InStr(selite1, ")", vbBinaryCompare)
            Else : rpit = Len(selite1)
            End If

            selite1 = selite1.Substring(0, rpit)

            ' The last character is dropped, and the amount is the text after the "e" that
            ' fe_cposr finds in what remains.
            summa = rivi.Substring(0, Len(rivi) - 1)
            rpit = fe_cposr(summa, "e")
            summa = summa.Substring(rpit + 1)
            summa = Summana(summa)

            ' A negative amount moves the four-digit code into debet and puts receivables, or
            ' "****" if that box is blank, into the other column. The amount is made positive.
            If fe_yleisVal(summa) < 0 Then
                debet = kredit
                If txtMyyntisaamistili.Text <> "" Then
                    kredit = txtMyyntisaamistili.Text
                Else : kredit = "****"
                End If
                summa = (Math.Abs(fe_yleisVal(summa))).ToString("###########0.00")
            Else
                If txtMyyntisaamistili.Text <> "" Then
                    debet = txtMyyntisaamistili.Text
                Else : debet = "****"
                End If
            End If

            If laji = "" Then laji = EntryTypeBox.Text
            If kustp = "" Then kustp = txtKustP.Text

            ResultGrid.Rows.Add(New Object() {txtTosno.Text, pvm, laji, kustp, lsno, selite1, selite2, debet, kredit, summa})

        Next

    End Sub

    Public Sub tulk_ecom_ostopaivakirja()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)

        Dim rivi As String
        Dim laji As String
        Dim kustp As String
        Dim tosno As String
        Dim selite1 As String
        Dim summateksti As String
        Dim pvm As String
        Dim debet As String
        Dim kredit As String
        Dim debetsumma As String
        Dim rpit As Integer

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            If Len(Trim(rivi)) <= 20 Then Continue For ' Joku riveistä on niin lyhyitä
            ' The same entry-line test as the invoicing journal: four non-blank characters, then a
            ' space.
            If rivi.Substring(4, 1) <> " " Or Len(Trim(rivi.Substring(0, 4))) <> 4 Then Continue For ' Tositeid pelkkää aaaa

            tosno = rivi.Substring(0, 4)
            ' pvm starts as the ten characters after the id and is cut to fe_cposr's position of
            ' the last "." plus four. selite1 starts just past the cut date.
            pvm = rivi.Substring(5, 10)
            rpit = fe_cposr(pvm, ".")
            pvm = pvm.Substring(0, rpit + 4)
            selite1 = rivi.Substring(rpit + 5 + 4, Len(rivi) - rpit - 5 - 4)

            rpit = fe_cposr(rivi, ")")
            ' The amount text is everything after the last ")" in the line.
            summateksti = rivi.Substring(rpit + 1, Len(rivi) - rpit - 1)

            ' The account is in the six characters that follow the first place the amount text
            ' appears in the description. It is trimmed to its first four characters, and the
            ' description is cut before that place.
            rpit = InStr(selite1, summateksti, vbBinaryCompare)
            debet = selite1.Substring(rpit + Len(summateksti) - 1, 6)
            debet = Trim(debet)
            debet = debet.Substring(0, 4)
            selite1 = selite1.Substring(0, rpit - 1)

            ' The last two characters, the unit suffix, are removed before SisainenTrim processes
            ' the amount.
            debetsumma = summateksti.Substring(0, Len(summateksti) - 2)
            debetsumma = SisainenTrim(debetsumma)

            ' Clearing the amount text leaves the second description column empty in the grid.
            summateksti = ""

            ' A negative amount credits the account and debits payables, or "****" if the payables
            ' box is blank. A positive amount credits payables instead.
            If fe_yleisVal(debetsumma) < 0 Then
                kredit = debet
                If txtOstovelkatili.Text <> "" Then
                    debet = txtOstovelkatili.Text
                Else : debet = "****"
                End If
                debetsumma = (Math.Abs(fe_yleisVal(debetsumma))).ToString("###########0.00")
            Else
                If txtOstovelkatili.Text <> "" Then
                    kredit = txtOstovelkatili.Text
                Else : kredit = "****"
                End If
            End If


            If laji = "" Then laji = EntryTypeBox.Text
            If kustp = "" Then kustp = txtKustP.Text

            ResultGrid.Rows.Add(New Object() {txtTosno.Text, pvm, laji, kustp, tosno, selite1, summateksti, debet, kredit, debetsumma})

        Next

    End Sub

    Public Sub tulk_ecom_laskutuspvk()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        Dim rivit() As String = tasamrk.Split(vbLf)

        Dim rivi As String

        Dim lsno As String
        Dim pvm As String
        Dim laji As String
        Dim selite2 As String
        Dim kredit As String
        Dim selite1 As String
        Dim nd As String
        Dim kustp As String
        Dim summa As String
        Dim debet As String
        Dim rpit As Integer
        Dim tilinro As String
        Dim tapahtumarivi As Boolean
        Dim yhteensa As Double = 0

        For ind = 0 To UBound(rivit)
            rivi = rivit(ind)
            tapahtumarivi = True
            tilinro = ""

            ' The first word is the invoice number and the second is the date. A second word
            ' longer than 11 characters is cut four characters past the last "." that fe_cposr
            ' finds.
            lsno = fe_etsiSana(rivi, 1, " ")
            pvm = fe_etsiSana(rivi, 2, " ")
            If Len(pvm) > 11 Then
                rpit = fe_cposr(pvm, ".")
                tilinro = pvm.Substring(rpit + 3, Len(pvm) - rpit - 4)
                If rpit > 0 Then pvm = pvm.Substring(0, rpit + 4)
            End If

            ' A row is an entry only if its date contains "." and passes onkoPaivamaaraMuotoa, and
            ' the line is longer than 10 characters and ends in " e".
            If InStr(pvm, ".", vbBinaryCompare) = 0 Then tapahtumarivi = False
            If Not onkoPaivamaaraMuotoa(pvm) Then tapahtumarivi = False

            If Len(rivi) > 10 Then
                If rivi.Substring(Len(rivi) - 2, 2) <> " e" Then tapahtumarivi = False
            Else
                tapahtumarivi = False
            End If

            If tapahtumarivi Then

                ' The first two space-separated words, number and date, are removed before
                ' ecom3summaapois strips the trailing amounts.
                selite1 = rivi
                rpit = InStr(selite1, " ", vbBinaryCompare)
                selite1 = Trim(selite1.Substring(rpit))
                rpit = InStr(selite1, " ", vbBinaryCompare)
                selite1 = Trim(selite1.Substring(rpit))
                selite1 = ecom3summaapois(selite1)

                ' The credit account is the first word of the next line. If that is not four
                ' characters long, the line four below is used when it exists.
                If ind < UBound(rivit) Then kredit = fe_etsiSana(rivit(ind + 1), 1, " ") Else kredit = ""
                If Len(kredit) <> 4 And ind + 4 <= UBound(rivit) Then kredit = fe_etsiSana(rivit(ind + 4), 1, " ")

                ' The amount is the second "e"-separated part from the right. It is added to the
                ' running total yhteensa and stored in summa.
                nd = fe_etsiSanaOik(rivi, 2, "e")
                nd = Trim(nd)
                summa = fe_yleisVal(nd)
                yhteensa += summa

                If Trim(txtMyyntisaamistili.Text) <> "" Then
                    debet = txtMyyntisaamistili.Text
                Else : debet = "****"
                End If


                If laji = "" Then laji = EntryTypeBox.Text
                If kustp = "" Then kustp = txtKustP.Text

                ResultGrid.Rows.Add(New Object() {txtTosno.Text, pvm, laji, kustp, lsno, selite1, selite2, debet, kredit, summa})

            End If

        Next
        ' The label shows the sum of all entry amounts, grouped by spaces with two decimals.
        lblPanotYht.Text = "Verollinen yhteensä     " & yhteensa.ToString("### ### ##0.00") & " e"

    End Sub

    ''' <summary>
    ''' Scans backwards, counting every "e". After the third "e", it keeps moving left over digits,
    ''' commas and spaces and stops at the first other character, which is kept. For "Tuote 10,00 e
    ''' 2,40 e 12,40 e" the scan stops at the "e" of "Tuote" and returns "Tuote". If it never stops,
    ''' pit reaches 0 and the result is empty.
    ''' </summary>
    Public Function ecom3summaapois(rivi As String)
        Dim plkm As Integer
        plkm = 0
        Dim pit As Integer
        For pit = Len(rivi) To 1 Step -1
            If plkm = 3 Then
                If InStr("1234567890, ", rivi.Substring(pit - 1, 1), vbBinaryCompare) = 0 Then Exit For
            End If
            If rivi.Substring(pit - 1, 1) = "e" Then plkm += 1
        Next
        Return rivi.Substring(0, pit)
    End Function
    ''' <summary>
    ''' The same backward scan as ecom3summaapois, but it accepts "." instead of "," as the decimal
    ''' mark inside the amounts it skips.
    ''' </summary>
    Public Function ecom3summaapois2(rivi As String)
        Dim plkm As Integer
        plkm = 0
        Dim pit As Integer
        For pit = Len(rivi) To 1 Step -1
            If plkm = 3 Then
                If InStr("1234567890. ", rivi.Substring(pit - 1, 1), vbBinaryCompare) = 0 Then Exit For
            End If
            If rivi.Substring(pit - 1, 1) = "e" Then plkm += 1
        Next
        Return rivi.Substring(0, pit)
    End Function

End Class
