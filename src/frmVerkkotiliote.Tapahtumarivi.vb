Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one transaction row. A minus anywhere in summa ("-12,50", "12,50-", "−12,50") makes it
    ''' a withdrawal ("????" debit, txtTili credit), anything else ("12,50", "+12,50", "12,50+") a
    ''' deposit (txtTili debit). The amount goes without signs, spaces and thousands separators
    ''' ("1 042,50", "1.042,50", "1,042.50" give "1042,50"); the descriptions are trimmed.
    ''' </summary>
    Private Sub lisaaTapahtumarivi(ByVal pvm As String, ByVal selite1 As String, ByVal selite2 As String, ByVal summa As String)
        Dim debet As String = txtTili.Text
        Dim kredit As String = "????"
        summa = SisainenTrim(summa.Replace(ChrW(8722), "-"))
        If summa.Contains("-") Then
            debet = "????"
            kredit = txtTili.Text
        End If
        summa = Summana(summa.Replace("-", "").Replace("+", ""))
        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1.Trim, selite2.Trim, debet, kredit, summa)
    End Sub

    ''' <summary>
    ''' One row of a card bill or an account from an amount text that fe_yleisVal reads. With
    ''' tilinEtumerkki False the amount has the bill's sign: a positive one is a purchase, an
    ''' expense booked against the card's account (txtTili as credit), a negative one a payment to
    ''' the card or a refund. With True it has the account's sign: positive is a deposit (txtTili
    ''' as debit), negative or zero a withdrawal or purchase.
    ''' </summary>
    Private Sub rivi_etumerkista(ByVal pvm As String, ByVal selite As String, ByVal selite2 As String, ByVal summa As String, ByVal tilinEtumerkki As Boolean)
        Dim maara As Double = fe_yleisVal(SisainenTrim(summa))
        If Not tilinEtumerkki Then maara = -maara
        lisaaTapahtumarivi(pvm, selite, selite2, If(maara > 0, "", "-") & Math.Abs(maara).ToString("0.00"))
    End Sub

End Class
