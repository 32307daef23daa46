Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Eurocard's csv of card transactions: semicolon-separated
    ''' "Ostopäivä;Kirjauspäivä;Selite;Paikkakunta;Valuutta;Alkuperäinen summa;Summa EUR", dates
    ''' dd.mm.yyyy, the euro amount last. A purchase is positive, a payment to the card negative.
    ''' </summary>
    Public Sub tulk_eurocard_csv()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim kentat() As String
        Dim pvm, summa As String

        For i = 0 To UBound(rivit)
            kentat = rivit(i).Split(";")
            If UBound(kentat) < 3 Then Continue For
            pvm = kentat(0).Trim
            ' Otsikkorivi ohitetaan: tapahtumarivi alkaa ostopäivällä
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue For
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            summa = kentat(UBound(kentat)).Trim
            rivi_etumerkista(pvm, kentat(2).Trim, kentat(3).Trim, summa, False)
        Next
    End Sub

    ''' <summary>
    ''' Reads Eurocard's newer csv (muoto 2): comma-separated with every field in quotes,
    ''' "Tapahtumapäivä","Kirjauspäivä","Selite","Summa","Valuutta", dates yyyy-mm-dd and a point
    ''' as the decimal mark. The amount has the account's sign: a purchase is negative.
    ''' </summary>
    Public Sub tulk_eurocard_csv_muoto2()
        Dim kentat() As String
        Dim pvm As String
        Dim jasennin As New FileIO.TextFieldParser(New System.IO.StringReader(txtLahdeAineisto.Text))
        jasennin.SetDelimiters(",")
        jasennin.HasFieldsEnclosedInQuotes = True

        Do While Not jasennin.EndOfData
            kentat = jasennin.ReadFields()
            If UBound(kentat) < 3 Then Continue Do
            pvm = kentat(0).Trim
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length <> 10 Then Continue Do
            ' 2026-03-02 ==> 2.3.2026
            pvm = Val(fe_etsiSana(pvm, 3, "-")) & "." & Val(fe_etsiSana(pvm, 2, "-")) & "." & fe_etsiSana(pvm, 1, "-")
            rivi_etumerkista(pvm, kentat(2).Trim, "", kentat(3), True)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the transaction rows of the Eurocard e-invoice visualisation painted in Aktia's
    ''' netbank with IE: every cell on a line of its own, a row starting with the purchase date
    ''' (dd.mm.yyyy), then the description and the place, and ending with a line that holds only
    ''' the amount (a payment to the card negative).
    ''' </summary>
    Public Sub tulk_eurocard_elasku_visualisointi_Aktia_ie()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim pvm, selite, selite2, rivi As String
        Dim i As Integer = 0

        Do While i <= UBound(rivit)
            pvm = rivit(i).Trim
            i = i + 1
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue Do
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            selite = ""
            selite2 = ""
            ' Selitteen ja paikkakunnan rivit luetaan rahamäärän riviin asti. Kirjauspäivän rivi ohitetaan.
            Do While i <= UBound(rivit)
                rivi = rivit(i).Trim
                i = i + 1
                If rivi = "" Or onkoPaivamaaraMuotoa(rivi) Then Continue Do
                If fe_erotarahasumma_norm(rivi) = SisainenTrim(rivi) Then
                    rivi_etumerkista(pvm, selite, selite2, rivi, False)
                    Exit Do
                End If
                If selite = "" Then
                    selite = rivi
                Else
                    selite2 = (selite2 & " " & rivi).Trim
                End If
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Reads the transaction rows of the Eurocard e-invoice visualisation painted in Aktia's
    ''' netbank with Chrome: one row per line, the cells separated by tabs: purchase date
    ''' (dd.mm.yyyy), booking date, description, place and amount (a payment to the card negative).
    ''' </summary>
    Public Sub tulk_eurocard_elasku_visualisointi_Aktia_chrome()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim kentat() As String
        Dim pvm, selite, selite2, summa As String

        For i = 0 To UBound(rivit)
            kentat = rivit(i).Trim.Split(vbTab)
            pvm = kentat(0).Trim
            If UBound(kentat) < 2 Or Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue For
            summa = kentat(UBound(kentat)).Trim
            If fe_erotarahasumma_norm(summa) = "" Then Continue For
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            ' Kirjauspäivä ohitetaan, seuraavat kentät ovat selite ja paikkakunta
            selite = ""
            selite2 = ""
            For j = 1 To UBound(kentat) - 1
                If onkoPaivamaaraMuotoa(kentat(j)) Or kentat(j).Trim = "" Then Continue For
                If selite = "" Then
                    selite = kentat(j).Trim
                Else
                    selite2 = (selite2 & " " & kentat(j).Trim).Trim
                End If
            Next
            rivi_etumerkista(pvm, selite, selite2, summa, False)
        Next
    End Sub

    ''' <summary>
    ''' Reads the transaction rows of the Eurocard e-invoice visualisation painted the third way:
    ''' a line "Kortinhaltija: NIMI" before each card holder's rows, and rows of the form
    ''' "02.03. 04.03. KAUPPA OY HELSINKI 12,50" (purchase and booking date without the year, the
    ''' amount last, a payment to the card negative). The holder goes to Selite2.
    ''' </summary>
    Public Sub tulk_eurocard_elasku_visualisointi_tapa3()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim haltija As String = ""
        Dim rivi, pvm, selite, summa As String

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            If rivi.StartsWith("Kortinhaltija:") Then
                haltija = rivi.Substring(14).Trim
                Continue For
            End If
            pvm = fe_etsiSana(rivi, 1, " ")
            If Not onkoPaivamaaraMuotoa(pvm) Or Not pvm.EndsWith(".") Then Continue For
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If summa = "" Then Continue For
            selite = fe_ErotaRahasummaJaTeksti(rivi, 1).Trim.Substring(pvm.Length).Trim
            ' Kirjauspäivä pois selitteen alusta
            If onkoPaivamaaraMuotoa(fe_etsiSana(selite, 1, " ")) Then selite = selite.Substring(fe_etsiSana(selite, 1, " ").Length).Trim
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & txtVuosi.Text
            rivi_etumerkista(pvm, selite, haltija, summa, False)
        Next
    End Sub

End Class
