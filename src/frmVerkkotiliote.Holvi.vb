Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holvin tiliote Excelistä kopioituna: sarkaineroteltu otsikkorivi (Payment date, Amount,
    ''' Counterparty, Description, Reference, Message tai suomeksi Päivämäärä, Summa, Vastapuoli,
    ''' Kuvaus, Viite, Viesti) ja sen alla yksi rivi tapahtumaa kohti.
    ''' </summary>
    Public Sub tulk_holvi_excel()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(Chr(10))
        Dim cPvm As Integer = -1, cSumma As Integer = -1, cNimi As Integer = -1, cKuvaus As Integer = -1, cViite As Integer = -1, cViesti As Integer = -1
        Dim i, j As Integer
        ' Sarakkeet haetaan otsikkorivin nimistä
        For i = 0 To UBound(rr)
            Dim s_() As String = rr(i).Split(vbTab)
            If cSumma < 0 Then
                For j = 0 To UBound(s_)
                    Select Case s_(j).Trim.ToLower
                        Case "payment date", "date", "maksupäivä", "päivämäärä"
                            If cPvm < 0 Then cPvm = j
                        Case "amount", "summa"
                            cSumma = j
                        Case "counterparty", "vastapuoli"
                            cNimi = j
                        Case "description", "kuvaus"
                            cKuvaus = j
                        Case "reference", "viite"
                            cViite = j
                        Case "message", "viesti"
                            cViesti = j
                    End Select
                Next
                If cPvm < 0 Or cSumma < 0 Then
                    cPvm = -1
                    cSumma = -1
                End If
                Continue For
            End If
            If UBound(s_) < Math.Max(cPvm, cSumma) Then Continue For
            Dim pvm As String = s_(cPvm).Trim
            ' 2026-03-02 käännetään muotoon 2.3.2026, kellonaika jätetään pois
            pvm = fe_etsiSana(pvm, 1, " ")
            If pvm Like "####-##-##" Then pvm = CInt(pvm.Substring(8, 2)) & "." & CInt(pvm.Substring(5, 2)) & "." & pvm.Substring(0, 4)
            If Not onkoPaivamaaraMuotoa(pvm) Or s_(cSumma).Trim = "" Then Continue For
            ' Excel antaa summan luvuksi, esim. -42.5
            Dim d_ As Double = fe_yleisVal(s_(cSumma))
            Dim summa As String = Math.Abs(d_).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ",")
            If d_ < 0 Then summa = "-" & summa
            Dim selite1 As String = ""
            Dim selite2 As String = ""
            If cNimi >= 0 And cNimi <= UBound(s_) Then selite1 = s_(cNimi).Trim
            If selite1 = "" And cKuvaus >= 0 And cKuvaus <= UBound(s_) Then selite1 = s_(cKuvaus).Trim
            If cViite >= 0 And cViite <= UBound(s_) Then selite2 = s_(cViite).Trim
            If selite2 = "" And cViesti >= 0 And cViesti <= UBound(s_) Then selite2 = s_(cViesti).Trim
            lisaaTapahtumarivi(pvm, selite1, selite2, summa)
        Next
    End Sub

    ''' <summary>
    ''' Holvin pdf-tiliote maalattuna, tyyppi 2: tapahtumarivi alkaa päiväyksellä ja päättyy
    ''' etumerkilliseen rahamäärään ("+150,00 €", "-42,50 €"); seuraava rivi on viite tai viesti.
    ''' </summary>
    Public Sub tulk_holvi_pdf_2()
        holvi_tapahtumarivit("^(\d{1,2}\.\d{1,2}\.\d{4}) (.*?) ([+-]\d{1,3}(?: \d{3})*,\d{2}) ?€?$")
    End Sub

    ''' <summary>
    ''' Tapahtuma kustakin kaavaan sopivasta rivistä (ryhmät: päiväys, selite, rahamäärä); sitä
    ''' seuraava kaavaan sopimaton rivi on viite tai viesti (Selite2).
    ''' </summary>
    Private Sub holvi_tapahtumarivit(ByVal kaava As String)
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rx As New System.Text.RegularExpressions.Regex(kaava)
        For i = 0 To UBound(rr)
            Dim m = rx.Match(rr(i).Trim)
            If m.Success Then
                Dim selite2 As String = ""
                If i < UBound(rr) Then
                    If Not rx.IsMatch(rr(i + 1).Trim) Then selite2 = holvi_ilmanEtuliitetta(rr(i + 1))
                End If
                lisaaTapahtumarivi(m.Groups(1).Value, m.Groups(2).Value, selite2, m.Groups(3).Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Viite- ja viestirivin alusta pois "Viite:", "Viesti:", "Reference:" tai "Message:".
    ''' </summary>
    Private Function holvi_ilmanEtuliitetta(ByVal rivi As String) As String
        rivi = rivi.Trim
        For Each etuliite In {"viite:", "viesti:", "reference:", "message:"}
            If rivi.ToLower.StartsWith(etuliite) Then Return rivi.Substring(etuliite.Length).Trim
        Next
        Return rivi
    End Function

    ''' <summary>
    ''' Holvin pdf-tiliote maalattuna, tyyppi 3: tapahtumarivi alkaa päiväyksellä, sen jälkeen
    ''' selite, etumerkillinen rahamäärä ja lopussa tilin saldo tapahtuman jälkeen
    ''' ("02.03.2026 Asiakas Oy +150,00 1 150,00"); seuraava rivi on viite tai viesti.
    ''' </summary>
    Public Sub tulk_holvi_pdf_3()
        ' Saldo on etumerkitön, joten ensimmäinen etumerkillinen summa on tapahtuman rahamäärä
        holvi_tapahtumarivit("^(\d{1,2}\.\d{1,2}\.\d{4}) (.*?) ([+-]\d{1,3}(?: \d{3})*,\d{2}) €? ?-?\d{1,3}(?: \d{3})*,\d{2} ?€?$")
    End Sub

    ''' <summary>
    ''' Holvin englanninkielinen Account Statement maalattuna, tyyppi 2: tapahtumarivi alkaa
    ''' päiväyksellä "Mar 2, 2026" ja päättyy etumerkilliseen rahamäärään pistedesimaalein
    ''' ("+1,150.00 EUR", "-42.50 EUR"); seuraava rivi on viite tai viesti.
    ''' </summary>
    Public Sub tulk_holvi_pdf_4()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rx As New System.Text.RegularExpressions.Regex("^([A-Z][a-z]{2} \d{1,2}, \d{4}) (.*?) ([+-]\d{1,3}(?:,\d{3})*\.\d{2}) ?(EUR|€)?$")
        For i = 0 To UBound(rr)
            Dim m = rx.Match(rr(i).Trim)
            If m.Success Then
                Dim pvm As String = fe_augtopvm(m.Groups(1).Value)
                If Not onkoPaivamaaraMuotoa(pvm) Then Continue For
                Dim selite2 As String = ""
                If i < UBound(rr) Then
                    If Not rx.IsMatch(rr(i + 1).Trim) Then selite2 = holvi_ilmanEtuliitetta(rr(i + 1))
                End If
                lisaaTapahtumarivi(pvm, m.Groups(2).Value, selite2, m.Groups(3).Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Holvin tiliote 8/2024 maalattuna: jokainen kenttä omalla rivillään, tapahtuma alkaa
    ''' pelkän päiväyksen rivillä, sitä seuraa vastapuoli, sitten kuvaus-, viite- ja viestirivit
    ''' ja lopuksi etumerkillinen rahamäärä omalla rivillään ("+150,00 €", "−42,50 €").
    ''' </summary>
    Public Sub tulk_holvi_202408()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rxSumma As New System.Text.RegularExpressions.Regex("^[+-]?\d{1,3}(?: \d{3})*,\d{2} ?€$")
        holvi_lohkot(rr, rxSumma, False)
    End Sub

    ''' <summary>
    ''' Tapahtumalohkot (8/2024 ja 10/2024): päiväysrivi, vastapuolen rivi, selitteen rivit ja
    ''' rahamäärän rivi. Lohko, jonka rahamäärää ei löydy ennen seuraavaa päiväystä, jää pois.
    ''' englanniksi = True: päiväys muotoa "2 October 2024".
    ''' </summary>
    Private Sub holvi_lohkot(ByVal rr() As String, ByVal rxSumma As System.Text.RegularExpressions.Regex, ByVal englanniksi As Boolean)
        Dim pvm As String = ""
        Dim nimi As String = ""
        Dim selite2 As String = ""
        For i = 0 To UBound(rr)
            Dim rivi As String = rr(i).Trim
            Dim rivinPvm As String = rivi
            If englanniksi Then rivinPvm = fe_september(rivi)
            If rivinPvm Like "*#.*#.####" And onkoPaivamaaraMuotoa(rivinPvm) Then
                pvm = rivinPvm
                nimi = ""
                selite2 = ""
                If i < UBound(rr) Then nimi = rr(i + 1).Trim
                i = i + 1
            ElseIf pvm <> "" And rxSumma.IsMatch(rivi) Then
                lisaaTapahtumarivi(pvm, nimi, selite2, rivi.Replace("€", ""))
                pvm = ""
            ElseIf pvm <> "" And rivi <> "" Then
                selite2 = (selite2 & " " & holvi_ilmanEtuliitetta(rivi)).Trim
            End If
        Next
    End Sub

    ''' <summary>
    ''' Holvin tiliote 9/2024 (ja 3/2026) maalattuna: tapahtumarivillä kirjaus- ja arvopäivä,
    ''' selite ja rahamäärä euromerkkeineen, otoissa miinusmerkki ("-42,50 €"); seuraava rivi on
    ''' viite tai viesti.
    ''' </summary>
    Public Sub tulk_holvi_202409()
        holvi_tapahtumarivit("^(\d{1,2}\.\d{1,2}\.\d{4}) \d{1,2}\.\d{1,2}\.\d{4} (.*?) ([+-]?\d{1,3}(?: \d{3})*,\d{2}) ?€$")
    End Sub

    ''' <summary>
    ''' Holvin englanninkielinen Account Statement 10/2024 maalattuna: kentät omilla riveillään
    ''' kuten tiliotteessa 8/2024, päiväys muotoa "2 October 2024" ja rahamäärä muotoa
    ''' "+€1,150.00" tai "-€42.50".
    ''' </summary>
    Public Sub tulk_holvi_pdf_202410()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rxSumma As New System.Text.RegularExpressions.Regex("^[+-]?€ ?\d{1,3}(?:,\d{3})*\.\d{2}$")
        holvi_lohkot(rr, rxSumma, True)
    End Sub

End Class
