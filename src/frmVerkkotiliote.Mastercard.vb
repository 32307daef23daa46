Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the Mastercard bill saved as a text file: fixed columns, a row starting with the
    ''' purchase and booking dates as ddmm ("0203 0403"), then the description, the place after two
    ''' or more spaces, and the amount last; a payment or refund has a minus after (or before) it.
    ''' </summary>
    Public Sub tulk_mastercard_lasku_txt()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, paivays, summa, teksti As String
        Dim osat() As String
        Dim miinus As Boolean

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            paivays = tapahtumanPaivays(" " & rivi & " ")
            If paivays = "" Or fe_etsiSana(rivi, 1, " ") <> paivays Then Continue For
            miinus = rivi.EndsWith("-")
            If miinus Then rivi = rivi.Substring(0, rivi.Length - 1).TrimEnd
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If summa = "" Then Continue For
            If miinus Then summa = "-" & summa
            ' Päiväykset (ddmm) pois tekstin alusta
            teksti = fe_ErotaRahasummaJaTeksti(rivi, 1).Substring(4).Trim
            If tapahtumanPaivays(" " & teksti & " ") = fe_etsiSana(teksti, 1, " ") Then teksti = teksti.Substring(4).Trim
            osat = System.Text.RegularExpressions.Regex.Split(teksti, " {2,}")
            teksti = ""
            For j = 1 To UBound(osat)
                teksti = (teksti & " " & osat(j)).Trim
            Next
            rivi_etumerkista(Val(paivays.Substring(0, 2)) & "." & Val(paivays.Substring(2, 2)) & "." & txtVuosi.Text, osat(0), teksti, summa, False)
        Next
    End Sub

    ''' <summary>
    ''' Reads the Nordea Business Card bill painted from the pdf: one row per line,
    ''' "02.03. 04.03. KAUPPA OY HELSINKI 12,50", purchase and booking dates without the year, the
    ''' amount last with a minus after it for a payment or refund.
    ''' </summary>
    Public Sub tulk_mastercard_nordea_business_card_maalaamalla()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, pvm, summa, teksti As String
        Dim miinus As Boolean

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            pvm = fe_etsiSana(rivi, 1, " ")
            If Not onkoPaivamaaraMuotoa(pvm) Or Not pvm.EndsWith(".") Then Continue For
            miinus = rivi.EndsWith("-")
            If miinus Then rivi = rivi.Substring(0, rivi.Length - 1).TrimEnd
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If summa = "" Then Continue For
            If miinus Then summa = "-" & summa
            teksti = fe_ErotaRahasummaJaTeksti(rivi, 1).Trim.Substring(pvm.Length).Trim
            ' Kirjauspäivä pois selitteen alusta
            If onkoPaivamaaraMuotoa(fe_etsiSana(teksti, 1, " ")) Then teksti = teksti.Substring(fe_etsiSana(teksti, 1, " ").Length).Trim
            rivi_etumerkista(Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & txtVuosi.Text, teksti, "", summa, False)
        Next
    End Sub

    ''' <summary>
    ''' Reads the newer Nordea Business Card bill painted from the pdf (malli 2): a row
    ''' "02.03.2026 04.03.2026 KAUPPA OY 12,50" (a payment with a minus before the amount),
    ''' followed by a line with the place and country, which goes to Selite2.
    ''' </summary>
    Public Sub tulk_mastercard_nordea_business_card_maalaamalla_2()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, pvm, summa, teksti, paikka As String

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            pvm = fe_etsiSana(rivi, 1, " ")
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue For
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If summa = "" Then Continue For
            teksti = fe_ErotaRahasummaJaTeksti(rivi, 1).Trim.Substring(pvm.Length).Trim
            If onkoPaivamaaraMuotoa(fe_etsiSana(teksti, 1, " ")) Then teksti = teksti.Substring(fe_etsiSana(teksti, 1, " ").Length).Trim
            ' Seuraava rivi on paikkakunta, jos se ei ole uusi tapahtuma eikä summarivi
            paikka = ""
            If i < UBound(rivit) Then
                paikka = rivit(i + 1).Trim
                If onkoPaivamaaraMuotoa(fe_etsiSana(paikka, 1, " ")) Or fe_erotarahasumma_norm(paikka) <> "" Then paikka = ""
            End If
            rivi_etumerkista(Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, "."), teksti, paikka, summa, False)
        Next
    End Sub

    ''' <summary>
    ''' Reads Nordea Business Card transactions painted from the netbank's card view (malli 3):
    ''' tab-separated "02.03.2026 | KAUPPA OY | HELSINKI | -12,50", the amount with the account's
    ''' sign, so a purchase is negative and a payment to the card positive.
    ''' </summary>
    Public Sub tulk_mastercard_nordea_business_card_maalaamalla3()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim kentat() As String
        Dim pvm, summa As String

        For i = 0 To UBound(rivit)
            kentat = rivit(i).Trim.Split(vbTab)
            pvm = kentat(0).Trim
            If UBound(kentat) < 2 Or Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue For
            summa = fe_erotarahasumma_norm(kentat(UBound(kentat)))
            If summa = "" Then Continue For
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            If UBound(kentat) > 2 Then
                rivi_etumerkista(pvm, kentat(1).Trim, kentat(2).Trim, summa, True)
            Else
                rivi_etumerkista(pvm, kentat(1).Trim, "", summa, True)
            End If
        Next
    End Sub

End Class
