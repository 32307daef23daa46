Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads PayPal's csv of all transactions: comma-separated with the fields in quotes, a header
    ''' "Päivämäärä","Aika","Aikavyöhyke","Nimi","Tyyppi","Tila","Valuutta","Brutto","Maksu","Netto",...
    ''' (or the same in English), dates dd.mm.yyyy and comma decimals. One row per euro
    ''' transaction with its net amount.
    ''' </summary>
    Public Sub tulk_paypal_csv()
        paypal_tapahtumat(",", False)
    End Sub

    ''' <summary>
    ''' Reads the same PayPal csv (tyyppi 2) but books the gross amount and PayPal's fee on rows
    ''' of their own: the fee row is a withdrawal from the PayPal account.
    ''' </summary>
    Public Sub tulk_paypal_csv_2()
        paypal_tapahtumat(",", True)
    End Sub

    ''' <summary>
    ''' Reads PayPal's transactions copied from Excel (tyyppi 3): tab-separated cells, the English
    ''' header "Date","Time","TimeZone","Name","Type","Status","Currency","Gross","Fee","Net",...,
    ''' dates dd/mm/yyyy and amounts such as "1,234.50". One row per euro transaction, net amount.
    ''' </summary>
    Public Sub tulk_paypal_csv_3()
        paypal_tapahtumat(vbTab, False)
    End Sub

    ''' <summary>
    ''' The columns are found by their header names, so the order may vary. Rows in another
    ''' currency than EUR are left out (PayPal writes the conversion to euros as rows of its own).
    ''' </summary>
    Private Sub paypal_tapahtumat(ByVal erotin As String, ByVal kuluOmalleRiville As Boolean)
        Dim kentat() As String
        Dim pvm, selite, selite2, summa, kulu As String
        Dim otsikot() As String = Nothing
        Dim iPvm, iNimi, iTyyppi, iValuutta, iBrutto, iMaksu, iNetto As Integer
        Dim jasennin As New FileIO.TextFieldParser(New System.IO.StringReader(txtLahdeAineisto.Text))
        jasennin.SetDelimiters(erotin)
        jasennin.HasFieldsEnclosedInQuotes = True

        Do While Not jasennin.EndOfData
            kentat = jasennin.ReadFields()
            If otsikot Is Nothing Then
                ' Otsikkorivi: sarakkeiden paikat nimen perusteella
                For j = 0 To UBound(kentat)
                    kentat(j) = kentat(j).Trim.ToLower
                Next
                iPvm = Array.IndexOf(kentat, "päivämäärä") : If iPvm < 0 Then iPvm = Array.IndexOf(kentat, "date")
                If iPvm < 0 Then Continue Do
                otsikot = kentat
                iNimi = Array.IndexOf(kentat, "nimi") : If iNimi < 0 Then iNimi = Array.IndexOf(kentat, "name")
                iTyyppi = Array.IndexOf(kentat, "tyyppi") : If iTyyppi < 0 Then iTyyppi = Array.IndexOf(kentat, "type")
                iValuutta = Array.IndexOf(kentat, "valuutta") : If iValuutta < 0 Then iValuutta = Array.IndexOf(kentat, "currency")
                iBrutto = Array.IndexOf(kentat, "brutto") : If iBrutto < 0 Then iBrutto = Array.IndexOf(kentat, "gross")
                iMaksu = Array.IndexOf(kentat, "maksu") : If iMaksu < 0 Then iMaksu = Array.IndexOf(kentat, "fee")
                iNetto = Array.IndexOf(kentat, "netto") : If iNetto < 0 Then iNetto = Array.IndexOf(kentat, "net")
                Continue Do
            End If
            If UBound(kentat) < UBound(otsikot) Then Continue Do
            pvm = kentat(iPvm).Trim.Replace("/", ".")
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue Do
            If iValuutta >= 0 Then
                If kentat(iValuutta).Trim <> "EUR" Then Continue Do
            End If
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            selite = ""
            If iNimi >= 0 Then selite = kentat(iNimi).Trim
            selite2 = ""
            If iTyyppi >= 0 Then selite2 = kentat(iTyyppi).Trim
            ' Nimettömän tapahtuman (esim. valuuttamuunnos) selitteeksi sen tyyppi
            If selite = "" Then selite = selite2

            kulu = ""
            If kuluOmalleRiville Then
                summa = kentat(iBrutto)
                If iMaksu >= 0 Then kulu = kentat(iMaksu)
            Else
                summa = kentat(iNetto)
            End If
            If fe_yleisVal(summa) <> 0 Then rivi_etumerkista(pvm, selite, selite2, summa, True)
            If fe_yleisVal(kulu) <> 0 Then rivi_etumerkista(pvm, "PayPal-maksu", selite, kulu, True)
        Loop
    End Sub

End Class
