Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ' Tiliotteen summa: etumerkki edessä tai perässä, välilyönti tuhaterottimena ("+1 234,50", "42,50-").
    Private Const OP_SUMMA As String = "[+-]?\d{1,3}(?:[ \u00A0]?\d{3})*,\d{2}[+-]?"

    ''' <summary>
    ''' Päiväys muotoon d.m.yyyy: "02.03.2026", "2.3.26", "02.03." (vuosi txtVuosista), "2026-03-02",
    ''' englanninkielisen otteen "03/02/2026" (kk/pp/vvvv) ja ppkk:lla "0203". Muu teksti antaa "".
    ''' </summary>
    Private Function op_pvm(ByVal teksti As String, Optional ByVal ppkk As Boolean = False) As String
        Dim t As String = teksti.Trim
        Dim p, k, v As String
        If ppkk And t Like "####" Then
            p = t.Substring(0, 2) : k = t.Substring(2) : v = ""
        ElseIf t Like "#*/#*/####" Then
            k = fe_etsiSana(t, 1, "/") : p = fe_etsiSana(t, 2, "/") : v = fe_etsiSana(t, 3, "/")
        ElseIf onkoPaivamaaraMuotoa(t) Then
            If t.Contains("-") Then
                v = fe_etsiSana(t, 1, "-") : k = fe_etsiSana(t, 2, "-") : p = fe_etsiSana(t, 3, "-")
            Else
                p = fe_etsiSana(t, 1, ".") : k = fe_etsiSana(t, 2, ".") : v = fe_etsiSana(t, 3, ".")
            End If
        Else
            Return ""
        End If
        If v = "" Then v = txtVuosi.Text.Trim
        If v.Length = 2 Then v = "20" & v
        If Val(p) < 1 Or Val(p) > 31 Or Val(k) < 1 Or Val(k) > 12 Or v.Length <> 4 Then Return ""
        Return Val(p) & "." & Val(k) & "." & v
    End Function

    ''' <summary>
    ''' Etumerkillinen summa luvuksi: "+150,00", "-1 234,50", "42,50-", "-42.50", "1,234.50", "150 €".
    ''' Teksti, jossa ei ole lukua, antaa 0.
    ''' </summary>
    Private Function op_arvo(ByVal teksti As String) As Double
        Dim t As String = teksti.Replace(ChrW(160), "").Replace("€", "").Replace("EUR", "").Replace("'", "").Trim
        Dim merkki As Integer = 1
        If t.EndsWith("-") Then merkki = -1
        Return merkki * fe_yleisVal(t.TrimEnd("-"c, "+"c).TrimStart("+"c))
    End Function

    ''' <summary>
    ''' Kotimaisesta viitenumerosta välit ja etunollat pois; RF-viite ja viestiteksti sellaisinaan.
    ''' </summary>
    Private Function op_viite(ByVal teksti As String) As String
        Dim v As String = SisainenTrim(teksti.Replace("'", ""))
        If v <> "" And vainNumerot(v) = v Then Return ilmanEtunollia(v)
        Return teksti.Replace("'", "").Trim
    End Function

    ''' <summary>
    ''' Lisää tapahtumarivin: pano omalle tilille debetiin ja "????" kreditiin, otto toisin päin.
    ''' erittely 1 = eriteltävän tapahtuman päärivi (vastapuoli "****"), 2 = sen erittelyrivi (oma
    ''' puoli "****"). omaTili korvaa txtTilin (myyntisaamiset). Nollasumma tai päiväyksetön ei lisää riviä.
    ''' </summary>
    Private Sub op_lisaaRivi(ByVal pvm As String, ByVal selite1 As String, ByVal selite2 As String, ByVal maara As Double, Optional ByVal erittely As Integer = 0, Optional ByVal omaTili As String = Nothing)
        If pvm = "" Or maara = 0 Then Exit Sub
        If omaTili Is Nothing Then omaTili = txtTili.Text
        Dim debet As String = omaTili, kredit As String = "????"
        If erittely = 1 Then kredit = "****"
        If erittely = 2 Then debet = "****"
        If maara < 0 Then
            Dim apu As String = debet : debet = kredit : kredit = apu
        End If
        selite2 = selite2.Trim
        If selite2.Length > 30 Then selite2 = selite2.Substring(0, 30)
        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1.Trim, selite2, debet, kredit, Format(Math.Abs(maara), "0.00").Replace(".", ","))
    End Sub

    ''' <summary>
    ''' OP:n csv- ja tab-tiedostojen yhteinen luku. Sarakkeet haetaan otsikkoriviltä (pvmSarake eli
    ''' Kirjauspäivä, Määrä tai Summa, Saaja/Maksaja tai Asiakas, Selitys, Viite, Viesti); otsikkoa
    ''' edeltävät tiliotteen tietorivit ohitetaan. Lainausmerkit poistetaan, eikä niiden sisällä oleva
    ''' erotin katkaise kenttää. erittely 2: MAKSUPALVELU-tapahtuman perässä tulevat päiväyksettömät
    ''' rivit ovat sen erittelyä.
    ''' </summary>
    Private Sub op_csvTapahtumat(ByVal erotin As String, Optional ByVal erittely As Integer = 0, Optional ByVal pvmSarake As String = "kirjausp", Optional ByVal omaTili As String = Nothing)
        Dim sPvm As Integer = -1, sMaara As Integer = -1, sNimi As Integer = -1, sSelitys As Integer = -1, sViite As Integer = -1, sViesti As Integer = -1
        Dim paaPvm As String = ""
        For Each rivi As String In txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
            Dim k() As String = System.Text.RegularExpressions.Regex.Split(rivi, System.Text.RegularExpressions.Regex.Escape(erotin) & "(?=(?:[^""]*""[^""]*"")*[^""]*$)")
            For i As Integer = 0 To UBound(k)
                k(i) = k(i).Trim.Trim(""""c).Trim
            Next
            If sPvm < 0 Or sMaara < 0 Then 'otsikkoriviä haetaan
                For i As Integer = 0 To UBound(k)
                    Dim o As String = k(i).ToLower
                    If o.StartsWith(pvmSarake) Then sPvm = i
                    If o.StartsWith("määrä") Or o.StartsWith("summa") Then sMaara = i
                    If o.StartsWith("saaja/maksaja") Or o = "asiakas" Then sNimi = i
                    If o.StartsWith("selit") Then sSelitys = i
                    If o.StartsWith("viite") Then sViite = i
                    If o.StartsWith("viesti") Then sViesti = i
                Next
                Continue For
            End If
            Dim kentta = Function(i As Integer) If(i >= 0 AndAlso i <= UBound(k), k(i), "")
            Dim nimi As String = kentta(sNimi), selitys As String = kentta(sSelitys)
            If nimi = "" Then nimi = selitys
            Dim viite As String = op_viite(kentta(sViite))
            If viite = "" Then viite = kentta(sViesti).Replace("Viesti:", "").Trim
            Dim pvm As String = op_pvm(kentta(sPvm))
            If pvm <> "" Then
                Dim paarivi As Boolean = erittely = 2 And selitys.ToUpper.Contains("MAKSUPALVELU")
                op_lisaaRivi(pvm, nimi, viite, op_arvo(kentta(sMaara)), If(paarivi, 1, 0), omaTili)
                paaPvm = If(paarivi, pvm, "")
            ElseIf paaPvm <> "" Then
                op_lisaaRivi(paaPvm, nimi, viite, op_arvo(kentta(sMaara)), 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maalattujen tapahtumarivien yhteinen luku: rivi jaetaan kenttiin erotin-lausekkeella ja
    ''' ensimmäinen kenttä on kirjauspäivä. Muista kentistä päiväys (arvopäivä) ja arkistointitunnus
    ''' ohitetaan, ensimmäinen summa on määrä, Viite/Viesti-alkuinen tai viitenumeroksi kelpaava kenttä
    ''' menee Selite2:een, ensimmäinen tekstikenttä on saaja/maksaja ja toinen selitys. erittely 2:
    ''' MAKSUPALVELU-rivin perässä tulevat päiväyksettömät rivit ovat sen erittelyä.
    ''' </summary>
    Private Sub op_kenttaTapahtumat(ByVal rivit As IEnumerable(Of String), ByVal erotin As String, Optional ByVal erittely As Integer = 0)
        Dim paaPvm As String = ""
        For Each rivi As String In rivit
            Dim k() As String = System.Text.RegularExpressions.Regex.Split(rivi.Trim, erotin)
            Dim pvm As String = op_pvm(k(0))
            Dim nimi As String = "", selitys As String = "", viite As String = "", summa As String = ""
            For i As Integer = If(pvm = "", 0, 1) To UBound(k)
                Dim t As String = k(i).Trim
                If t = "" Or op_pvm(t) <> "" Or t Like "*#/#*" Then
                    'arvopäivä tai arkistointitunnus
                ElseIf summa = "" And System.Text.RegularExpressions.Regex.IsMatch(t, "^" & OP_SUMMA & "( ?€| EUR)?$") Then
                    summa = t
                ElseIf t.StartsWith("Viite") Or t.StartsWith("Viesti") Then
                    viite = op_viite(System.Text.RegularExpressions.Regex.Replace(t, "^(Viitenumero|Viite|Viesti):? *", ""))
                ElseIf fe_onkoviite(t) Then
                    viite = op_viite(t)
                ElseIf nimi = "" Then
                    nimi = t
                ElseIf selitys = "" Then
                    selitys = t
                End If
            Next
            If nimi = "" Then nimi = selitys
            If pvm <> "" Then
                Dim paarivi As Boolean = erittely = 2 And (nimi & selitys).ToUpper.Contains("MAKSUPALVELU")
                op_lisaaRivi(pvm, nimi, viite, op_arvo(summa), If(paarivi, 1, 0))
                paaPvm = If(paarivi, pvm, "")
            ElseIf paaPvm <> "" Then
                op_lisaaRivi(paaPvm, nimi, viite, op_arvo(summa), 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Yhdistää maalauksen, jossa taulukon solut tulevat kukin omalle rivilleen, sarkaineroteltaviksi
    ''' tapahtumariveiksi: päiväys aloittaa tapahtuman, ja sitä heti seuraava päiväys (arvopäivä) kuuluu samaan.
    ''' </summary>
    Private Function op_yhdistaSolut() As List(Of String)
        Dim tulos As New List(Of String)
        Dim edellinenPvm As Boolean = False
        For Each rivi As String In txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
            Dim t As String = rivi.Trim
            If t = "" Then Continue For
            Dim onPvm As Boolean = op_pvm(t) <> ""
            If onPvm And Not edellinenPvm Then
                tulos.Add(t)
            ElseIf tulos.Count > 0 Then
                tulos(tulos.Count - 1) &= vbTab & t
            End If
            edellinenPvm = onPvm
        Next
        Return tulos
    End Function

    ''' <summary>
    ''' Tiliotteiden yhteinen luku. kaava tunnistaa tapahtuman aloitusrivin ja antaa ryhmät pvm ja summa
    ''' sekä mahdolliset selitys ja nimi. Seuraavat rivit seuraavaan aloitusriviin tai saldoriviin asti
    ''' ovat lisätietoja: ensimmäinen tavallinen rivi on saaja/maksaja, tilinumerorivi ohitetaan,
    ''' Viite/Reference-rivin numero (tai seuraava rivi) menee Selite2:een, muuten Viesti/Message-rivin
    ''' teksti; "Saaja/Maksaja:"- ja "Selitys:"-rivit luetaan sellaisinaan. erittely 2: NETS- ja
    ''' MAKSUPALVELU-tapahtuman "teksti summa" -rivit kirjataan erittelyriveiksi. seliteKakkoseen:
    ''' Selite1 on selitys ja saaja/maksaja menee Selite2:een.
    ''' </summary>
    Private Sub op_tiliote(ByVal kaava As String, Optional ByVal erittely As Integer = 0, Optional ByVal ppkk As Boolean = False, Optional ByVal seliteKakkoseen As Boolean = False)
        kaava = kaava.Replace("SUMMA", OP_SUMMA)
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim i As Integer = 0
        Do While i <= UBound(rivit)
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(rivit(i).Trim, kaava)
            i += 1
            If Not m.Success Then Continue Do
            Dim pvm As String = op_pvm(m.Groups("pvm").Value, ppkk)
            Dim selitys As String = m.Groups("selitys").Value.Trim
            Dim nimi As String = m.Groups("nimi").Value.Trim
            Dim viite As String = "", viesti As String = ""
            Dim erittelyt As New List(Of String())
            Do While i <= UBound(rivit)
                Dim t As String = rivit(i).Trim
                If System.Text.RegularExpressions.Regex.IsMatch(t, kaava) Or t.ToUpper.StartsWith("SALDO") Or t.StartsWith("Balance") Then Exit Do
                i += 1
                Dim ot = System.Text.RegularExpressions.Regex.Match(t, "^(Viitenumero|Viite|VIITE|Reference|Viesti|VIESTI|Message|Saaja/Maksaja|Selitys)\b:? *(.*)$")
                Dim erm = System.Text.RegularExpressions.Regex.Match(t, "^(.+?) +(" & OP_SUMMA & ")$")
                If t = "" Or System.Text.RegularExpressions.Regex.IsMatch(t, "^[A-Z]{2}\d{2} ?\d{4}") Then
                    'tyhjä rivi tai tilinumero
                ElseIf ot.Success Then
                    Dim arvo As String = ot.Groups(2).Value.Trim
                    If arvo = "" And i <= UBound(rivit) Then arvo = rivit(i).Trim : i += 1
                    Select Case ot.Groups(1).Value.ToLower
                        Case "viitenumero", "viite", "reference" : viite = op_viite(arvo)
                        Case "viesti", "message" : viesti = arvo
                        Case "selitys" : selitys = arvo
                        Case Else : nimi = arvo
                    End Select
                ElseIf erittely = 2 And erm.Success And ((nimi & " " & selitys).ToUpper.Contains("NETS") Or selitys.ToUpper.Contains("MAKSUPALVELU")) Then
                    erittelyt.Add(New String() {erm.Groups(1).Value, erm.Groups(2).Value})
                ElseIf nimi = "" Then
                    nimi = t
                End If
            Loop
            If viite = "" Then viite = viesti
            Dim selite1 As String = nimi
            If selite1 = "" Then selite1 = selitys
            If seliteKakkoseen Then
                selite1 = selitys : viite = nimi
            End If
            op_lisaaRivi(pvm, selite1, viite, op_arvo(m.Groups("summa").Value), If(erittelyt.Count > 0, 1, 0))
            For Each e As String() In erittelyt
                op_lisaaRivi(pvm, e(0), "", op_arvo(e(1)), 2)
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Asiakkaan tulostama englanninkielinen tiliote (Bank statement - Current account): rivillä
    ''' "03/02/2026 03/02/2026 CREDIT TRANSFER +1,150.00" (kk/pp/vvvv, desimaalipiste), seuraavilla
    ''' riveillä saaja/maksaja, tilinumero, "Reference" ja "Message". tapa 2: Selite1 on tapahtuman
    ''' laji ja saaja/maksaja menee Selite2:een; muuten Selite1 on saaja/maksaja ja Selite2 viite.
    ''' </summary>
    Public Sub tulk_op_OP20260415US(ByVal tapa As Integer)
        op_tiliote("^(?<pvm>\d{1,2}/\d{1,2}/\d{4}) +\d{1,2}/\d{1,2}/\d{4} +(?<selitys>.+?) +(?<summa>[+-][\d,]*\d\.\d{2})$", 0, False, tapa = 2)
    End Sub

    ''' <summary>
    ''' Asiakkaan tulostama yritystilin tiliote: rivillä "02.03. 02.03. 710 TILISIIRTO 150,00+"
    ''' (vuosi txtVuosista, etumerkki summan perässä), seuraavilla saaja/maksaja, tilinumero ja
    ''' "Viite"/"Viesti". tapa 2: NETS-tilityksen korttilaji- ja palvelumaksurivit ("VISA 60,00")
    ''' eritellään omiksi riveikseen "****"-vastapuolin.
    ''' </summary>
    Public Sub tulk_op_tulostettu_asiakkalla_yritystili(ByVal tapa As Integer)
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.) +\d{1,2}\.\d{1,2}\. +(?<selitys>.+?) +(?<summa>SUMMA)$", tapa)
    End Sub

    ''' <summary>
    ''' Asiakkaan tulostama yritystilin tiliote, malli 2: rivillä kirjaus- ja arvopäivä vuosineen,
    ''' arkistointitunnus, selitys ja etumerkillinen summa ("02.03.2026 02.03.2026 260302593497
    ''' TILISIIRTO +150,00"), seuraavilla riveillä saaja/maksaja ja viite tai viesti.
    ''' </summary>
    Public Sub tulk_op_tulostettu_asiakkalla_yritystili2(ByVal tapa As Integer)
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +\d{1,2}\.\d{1,2}\.\d{4} +\S*\d{6}\S* +(?<selitys>.+?) +(?<summa>SUMMA)$", tapa)
    End Sub

    ''' <summary>
    ''' Yrityksen OP-verkkopalvelun tilitapahtumat maalattuna: rivi tapahtumaa kohden, solut sarkaimin
    ''' (kirjauspäivä, arvopäivä, saaja/maksaja, selitys, määrä, viite tai viesti).
    ''' </summary>
    Public Sub tulk_op_yr_tapmaal()
        op_kenttaTapahtumat(txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf), vbTab)
    End Sub

    ''' <summary>
    ''' Yrityksen OP-verkkopalvelun tilitapahtumat maalattuna selaimella, joka antaa taulukon jokaisen
    ''' solun omalle rivilleen: kirjauspäivä, arvopäivä, saaja/maksaja, selitys, määrä, viite.
    ''' </summary>
    Public Sub tulk_op_yr_tapmaal_selain_2()
        op_kenttaTapahtumat(op_yhdistaSolut(), vbTab)
    End Sub

    ''' <summary>
    ''' Yrityksen OP-verkkopalvelun uusi tapahtumalista maalattuna: päiväotsikko ("Maanantai 2.3.2026"
    ''' tai pelkkä päiväys) ja sen alla tapahtumat riveittäin: saaja/maksaja, laji, mahdollinen
    ''' "Viite"/"Viesti"-rivi ja summa ("+150,00 €", "-42,50 €").
    ''' </summary>
    Public Sub tulk_op_yr_tapmaal_selain_3()
        Dim pvm As String = "", viite As String = ""
        Dim tekstit As New List(Of String)
        For Each rivi As String In txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
            Dim t As String = rivi.Trim
            If t = "" Then Continue For
            If op_pvm(fe_etsiSanaOik(t, 1, " ")) <> "" Then
                pvm = op_pvm(fe_etsiSanaOik(t, 1, " "))
                tekstit.Clear() : viite = ""
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(t, "^" & OP_SUMMA & "( ?€)?$") Then
                If tekstit.Count > 0 Then op_lisaaRivi(pvm, tekstit(0), viite, op_arvo(t))
                tekstit.Clear() : viite = ""
            ElseIf t.StartsWith("Viite") Or t.StartsWith("Viesti") Then
                viite = op_viite(System.Text.RegularExpressions.Regex.Replace(t, "^(Viitenumero|Viite|Viesti):? *", ""))
            Else
                tekstit.Add(t)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Yrityksen OP-verkkopalvelun tilitapahtumat csv-tiedostona: puolipiste-erotin, otsikkorivi
    ''' "Kirjauspäivä;Arvopäivä;Määrä EUROA;Laji;Selitys;Saaja/Maksaja;Saajan tilinumero ja pankin
    ''' BIC;Viite;Viesti;Arkistointitunnus", summat etumerkein ("+150,00").
    ''' </summary>
    Public Sub tulk_op_tapahtumat_csv()
        op_csvTapahtumat(";")
    End Sub

    ''' <summary>
    ''' OP-verkkopalvelun verkkotiliote csv-tiedostona: alussa tiliotteen tietorivit (tilinumero,
    ''' ajanjakso, saldot), sitten puolipisteerotteinen otsikkorivi Kirjauspäivä … Määrä … Viite
    ''' … Viesti ja tapahtumat.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_csv()
        op_csvTapahtumat(";")
    End Sub

    ''' <summary>
    ''' Verkkotiliote csv, muoto 2: pilkkuerotin, kentät lainausmerkeissä ja summat desimaalipistein
    ''' ("Kirjauspäivä","Määrä EUROA",…; "-42.50").
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_csv_muoto2()
        op_csvTapahtumat(",")
    End Sub

    ''' <summary>
    ''' Verkkotiliotteen csv, joka on avattu Macin Numbersissa ja viety uudelleen csv:ksi: puolipiste-
    ''' erotin, kentät voivat olla lainausmerkeissä, päiväykset "2.3.2026" ja summista puuttuvat
    ''' loppunollat ("150", "-42,5").
    ''' </summary>
    Public Sub tulk_op_mac_numbers_csv()
        op_csvTapahtumat(";")
    End Sub

    ''' <summary>
    ''' Verkkotiliote csv, jossa on maksupalvelun tapahtumia: MAKSUPALVELU-veloitusta seuraavat rivit,
    ''' joilla ei ole kirjauspäivää, ovat sen yksittäisiä maksuja. Ne eritellään omiksi riveikseen
    ''' "****"-vastapuolin; muuten kuin tulk_op_yr_tiliote_csv.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_csv_maksupalvelu()
        op_csvTapahtumat(";", 2)
    End Sub

    ''' <summary>
    ''' Verkkotiliote pdf maalattuna, tyyppi K: rivillä kirjauspäivä, saaja/maksaja ja etumerkillinen
    ''' summa ("02.03.2026 ASIAKAS OY +150,00"), seuraavilla riveillä "Viite"/"Viesti".
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppiK()
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +(?<nimi>.+?) +(?<summa>SUMMA)$")
    End Sub

    ''' <summary>
    ''' Vanha verkkotiliote pdf maalattuna, tyyppi 0: päiväykset ppkk ("0203 0203 TILISIIRTO 150,00+",
    ''' vuosi txtVuosista, etumerkki summan perässä), seuraavilla riveillä saaja/maksaja ja "VIITE".
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppi0()
        op_tiliote("^(?<pvm>\d{4}) +\d{4} +(?<selitys>.+?) +(?<summa>SUMMA)$", 0, True)
    End Sub

    ''' <summary>
    ''' Verkkotiliote pdf maalattuna: rivillä kirjaus- ja arvopäivä, selitys ja etumerkillinen summa
    ''' ("02.03.2026 02.03.2026 TILISIIRTO +150,00"), seuraavilla saaja/maksaja, tilinumero ja
    ''' "Viite:"/"Viesti:".
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf()
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +\d{1,2}\.\d{1,2}\.\d{4} +(?<selitys>.+?) +(?<summa>SUMMA)$")
    End Sub

    ''' <summary>
    ''' Verkkotiliote pdf maalattuna, tyyppi 2: rivillä päiväykset ilman vuotta, lajikoodi, selitys ja
    ''' summa ("02.03. 02.03. 106 TILISIIRTO +150,00"; vuosi txtVuosista), seuraavilla saaja/maksaja ja viite.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppi2()
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.) +\d{1,2}\.\d{1,2}\. +\d{3} +(?<selitys>.+?) +(?<summa>SUMMA)$")
    End Sub

    ''' <summary>
    ''' Verkkotiliote pdf maalattuna, tyyppi 6: rivillä vain kirjauspäivä ja summa ("02.03.2026 +150,00"),
    ''' tiedot seuraavilla nimetyillä riveillä "Saaja/Maksaja:", "Selitys:", "Viite:" ja "Viesti:".
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_pdf_tyyppi6()
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +(?<summa>SUMMA)$")
    End Sub

    ''' <summary>
    ''' Kultalinkin tiliote maalattuna: tasalevyiset sarakkeet, välissä vähintään kaksi välilyöntiä
    ''' (kirjauspäivä, arvopäivä, arkistointitunnus, saaja/maksaja, selitys, viite, määrä).
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_kultalinkki()
        op_kenttaTapahtumat(txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf), " {2,}|\t")
    End Sub

    ''' <summary>
    ''' Kultalinkin tiliote maalattuna kuten tulk_op_yr_tiliote_kultalinkki, mutta MAKSUPALVELU-veloitusta
    ''' seuraavat sisennetyt päiväyksettömät rivit (saaja, viite, määrä) eritellään "****"-vastapuolin.
    ''' </summary>
    Public Sub tulk_op_yr_tiliote_kultalinkki_maksupalvelu()
        op_kenttaTapahtumat(txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf), " {2,}|\t", 2)
    End Sub

    ''' <summary>
    ''' Kultalinkistä tallennetut tapahtumat sarkaineroteltuna tiedostona: otsikkorivi (Kirjauspäivä,
    ''' Arvopäivä, Määrä, Laji, Selitys, Saaja/Maksaja, Viite, Viesti …) ja tapahtuma riviä kohden.
    ''' </summary>
    Public Sub tulk_kultalinkki_tab()
        op_csvTapahtumat(vbTab)
    End Sub

    ''' <summary>
    ''' OP-verkkopalvelun (henkilöasiakas) tilitapahtumat maalattuna: rivi tapahtumaa kohden, solut
    ''' sarkaimin (kirjauspäivä, saaja/maksaja, selitys, määrä, viite tai viesti).
    ''' </summary>
    Public Sub tulk_op_hlo_tapmaal()
        op_kenttaTapahtumat(txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf), vbTab)
    End Sub

    ''' <summary>
    ''' OP-verkkopalvelun (henkilöasiakas) tilitapahtumat maalattuna selaimella, joka antaa jokaisen
    ''' solun omalle rivilleen: kirjauspäivä, saaja/maksaja, selitys, määrä, viite.
    ''' </summary>
    Public Sub tulk_op_hlo_tapmaal_selain2()
        op_kenttaTapahtumat(op_yhdistaSolut(), vbTab)
    End Sub

    ''' <summary>
    ''' Henkilöasiakkaan verkkotiliote pdf maalattuna, tyyppi 3: rivillä kirjauspäivä lyhyin vuosin,
    ''' summa ja selitys ("02.03.26 +150,00 TILISIIRTO"), seuraavilla saaja/maksaja ja viite tai viesti.
    ''' </summary>
    Public Sub tulk_op_hlo_tiliote_pdf_tyyppi3()
        op_tiliote("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{2}) +(?<summa>SUMMA) +(?<selitys>.+)$")
    End Sub

    ''' <summary>
    ''' Laskutuksen Myyntilaskut.csv (puolipiste-erotin; Laskunumero, Asiakas, Laskun päiväys, Eräpäivä,
    ''' Maksupäivä, Viitenumero, Summa). tapa 1: maksetut laskut maksupäivän mukaan tilille tulleina
    ''' panoina. tapa 2: laskut laskun päiväyksellä myyntireskontraan (debet txtMyyntisaamistili tai
    ''' "****"), gTulkinnanTyyppi "myynti".
    ''' </summary>
    Public Sub tulk_op_csv(ByVal tapa As Integer)
        If tapa = 2 Then
            gTulkinnanTyyppi = "myynti"
            Dim saamiset As String = txtMyyntisaamistili.Text.Trim
            If saamiset = "" Then saamiset = "****"
            op_csvTapahtumat(";", 0, "laskun p", saamiset)
        Else
            op_csvTapahtumat(";", 0, "maksup")
        End If
    End Sub

    ''' <summary>
    ''' Yrityksen verkkopankin csv 9/2024 alkaen: puolipiste-erotin, otsikkorivi Kirjauspäivä;Arvopäivä;
    ''' Määrä EUROA;Laji;Selitys;Saaja/Maksaja;Saajan tilinumero;Saajan pankin BIC;Viite;Viesti;
    ''' Arkistointitunnus, päiväykset "2026-03-02" ja summat desimaalipistein ("-42.50"). tapa 1 ainoa.
    ''' </summary>
    Public Sub tulk_op_csv2(ByVal tapa As Integer)
        op_csvTapahtumat(";")
    End Sub

End Class
