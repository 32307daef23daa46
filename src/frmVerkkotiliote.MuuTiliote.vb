Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Muu tiliote 1: tapahtumarivi alkaa päiväyksellä (1.3.2026 tai 1.3.) ja päättyy
    ''' rahamäärään, otoissa miinusmerkki edessä ("-42,50"); välissä oleva teksti on selite.
    ''' </summary>
    Public Sub tulk_muu_tiliote()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rx As New System.Text.RegularExpressions.Regex("^(\d{1,2}\.\d{1,2}\.(?:\d{4})?) (.*?) ?([+-]?\d{1,3}(?: \d{3})*,\d{2})$")
        For i = 0 To UBound(rr)
            Dim m = rx.Match(rr(i).Trim)
            If Not m.Success Then Continue For
            Dim pvm As String = m.Groups(1).Value
            If pvm.EndsWith(".") Then pvm = pvm & txtVuosi.Text
            lisaaTapahtumarivi(pvm, m.Groups(2).Value, "", m.Groups(3).Value)
        Next
    End Sub

    ''' <summary>
    ''' Muu tiliote 2 (Visma-tyyppinen tiliotetuloste): kirjaus- ja arvopäivä, selite,
    ''' mahdollinen viitenumero ja rahamäärä, otoissa miinusmerkki perässä ("42,50-").
    ''' </summary>
    Public Sub tulk_vismamp20_tiliote()
        vismamp20_tulkitse(False)
    End Sub

    ''' <summary>
    ''' Muu tiliote K: kuten muu tiliote 2, mutta otot sulkeissa ("(42,50)").
    ''' </summary>
    Public Sub tulk_vismamp20_tiliote_sulkuinen()
        vismamp20_tulkitse(True)
    End Sub

    Private Sub vismamp20_tulkitse(ByVal sulkuinen As Boolean)
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(Chr(10))
        Dim rx As System.Text.RegularExpressions.Regex
        If sulkuinen Then
            rx = New System.Text.RegularExpressions.Regex("^(\d{1,2}\.\d{1,2}\.\d{2,4}) \d{1,2}\.\d{1,2}\.\d{2,4} (.*?) ?(\(?)(\d{1,3}(?: \d{3})*,\d{2})(\)?)$")
        Else
            rx = New System.Text.RegularExpressions.Regex("^(\d{1,2}\.\d{1,2}\.\d{2,4}) \d{1,2}\.\d{1,2}\.\d{2,4} (.*?) ?()(\d{1,3}(?: \d{3})*,\d{2})(-?)$")
        End If
        For i = 0 To UBound(rr)
            Dim m = rx.Match(rr(i).Trim)
            If Not m.Success Then Continue For
            If m.Groups(3).Value.Length <> m.Groups(5).Value.Length And sulkuinen Then Continue For
            Dim selite1 As String = m.Groups(2).Value
            Dim selite2 As String = ""
            ' Selitteen viimeinen sana on viitenumero, jos tarkiste täsmää
            Dim viite As String = fe_etsiSanaOik(selite1, 1, " ")
            If fe_onkoviite(viite) And viite.Length < selite1.Length Then
                selite2 = ilmanEtunollia(viite)
                selite1 = selite1.Substring(0, selite1.Length - viite.Length)
            End If
            Dim summa As String = SisainenTrim(m.Groups(4).Value)
            If m.Groups(5).Value <> "" Then summa = "-" & summa
            lisaaTapahtumarivi(m.Groups(1).Value, selite1, selite2, summa)
        Next
    End Sub

    ''' <summary>
    ''' KTL eli saapuvat viitemaksut (tiedoston sisältö liitettynä): määrämittaiset tietueet 0
    ''' (eräotsikko), 3 (viitesiirto) ja 5 (suoraveloitus), 9 (summatietue). Maksu kirjataan
    ''' panoksi, oikaisu (oikaisutunnus 1) otoksi; maksajan nimi selitteeksi 1, viite selitteeksi 2.
    ''' </summary>
    Public Sub tulk_ktl()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(Chr(10))
        For Each r In rr
            Dim rivi As String = r.PadRight(90)
            If (rivi.StartsWith("3") Or rivi.StartsWith("5")) And vainNumerot(rivi.Substring(15, 12)) = rivi.Substring(15, 12) Then
                Dim ppvm As String = rivi.Substring(15, 6) ' kirjauspäivä VVKKPP
                Dim pvm As String = CInt(ppvm.Substring(4, 2)) & "." & CInt(ppvm.Substring(2, 2)) & "." & (2000 + CInt(ppvm.Substring(0, 2)))
                Dim viite As String = ilmanEtunollia(rivi.Substring(43, 20).Trim)
                Dim nimi As String = rivi.Substring(63, 12).Trim
                Dim sentit As Long = CLng(rivi.Substring(77, 10))
                Dim summa As String = (sentit \ 100) & "," & (sentit Mod 100).ToString("00")
                If rivi.Substring(87, 1) = "1" Then summa = "-" & summa
                lisaaTapahtumarivi(pvm, nimi, viite, summa)
            End If
        Next
    End Sub

End Class
