Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' "05.03.2026", "5.3.26" and "05.03." (year from txtVuosi) all give "5.3.2026".
    ''' </summary>
    Private Function spankki_pvm(ByVal pvm As String) As String
        Dim vuosi As String = fe_etsiSana(pvm.Trim, 3, ".")
        If vuosi = "" Then vuosi = txtVuosi.Text
        If vuosi.Length = 2 Then vuosi = "20" & vuosi
        Return Val(fe_etsiSana(pvm.Trim, 1, ".")) & "." & Val(fe_etsiSana(pvm.Trim, 2, ".")) & "." & vuosi
    End Function

    ''' <summary>
    ''' Reads the detail lines below a transaction, from rivit(i) up to the next line that
    ''' begins with a date: a "Viite..." line gives the reference without leading zeros, which
    ''' wins over the first other line (the message). "Arkistointitunnus" lines are skipped.
    ''' i is left at the next dated line.
    ''' </summary>
    Private Function spankki_lisatiedot(ByVal rivit() As String, ByRef i As Integer) As String
        Dim viite As String = ""
        Dim viesti As String = ""
        Do While i <= UBound(rivit)
            Dim lisa As String = rivit(i).Trim
            If onkoPaivamaaraMuotoa(fe_etsiSana(lisa, 1, " ")) Then Exit Do
            If lisa.StartsWith("Viite") Then
                viite = ilmanEtunollia(SisainenTrim(lisa.Substring(lisa.IndexOf(" ") + 1)))
            ElseIf viesti = "" And lisa <> "" And Not lisa.StartsWith("Arkistointitunnus") Then
                viesti = lisa
            End If
            i += 1
        Loop
        If viite <> "" Then Return viite
        Return viesti
    End Function

    ''' <summary>
    ''' Reads the LähiTapiola corporate pdf statement (S-Pankki) as painted: a transaction line
    ''' "05.03. 05.03. VIITESIIRTO 150,00+" (booking and value date, type, amount with its sign
    ''' after it), the payer or payee on the next line, then reference or message lines.
    ''' </summary>
    Public Sub tulk_spankki_lahitapiola_yr_tiliote_pdf()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim i As Integer = 0
        Do While i <= UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            i += 1
            Dim pvm1 As String = fe_etsiSana(rivi, 1, " ")
            Dim pvm2 As String = fe_etsiSana(rivi, 2, " ")
            Dim summa As String = fe_etsiSanaOik(rivi, 1, " ")
            If Not (onkoPaivamaaraMuotoa(pvm1) And onkoPaivamaaraMuotoa(pvm2) And summa Like "*#,##[+-]") Then Continue Do
            Dim tapahtuma As String = rivi.Substring(pvm1.Length + pvm2.Length + 2, rivi.Length - summa.Length - pvm1.Length - pvm2.Length - 2).Trim
            ' Nimi seuraavalla rivillä, ellei siinä jo ala uusi tapahtuma
            Dim nimi As String = tapahtuma
            If i <= UBound(rivit) Then
                If Not onkoPaivamaaraMuotoa(fe_etsiSana(rivit(i).Trim, 1, " ")) Then
                    nimi = rivit(i).Trim
                    i += 1
                End If
            End If
            Dim selite2 As String = spankki_lisatiedot(rivit, i)
            If selite2 = "" Then selite2 = tapahtuma
            lisaaTapahtumarivi(spankki_pvm(pvm1), nimi, selite2, summa)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the LähiTapiola pdf statement of the booking-day type (S-Pankki): a line holding
    ''' only the booking date (dd.mm.yyyy, or after "Kirjauspäivä") heads the day, each
    ''' transaction line "TILISIIRTO TOIMITTAJA AB 1.042,50-" ends in the amount and its sign,
    ''' and the line below it holds the reference ("Viite ...") or the message. Balance lines
    ''' are skipped.
    ''' </summary>
    Public Sub tulk_spankki_lahitapiola_yr_paivatyypin_tiliote_pdf()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim pvm As String = ""
        For i As Integer = 0 To UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            If rivi.StartsWith("Kirjauspäivä ") Then rivi = rivi.Substring(13).Trim
            If onkoPaivamaaraMuotoa(rivi) Then
                pvm = spankki_pvm(rivi)
                Continue For
            End If
            Dim summa As String = fe_etsiSanaOik(rivi, 1, " ")
            If pvm = "" Or Not summa Like "*#,##[+-]" Or rivi.ToUpper.Contains("SALDO") Then Continue For

            Dim selite2 As String = ""
            If i < UBound(rivit) Then
                selite2 = rivit(i + 1).Trim
                If fe_etsiSanaOik(selite2, 1, " ") Like "*#,##[+-]" Or onkoPaivamaaraMuotoa(selite2) Then
                    selite2 = ""
                ElseIf selite2.StartsWith("Viite") Then
                    selite2 = ilmanEtunollia(SisainenTrim(selite2.Substring(selite2.IndexOf(" ") + 1)))
                End If
            End If
            lisaaTapahtumarivi(pvm, rivi.Substring(0, rivi.Length - summa.Length).Trim, selite2, summa)
        Next
    End Sub

    ''' <summary>
    ''' Reads the pdf statement painted from S-Pankki's corporate net bank: a transaction line
    ''' "05.03.2026 ASIAKAS OY 150,00" (booking date, payer or payee, the amount with a minus for
    ''' withdrawals), then "Arkistointitunnus", "Viitenumero" and "Viesti" lines.
    ''' </summary>
    Public Sub tulk_spankki_yr_tiliote_pdf()
        spankki_tiliotePdf()
    End Sub

    ''' <summary>
    ''' Reads the pdf statement painted from S-Pankki's personal net bank: a transaction line
    ''' "05.03. ASIAKAS OY 150,00" (booking date without the year, which comes from txtVuosi,
    ''' the payer or payee, the amount with a minus for withdrawals), then reference or message
    ''' lines. The lines are those of the corporate statement, so the same reader serves.
    ''' </summary>
    Public Sub tulk_spankki_hlo_tiliote_pdf()
        spankki_tiliotePdf()
    End Sub

    ''' <summary>
    ''' The S-Pankki statement line "date text amount" with its detail lines below; the date may
    ''' carry its year or not, and the amount may have spaces between thousands.
    ''' </summary>
    Private Sub spankki_tiliotePdf()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim summaKaava As New System.Text.RegularExpressions.Regex("\s(-?\d{1,3}(?: \d{3})*,\d{2})$")
        Dim i As Integer = 0
        Do While i <= UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            i += 1
            Dim pvm As String = fe_etsiSana(rivi, 1, " ")
            Dim osuma = summaKaava.Match(rivi)
            If Not (onkoPaivamaaraMuotoa(pvm) And osuma.Success) Then Continue Do
            Dim nimi As String = rivi.Substring(pvm.Length, osuma.Index - pvm.Length).Trim
            lisaaTapahtumarivi(spankki_pvm(pvm), nimi, spankki_lisatiedot(rivit, i), osuma.Groups(1).Value)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the transactions painted from S-Pankki's personal net bank, where each field comes
    ''' on a line of its own: the date (d.m.yyyy), the payer or payee, the type, and the amount
    ''' "+150,00 €" or "−42,50 €".
    ''' </summary>
    Public Sub tulk_spankki_hlo_tapmaal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim pvm As String = ""
        Dim tekstit As New List(Of String)
        For Each rivi As String In rivit
            Dim summa As String = SisainenTrim(rivi.Replace("€", "").Replace("−", "-").Trim)
            If onkoPaivamaaraMuotoa(rivi) Then
                pvm = spankki_pvm(rivi)
                tekstit.Clear()
            ElseIf pvm <> "" And summa Like "*#,##" And onsumma(summa) Then
                ' Summarivi päättää tapahtuman: ensimmäinen tekstirivi nimeksi, toinen selitteeksi
                tekstit.AddRange({"", ""})
                lisaaTapahtumarivi(pvm, tekstit(0), tekstit(1), summa)
                pvm = ""
            ElseIf pvm <> "" And rivi.Trim <> "" Then
                tekstit.Add(rivi.Trim)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads S-Pankki's personal pdf statement of type 2 as painted: a line with the booking
    ''' and value dates only ("05.03.2026 05.03.2026"), the payer or payee on the next line,
    ''' then reference or message lines, and an amount line "1.042,50-" with its sign after it.
    ''' </summary>
    Public Sub tulk_spankki_hlo_tiliote_pdf_tyyppi2()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim i As Integer = 0
        Do While i < UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            i += 1
            If Not (onkoPaivamaaraMuotoa(fe_etsiSana(rivi, 1, " ")) And onkoPaivamaaraMuotoa(fe_etsiSana(rivi, 2, " ")) And fe_etsiSana(rivi, 3, " ") = "") Then Continue Do
            Dim nimi As String = rivit(i).Trim
            Dim selite2 As String = ""
            ' Summarivin asti viite tai viesti
            i += 1
            Do While i <= UBound(rivit)
                Dim lisa As String = rivit(i).Trim
                i += 1
                If lisa Like "*#,##[+-]" Then
                    lisaaTapahtumarivi(spankki_pvm(fe_etsiSana(rivi, 1, " ")), nimi, selite2, lisa)
                    Exit Do
                ElseIf lisa.StartsWith("Viite") Then
                    selite2 = ilmanEtunollia(SisainenTrim(lisa.Substring(lisa.IndexOf(" ") + 1)))
                ElseIf selite2 = "" Then
                    selite2 = lisa
                End If
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Reads the transactions painted from an S-Pankki VISA invoice (pdf): "05.03.2026 K-MARKET
    ''' KESKUSTA HELSINKI 42,50", an optional second date after the first, the amount last.
    ''' Purchases put the card account on the credit side; payments and refunds, with a minus,
    ''' on the debit side.
    ''' </summary>
    Public Sub tulk_spankki_hlo_visa_pdf_tapmaal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        For Each rivi As String In rivit
            rivi = rivi.Trim
            Dim pvm As String = fe_etsiSana(rivi, 1, " ")
            Dim summa As String = fe_erotarahasumma(rivi)
            If Not onkoPaivamaaraMuotoa(pvm) Or summa = "" Then Continue For
            ' Selite on päiväysten ja summan välissä; summan välilyönnit lasketaan mukaan
            Dim selite As String = rivi.Substring(pvm.Length).Trim
            If onkoPaivamaaraMuotoa(fe_etsiSana(selite, 1, " ")) Then selite = selite.Substring(selite.IndexOf(" ") + 1)
            Dim loppu As Integer = selite.Length
            Dim merkkeja As Integer = 0
            Do While merkkeja < summa.Length And loppu > 0
                loppu -= 1
                If selite.Substring(loppu, 1) <> " " Then merkkeja += 1
            Loop
            selite = selite.Substring(0, loppu).Trim
            ' Korttitilin ostot kredit-puolelle, maksut ja hyvitykset debet-puolelle
            Dim debet As String = "????"
            Dim kredit As String = txtTili.Text
            If summa.StartsWith("-") Then
                debet = txtTili.Text
                kredit = "????"
                summa = summa.Substring(1)
            End If
            ResultGrid.Rows.Add(txtTosno.Text, spankki_pvm(pvm), EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, "", debet, kredit, Summana(summa))
        Next
    End Sub

End Class
