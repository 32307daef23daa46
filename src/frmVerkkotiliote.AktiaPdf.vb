' Parses bank statement text pasted into txtLahdeAineisto and appends one ResultGrid row per
' transaction, with one parser for each of two statement layouts. Each parser splits the text into
' lines and removes page-break blocks. It then repeatedly advances to the next line for which
' tapahtumanPaivays is non-empty and treats the lines up to the following such line as one
' transaction block. From that block it derives the date, amount, debit or credit side and two
' descriptive texts, using txtVuosi for the year and txtTili for the account. Neither parser
' clears ResultGrid before adding rows.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the first layout. With chkPoimiAlkusaldo it also reads the opening balance into
    ''' txtAlkuSaldo. With chkDebug, the two columns normally filled from txtKustP and EntryTypeBox
    ''' instead carry a running balance and a row counter.
    ''' </summary>
    Public Sub tulk_aktia_yr_pdf_verkkotiliote_maal()

        Dim l As String

        l = txtLahdeAineisto.Text

        ' Carriage returns are removed first so that splitting on line feeds alone handles both
        ' CRLF and LF text. Otherwise a trailing vbCr would break the EndsWith and equality checks
        ' below.
        l = l.Replace(vbCr, "")

        Dim paiva, kirjauspaiva, debet, kredit, nimi As String

        Dim sarakkeita() As String

        Dim lasku As Integer = 0

        Dim m, laji As String

        Dim dk As String = ""
        Dim seuraavaNro, nro, nimi2, summa As String

        m = txtKustP.Text
        laji = EntryTypeBox.Text

        Dim nykyinen_saldo As Double = 0

        ' Seeding from txtAlkuSaldo gives the debug running balance a starting value when no
        ' opening balance is picked from the text; a picked balance overwrites it.
        If chkDebug.Checked Then nykyinen_saldo = EuroYht.fe_yleisVal(txtAlkuSaldo.Text)

        Dim alkuSaldoStr As String

        sarakkeita = l.Split(vbLf)

        Dim i As Integer
        i = 0

        Dim cid As Integer = 1
        Dim cid0 As Long = i

        kirjauspaiva = ""

        ' Index 0 is never tested here, and the bound Length - 2 leaves the last line untested as
        ' well.
        i = 1      ' Ei tunnisteriviä

        For j As Integer = i To sarakkeita.Length - 2
            If sarakkeita(j).Trim = "SIIRTO" Then
                If j + 14 <= UBound(sarakkeita) AndAlso sarakkeita(j + 14).Trim.StartsWith("Aktia Pankki Oyj") Then
                    For k As Integer = j To sarakkeita.Length - 16
                        sarakkeita(k) = sarakkeita(k + 15)
                    Next
                    For k As Integer = sarakkeita.Length - 15 To sarakkeita.Length - 1
                        sarakkeita(k) = ""
                    Next
                End If
            End If
        Next

        ' Finds the first "SALDO " line whose second word is a date and takes its third word as
        ' the opening balance; a trailing "-" makes it negative. The next loop starts at that
        ' line, or at the top when none is found.
        i = 0
        alkuSaldoStr = ""
        Do While i < sarakkeita.Length - 2

            If chkPoimiAlkusaldo.Checked Then
                If alkuSaldoStr = "" Then
                    If sarakkeita(i).StartsWith("SALDO ") Then
                        If IsDate(fe_etsiSana(sarakkeita(i), 2, " ")) Then
                            alkuSaldoStr = fe_etsiSana(sarakkeita(i), 3, " ")
                            nykyinen_saldo = EuroYht.fe_YleisVal(alkuSaldoStr)
                            If sarakkeita(i).EndsWith("-") Then nykyinen_saldo = -nykyinen_saldo
                            txtAlkuSaldo.Text = fe_mk(nykyinen_saldo)
                            Exit Do
                        End If
                    End If
                End If
            End If

            i = i + 1
        Loop
        If alkuSaldoStr = "" Then i = 0

        ' Each pass emits at most one grid row: it advances to the next transaction row, measures
        ' its block, builds the fields and adds the row. The Return below ends the whole method
        ' once no further transaction row exists.
        Do While i < sarakkeita.Length - 2

            ' This repeated check only has an effect when the first scan found no SALDO line,
            ' because only then is alkuSaldoStr still empty.
            If chkPoimiAlkusaldo.Checked Then
                If alkuSaldoStr = "" Then
                    If sarakkeita(i).StartsWith("SALDO ") Then
                        If IsDate(fe_etsiSana(sarakkeita(i), 2, " ")) Then
                            alkuSaldoStr = fe_etsiSana(sarakkeita(i), 3, " ")
                            nykyinen_saldo = EuroYht.fe_YleisVal(alkuSaldoStr)
                            If sarakkeita(i).EndsWith("-") Then nykyinen_saldo = -nykyinen_saldo
                            txtAlkuSaldo.Text = fe_mk(nykyinen_saldo)
                        End If
                    End If
                End If
            End If

            ' The ten padding spaces keep fixed-offset reads such as Substring(LOta + 4, 1) inside
            ' the string when the sign sits at or near the end of a line.
            Dim rivi As String = sarakkeita(i) & Space(10)

            ' Lines before the next transaction row are skipped. A KIRJAUSPÄIVÄ line among them
            ' sets kirjauspaiva from the eight characters after the 12-letter label and one
            ' separator; the line at i itself is not checked for that label.
            While (i < sarakkeita.Length - 1 And tapahtumanPaivays(rivi) = "")

                i = i + 1

                If sarakkeita(i).StartsWith("KIRJAUSPÄIVÄ") Then
                    kirjauspaiva = sarakkeita(i).Substring(13, 8)
                End If

                rivi = sarakkeita(i) & Space(10)

            End While

            Dim seuraavaRivi As String

            ' Reaching the last line without finding a transaction row ends parsing.
            If Not i < sarakkeita.Length - 1 Then Return
            ' C2 finds the next transaction row, or the last line. This makes rivinkorkeus the
            ' block height including the row itself; a row at 10 followed by one at 13 gives 3.
            Dim C2 As Integer = i + 1
            seuraavaRivi = sarakkeita(C2) & Space(10)
            While (C2 < sarakkeita.Length - 1 And tapahtumanPaivays(seuraavaRivi) = "")
                C2 = C2 + 1
                seuraavaRivi = sarakkeita(C2) & Space(10)
            End While

            Dim rivinkorkeus As Long = C2 - i
            cid0 = i

            ' Swapping the two character pairs and appending the year turns a value such as 0315
            ' into 15.03. followed by txtVuosi.
            paiva = tapahtumanPaivays(rivi)
            paiva = paiva.Substring(2, 2) & paiva.Substring(0, 2)
            paiva = paiva.Substring(0, 2) & "." & paiva.Substring(2, 2) & "." & txtVuosi.Text

            ' A captured posting date takes precedence over the row's own date, using its
            ' characters 0–1 and 3–4 as day and month. It is then cleared so it applies to this
            ' row only.
            If kirjauspaiva <> "" Then
                paiva = kirjauspaiva.Substring(0, 2) & "." & kirjauspaiva.Substring(3, 2) & "." + txtVuosi.Text
                kirjauspaiva = ""
            End If

            debet = "????"
            kredit = "????"

            ' LOta stays -1 when the row has no ".". In that case the sign test is skipped and
            ' both account slots stay "????".
            Dim LOta As Integer = -1

            If rivi.Contains(".") Then
                LOta = fe_cposr(rivi, ".")
                LOta = LOta - 1
                Dim pisteLoytyi As Boolean
                pisteLoytyi = False
            End If

            ' A "+" four characters after LOta makes the row a debit ("d") with txtTili in the
            ' debet slot; otherwise it is a credit with txtTili in kredit.
            If LOta > 0 Then

                If rivi.Substring(LOta + 4, 1) = "+" Then
                    dk = "d"
                    debet = txtTili.Text
                    kredit = "????"
                Else
                    dk = "k"
                    kredit = txtTili.Text
                    debet = "????"
                End If

            End If

            ' apu ends at index LOta + 2, so the sign character at LOta + 4 lies outside it.
            Dim apu As String = rivi.Substring(0, LOta + 3).Trim

            Debug.Print(rivi)

            Dim merkki As String
            summa = ""

            ' Walking apu from the right keeps digits, minus signs and spaces, turns "." into ","
            ' and drops "+", stopping at the first other character. For apu "X 3 15.50" this gives
            ' " 3 15,50".
            For LOta1 As Integer = apu.Length - 1 To 0 Step -1

                merkki = apu.Substring(LOta1, 1)

                If Val(merkki) <> 0 Or merkki = "0" Or merkki = "-" Or merkki = " " Then
                    summa = merkki & summa
                ElseIf merkki = "." Then
                    summa = "," & summa
                ElseIf merkki = "+" Then
                    summa = summa
                Else : Exit For

                End If

            Next

            ' A leading number for the next row is cut off. On the second row (cid 2), seuraavaNro
            ' is " 3 ", so " 3 15,50" becomes "15,50".
            seuraavaNro = " " & Trim(Str(cid + 1)) & " "

            If summa.StartsWith(seuraavaNro) Then
                summa = summa.Substring(seuraavaNro.Length)
            End If

            summa = summa.Trim

            ' A leading ", " left at the start of the scanned text is dropped.
            If summa.StartsWith(", ") Then
                summa = summa.Substring(2)
            End If

            summa = summa.Trim

            ' The leading space lets the search for " cid " below match a number at the very
            ' start.
            summa = " " & summa

            nro = " " & cid.ToString & " "
            Dim nroPaikka As Integer

            ' Text up to and including the current row's number is removed. With cid 1, " 1 20,00"
            ' gives nroPaikka 1 and becomes "20,00".
            nroPaikka = InStr(summa, nro, CompareMethod.Binary)

            If nroPaikka > 0 Then
                summa = summa.Substring((nroPaikka + Len(nro)) - 1)
            End If

            summa = SisainenTrim(summa)

            Dim taytettySumma As String
            taytettySumma = summa & Space(10)

            ' Commas at positions 2 and 5, as in 15,03,24 produced by the scan from 15.03.24,
            ' cause the first eight characters to be dropped. The padding keeps these reads in
            ' range for short values.
            If taytettySumma.Substring(2, 1) = "," And taytettySumma.Substring(5, 1) = "," Then
                summa = summa.Substring(8)
            End If

            summa = fe_etsiSanaOik(apu, 1, " ")

            apu = tapahtumanPaivays(rivi)

            Dim paivaPaikka As Integer
            ' paivaPaikka is the 1-based position of the date with a space on each side. Adding 6
            ' and then subtracting 1 lands just past the trailing space of a four-character date,
            ' so " 0315 PALKKA 100.00+" yields "PALKKA 100.00+".
            paivaPaikka = InStr(rivi, " " & apu & " ", CompareMethod.Binary)

            nimi2 = ""

            If paivaPaikka > 0 Then
                paivaPaikka = paivaPaikka + 6
                nimi2 = rivi.Substring(paivaPaikka - 1)
                Dim nimirivi2() As String
                nimirivi2 = nimi2.Split("/")
                nimi2 = nimirivi2(0).Trim

                ' When there is no "/", trailing digits, signs, dots and spaces are stripped, so
                ' "PALKKA 100.00+" becomes "PALKKA". Because loppu stops at 0, the first character
                ' is always kept.
                If UBound(nimirivi2) = 0 And nimi2 <> "" Then

                    Dim loppu As Integer = nimi2.Length - 1
                    merkki = nimi2.Substring(loppu, 1)

                    While loppu > 0 And (merkki = "+" Or merkki = "-" Or merkki = "." Or merkki = " " Or merkki = "0" Or Val(merkki) <> 0)
                        loppu = loppu - 1
                        merkki = nimi2.Substring(loppu, 1)
                    End While

                    nimi2 = nimi2.Substring(0, loppu + 1)

                End If

            End If

            ' The name line depends on the block height. A JE row takes the next line, heights 1
            ' and 2 give no name, height 4 takes line i + 2, and other heights start at i + 2 and
            ' may look further down.
            If sarakkeita(i).Contains(" JE ") Then
                nimi = sarakkeita(i + 1).Trim
            ElseIf rivinkorkeus = 1 Then
                nimi = ""
            ElseIf rivinkorkeus = 2 Then
                nimi = ""
            ElseIf rivinkorkeus = 4 Then
                nimi = sarakkeita(i + 2).Trim
            Else
                nimi = sarakkeita(i + 2).Trim
                Dim uusiRivinkorkeus As Integer
                uusiRivinkorkeus = 2

                ' When vainNumerot(nimi) differs from nimi and the line is not a PROVISIO line,
                ' line i + 3 is tried. Line i + 4 is used instead when i + 3 is NOTPROVIDED, or
                ' when only i + 4 passes fe_onkoviite. Names that pass fe_onkoviite lose their
                ' leading zeros, and uusiRivinkorkeus records the offset chosen.
                If (vainNumerot(nimi) <> nimi And Not nimi.StartsWith("PROVISIO")) Then
                    nimi = sarakkeita(i + 3).Trim
                    uusiRivinkorkeus = 3

                    If nimi = "NOTPROVIDED" Then
                        nimi = sarakkeita(i + 4).Trim
                        If fe_onkoviite(nimi) Then nimi = fe_etunollatpois(nimi)
                        uusiRivinkorkeus = 4
                    Else
                        If Not fe_onkoviite(nimi) AndAlso i + 4 <= UBound(sarakkeita) AndAlso fe_onkoviite(fe_KorvaaMerkki(sarakkeita(i + 4), vbCr, "")) Then
                            nimi = sarakkeita(i + 4).Trim
                            If fe_onkoviite(nimi) Then nimi = fe_etunollatpois(nimi)
                            uusiRivinkorkeus = 4

                        End If
                    End If

                End If

                ' A line containing any of these four keywords, in any case, is replaced by line i
                ' + 4.
                If nimi.ToLower.Contains("fihh") Or nimi.ToLower.Contains("fi22") Or nimi.ToLower.Contains("luottokunta") Or nimi.ToLower.Contains("nets") Then
                    nimi = sarakkeita(i + 4).Trim
                    uusiRivinkorkeus = 4
                End If

                If nimi.ToLower.Contains("alv-%") Then nimi = sarakkeita(i + 2).Trim
                ' A maksajan viite label means the name is on the line after the chosen offset,
                ' for example i + 3 when uusiRivinkorkeus is 2.
                If nimi.ToLower.Contains("maksajan viite") Then nimi = sarakkeita(i + uusiRivinkorkeus + 1).Trim

            End If

            Dim C3 As Integer

            ' C3 is the numeric value of nimi2's first three characters, and Val gives 0 for
            ' non-numeric text. A value of 720 takes the untrimmed line i + 2 as the name and 710
            ' clears it. Any value from 700 to 799 cuts four characters from nimi2, so "720
            ' SIIRTO" becomes "SIIRTO".
            If nimi2.Length < 3 Then
                C3 = Val(nimi2)
            Else : C3 = Val(nimi2.Substring(0, 3))
            End If

            If C3 = 720 Then
                nimi = sarakkeita(i + 2)
            End If

            If C3 = 710 Then
                nimi = ""
            End If

            If C3 >= 700 And C3 <= 799 Then
                nimi2 = nimi2.Substring(4)
            End If

            ' With 702 and a next line starting LÄHTEVÄT, both texts are taken untrimmed from
            ' lines i + 1 and i + 2.
            If C3 = 702 Then
                If sarakkeita(i + 1).Trim.StartsWith("LÄHTEVÄT") Then
                    nimi2 = sarakkeita(i + 1)
                    nimi = sarakkeita(i + 2)
                End If
            End If

            ' Any "760 " on the next line fixes the name to a constant label, overriding the
            ' choices above.
            If sarakkeita(i + 1).Contains("760 ") Then
                nimi = "PANKKITAKAUSPROVISIO"
            End If

            summa = SisainenTrim(summa)

            If fe_onkoviite(nimi) Then nimi = fe_etunollatpois(nimi)

            ' When nimi2 has fewer than two characters, the next line's leading code decides. For
            ' 209 and 205, nimi2 comes from i + 2 and nimi from i + 1. For 236, a fixed text is
            ' set only when line i + 2 equals the given code. For 226, nimi2 is line i + 2 if it
            ' contains " KPL", else a fixed text.
            If Len(nimi2) < 2 Then

                If sarakkeita(i + 1).StartsWith("209 Korttiosto") Then
                    nimi2 = sarakkeita(i + 2).Trim
                    nimi = sarakkeita(i + 1).Trim
                ElseIf sarakkeita(i + 1).StartsWith("205 Autom") Then
                    nimi2 = sarakkeita(i + 2).Trim
                    nimi = sarakkeita(i + 1).Trim
                ElseIf sarakkeita(i + 1).StartsWith("236 Palvelumaksu") Then
                    If sarakkeita(i + 2).Trim = "HELSFIHHXXX" Then
                        nimi2 = "Aktia"
                    End If
                ElseIf sarakkeita(i + 1).StartsWith("226 Lähtevät maksut") Then

                    If InStr(sarakkeita(i + 2), " KPL", CompareMethod.Binary) > 0 Then
                        nimi2 = sarakkeita(i + 2)
                    Else
                        nimi2 = "Lähtevät maksut"
                    End If

                End If
            End If

            ' In debug mode, dk = "d" adds the amount and any other value subtracts it. An opening
            ' 100 followed by a d row of 20,00 and then a k row of 5,00 shows 120 and then 115. dk
            ' keeps the previous row's value when LOta is not positive.
            If chkDebug.Checked Then

                lasku = lasku + 1

                If dk = "d" Then
                    nykyinen_saldo = nykyinen_saldo + EuroYht.fe_YleisVal(summa)
                Else : nykyinen_saldo = nykyinen_saldo - EuroYht.fe_YleisVal(summa)
                End If
                m = fe_mk(nykyinen_saldo)
                laji = Str(lasku).Trim
            Else
                m = txtKustP.Text
                laji = EntryTypeBox.Text
            End If

            ResultGrid.Rows.Add(txtTosno.Text, paiva, laji, m, txtLsno.Text, nimi2, nimi, debet, kredit, summa)

            ' cid counts emitted rows from 1 and feeds the number stripping in the next pass.
            ' Stepping i past the transaction row lets the skip loop find the next one.
            cid = cid + 1

            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Parses the second layout. Page-header blocks are removed first, and both REGISTR.DAG and
    ''' KIRJAUSPÄIVÄ lines supply posting dates. The grid always gets txtKustP and EntryTypeBox, and
    ''' no balance is computed.
    ''' </summary>
    Public Sub tulk_aktia_yr_pdf_kontoutdrag()

        Dim l As String

        l = txtLahdeAineisto.Text

        l = l.Replace(vbCr, "")

        Dim paiva, kirjauspaiva, debet, kredit, nimi As String

        Dim sarakkeita() As String

        sarakkeita = l.Split(vbLf)

        Dim i, j As System.Int32
        i = 0
        Dim ps As Boolean = False

        Dim siivotut() As String = {}

        ' From a line containing "TILIOTE N:o" through the bank footer line, every line is
        ' overwritten with a marker. The footer itself is masked because its test runs after
        ' masking, and debet serves only as a scratch copy of the trimmed line here. The last line
        ' is never visited.
        While i < sarakkeita.Length - 1

            debet = sarakkeita(i).Trim
            If sarakkeita(i).Contains("TILIOTE N:o") Then
                ps = True
            End If

            If ps = True Then
                sarakkeita(i) = "*********************"
            End If

            i = i + 1

            If debet = "Aktia Pankki Oyj, Mannerheimintie 14, 00101 Helsinki, Y-tunnus 2181702-8" Then
                ps = False
            End If
        End While

        Dim cid0 As Long
        i = 0
        j = 0
        ' Lines not equal to the marker are copied into siivotut, which grows one slot at a time
        ' through ReDim Preserve. A source line that already equals the marker is also dropped,
        ' and the last line is not copied.
        While i < sarakkeita.Length - 1

            If sarakkeita(i) <> "*********************" Then

                ReDim Preserve siivotut(j)
                siivotut(j) = sarakkeita(i)
                j = j + 1

            End If

            i = i + 1

        End While
        sarakkeita = siivotut

        i = 0
        Dim cid As Integer = 1
        cid0 = i
        kirjauspaiva = ""

        Dim rivinkorkeus As Long

        While i < sarakkeita.Length - 2

            Dim rivi As String = sarakkeita(i) & Space(10)

            While (i < sarakkeita.Length - 1 And tapahtumanPaivays(rivi) = "")

                i = i + 1

                ' REGISTR.DAG lines give the ten characters after the label and a separator.
                ' KIRJAUSPÄIVÄ also takes ten characters here, against eight in the other parser,
                ' but only characters 0–1 and 3–4 are used.
                If sarakkeita(i).StartsWith("REGISTR.DAG") Then
                    kirjauspaiva = sarakkeita(i).Substring(12, 10)
                End If

                If sarakkeita(i).StartsWith("KIRJAUSPÄIVÄ") Then
                    kirjauspaiva = sarakkeita(i).Substring(13, 10)
                End If

                rivi = sarakkeita(i) & Space(10)

            End While

            Dim seuraavaRivi As String

            If Not i < sarakkeita.Length - 1 Then Return
            Dim C2 As System.Int32 = i + 1
            seuraavaRivi = sarakkeita(C2) & Space(10)
            While (C2 < sarakkeita.Length - 1 And tapahtumanPaivays(seuraavaRivi) = "")
                C2 = C2 + 1
                seuraavaRivi = sarakkeita(C2) & Space(10)
            End While

            rivinkorkeus = C2 - i
            cid0 = i

            paiva = tapahtumanPaivays(rivi)
            paiva = paiva.Substring(2, 2) & paiva.Substring(0, 2)
            paiva = paiva.Substring(0, 2) & "." & paiva.Substring(2, 2) & "." & txtVuosi.Text

            If kirjauspaiva <> "" Then
                paiva = kirjauspaiva.Substring(0, 2) & "." & kirjauspaiva.Substring(3, 2) & "." + txtVuosi.Text
                kirjauspaiva = ""
            End If

            debet = "????"
            kredit = "????"

            Dim LOta As Integer = -1

            If rivi.Contains(".") Then
                LOta = fe_cposr(rivi, ".")
                LOta = LOta - 1
                Dim pisteLoytyi As Boolean
                pisteLoytyi = False
            End If

            ' Unlike the first parser, no dk flag is kept, because this layout has no running
            ' balance.
            If LOta > 0 Then

                If rivi.Substring(LOta + 4, 1) = "+" Then
                    debet = txtTili.Text
                    kredit = "????"

                Else
                    kredit = txtTili.Text
                    debet = "????"
                End If

            End If

            Dim apu As String
            apu = rivi.Substring(0, LOta + 3).Trim
            Dim merkki As String
            Dim summa As String = ""
            For LOta1 As Integer = apu.Length - 1 To 0 Step -1

                merkki = apu.Substring(LOta1, 1)

                If Val(merkki) <> 0 Or merkki = "0" Or merkki = "-" Or merkki = " " Then
                    summa = merkki & summa
                ElseIf merkki = "." Then
                    summa = "," & summa
                ElseIf merkki = "+" Then
                    summa = summa
                Else : Exit For

                End If

            Next

            Dim seuraavaNro As String
            seuraavaNro = " " & Trim(Str(cid + 1)) & " "

            If summa.StartsWith(seuraavaNro) Then
                summa = summa.Substring(seuraavaNro.Length)
            End If

            summa = summa.Trim

            If summa.StartsWith(", ") Then
                summa = summa.Substring(2)
            End If

            summa = summa.Trim

            summa = " " & summa

            Dim nro As String
            nro = " " & cid.ToString & " "
            Dim nroPaikka As Integer

            nroPaikka = InStr(summa, nro, CompareMethod.Binary)

            If nroPaikka > 0 Then
                summa = summa.Substring((nroPaikka + Len(nro)) - 1)
            End If

            summa = SisainenTrim(summa)

            Dim taytettySumma As String
            taytettySumma = summa & Space(10)

            If taytettySumma.Substring(2, 1) = "," And taytettySumma.Substring(5, 1) = "," Then
                summa = summa.Substring(8)
            End If

            apu = tapahtumanPaivays(rivi)

            Dim paivaPaikka As Integer
            paivaPaikka = InStr(rivi, " " & apu & " ", CompareMethod.Binary)

            Dim nimi2 As String = ""

            If paivaPaikka > 0 Then
                paivaPaikka = paivaPaikka + 6
                nimi2 = rivi.Substring(paivaPaikka - 1)
                Dim nimirivi2() As String
                nimirivi2 = nimi2.Split("/")
                nimi2 = nimirivi2(0).Trim

                If UBound(nimirivi2) = 0 And nimi2 <> "" Then

                    Dim loppu As Integer = nimi2.Length - 1
                    merkki = nimi2.Substring(loppu, 1)

                    While loppu > 0 And (merkki = "+" Or merkki = "-" Or merkki = "." Or merkki = " " Or merkki = "0" Or Val(merkki) <> 0)
                        loppu = loppu - 1
                        merkki = nimi2.Substring(loppu, 1)
                    End While

                    nimi2 = nimi2.Substring(0, loppu + 1)

                End If

            End If

            If sarakkeita(i).Contains(" JE ") Then
                nimi = sarakkeita(i + 1).Trim
            ElseIf rivinkorkeus = 1 Then
                nimi = ""
            ElseIf rivinkorkeus = 2 Then
                nimi = ""
            ElseIf rivinkorkeus = 4 Then

                nimi = sarakkeita(i + 2).Trim
            Else

                ' This layout skips the first parser's vainNumerot and reference checks. It also
                ' recognises the moms-% label, and the transaktionens identifikation label, which
                ' reads the line after the chosen offset.
                nimi = sarakkeita(i + 2).Trim

                Dim uusiRivinkorkeus As System.Int32
                uusiRivinkorkeus = 2

                If nimi.ToLower.Contains("fihh") Or nimi.ToLower.Contains("fi22") Or nimi.ToLower.Contains("luottokunta") Or nimi.ToLower.Contains("nets") Then
                    nimi = sarakkeita(i + 4).Trim
                    uusiRivinkorkeus = 4
                End If

                If nimi.ToLower.Contains("moms-%") Then nimi = sarakkeita(i + 2).Trim

                If nimi.ToLower.Contains("alv-%") Then nimi = sarakkeita(i + 2).Trim
                If nimi.ToLower.Contains("transaktionens identifikation") Then nimi = sarakkeita(i + uusiRivinkorkeus + 1).Trim
                If nimi.ToLower.Contains("maksajan viite") Then
                    nimi = sarakkeita(i + uusiRivinkorkeus + 1).Trim

                End If
            End If

            ' A missing nimi2 falls back to the untrimmed next line, so that line's leading digits
            ' feed C3 below.
            If nimi2.Length < 2 Then
                nimi2 = sarakkeita(i + 1)
            End If

            Dim C3 As System.Int32
            If nimi2.Length < 3 Then
                C3 = Val(nimi2)
            Else : C3 = Val(nimi2.Substring(0, 3))
            End If


            If C3 = 720 Then
                nimi = sarakkeita(i + 2)
            End If

            If C3 = 710 Then
                nimi = ""
            End If

            If C3 >= 700 And C3 <= 799 Then
                nimi2 = nimi2.Substring(4)
            End If

            If C3 = 702 Then
                If sarakkeita(i + 1).Trim.StartsWith("LÄHTEVÄT") Then
                    nimi2 = sarakkeita(i + 1)
                    nimi = sarakkeita(i + 2)
                End If
            End If


            If sarakkeita(i + 1).Contains("760 ") Then

                nimi = "PANKKITAKAUSPROVISIO"

            End If

            ' A NOTPROVIDED name is replaced by line i + 4 passed through ilmanEtunollia.
            If nimi.StartsWith("NOTPROVIDED") Then
                nimi = ilmanEtunollia(sarakkeita(i + 4))
            End If

            ' A nimi2 starting with 209 swaps the two texts, so the coded line ends up in nimi.
            If nimi2.Trim.StartsWith("209 ") Then
                Dim nimi3 As String
                nimi3 = nimi
                nimi = nimi2
                nimi2 = nimi3
            End If

            summa = SisainenTrim(summa)

            ResultGrid.Rows.Add(txtTosno.Text, paiva, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, nimi2, nimi, debet, kredit, summa)

            cid = cid + 1

            i = i + 1

        End While
    End Sub

End Class
