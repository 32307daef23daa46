Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Amex's csv of card transactions: comma-separated, fields in quotes where needed,
    ''' "Päivämäärä,Kuvaus,Kortinhaltija,Tili #,Summa" with the date as dd/mm/yyyy and the amount
    ''' last. A purchase is positive and becomes an expense; a payment or refund is negative.
    ''' </summary>
    Public Sub tulk_amex_csv()
        Dim kentat() As String
        Dim pvm, selite, selite2 As String
        Dim jasennin As New FileIO.TextFieldParser(New System.IO.StringReader(txtLahdeAineisto.Text))
        jasennin.SetDelimiters(",")
        jasennin.HasFieldsEnclosedInQuotes = True

        Do While Not jasennin.EndOfData
            kentat = jasennin.ReadFields()
            ' Otsikkorivi ja muut kuin tapahtumarivit ohitetaan: ensimmäisen kentän pitää olla päiväys
            If UBound(kentat) < 2 Then Continue Do
            pvm = kentat(0).Trim.Replace("/", ".")
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue Do
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")

            selite = kentat(1).Trim
            ' Kortinhaltija on kolmas kenttä, kun kenttiä on enemmän kuin kolme
            selite2 = ""
            If UBound(kentat) > 2 Then selite2 = kentat(2).Trim

            rivi_etumerkista(pvm, selite, selite2, kentat(UBound(kentat)), False)
        Loop
    End Sub

End Class
