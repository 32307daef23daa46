' Converts bank statement text pasted into txtLahdeAineisto into posting rows in ResultGrid, with
' one routine for each statement layout. Each routine splits the text into lines and walks them
' with an index, and some routines move that index past lines they have already read. Each routine
' adds a ten-column row: voucher number, date, entry type, two form or debug values, two
' descriptions, debit, credit and amount. The account in txtTili goes on the debit side of money
' in and the credit side of money out, and "????" fills the opposite side. Entry type and the
' fourth column fall back to EntryTypeBox and txtKustP.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a layout where each transaction begins with a "dd.mm" date. It finds the year once
    ''' from a header line and reads the first description from the date line. It reads the second
    ''' description from the lines after the date line and the amount from the next signed or
    ''' numbered line.
    ''' </summary>
    Sub tulk_pop_henkilo()
        Dim i As Long
        Dim rivi As String, pvm As String
        Dim vuosi As String = "" 'virhehallinta, onko tähän sekoitettu aikaeroista löytynyt avain-välilyönti-tositenumero
        Dim LP As String = ""
        Dim KP As String = ""
        Dim aineisto() As String
        Dim S As String, d As String, k As String 'purkutiedot

        Dim Montako As Long = 0
        ' Splitting on CR alone leaves the LF of each CRLF at the start of the next element.
        ' Element 0 comes before any CR, so the cleanup starts at 1.
        aineisto = txtLahdeAineisto.Text.Split(Chr(13))
        For i = 1 To UBound(aineisto)
            If InStr(aineisto(i), Chr(10)) Then 'Poistetaan \n-merkit
                aineisto(i) = yhteiset.fe_KorvaaMerkki(aineisto(i), Chr(10), "")
            End If
        Next i

        ' The loop stops one short of the last element so that aineisto(i + 1) stays in range. The
        ' body moves i past lines it has read, and For continues from there.
        For i = 0 To UBound(aineisto) - 1
            rivi = aineisto(i)
            ' vuosi is set only once, from the first match. Every later date gets the same
            ' suffix.
            If vuosi = "" Then
                ' Three header forms can supply the year: a "Nro" line followed by a line
                ' containing "/", a "Period" line followed by its value line, or a single line
                ' starting "Nro ".
                If aineisto(i) = "Nro" Then
                    If InStr(aineisto(i + 1), "/") > 0 Then
                        vuosi = yhteiset.fe_etsiSana(aineisto(i + 1), 2, "/")
                        ' vuosi is kept only if it survives a round trip through a number. Str
                        ' puts a leading space before non-negative numbers, hence the Trim.
                        If vuosi <> Str(EuroYht.fe_yleisVal(vuosi)).Trim Then vuosi = "" 'ei ollut luku, joten ei kyseinen vuosi
                    End If
                End If

                If aineisto(i) = "Period" Then
                    vuosi = yhteiset.fe_etsiSanaOik(aineisto(i + 1), 1, ".") 'Maksut lopussa kuukausiluku
                End If

                If rivi.StartsWith("Nro ") Then
                    vuosi = yhteiset.fe_etsiSana(rivi, 2, "/")
                    vuosi = yhteiset.fe_etsiSana(vuosi, 1, " ") 'vuodessa numero alusta
                End If
            End If

            ' A line such as "14.03 text" gives a candidate date. pvm is not reset between lines,
            ' so once a date has been seen, the block further down runs for every later line and
            ' checks that line's first word itself.
            If Len(rivi) > 5 Then
                If rivi.Substring(2, 1) = "." Then
                    If rivi.Substring(5, 1) = " " Then
                        pvm = rivi.Substring(0, 5) & "." & vuosi
                    End If
                End If
            End If

            ' A line holding only "dd.mm" is a date split from its text. If it is valid with the
            ' year, the next two lines are joined onto it and skipped. For example, "14.03", "710
            ' TILISIIRTO" and "X" become "14.03 710 TILISIIRTO X".
            If Len(rivi) = 5 Then
                If rivi.Substring(2, 1) = "." Then
                    '12.3310
                    pvm = rivi.Substring(0, 5) & "." & vuosi
                    If yhteiset.fe_isdate(pvm) Then
                        rivi = rivi & " " & aineisto(i + 1) & " " & aineisto(i + 2)
                        i = i + 2
                    Else
                        pvm = ""
                    End If
                End If
            End If

            If pvm <> "" Then
                ' The first word counts as a date only if it has exactly five characters with "."
                ' at index 2. So "14.03" passes, and "14.3" and "710" do not.
                pvm = yhteiset.fe_etsiSana(rivi, 1, " ")
                If Len(pvm) = 5 Then
                    If pvm.Substring(2, 1) <> "." Then pvm = ""
                Else
                    pvm = "" ' EI ONNISTUTTU TÄYDELTÄ PVM: LÖYTYMÄÄN
                End If
                If yhteiset.fe_isdate(pvm & "." & vuosi) Then
                    '14.3
                    ' 53673.01
                    Montako += 1

                    Dim l As Integer = InStr(rivi, pvm)
                    ' InStr is 1-based, so for a date at the start of the line l is 1.
                    ' Substring(11) then drops the five-character date and the six characters
                    ' after it. If what remains is just "710 TILISIIRTO", the line above is used
                    ' instead.
                    LP = Trim(rivi.Substring(l + 10))
                    ' 13.3710      REISSUMAKSU               POP HENKILÖPANKKI      1 EURO
                    If LP = "710 TILISIIRTO" Then LP = aineisto(i - 1)

                    pvm = pvm & "." & vuosi 'Lisätään vuosi loppuun, niin saadaan varmemmin oikea ko. tapahtuma
                    '11.305370.01
                    If yhteiset.fe_isdate(pvm) Then
                        '15.4
                        ' 97129.01
                        '33,37
                        If LP.EndsWith("/A") Then LP = LP.Substring(0, Len(LP) - 2).Trim
                        If LP.EndsWith("/K") Then LP = LP.Substring(0, Len(LP) - 2).Trim
                        If LP.EndsWith("/J") Then LP = LP.Substring(0, Len(LP) - 2).Trim

                        ' The second description is read from the line after the date line. Lines
                        ' starting "706 ", "720 ", "710 " or "721 " are service-code headers, so
                        ' the text is taken from the line after the header and i is moved past
                        ' what was read.
                        i = i + 1
                        KP = aineisto(i) 'Tasakauden nimi seuraavalta riviltä

                        If KP.StartsWith("706 ") Or KP.StartsWith("720 ") Then
                            i = i + 1
                            KP = aineisto(i)
                        ElseIf aineisto(i).StartsWith("710 ") Then
                            ' If a "710 " header is followed by a line of three characters or
                            ' fewer, the header itself is kept as the text.
                            If Len(aineisto(i + 1)) > 3 Then
                                KP = aineisto(i + 1)
                                i = i + 1
                            Else
                                KP = aineisto(i)
                            End If
                        ElseIf aineisto(i + 1).StartsWith("710 ") Then
                            KP = aineisto(i + 2)
                            i = i + 2
                        ElseIf aineisto(i + 1).StartsWith("721 ") Then
                            'Girot
                            KP = aineisto(i + 2)
                            i = i + 2
                        End If

                        ' A bare "GIRERING" line is replaced by the line after it. i is not
                        ' advanced here, so the amount search below also looks at that line.
                        If KP = "GIRERING" Then
                            KP = aineisto(i + 1)
                        End If

                        ' Both prefixes are ten characters long, so Substring(10) keeps only the
                        ' value.
                        If KP.StartsWith("REFERENS= ") Then KP = KP.Substring(10).Trim
                        If KP.StartsWith("ARK.KOD = ") Then KP = KP.Substring(10).Trim


                        ' The search stops at the last line; a transaction with no amount line gives
                        ' no row.
                        S = ""
                        ' The amount is on the first later line that either starts with a sign or
                        ' starts with Montako and a space.
                        Do While i < UBound(aineisto)
                            i = i + 1
                            If aineisto(i).StartsWith("-") Or aineisto(i).StartsWith("+") Then
                                '2,37
                                If Len(aineisto(i)) > 4 Then
                                    ' The signed form needs more than four characters, a comma
                                    ' third from the end and a digit right after the sign. For
                                    ' example, "-2,37" gives S "2,37" with d "????" and k the
                                    ' account, and "+2,37" gives the reverse.
                                    If aineisto(i).Substring(Len(aineisto(i)) - 3, 1) = "," Then
                                        If InStr("0123456789", aineisto(i).Substring(1, 1)) > 0 Then
                                            S = aineisto(i).Substring(1)
                                            S = yhteiset.SisainenTrim(S)
                                            If aineisto(i).StartsWith("-") Then
                                                'Lykätty-summa-lisätty
                                                d = "????"
                                                k = txtTili.Text
                                            Else
                                                d = txtTili.Text
                                                k = "????"
                                            End If
                                            Exit Do
                                        End If
                                    End If
                                End If
                            ElseIf aineisto(i).StartsWith(Trim(Str(Montako)) & " ") Then
                                ' For the numbered form, take "3 -12,50" with Montako 3. InStr
                                ' returns 2, which as a 0-based index points just past the space,
                                ' so the sign is read there. S keeps the sign until Substring(1)
                                ' removes it below.
                                l = InStr(aineisto(i), " ")
                                If aineisto(i).Substring(l, 1) = "-" Or aineisto(i).Substring(l, 1) = "+" Then
                                    S = yhteiset.SisainenTrim(aineisto(i).Substring(l + 0))
                                    If S.Substring(Len(S) - 3, 1) = "," Then
                                        If S.StartsWith("-") Then
                                            'Lykätty-summa-lisätty
                                            d = "????"
                                            k = txtTili.Text
                                        Else
                                            d = txtTili.Text
                                            k = "????"
                                        End If
                                        S = S.Substring(1)
                                        Exit Do
                                    End If
                                End If
                            End If
                        Loop
                        'detail1 - tositelaji - kustannuspaikka - kohde - menoperuste - purkuselite - TA/KREV-selite - Debkoodi - Krekoodi - summa

                        If S <> "" Then ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, LP, KP, d, k, S)
                    End If 'If yhteiset.fe_isdate(pvm) Then
                End If 'If yhteiset.fe_isdate(pvm & "." & vuosi) Then
            End If 'If pvm <> "" Then
        Next
    End Sub

    ''' <summary>
    ''' Handles a layout with one transaction per line. Each line ends in " +" or " -", starts with
    ''' a four-digit day and month, and has the amount at the end of its text. The reference comes
    ''' from a following "VIITE = " or "MAKSAJAN VIITE" line, or from a " /A " or " /J " marker in
    ''' the text.
    ''' </summary>
    Sub tulk_sp3()
        Dim aineisto As String
        Dim putk() As String
        Dim rivi As String
        Dim s1 As String
        Dim pvm As String
        Dim laji As String
        Dim kp As String
        Dim tp As String
        Dim lp As String
        Dim ta As String
        Dim d As String
        Dim k As String
        Dim sm As String
        Dim p As Integer, pc As Integer
        aineisto = txtLahdeAineisto.Text
        ' CR is turned into LF and each LF pair into one LF, so CRLF, CR and LF all end a line.
        ' Tabs become ";".
        aineisto = aineisto.Replace(Chr(13), Chr(10))
        aineisto = aineisto.Replace(Chr(10) & Chr(10), Chr(10))
        aineisto = aineisto.Replace(Chr(9), ";")
        putk = aineisto.Split(Chr(10))
        For i As Integer = 0 To UBound(putk)
            rivi = putk(i)
            If rivi.EndsWith(" +") Or rivi.EndsWith(" -") Then
                If Len(rivi) > 15 Then
                    ' Spaces at indexes 4 and 9 identify this layout. Characters 0–1 are the day
                    ' and 2–3 the month, and the year comes from txtVuosi.
                    If rivi.Substring(4, 1) = " " And rivi.Substring(9, 1) = " " Then
                        s1 = "" 'Merkki vanhasta purkumetodista
                        pvm = rivi.Substring(0, 2) & "." & rivi.Substring(2, 2) & "." & txtVuosi.Text
                        laji = ""
                        kp = ""
                        tp = ""
                        ' The text runs from index 10 to the end, minus the two-character " +" or
                        ' " -", and the amount is at its end.
                        lp = rivi.Substring(10, Len(rivi) - 12)
                        ta = rivi.Substring(10, Len(rivi) - 12)
                        sm = yhteiset.fe_etsiSanaOik(lp, 1, " ")
                        pc = 0
                        ' Walks left from the fourth-last character, skipping the comma and the
                        ' two decimals, to find where the amount begins. Every fourth step must be
                        ' a space between digit groups, and the other steps must be digits. For
                        ' example, lp "ABC 1 234,56" stops at the space at index 3 and sets p to
                        ' 4, so sm becomes "1 234,56" and lp becomes "ABC".
                        For p = Len(lp) - 4 To 0 Step -1
                            pc += 1
                            If pc = 4 Then
                                If lp.Substring(p, 1) <> " " Then
                                    '1 å 4 merkkiä
                                    p += 4
                                    Exit For
                                End If
                                pc = 0
                            Else
                                If InStr("0123456789", lp.Substring(p, 1)) = 0 Then
                                    '1 å EI-numero, mennään taaksepäin!
                                    p += 1
                                    Exit For
                                End If
                            End If
                        Next p
                        sm = lp.Substring(p).Trim
                        lp = lp.Substring(0, p).Trim
                        ta = ""
                        ' The "VIITE = " line is checked second, so it wins over "MAKSAJAN VIITE".
                        ' The bounds checks keep the look-ahead inside the array.
                        If i + 4 <= UBound(putk) AndAlso putk(i + 3) = "MAKSAJAN VIITE" Then ta = putk(i + 4)
                        If i + 2 <= UBound(putk) AndAlso putk(i + 2).StartsWith("VIITE = ") Then ta = putk(i + 2).Substring(8).Trim
                        If ta = "" Then
                            ' Without such a line, the text after a " /A " or " /J " marker
                            ' becomes the reference. InStr gives the 1-based position of the
                            ' marker's leading space. So Substring(p + 3) starts right after the
                            ' four-character marker, and Substring(0, p - 1) ends just before it.
                            If InStr(lp, " /A ") > 0 Then
                                p = InStr(lp, " /A ")
                                ta = lp.Substring(p + 3).Trim
                                lp = lp.Substring(0, p - 1).Trim
                            End If
                            If InStr(lp, " /J ") > 0 Then
                                p = InStr(lp, " /J ")
                                ta = lp.Substring(p + 3).Trim
                                lp = lp.Substring(0, p - 1).Trim
                            End If
                        End If

                        ' Appending a space lets a marker at the very end of lp, such as "X /J",
                        ' match " /J " and be removed.
                        lp = yhteiset.fe_KorvaaMerkki(lp & " ", " /J ", " ").Trim
                        lp = yhteiset.fe_KorvaaMerkki(lp & " ", " /A ", " ").Trim

                        ' A trailing "-" means money out, so the account goes to credit and "????"
                        ' to debit. A trailing "+" is the reverse.
                        If rivi.EndsWith("-") Then
                            d = "????"
                            k = txtTili.Text
                        Else
                            k = "????"
                            d = txtTili.Text
                        End If
                        sm = yhteiset.Summana(sm)
                        If laji = "" Then laji = EntryTypeBox.Text
                        If kp = "" Then kp = txtKustP.Text
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, laji, kp, tp, lp, ta, d, k, sm)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles a layout where a "KIRJAUSPÄIVÄ" line sets the date for the entries after it, and
    ''' entries are numbered 1, 2, 3 in order. For each numbered line it reads the amount from that
    ''' line or from two lines below. It then collects the reference and description from up to
    ''' eight lines above.
    ''' </summary>
    Sub tulk_sp4()
        Dim aineisto As String
        Dim putk() As String
        Dim rivi As String
        Dim pvm As String, lp As String
        Dim laji As String
        Dim tp As String
        Dim kp As String
        Dim ta As String
        Dim d As String
        Dim k As String
        Dim sm As String
        ' sa is the number the next entry must carry. A line matches only if it equals sa or
        ' starts with sa and a space, so numbers out of sequence are skipped.
        Dim sa As Integer = 1
        Dim s1 As Double
        Dim p As Integer, rn As Integer
        aineisto = txtLahdeAineisto.Text
        aineisto = aineisto.Replace(Chr(13), Chr(10))
        aineisto = aineisto.Replace(Chr(10) & Chr(10), Chr(10))
        aineisto = aineisto.Replace(Chr(9), ";")
        putk = aineisto.Split(Chr(10))
        For i As Integer = 0 To UBound(putk)
            '0 KIRJAUSPÄIVÄ 30.09.2014        
            '1 Saapunut - mutta ei vielä laskettu RIVIN_LA - 01.11.13 - EXTERNAL ONLINE  UPG LTL TEI8349
            '2 01.11.13                                         -1.18
            '3 KIRJAUSPÄIVÄ 02.11.2013        
            rivi = putk(i)
            ' pvm keeps this date for every later entry until the next KIRJAUSPÄIVÄ line.
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then pvm = rivi.Substring(13).Trim
            If rivi = Str(sa).Trim Or rivi.StartsWith(Str(sa).Trim & " ") Then
                lp = ""
                laji = ""
                kp = ""
                tp = ""
                'Summa aina alempana
                If rivi = Str(sa).Trim Then
                    ' A bare number line has its amount two lines below. Otherwise the amount
                    ' follows the number on the same line.
                    sm = putk(i + 2)
                Else
                    sm = rivi.Substring(Len(Str(sa).Trim)).Trim
                End If
                ta = ""
                ' Searches up to eight lines back, not past the first line. A line holding a " J ",
                ' " A ", " K " or " JE " marker ends the search and gives the reference.
                For p = i - 1 To Math.Max(i - 8, 0) Step -1
                    ' rn is the 1-based position of the marker's leading space, so Substring(rn +
                    ' 8) skips the marker and the six characters after it. A line too short for
                    ' that still ends the search, leaving the reference empty.
                    If InStr(putk(p), " J ") > 0 Then
                        rn = InStr(putk(p), " J ")
                        If Len(putk(p)) > rn + 8 Then
                            ta = putk(p).Substring(rn + 8).Trim
                        End If
                        Exit For
                    ElseIf InStr(putk(p), " A ") > 0 Then
                        rn = InStr(putk(p), " A ")
                        If Len(putk(p)) > rn + 8 Then
                            ta = putk(p).Substring(rn + 8).Trim
                        End If
                        Exit For
                    ElseIf InStr(putk(p), " K ") > 0 Then
                        rn = InStr(putk(p), " K ")
                        If Len(putk(p)) > rn + 8 Then
                            ta = putk(p).Substring(rn + 8).Trim
                        End If
                        Exit For
                    ElseIf InStr(putk(p), " JE ") > 0 Then
                        rn = InStr(putk(p), " JE ")
                        If Len(putk(p)) > rn + 9 Then
                            ta = putk(p).Substring(rn + 9).Trim 'Palkkamaksujen leikkaus
                        End If
                        Exit For
                    ElseIf putk(p) = "MAKSAJAN VIITE" Then
                        'OK jatketaan etsimistä
                    ElseIf putk(p) = "NOTPROVIDED" Then
                        'OK jatketaan etsimistä
                    ElseIf putk(p) = "706 MAKSUPALVELU" Then
                        ' Service-code lines set lp from the line after them without ending the
                        ' search. Because the search runs upwards, the highest such line in the
                        ' window wins.
                        lp = putk(p + 1)
                    ElseIf putk(p) = "710 SEPA PIKASIIRTO" Then
                        lp = putk(p + 1)
                    ElseIf putk(p) = "710 TILISIIRTO" Then 'Kiertolaskut
                        If putk(p + 1) = "MAKSAJAN VIITE" Then
                            lp = putk(p + 2)
                        Else
                            lp = putk(p + 1)
                        End If
                    ElseIf putk(p) = "710 VIITESIIRTO" Then 'Palkkasaamiset
                        If putk(p + 1) = "MAKSAJAN VIITE" Then
                            lp = putk(p + 2)
                        Else
                            lp = putk(p + 1)
                        End If
                    Else
                        ' Any other line of six or more characters becomes the reference. A line
                        ' containing " OY" ends the search. Any other such line is replaced by the
                        ' next qualifying line further up.
                        If Len(putk(p)) < 6 Then
                            'OK jatketaan etsimistä
                        Else
                            If InStr(putk(p), " OY") <> 0 Then
                                ta = putk(p)
                                Exit For
                            Else
                                ta = putk(p)
                            End If
                        End If
                    End If
                Next
                ' Leftover markers are removed, and the appended space lets a marker at the end of
                ' the text match.
                ta = yhteiset.fe_KorvaaMerkki(ta & " ", "/J ", "").Trim
                ta = yhteiset.fe_KorvaaMerkki(ta & " ", "/A ", "").Trim
                ta = yhteiset.fe_KorvaaMerkki(ta & " ", "/JE ", "").Trim 'Palkkamaksujen leikkaus
                ' A reference starting with "dd.mm " loses that date prefix, so "01.11 SAAPUNEET"
                ' becomes "SAAPUNEET".
                If Len(ta) > 6 Then
                    If ta.Substring(2, 1) = "." Then
                        If ta.Substring(5, 1) = " " Then
                            ta = ta.Substring(6).Trim
                        End If
                    End If
                End If
                ' When chkDebug is checked, kp shows the running total of amounts from zero and
                ' laji shows the entry number, in place of the form values.
                If chkDebug.Checked Then
                    s1 += EuroYht.fe_yleisVal(sm)
                    kp = Trim(CStr(s1))
                    laji = Str(sa).Trim
                End If
                ' Both branches drop the first character, so the amount must begin with a sign
                ' character. Only "-" puts the account on the credit side.
                If sm.StartsWith("-") Then
                    sm = sm.Substring(1)
                    d = "????"
                    k = txtTili.Text
                Else
                    sm = sm.Substring(1)
                    k = "????"
                    d = txtTili.Text
                End If
                sm = yhteiset.Summana(sm)
                If laji = "" Then laji = EntryTypeBox.Text
                If kp = "" Then kp = txtKustP.Text
                ' Unlike tulk_sp3, ta goes in the sixth column and lp in the seventh.
                ResultGrid.Rows.Add(txtTosno.Text, pvm, laji, kp, tp, ta, lp, d, k, sm) ' DETAIL1 - diveko - dkoodi - mak.per. - prg1 - prg2 - prg3 - laskuviite - l-pvm - summa ' tositelaji - kustannuspaikka - kohde - menoperuste - purkuselite - TA/KREV-selite - Debkoodi - Krekoodi - summa
                sa = sa + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles numbered entries under KIRJAUSPÄIVÄ dates, as tulk_sp4 does. It takes the
    ''' description from lines that carry the posting date's day and month instead of searching
    ''' backwards. Its debug total starts from the opening balance.
    ''' </summary>
    Sub tulk_sp7()
        Dim aineisto As String
        Dim putk() As String
        Dim rivi As String
        Dim paiva As String
        Dim laji As String
        Dim tp As String
        Dim kp As String
        Dim ta As String
        Dim d As String
        Dim k As String
        Dim rn As Integer
        Dim Lisaa As Boolean = False
        aineisto = txtLahdeAineisto.Text
        aineisto = aineisto.Replace(Chr(13), Chr(10))
        aineisto = aineisto.Replace(Chr(10) & Chr(10), Chr(10))
        aineisto = aineisto.Replace(Chr(9), ";")
        putk = aineisto.Split(Chr(10))
        ' s1 starts at the opening balance in txtAlkuSaldo, so in debug mode kp shows the balance
        ' after each entry.
        Dim s1 As Double = EuroYht.fe_yleisVal(txtAlkuSaldo.Text)
        Dim sa As Integer = 1
        Dim sm As String = ""
        Dim lp As String = ""
        For i As Integer = 1 To UBound(putk)
            '0 KIRJAUSPÄIVÄ 14.05.2014        
            '1 Saapunut - mutta ei vielä laskettu RIVIN_LA - 23.06.14 - EXTERNAL ONLINE  UFX SAAPUNEET             HS63243
            '3 14.05.14                                      -24,50
            '4 14.05.14          1-01            172 SAAPUNEET                       SAAPUNEET                       MYYNTISAAMISET
            '5 14.05.14          4                           R-07343                 SAAPUNEET                       MYYNTISAAMISET
            '6 05.00 VEROMYYNTI 23,00 %  911062 7140          5,75-         -29,99 MYYNTITUOTOT

            rivi = putk(i)
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then paiva = rivi.Substring(13).Trim

            '4 14.05.14          1-01            172 SAAPUNEET                       SAAPUNEET                       MYYNTISAAMISET
            '5 14.05.14          4                           R-07343                 SAAPUNEET                       MYYNTISAAMISET
            '6 05.00 VEROMYYNTI 23,00 %  911062 7140          5,75-         -29,99 MYYNTITUOTOT
            Lisaa = False
            ' paiva has no initial value, but in Visual Basic a Nothing string compares equal to
            ' "". So no description is read before the first KIRJAUSPÄIVÄ line.
            If paiva <> "" Then 'Alussa einaineja
                If Len(rivi) > 4 Then
                    ' A line that starts with the date's day and month gives the text after the
                    ' date, minus the line's last character. For example, "14.05.14 ..." matches
                    ' paiva "14.05.2014". A line of exactly five characters takes the next line as
                    ' the text instead.
                    If rivi.Substring(0, 5) = paiva.Substring(0, 5) Then '16.5.2014
                        If Len(rivi) > 5 Then
                            lp = rivi.Substring(5, Len(rivi) - 6).Trim 'Ulompi
                        Else
                            lp = putk(i + 1)
                        End If
                    Else
                        ' The day and month can also appear inside the line between spaces. rn is
                        ' the 1-based position of the leading space, so index rn + 5 is the
                        ' trailing space. Everything from there to the end, trimmed, becomes lp.
                        If InStr(rivi, " " & paiva.Substring(0, 5) & " ") <> 0 Then
                            rn = InStr(rivi, " " & paiva.Substring(0, 5) & " ")
                            lp = rivi.Substring(rn - 1 + 6, Len(rivi) - rn + 1 - 6).Trim
                        End If
                    End If

                    ' If no text was found, a "720 " or "710 " service-code line takes the line
                    ' above it as the description.
                    If lp = "" Then
                        If rivi.StartsWith("720 ") Then
                            lp = putk(i - 1)
                        ElseIf rivi.StartsWith("710 ") Then
                            lp = putk(i - 1)
                        End If
                    End If
                End If
            End If

            ' And binds tighter than Or. So a bare number counts as an entry only when the line
            ' above is not "Sivu", which keeps page numbers out, while "n text" always counts.
            If rivi = Str(sa).Trim And putk(i - 1) <> "Sivu" Or rivi.StartsWith(Str(sa).Trim & " ") Then Lisaa = True
            If Lisaa Then
                laji = ""
                kp = ""
                tp = ""
                If sm <> "" Then
                Else
                    '1 room_ PREPAY                                            RIVIN_LA - 08.08.13
                    '2 08.08.13
                    '3 Draft Select file from your Android or iOS device 99,90
                    '4 08.08.13                                             13,98
                    '5 06.10.10                                              9,97
                    If rivi = Str(sa).Trim Then
                        ' A bare number takes the next line as the amount if that line starts with
                        ' a sign, and otherwise the line after it. "n text" takes the rest of its
                        ' own line.
                        If putk(i + 1).StartsWith("+") Or putk(i + 1).StartsWith("-") Then
                            '3 4301/1        TES                     702 Tyel-maksu 0050121241          1,471101710 KORTINMAKSU RIVIN_LA - 01.08.13 510 Henkilöstökulut Keso/
                            '4 01.08.13                              -4,08
                            sm = putk(i + 1)
                        Else
                            '37.90
                            sm = putk(i + 2)
                        End If
                    Else
                        ''Select file from your Android or iOS device 37,90
                        sm = rivi.Substring(Len(Str(sa).Trim)).Trim
                    End If
                End If

                ' lp holds the last description found since the previous entry, including one from
                ' this line. Markers are stripped with a trailing space added so that one at the
                ' end still matches.
                lp = yhteiset.fe_KorvaaMerkki(lp & " ", "/J ", "").Trim
                lp = yhteiset.fe_KorvaaMerkki(lp & " ", "/A ", "").Trim
                lp = yhteiset.fe_KorvaaMerkki(lp & " ", "/JE ", "").Trim 'Palkkamaksujen leikkaus

                If chkDebug.Checked Then
                    s1 += EuroYht.fe_yleisVal(sm)
                    kp = Trim(CStr(s1))
                    laji = Str(sa).Trim
                End If
                ' The first character is dropped in both branches, as in tulk_sp4, and only "-"
                ' puts the account on the credit side.
                If sm.StartsWith("-") Then
                    sm = sm.Substring(1)
                    d = "????"
                    k = txtTili.Text
                Else
                    sm = sm.Substring(1)
                    k = "????"
                    d = txtTili.Text
                End If
                sm = yhteiset.Summana(sm)
                If laji = "" Then laji = EntryTypeBox.Text
                If kp = "" Then kp = txtKustP.Text
                ResultGrid.Rows.Add(txtTosno.Text, paiva, laji, kp, tp, lp, ta, d, k, sm)
                sa = sa + 1
                ' Clearing sm, lp and ta after each row stops the next entry from reusing them,
                ' while sa moves on to the next expected number.
                sm = ""
                lp = ""
                ta = "" 'Blankoiksi, ettei kierrä aina samaa
            End If
        Next
    End Sub

End Class
