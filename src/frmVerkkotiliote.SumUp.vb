Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads SumUp's account statement painted from the pdf: one row per line,
    ''' "02.03.2026 Korttimaksujen tilitys +245,60 € 1 245,60 €" (date, description, the signed
    ''' amount and the balance). A plus is money in, a minus money out.
    ''' </summary>
    Public Sub tulk_sumup()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, pvm, osa, summa, selite As String

        For i = 0 To UBound(rivit)
            rivi = rivit(i).Trim
            pvm = fe_etsiSana(rivi, 1, " ")
            If Not onkoPaivamaaraMuotoa(pvm) Or pvm.Length < 8 Then Continue For
            ' Rahamäärä on ensimmäisen euromerkin edellä, saldo sen jälkeen
            osa = fe_etsiSana(rivi, 1, "€")
            summa = fe_ErotaRahasummaJaTeksti(osa, 2).Replace("+", "")
            If summa = "" Then Continue For
            selite = fe_ErotaRahasummaJaTeksti(osa, 1).Trim.Substring(pvm.Length).Trim
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            rivi_etumerkista(pvm, selite, "", summa, True)
        Next
    End Sub

End Class
