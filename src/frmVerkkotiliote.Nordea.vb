Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ' ---------------------------------------------------------------------------------------
    ' Nordean tulkinnat. Nordea näyttää samat tapahtumat monessa muodossa (tiliote, tapahtuma-
    ' luettelo, csv), ja selain vaihtaa maalatessa vain erottimet (sarkain, välilyönti, oma
    ' rivi jokaiselle solulle). Siksi rutiinit esikäsittelevät tekstin ja jättävät varsinaisen
    ' lukemisen kolmelle yhteiselle lukijalle: nordea_tiliote (päivällä alkava ja summaan
    ' päättyvä rivi ja sen jatkorivit), nordea_sarakkeet (erottimella jaetut kentät) ja
    ' nordea_solut (jokainen solu omalla rivillään).
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Classic-verkkopankin tilitapahtumat maalattuna, tyyppi 2: selain antaa jokaisen solun
    ''' omalle rivilleen järjestyksessä kirjauspäivä, tapahtuma, saaja/maksaja, määrä ("-42,50").
    ''' </summary>
    Public Sub tulk_nordea_classic_tapmaal_tyyppi2()
        nordea_solut(1, False)
    End Sub

    ''' <summary>
    ''' Classic-verkkopankin tilitapahtumat maalattuna: rivi tapahtumaa kohden, sarkaimin
    ''' erotettuna kirjauspäivä, tapahtuma, saaja/maksaja ja etumerkillinen määrä. Otsikkorivi
    ''' (Kirjauspäivä, Tapahtuma, Saaja/Maksaja, Määrä) saa olla mukana.
    ''' </summary>
    Public Sub tulk_nordea_classic_tapmaal()
        nordea_sarakkeet(ControlChars.Tab, 0, 3, 2, 1, -1)
    End Sub

    ''' <summary>
    ''' Html-verkkotiliote maalattuna (Classic ja Corporate Netbank): tapahtumarivillä sarkaimin
    ''' kirjauspäivä "02.03.", selite, arvopäivä ja määrä etumerkki perässä ("42,50-"); alla
    ''' omilla riveillään saaja/maksaja ja viite tai viesti.
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla()
        nordea_tiliote(txtLahdeAineisto.Text.Replace(vbTab, " ").Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Html-verkkotiliote maalattuna IE:llä: kuten tulk_nordea_cn_html_tiliote_maalaamalla, mutta
    ''' solut erottaa välilyönti tai sitova välilyönti (Chr(160)), myös summan tuhaterottimena.
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla_IE()
        nordea_tiliote(txtLahdeAineisto.Text.Replace(Chr(160), " ").Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Html-verkkotiliote, muoto 2: tapahtumarivillä sarkaimin kirjauspäivä ppkk ("0203"),
    ''' selite, arvopäivä ppkk, arkistointitunnus ja määrä etumerkki perässä; alla saaja/maksaja
    ''' ja viite.
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2()
        nordea_tiliote(txtLahdeAineisto.Text.Replace(vbTab, " ").Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Html-verkkotiliote, muoto 2, IE: muoto 2 välilyönnein ja sitovin välilyönnein erotettuna.
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2_selain_IE()
        nordea_tiliote(txtLahdeAineisto.Text.Replace(Chr(160), " ").Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Html-verkkotiliote, muoto 2, Firefox: muodon 2 jokainen solu omalla rivillään
    ''' (kirjauspäivä ppkk, selite, arvopäivä, arkistointitunnus, määrä, saaja/maksaja, viite).
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla_muoto_2_selain_firefox()
        nordea_tiliote(nordea_solutRiveiksi(), False)
    End Sub

    ''' <summary>
    ''' Tekstimuotoinen verkkotiliote: tasalevyiset rivit " 0203 0203 VIITESIIRTO
    ''' arkistointitunnus 150,00+", alla saaja/maksaja ja "VIITE ..."-rivi; sivujen otsikko- ja
    ''' saldorivit ohitetaan.
    ''' </summary>
    Public Sub tulk_nordea_cn_tiliote_txt()
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Yrityksen pdf-verkkotiliote maalattuna: "02.03. VIITESIIRTO 02.03. 150,00+" tai
    ''' ppkk-päivin, alla saaja/maksaja ja viite; sivun vaihteen otsikkorivit ohitetaan.
    ''' </summary>
    Public Sub tulk_nordea_yr_pdf_tiliote_maalaamalla()
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Henkilöasiakkaan tilitapahtumat maalattuna: päiväotsikko ("ma 2.3.2026" tai "2.3.2026")
    ''' ja sen alla tapahtumittain saaja/maksaja, tapahtumalaji ja määrä ("-42,50 €") omilla
    ''' riveillään; päivä pätee seuraavaan päiväotsikkoon asti.
    ''' </summary>
    Public Sub tulk_nordea_hlo_tapmaal()
        nordea_solut(0, True)
    End Sub

    ''' <summary>
    ''' Henkilöasiakkaan tapahtumaluettelo ajalta (txt): sarkaimin erotettu tiedosto, jonka
    ''' otsikkorivi on Kirjauspäivä, Arvopäivä, Maksupäivä, Määrä, Saaja/Maksaja, Tilinumero,
    ''' BIC, Tapahtuma, Viite, Maksajan viite, Viesti, Kortinnumero, Kuitti.
    ''' </summary>
    Public Sub tulk_nordea_hlo_tapahtumaluettelo_ajalta_txt()
        nordea_sarakkeet(ControlChars.Tab, 0, 3, 4, 10, 8)
    End Sub

    ''' <summary>
    ''' Henkilöasiakkaan pdf-verkkotiliote maalattuna: "02.03. Viitemaksu 02.03. 150,00+", alla
    ''' saaja/maksaja ja viite tai viesti.
    ''' </summary>
    Public Sub tulk_nordea_hlo_pdf_tiliote_maalaamalla()
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Henkilöasiakkaan pdf-tiliote 10/2025: "02.03.2026 Tilisiirto ASIAKAS OY 150,00" (oton
    ''' summa miinuksella), alla viite tai viesti. tapa = 2 (selite siivoten) jättää
    ''' Selite1:stä pois tapahtumalajin, kortin numeron, kellonajan ja pitkät numerosarjat.
    ''' </summary>
    Public Sub tulk_nordea_hlo_pdf_tiliote202510(ByVal tapa As Integer)
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), True, tapa = 2)
    End Sub

    ''' <summary>
    ''' Corporate Netbankin tilitapahtumat maalattuna: rivi tapahtumaa kohden, sarkaimin
    ''' kirjauspäivä, arvopäivä, saaja/maksaja, tapahtuma, viite ja määrä; otsikkorivi saa olla
    ''' mukana.
    ''' </summary>
    Public Sub tulk_nordea_cn_tapmaal()
        nordea_sarakkeet(ControlChars.Tab, 0, 5, 2, 3, 4)
    End Sub

    ''' <summary>
    ''' Corporate Netbankin tilitapahtumat, selaintyyppi 2: samat solut kuin tulk_nordea_cn_tapmaal,
    ''' mutta jokainen omalla rivillään (kirjauspäivä, arvopäivä, saaja/maksaja, tapahtuma, viite,
    ''' määrä).
    ''' </summary>
    Public Sub tulk_nordea_cn_tapmaal_selain2()
        nordea_solut(0, False)
    End Sub

    ''' <summary>
    ''' Corporate Netbankin tilitapahtumat, selaintyyppi 3: rivi tapahtumaa kohden välilyönnein,
    ''' "02.03.2026 02.03.2026 ASIAKAS OY 1232 150,00"; viimeinen numerosana ennen summaa on
    ''' viite, jos se on kelvollinen viitenumero.
    ''' </summary>
    Public Sub tulk_nordea_cn_tapmaal_selain3()
        nordea_tiliote(txtLahdeAineisto.Text.Replace(Chr(160), " ").Split(ControlChars.Lf), True)
    End Sub

    ''' <summary>
    ''' Corporate Netbankin html-verkkotiliote Firefoxilla maalattuna: tiliotteen jokainen solu
    ''' omalla rivillään (kirjauspäivä "02.03.", selite, arvopäivä, määrä "150,00+", saaja/maksaja,
    ''' viite).
    ''' </summary>
    Public Sub tulk_nordea_cn_html_tiliote_maalaamalla_firefox()
        nordea_tiliote(nordea_solutRiveiksi(), False)
    End Sub

    ''' <summary>
    ''' Corporate Netbankin tapahtumat csv: puolipistein erotettu tiedosto, jonka sarakkeet ovat
    ''' kuten henkilöasiakkaan tapahtumaluettelossa (Kirjauspäivä;Arvopäivä;Maksupäivä;Määrä;
    ''' Saaja/Maksaja;...;Viite;Maksajan viite;Viesti;...).
    ''' </summary>
    Public Sub tulk_nordea_csv()
        nordea_sarakkeet(";"c, 0, 3, 4, 10, 8)
    End Sub

    ''' <summary>
    ''' Nordea Business, Tapahtumat: tapahtumalista maalattuna niin, että jokainen solu on omalla
    ''' rivillään: päivä "2.3.2026", nimi, viesti tai viite, määrä ("-42,50 EUR") ja saldo.
    ''' </summary>
    Public Sub tulk_nordea_business_tapahtumat()
        nordea_solut(0, False)
    End Sub

    ''' <summary>
    ''' Nordea Business, Tapahtumat ja tiedot: ladattu taulukko Excelistä kopioituna (sarkaimet),
    ''' sarakkeet Kirjauspäivä, Määrä, Maksaja, Maksunsaaja, Nimi, Otsikko, Viitenumero, Valuutta
    ''' ja päivät "2.3.2026". Kaikki valinnat antavat tavan 0.
    ''' </summary>
    Public Sub tulk_nordea_business_tapahtumat2(ByVal tapa As Integer)
        nordea_sarakkeet(ControlChars.Tab, 0, 1, 4, 5, 6)
    End Sub

    ''' <summary>
    ''' Nordea Business, csv (tapahtumat ja tiedot): ladattu csv-tiedosto sellaisenaan,
    ''' puolipisteet erottimina, sarakkeet kuten tulk_nordea_business_tapahtumat2 ja päivät
    ''' "2026/03/02". Kaikki valinnat antavat tavan 0.
    ''' </summary>
    Public Sub tulk_nordea_business_csv(ByVal tapa As Integer)
        nordea_sarakkeet(";"c, 0, 1, 4, 5, 6)
    End Sub

    ''' <summary>
    ''' Nordea Business, maalaamalla (tapahtumat ja tiedot): csv-tiedoston rivejä editorista
    ''' maalattuna, usein ilman otsikkoriviä; sarakkeet oletetaan csv:n järjestykseen.
    ''' Kaikki valinnat antavat tavan 0.
    ''' </summary>
    Public Sub tulk_nordea_business_csv2(ByVal tapa As Integer)
        nordea_sarakkeet(";"c, 0, 1, 4, 5, 6)
    End Sub

    ''' <summary>
    ''' Nordea Business, Tiliote: pdf-tiliotteen rivit "02.03.2026 02.03.2026 Viitemaksu 150,00"
    ''' (oton summa miinuksella), alla saaja/maksaja ja viite tai viesti.
    ''' </summary>
    Public Sub tulk_Nordea_tiliote()
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), False)
    End Sub

    ''' <summary>
    ''' Nordea Business, Tapahtumat ja tiedot pvm toisinpäin: kuten tulk_nordea_business_tapahtumat2,
    ''' mutta Excel on näyttänyt päivät kuukausi ensin ("3/2/2026" = 2.3.2026). Kaikki valinnat
    ''' antavat tavan 0.
    ''' </summary>
    Public Sub tulk_nordea_business_tapahtumat3(ByVal tapa As Integer)
        nordea_sarakkeet(ControlChars.Tab, 0, 1, 4, 5, 6, True)
    End Sub

    ''' <summary>
    ''' Nordea Business, Tiliote 7/2024 ja ruotsinkielinen Kontoutdrag 5/2024: pdf-rivit
    ''' "02.03.2026 ASIAKAS OY 150,00" (oton summa miinuksella), alla "Viite"/"Referens"- tai
    ''' viestirivi.
    ''' </summary>
    Public Sub tulk_Nordea_tiliote2()
        nordea_tiliote(txtLahdeAineisto.Text.Split(ControlChars.Lf), True)
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Yhteiset lukijat ja apufunktiot
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Reads statement lines that start with a date ("02.03.", "02.03.2026" or ddmm "0203") and
    ''' end with an amount ("150,00+", "42,50-", "-42,50"). With nimiRivilla the text between is
    ''' the payee/payer (a trailing reference number goes to Selite2); otherwise the first of the
    ''' next three lines is, and the text between is the transaction type. A "VIITE"-line or a
    ''' valid reference number among the next lines goes to Selite2, else a message line.
    ''' siivoa cleans Selite1 of type words, card numbers, times and long digit runs.
    ''' </summary>
    Private Sub nordea_tiliote(ByVal rivit() As String, ByVal nimiRivilla As Boolean, Optional ByVal siivoa As Boolean = False)
        Dim tapahtumarivi As New System.Text.RegularExpressions.Regex("^\s*(\d{1,2}\.\d{1,2}\.(?:\d{4}|\d{2})?|\d{4})(?:\s+(.*?))?\s+([+-]?\d{1,3}(?:[ .]\d{3})*,\d{2} ?[+-]?)\s*$")
        Dim i, j As Integer
        For i = 0 To UBound(rivit)
            Dim m = tapahtumarivi.Match(rivit(i).Replace(vbCr, ""))
            If Not m.Success Then Continue For
            ' saldo- ja summarivit näyttävät tapahtumilta
            If m.Groups(2).Value.ToUpper.Contains("SALDO") Or m.Groups(2).Value.ToUpper.Contains("YHTEENSÄ") Then Continue For
            Dim pvm As String = nordea_pvm(m.Groups(1).Value, True)
            Dim summa As String = nordea_summa(m.Groups(3).Value)
            If pvm = "" Or summa = "" Then Continue For

            ' selitteestä pois arvopäivä ja arkistointitunnus
            Dim teksti As String = ""
            Dim viite As String = ""
            For Each sana In m.Groups(2).Value.Split(" "c)
                If sana = "" Or nordea_pvm(sana, True) <> "" Then Continue For
                If sana.Length >= 12 And vainNumerot(sana) <> "" Then Continue For
                teksti = teksti & " " & sana
            Next
            teksti = teksti.Trim
            If nimiRivilla Then
                Dim viimeinen As String = fe_etsiSanaOik(teksti, 1, " ")
                If viimeinen <> teksti And vainNumerot(viimeinen) = viimeinen AndAlso fe_onkoviite(viimeinen) Then
                    viite = ilmanEtunollia(viimeinen)
                    teksti = teksti.Substring(0, teksti.Length - viimeinen.Length).Trim
                End If
                If siivoa Then teksti = nordea_siivoaSelite(teksti)
            End If

            ' jatkorivit: saaja/maksaja, viite, viesti
            Dim nimi As String = ""
            Dim viesti As String = ""
            For j = i + 1 To Math.Min(i + 3, UBound(rivit))
                If tapahtumarivi.IsMatch(rivit(j).Replace(vbCr, "")) Then Exit For
                Dim r As String = rivit(j).Replace(vbCr, "").Trim
                If r = "" Then Continue For
                Dim v As String = nordea_viite(r)
                If v <> "" Then
                    If viite = "" Then viite = v
                ElseIf nimi = "" And Not nimiRivilla Then
                    nimi = r
                ElseIf viesti = "" Then
                    viesti = r
                End If
            Next

            Dim selite1 As String = teksti
            If nimi <> "" Then
                selite1 = nimi
                If viesti = "" Then viesti = teksti
            End If
            If viite <> "" Then viesti = viite
            lisaaTapahtumarivi(pvm, selite1, viesti, summa)
        Next
    End Sub

    ''' <summary>
    ''' Reads rows of fields split by erotin (a csv file, an Excel copy or a painted table). A
    ''' header row, known from a field "Määrä"/"Belopp"/"Amount", gives the columns; until one
    ''' is seen the given column numbers are used (-1 = no such column). Rows whose date or
    ''' amount field does not read as one are skipped. toisinpain: dates are month first.
    ''' </summary>
    Private Sub nordea_sarakkeet(ByVal erotin As Char, ByVal pvmS As Integer, ByVal summaS As Integer, ByVal nimiS As Integer, ByVal viestiS As Integer, ByVal viiteS As Integer, Optional ByVal toisinpain As Boolean = False)
        Dim k As Integer
        For Each rivi In txtLahdeAineisto.Text.Replace(vbCr, "").Split(ControlChars.Lf)
            Dim kentat() As String = rivi.Split(erotin)
            For k = 0 To UBound(kentat)
                kentat(k) = kentat(k).Trim.Trim(""""c).Trim
            Next
            If kentat.Any(Function(x) {"määrä", "belopp", "amount", "määrä eur"}.Contains(x.ToLower)) Then
                ' otsikkorivi kertoo sarakkeiden paikat
                pvmS = -1 : summaS = -1 : nimiS = -1 : viestiS = -1 : viiteS = -1
                For k = 0 To UBound(kentat)
                    Select Case kentat(k).ToLower
                        Case "kirjauspäivä", "bokföringsdag", "booking date", "päivämäärä"
                            If pvmS < 0 Then pvmS = k
                        Case "määrä", "belopp", "amount", "määrä eur"
                            summaS = k
                        Case "nimi", "saaja/maksaja", "namn", "name"
                            nimiS = k
                        Case "otsikko", "viesti", "tapahtuma", "rubrik", "meddelande", "title"
                            viestiS = k
                        Case "viitenumero", "viite", "referens", "reference"
                            viiteS = k
                    End Select
                Next
                Continue For
            End If
            Dim kentta = Function(n As Integer) If(n >= 0 AndAlso n <= UBound(kentat), kentat(n), "")
            Dim pvm As String = nordea_pvm(kentta(pvmS), False, toisinpain)
            Dim summa As String = nordea_summa(kentta(summaS))
            If pvm = "" Or summa = "" Then Continue For
            Dim selite1 As String = kentta(nimiS)
            Dim selite2 As String = kentta(viestiS)
            If selite1 = "" Then
                selite1 = selite2
                selite2 = ""
            End If
            If kentta(viiteS) <> "" Then selite2 = ilmanEtunollia(SisainenTrim(kentta(viiteS)))
            lisaaTapahtumarivi(pvm, selite1, selite2, summa)
        Next
    End Sub

    ''' <summary>
    ''' Reads a painted list where every cell is on a line of its own (tabs count as line ends
    ''' too). A date cell starts a transaction and the first amount cell after it ends it; a
    ''' second date before the amount (value date) and the cells after the amount (balance,
    ''' currency) are passed over. The nimiMonesko-th text cell (from 0) is Selite1; a valid
    ''' reference among the others, or else the first other, is Selite2. With ryhmittain a date is
    ''' a heading ("ma 2.3.2026") that holds for all transactions below it.
    ''' </summary>
    Private Sub nordea_solut(ByVal nimiMonesko As Integer, ByVal ryhmittain As Boolean)
        Dim pvm As String = ""
        Dim summa As String = ""
        Dim tekstit As New List(Of String)
        For Each s In txtLahdeAineisto.Text.Replace(vbCr, "").Split(New Char() {ControlChars.Lf, ControlChars.Tab})
            Dim solu As String = s.Replace(Chr(160), " ").Trim
            If solu = "" Then Continue For
            Dim p As String = nordea_pvm(solu)
            If p = "" And ryhmittain And solu.Split(" "c).Length = 2 Then p = nordea_pvm(fe_etsiSanaOik(solu, 1, " "))
            If p <> "" Then
                If summa <> "" Or pvm = "" Or ryhmittain Then
                    nordea_soluRivi(pvm, summa, tekstit, nimiMonesko)
                    pvm = p
                    summa = ""
                    tekstit.Clear()
                End If
            ElseIf pvm = "" Then
            ElseIf summa = "" And nordea_summa(solu) <> "" Then
                summa = nordea_summa(solu)
            ElseIf summa = "" Then
                tekstit.Add(solu)
            ElseIf ryhmittain Then
                ' saman päivän seuraava tapahtuma alkaa
                nordea_soluRivi(pvm, summa, tekstit, nimiMonesko)
                summa = ""
                tekstit.Clear()
                tekstit.Add(solu)
            End If
        Next
        nordea_soluRivi(pvm, summa, tekstit, nimiMonesko)
    End Sub

    ''' <summary>
    ''' One row of nordea_solut; nothing when the date or amount is missing.
    ''' </summary>
    Private Sub nordea_soluRivi(ByVal pvm As String, ByVal summa As String, ByVal tekstit As List(Of String), ByVal nimiMonesko As Integer)
        If pvm = "" Or summa = "" Then Exit Sub
        Dim selite1 As String = ""
        Dim selite2 As String = ""
        If tekstit.Count > nimiMonesko Then
            selite1 = tekstit(nimiMonesko)
        ElseIf tekstit.Count > 0 Then
            selite1 = tekstit(0)
        End If
        For Each t In tekstit
            If t Is selite1 Then Continue For
            If nordea_viite(t) <> "" Then
                selite2 = nordea_viite(t)
                Exit For
            End If
            If selite2 = "" Then selite2 = t
        Next
        lisaaTapahtumarivi(pvm, selite1, selite2, summa)
    End Sub

    ''' <summary>
    ''' Turns a painted statement whose cells are each on a line of their own back into statement
    ''' lines: a date cell and the cells after it up to the amount cell make one line, the other
    ''' cells stay lines of their own.
    ''' </summary>
    Private Function nordea_solutRiveiksi() As String()
        Dim rivit As New List(Of String)
        Dim kesken As String = ""
        For Each s In txtLahdeAineisto.Text.Replace(vbCr, "").Replace(Chr(160), " ").Split(New Char() {ControlChars.Lf, ControlChars.Tab})
            Dim solu As String = s.Trim
            If solu = "" Then Continue For
            If kesken = "" And nordea_pvm(solu, True) <> "" Then
                kesken = solu
            ElseIf kesken <> "" Then
                kesken = kesken & " " & solu
                If nordea_summa(solu) <> "" Then
                    rivit.Add(kesken)
                    kesken = ""
                End If
            Else
                rivit.Add(solu)
            End If
        Next
        Return rivit.ToArray
    End Function

    ''' <summary>
    ''' d.m.yyyy from "2.3.2026", "02.03.26", "02.03." (year from txtVuosi), "2026-03-02",
    ''' "2026/03/02" and, with salliPpkk, ddmm "0203"; "" for anything else. toisinpain reads
    ''' the day-month forms month first ("3/2/2026" = 2.3.2026).
    ''' </summary>
    Private Function nordea_pvm(ByVal s As String, Optional ByVal salliPpkk As Boolean = False, Optional ByVal toisinpain As Boolean = False) As String
        Dim p, k, v As Integer
        Dim m = System.Text.RegularExpressions.Regex.Match(s.Trim, "^(\d{4})[-/.](\d{1,2})[-/.](\d{1,2})$")
        If m.Success Then
            v = CInt(m.Groups(1).Value) : k = CInt(m.Groups(2).Value) : p = CInt(m.Groups(3).Value)
        Else
            m = System.Text.RegularExpressions.Regex.Match(s.Trim, "^(\d{1,2})([./])(\d{1,2})\2(\d{4}|\d{2})?$")
            If Not m.Success And salliPpkk Then m = System.Text.RegularExpressions.Regex.Match(s.Trim, "^(\d{2})()(\d{2})()$")
            If Not m.Success Then Return ""
            p = CInt(m.Groups(1).Value) : k = CInt(m.Groups(3).Value)
            If toisinpain Then
                p = CInt(m.Groups(3).Value) : k = CInt(m.Groups(1).Value)
            End If
            If m.Groups(4).Value = "" Then
                v = Val(txtVuosi.Text)
            Else
                v = CInt(m.Groups(4).Value)
                If v < 100 Then v += 2000
            End If
        End If
        If p < 1 Or p > 31 Or k < 1 Or k > 12 Then Return ""
        Return p & "." & k & "." & v
    End Function

    ''' <summary>
    ''' A signed amount "-1234,50" / "1234,50" from "1 234,50-", "+1.234,50", "-42,50 €",
    ''' "42.50" and the like (sign before or after, spaces or dots as thousands separators);
    ''' "" when the text is not an amount with two decimals.
    ''' </summary>
    Private Function nordea_summa(ByVal s As String) As String
        s = s.Replace(Chr(160), "").Replace(" ", "").Replace("EUR", "").Replace("€", "").Replace(ChrW(8722), "-")
        Dim m = System.Text.RegularExpressions.Regex.Match(s, "^([+-]?)(\d{1,3}(?:\.\d{3})+|\d+)([,.]\d{2})([+-]?)$")
        If Not m.Success Then Return ""
        Dim summa As String = Summana(m.Groups(2).Value & m.Groups(3).Value)
        If m.Groups(1).Value = "-" Or m.Groups(4).Value = "-" Then summa = "-" & summa
        Return summa
    End Function

    ''' <summary>
    ''' The reference of a line "VIITE 0000 1232" / "Viitenumero: RF..." / "Referens 1232" (without
    ''' leading zeros), or of a bare number that is a valid reference; "" otherwise.
    ''' </summary>
    Private Function nordea_viite(ByVal r As String) As String
        Dim m = System.Text.RegularExpressions.Regex.Match(r.Trim, "^(?:viitenumero|viite|referens|ref\.?)\s*:?\s*(.*)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim v As String = SisainenTrim(If(m.Success, m.Groups(1).Value, r.Trim)).ToUpper
        If v.StartsWith("RF") And fe_onkoviite(v) Then Return v
        If v = "" Or vainNumerot(v) <> v Then Return ""
        If m.Success OrElse fe_onkoviite(v) Then Return ilmanEtunollia(v)
        Return ""
    End Function

    ''' <summary>
    ''' For "selite siivoten": drops the leading transaction type ("Korttiosto", "Tilisiirto" ..),
    ''' card numbers ("4567********1234"), times ("14:05") and digit runs of four or more.
    ''' </summary>
    Private Function nordea_siivoaSelite(ByVal teksti As String) As String
        teksti = System.Text.RegularExpressions.Regex.Replace(teksti, "^(Korttiosto|Korttimaksu|Verkkomaksu|Tilisiirto|Viitemaksu|Viitesiirto|E-lasku|Pano|Nosto|Apple Pay|Google Pay)\s+", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim tulos As String = ""
        For Each sana In teksti.Split(" "c)
            If sana.Contains("*") Or System.Text.RegularExpressions.Regex.IsMatch(sana, "^(\d{1,2}[:.]\d{2}|\d{4,})$") Then Continue For
            If sana <> "" Then tulos = tulos & " " & sana
        Next
        Return tulos.Trim
    End Function

End Class
