' Turns bank statement text pasted into txtLahdeAineisto into rows of ResultGrid, with one parser
' for each of three statement layouts. Each parser splits the text into lines, finds the lines
' that carry a transaction, and builds a date, a description and an amount from them and from
' nearby lines. The amount's sign sets the direction: a minus puts txtTili in lahdetili and "????"
' in kohdetili, and otherwise the two are swapped. Rows are always added in the same column order,
' with txtTosno, EntryTypeBox, txtKustP and txtLsno values taken from the form unless a parser
' sets its own.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes two passes over the lines. The first pass merges continuation lines and reorders the
    ''' date in front of each type code. The second pass, going backwards, marks the direction and
    ''' cuts out the fields. With tapa 2, an entry followed by a fee line becomes three rows, and
    ''' every other entry becomes one row.
    ''' </summary>
    Public Sub tulk_RevolutBusiness(ByVal tapa As Integer)
        ' #434 New module for Revolut Business

        Dim pvm As String
        Dim selite As String
        Dim maara As String
        Dim lahdetili As String
        Dim kohdetili As String
        Dim alku As Integer
        Dim aineistorivi As String
        Dim aineistorivit() As String

        Dim s As String
        Dim poimintarivi As Boolean
        Dim rivinalku As String
        Dim Paikka As Integer

        ' Kohdista pankin tiliotteelta pysyvät tiedot
        aineistorivit = txtLahdeAineisto.Text.Split(vbLf)
        ' Starting at 3 lets the merge below reach back two lines (n - 2) without going below
        ' index 1.
        alku = 3
        For n = alku To UBound(aineistorivit)
            ' Jos alkaa euromerkillä, niin ei ole maksunsaaja/maksaja, vaan jatkoa selitteeseen
            If aineistorivit(n).StartsWith("€") Then
                If Len(aineistorivit(n)) > 5 Then
                    If InStr(aineistorivit(n).Substring(4), "€") > 0 Then
                        aineistorivit(n - 2) = aineistorivit(n - 2) + " " + aineistorivit(n)
                        aineistorivit(n) = ""
                    End If
                End If
            End If

            aineistorivi = aineistorivit(n)

            ' The seven codes are tried in this fixed order. A line holding two codes is judged by
            ' the first one in this list, not the first one in the text.
            Paikka = 0
            If InStr(aineistorivi, " CAR ") > 0 Then
                Paikka = InStr(aineistorivi, " CAR ")
            ElseIf InStr(aineistorivi, " MOS ") > 0 Then
                Paikka = InStr(aineistorivi, " MOS ")
            ElseIf InStr(aineistorivi, " ATM ") > 0 Then
                Paikka = InStr(aineistorivi, " ATM ")
            ElseIf InStr(aineistorivi, " EXO ") > 0 Then
                Paikka = InStr(aineistorivi, " EXO ")
            ElseIf InStr(aineistorivi, " MOA ") > 0 Then
                Paikka = InStr(aineistorivi, " MOA ")
            ElseIf InStr(aineistorivi, " MOR ") > 0 Then
                Paikka = InStr(aineistorivi, " MOR ")
            ElseIf InStr(aineistorivi, " EXI ") > 0 Then
                Paikka = InStr(aineistorivi, " EXI ")
            End If
            ' The code must start within the first 13 characters, just after a leading date, with
            ' no comma before it, so lines already in comma form are not rewritten again. Pieces 2
            ' and 1, a comma and piece 3 are put before the text from the code onward. This gives
            ' the shape the date check below expects: a space at index 3, then a comma and a year
            ' in characters 4–11.
            If Paikka > 0 And Paikka < 14 Then
                If InStr(aineistorivi.Substring(0, Paikka), ",") = 0 Then
                    aineistorivi = fe_etsiSana(aineistorivi, 2, " ") & " " & fe_etsiSana(aineistorivi, 1, " ") & ", " & fe_etsiSana(aineistorivi, 3, " ") & " " & aineistorivi.Substring(Paikka)
                    aineistorivit(n) = aineistorivi
                End If
            End If
        Next


        ' Poista ylimääräiset merkit

        ' Käy kaikki rivit läpi lopusta alkuun
        For n = UBound(aineistorivit) To 0 Step -1
            ' Running from the last line to the first adds the rows in reverse text order. Lines
            ' n+1 and n+2, read below, are still unchanged at this point.
            aineistorivi = aineistorivit(n)
            ' Only the first euro sign is replaced. CAR, MOS, ATM and EXO turn it into "EUR-" so
            ' the amount reads as negative, while MOA, MOR and EXI turn it into "EUR " so it stays
            ' positive. The code itself is then removed.
            If InStr(aineistorivi, "€") > 0 Then
                If InStr(aineistorivi, " CAR ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR-")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " CAR ", "")
                ElseIf InStr(aineistorivi, " MOS ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR-")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " MOS ", "")
                ElseIf InStr(aineistorivi, " ATM ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR-")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " ATM ", "")
                ElseIf InStr(aineistorivi, " EXO ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR-")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " EXO ", "")
                ElseIf InStr(aineistorivi, " MOA ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR ")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " MOA ", "")
                ElseIf InStr(aineistorivi, " MOR ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR ")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " MOR ", "")
                ElseIf InStr(aineistorivi, " EXI ") > 0 Then
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, "€", "EUR ")
                    aineistorivi = fe_KorvaaVainEkaMerkki(aineistorivi, " EXI ", "")
                End If
            End If


            poimintarivi = False
            ' A transaction line needs more than 14 characters, a space at index 3, and in
            ' characters 4–11 a comma-space ending with a year from 2019 to 2030. For example,
            ' "Jan 15, 2023 ..." gives pvm "15, 2023". Lines with any other year are not picked.
            If Len(aineistorivi) > 14 Then
                If aineistorivi.Substring(3, 1) = " " Then
                    pvm = aineistorivi.Substring(4, 8).Trim

                    If InStr(pvm, ", ") > 0 Then
                        Select Case pvm.Substring(Len(pvm) - 4, 4)
                            Case "2019", "2020", "2021", "2022", "2023", "2024", "2025", "2026", "2027", "2028", "2029", "2030"
                                poimintarivi = True
                        End Select
                    End If
                End If
            End If

            s = ""
            If poimintarivi Then
                ' Seuraava rivi voi sisältää muistiinpanon jatkoksi tai se on seuraavan rivin jatkoa
                If n < UBound(aineistorivit) AndAlso Len(aineistorivit(n + 1)) > 6 Then
                    If aineistorivit(n + 1).Substring(0, 5) = "Fee: " Then
                        s = aineistorivit(n + 1)
                        If n + 2 <= UBound(aineistorivit) Then aineistorivi = aineistorivi + " " + aineistorivit(n + 2)
                    End If
                End If


                ' The first 12 characters hold the date. The description runs from index 12 to two
                ' characters before the position fe_cposr gives for "EUR", and the amount starts
                ' two characters after that position.
                pvm = fe_AugToPvm(aineistorivi.Substring(0, 12))
                Paikka = fe_cposr(aineistorivi, "EUR")
                selite = aineistorivi.Substring(12, Paikka - 14).Trim
                maara = aineistorivi.Substring(Paikka + 2).Trim
                ' Keeps the amount up to two digits after its first point. In "-12.50 1,234.00"
                ' the point is at 4, so Substring(0, 7) gives "-12.50". With no point, Paikka is 0
                ' and only three characters remain.
                Paikka = InStr(maara, ".")
                maara = maara.Substring(0, Paikka + 3).Trim

                If maara.Contains("-") Then
                    kohdetili = "????"
                    lahdetili = txtTili.Text
                Else
                    lahdetili = "????"
                    kohdetili = txtTili.Text
                End If

                maara = fe_KorvaaMerkki(maara, "-", "")
                maara = maara.Trim


                ' POISTA TURHAT KINTUT SELITTEESTÄ
                rivinalku = "Payment from "
                ' The cut keeps the prefix's last space, which Trim then drops. The length test
                ' ensures at least three characters are left beyond the prefix.
                If Len(selite) > Len(rivinalku) + 2 Then
                    If selite.Substring(0, Len(rivinalku)) = rivinalku Then
                        selite = selite.Substring(Len(rivinalku) - 1).Trim
                    End If
                End If

                rivinalku = "To "
                If Len(selite) > Len(rivinalku) + 2 Then
                    If selite.Substring(0, Len(rivinalku)) = rivinalku Then
                        selite = selite.Substring(Len(rivinalku) - 1).Trim
                    End If
                End If


                ' TULOSTAA euromäärä - fee
                If tapa = 2 Then
                    ' With tapa 2 and a fee line, the entry becomes three rows: the amount as
                    ' stated, the amount adjusted by the fee against "****", and the fee on its
                    ' own with s as its description.
                    If s <> "" Then

                        Dim feeStr As String

                        ' feeStr is taken from s with fe_etsiSana on the euro sign, and s is then
                        ' cut with fe_etsiSana on the colon to serve as the fee row's description.
                        feeStr = fe_etsiSana(s, 2, "€").trim
                        s = fe_etsiSana(s, 1, ":").trim

                        ' Incoming: an amount of 100.00 with a fee of 1.50 gives rows of 100.00
                        ' into kohdetili, 101.50 from "????", and a 1.50 fee row.
                        If lahdetili = "????" Then
                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, "", kohdetili, "****", maara)

                            maara = Format(fe_yleisVal(maara) + fe_yleisVal(feeStr), "0.00")
                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, "", "****", lahdetili, maara)

                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, s, "", "????", "****", feeStr)

                        Else
                            ' Outgoing: 100.00 leaves lahdetili, then 100.00 - 1.50 = 98.50 goes
                            ' to kohdetili, followed by the 1.50 fee row.
                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, "", "****", lahdetili, maara)

                            maara = Format(fe_yleisVal(maara) - fe_yleisVal(feeStr), "0.00")
                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, "", kohdetili, "****", maara)

                            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, s, "", "????", "****", feeStr)
                        End If

                    Else
                        ' Without a fee line s is empty. When tapa is not 2, a fee line's text
                        ' goes unsplit into the second description column.
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, s, kohdetili, lahdetili, maara)
                    End If
                Else
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, s, kohdetili, lahdetili, maara)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads from the last line upward. Each amount line starts a transaction, and the lines above
    ''' it are scanned for a description and date. The scan stops when a description is found or
    ''' when the previous transaction's amount line is reached.
    ''' </summary>
    Public Sub tulk_transferwise()
        Dim pvm, selite, maara, lahdetili, kohdetili, s As String
        Dim Aineistorivi As String
        Dim aineistorivit() As String
        Dim Paikka As Integer
        Dim poimintarivi As Boolean
        Dim n As Integer

        aineistorivit = txtLahdeAineisto.Text.Split(vbLf)
        n = UBound(aineistorivit)

        Do
            Aineistorivi = aineistorivit(n).Trim

            'Card transaction of 74.24 EUR by dddd
            'Received money from kkk with reference: 

            '04 Jan 2019
            'Card transaction of 749.37 EUR by Google Ads
            '6.26 EUR
            '755.63 EUR

            'Topped up balance
            '20.00 EUR
            '20.00 EUR

            poimintarivi = False

            ' An amount line has more than 16 characters, contains " EUR " and ends with " EUR",
            ' so EUR appears at least twice. maara is its first piece from fe_etsiSana, sign
            ' included.
            If Len(Aineistorivi) > 16 Then
                Paikka = InStr(Aineistorivi, " EUR ")
                If Paikka > 0 Then
                    If Aineistorivi.Substring(Len(Aineistorivi) - 4) = " EUR" Then
                        poimintarivi = True
                    End If
                End If
            End If

            If poimintarivi Then


                pvm = ""
                selite = ""

                maara = fe_etsiSana(Aineistorivi, 1, " ").trim

                ' If nothing is found, the scan stops at index 0 and selite and pvm stay empty.
                Do While n > 0
                    n = n - 1
                    Aineistorivi = aineistorivit(n).Trim

                    ' The date comes from the first scanned line for which fe_september returns
                    ' text. It is found only if it lies between the amount line and the line where
                    ' the scan stops, that line included.
                    If pvm = "" Then pvm = fe_september(Aineistorivi)

                    If Aineistorivi.StartsWith("Received money from") Then
                        ' "Received money from" is 19 characters long, and any " with reference"
                        ' tail is cut off.
                        selite = Aineistorivi.Substring(19).Trim
                        Paikka = InStr(selite, " with reference")
                        If Paikka > 0 Then
                            selite = selite.Substring(0, Paikka - 1).Trim
                        End If

                    End If

                    If Aineistorivi.StartsWith("Card transaction of") Then
                        Paikka = InStr(Aineistorivi, " by ")
                        ' InStr is 1-based, so Substring(Paikka + 3) starts just after " by ".
                        selite = Aineistorivi.Substring(Paikka + 3).Trim
                    End If

                    If Aineistorivi.StartsWith("Sent money to") Then
                        selite = Aineistorivi.Substring(13).Trim
                    End If

                    If Aineistorivi.StartsWith("Topped up balance") Then
                        selite = Aineistorivi
                    End If

                    If selite <> "" Then Exit Do

                    ' If the scan hits another amount line, the line just below it becomes the
                    ' description and n moves back one. The outer decrement then lands on that
                    ' amount line, so it is parsed as its own transaction.
                    Paikka = InStr(Aineistorivi, " EUR ")
                    If Paikka > 0 Then
                        If Aineistorivi.Substring(Len(Aineistorivi) - 4) = " EUR" Then
                            selite = aineistorivit(n + 1)
                            n = n + 1
                            Exit Do
                        End If
                    End If

                Loop

                If maara.Contains("-") Then
                    kohdetili = "????"
                    lahdetili = txtTili.Text
                    maara = fe_KorvaaMerkki(maara, "-", "")
                Else
                    lahdetili = "????"
                    kohdetili = txtTili.Text
                End If
                maara = maara.Trim

                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, s, kohdetili, lahdetili, maara)

            End If
            ' Moves past the line where the inner scan stopped, and ends after index 0.
            n = n - 1
            If n < 0 Then Exit Do

        Loop
    End Sub

    ''' <summary>
    ''' Entries must carry running numbers 1, 2, 3 and so on, matched against laskuri. If one number
    ''' is never matched, no later entry is picked.
    ''' </summary>
    Public Sub tulk_sp8()

        ' Sweda # 152
        ' toimii lähes alkuperäisen ohjeen #152 mukaan
        ' poikkeuksena, että ei tarvitse olla kuudes merkki 0 -> sallitaan kaikki

        Dim as1, aineisto() As String
        Dim as2, selite1, pvm, selite2, kohdetili, lahdetili, summa As String
        Dim laskuri As Integer
        Dim jatko As Boolean
        Dim saldo As Double
        Dim tosLaji As String
        Dim kstPaikka, lsNro As String
        Dim Paikka As Integer

        as1 = txtLahdeAineisto.Text
        ' CR LF pairs become a double LF, which is then collapsed to one LF, so the split gives
        ' one element per line. Tabs become semicolons.
        as1 = as1.Replace(vbCr, vbLf)
        as1 = as1.Replace(vbLf + vbLf, vbLf)
        as1 = as1.Replace(vbTab, ";")

        aineisto = as1.Split(vbLf)

        ' saldo is only used when chkDebug is checked.
        saldo = fe_yleisVal(txtAlkuSaldo.Text)

        laskuri = 1
        summa = ""
        selite1 = ""
        selite2 = ""
        Dim tuloste2 As Boolean
        tuloste2 = False


        tosLaji = EntryTypeBox.Text
        kstPaikka = txtKustP.Text
        lsNro = ""

        ' Index 0 is skipped, and the reads of aineisto(n - 1) below depend on n starting at 1.
        For n As Integer = 1 To UBound(aineisto)

            as2 = aineisto(n)
            ' "KIRJAUSPÄIVÄ " is 13 characters long. The date stays in force for all later lines
            ' until the next such line.
            If as2.StartsWith("KIRJAUSPÄIVÄ ") Then
                pvm = as2.Substring(13).Trim
            End If

            jatko = False
            ' Until a date line appears, pvm is Nothing, which compares equal to "", so no
            ' description is collected before then.
            If pvm <> "" Then
                If Len(as2) > 4 Then
                    ' A line starting with the date's first five characters has the description
                    ' after them. A bare five-character line takes it from the next line instead,
                    ' and a "LÄHTEVÄT MAKSUT 1 KPL" two lines down sets tuloste2.
                    If as2.Substring(0, 5) = pvm.Substring(0, 5) Then

                        If Len(as2) > 5 Then
                            selite1 = as2.Substring(5, Len(as2) - 5).Trim
                        Else
                            ' laskujen tilulta maksuun siirto # 88
                            selite1 = aineisto(n + 1)
                            If aineisto(n + 2) = "LÄHTEVÄT MAKSUT 1 KPL" Then
                                tuloste2 = True '...ettei tule tuplarivi paluu
                            End If
                        End If
                    Else
                        ' Otherwise the date's first five characters may appear between spaces
                        ' inside the line. In "123 05.01 ABC", Paikka is 4, so the cut starts at
                        ' index 9 with length 4 and gives "ABC".
                        If InStr(as2, " " + pvm.Substring(0, 5) + " ") <> 0 Then
                            Paikka = InStr(as2, " " + pvm.Substring(0, 5) + " ")
                            selite1 = as2.Substring(Paikka - 1 + 6, Len(as2) - Paikka + 1 - 6).Trim
                            If selite1 = "702 OTTO" Then
                                If aineisto(n + 1) = "LÄHTEVÄT MAKSUT 1 KPL" Then tuloste2 = True '...ettei tule tuplarivi paluu
                            End If

                        End If
                    End If
                    ' selite1 is kept until a row is written, so these fallbacks apply only while
                    ' the current entry has no description yet.
                    If selite1 = "" Then
                        If as2.StartsWith("720 ") Then
                            selite1 = aineisto(n - 1)
                        ElseIf as2.StartsWith("710 ") Then
                            selite1 = aineisto(n - 1)
                        End If
                    End If

                End If
            End If

            ' Str puts a leading space before positive numbers, hence the Trim. A bare counter
            ' line counts unless the line before it is "Sivu".
            If (as2 = Str(laskuri).Trim And aineisto(n - 1) <> "Sivu") Or
               (as2.StartsWith(Str(laskuri).Trim + " ")) Then
                jatko = True
            End If

            If jatko Then


                ' osuuspankin verkkotiliotteen siirrot tositteelta # 88
                If summa <> "" Then

                Else
                    ' For a bare counter line, the amount is on the next line if that line is
                    ' signed, and otherwise on the line after. With tuloste2 set, the description
                    ' is the line following the amount.
                    If as2 = Str(laskuri).Trim Then
                        If (aineisto(n + 1).StartsWith("+") Or aineisto(n + 1).StartsWith("-")) Then
                            summa = aineisto(n + 1)
                            If tuloste2 = True Then selite1 = aineisto(n + 2)
                        Else
                            'Laskuriarvo sarakkeessa 1   kunhan sarakkeet ei ole kulmasulkujen välissä
                            summa = aineisto(n + 2)
                            If tuloste2 = True Then selite1 = aineisto(n + 3)
                        End If
                    Else
                        ' When the counter and the amount share a line, "3 -12,50" gives "-12,50".
                        summa = as2.Substring(Len(Str(laskuri).Trim)).Trim
                        If tuloste2 = True Then selite1 = aineisto(n + 1)
                    End If
                End If


                'ei tarvita ALV tietoa # 457
                selite1 = yhteiset.fe_KorvaaMerkki(selite1 + " ", "/J ", "").Trim  ' lisätty yksi merkki haku ja korvaus tapahtuu
                selite1 = yhteiset.fe_KorvaaMerkki(selite1 + " ", "/A ", "").Trim
                selite1 = yhteiset.fe_KorvaaMerkki(selite1 + " ", "/JE ", "").Trim

                ' A trailing " /K" is three characters long and is removed separately from the
                ' other codes.
                If selite1.EndsWith(" /K") Then
                    selite1 = Mid(selite1, 1, Len(selite1) - 3).Trim
                End If

                ' In debug mode, the running balance replaces kstPaikka and the counter replaces
                ' tosLaji. Neither is reset afterwards.
                If chkDebug.Checked Then
                    saldo += fe_yleisVal(summa)
                    kstPaikka = Trim(CStr(saldo))
                    tosLaji = Str(laskuri).Trim
                End If

                ' The first character, the sign, is dropped in both branches, and a minus puts
                ' txtTili in lahdetili.
                If summa.StartsWith("-") Then
                    summa = summa.Substring(1)
                    kohdetili = "????"
                    lahdetili = txtTili.Text
                Else
                    summa = summa.Substring(1)
                    lahdetili = "????"
                    kohdetili = txtTili.Text
                End If

                summa = yhteiset.Summana(summa)

                ' lisäselvitykseksi: 
                '       korjaa erolukupuoltaisuus ja poista lisäselvitystä vastaava summaselvitys
                If tuloste2 Then
                    If selite1.StartsWith("PANOT KIRJAUSPÄIVÄN ALUSTA") Then
                        For m As Integer = n To UBound(aineisto) - 1
                            ' joskus lopussa
                            'Tiliöinti EUR
                            If aineisto(m) = "Tiliöinti EUR" Then
                                selite1 = aineisto(m + 1)
                                Exit For
                            End If
                        Next
                    End If
                    ' A trailing " - *" is dropped. If the description then ends with the amount
                    ' as fe_mk writes it, with the comma turned into a point, that amount and one
                    ' separating character are cut off, plus one more character when the amount
                    ' text is longer than six characters.
                    If selite1.EndsWith(" - *") Then
                        selite1 = selite1.Substring(0, Len(selite1) - 4)

                        as2 = yhteiset.fe_mk(summa)
                        as2 = yhteiset.fe_KorvaaMerkki(as2, ",", ".")
                        If yhteiset.SisainenTrim(selite1).EndsWith(as2) Then
                            If Len(as2) > 6 Then as2 = as2 & " "

                            ' jos vienti negatiivinen ja selkoilmoitus "- 5,00"
                            selite1 = selite1.Substring(0, Len(selite1) - Len(as2) - 1)
                        End If
                    End If
                End If

                ' Falls back to the form values if these are still empty.
                If tosLaji = "" Then tosLaji = EntryTypeBox.Text
                If kstPaikka = "" Then kstPaikka = txtKustP.Text

                ResultGrid.Rows.Add(txtTosno.Text, pvm, tosLaji, kstPaikka, lsNro, selite1, selite2, kohdetili, lahdetili, summa)


                ' Moves on to the next expected entry number and clears the per-entry state, so no
                ' values carry over into the next entry.
                laskuri += 1
                summa = ""
                selite1 = ""
                selite2 = ""
                tuloste2 = False
            End If
        Next

    End Sub ' sp8 verkkotiliote


End Class
