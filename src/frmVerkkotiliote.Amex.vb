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

    ''' <summary>
    ''' One row of a card bill or an account from a signed amount, for the card and payment
    ''' sources. With tilinEtumerkki False the amount has the bill's sign: a positive one is a
    ''' purchase, an expense booked against the card's account (txtTili as credit), a negative one
    ''' a payment to the card or a refund. With True it has the account's sign: positive is a
    ''' deposit (txtTili as debit), negative a withdrawal or purchase.
    ''' </summary>
    Private Sub rivi_etumerkista(ByVal pvm As String, ByVal selite As String, ByVal selite2 As String, ByVal summa As String, ByVal tilinEtumerkki As Boolean)
        Dim maara As Double = fe_yleisVal(SisainenTrim(summa))
        ' Laskun etumerkillä ostos on kulu (korttitili kredit), suoritus kortille tai hyvitys toisinpäin
        If tilinEtumerkki Then maara = -maara
        If maara < 0 Then
            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, selite2, txtTili.Text, "????", Summana(Math.Abs(maara).ToString("0.00")))
        Else
            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, selite2, "????", txtTili.Text, Summana(Math.Abs(maara).ToString("0.00")))
        End If
    End Sub

End Class
