Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the transactions of Qred's credit card bill painted from the pdf: one row per line,
    ''' "2026-03-02 Kahvila Aromi Oy 12,50 €" (date yyyy-mm-dd, description, amount). A purchase is
    ''' positive and becomes an expense; a payment to the card or a refund is negative.
    ''' </summary>
    Public Sub tulk_qred()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, pvm, summa, selite As String

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            pvm = fe_etsiSana(rivi, 1, " ")
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length <> 10 Or InStr(pvm, "-") = 0 Then Continue For
            ' Rahamäärän perässä oleva valuutta jää pois, koska rivi katkaistaan desimaalien jälkeen
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If summa = "" Then Continue For
            selite = fe_ErotaRahasummaJaTeksti(rivi, 1).Trim.Substring(pvm.Length).Trim
            ' 2026-03-02 ==> 2.3.2026
            pvm = Val(fe_etsiSana(pvm, 3, "-")) & "." & Val(fe_etsiSana(pvm, 2, "-")) & "." & fe_etsiSana(pvm, 1, "-")
            rivi_etumerkista(pvm, selite, "", summa, False)
        Next
    End Sub

End Class
