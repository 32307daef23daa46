Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the transactions painted from Ålandsbanken's Internetkonttori: tab-separated rows of
    ''' booking date, value date (dd.mm.yyyy), payer or payee, message or reference, and the
    ''' amount with a minus for withdrawals ("-1 042,50"). Header and balance rows are skipped.
    ''' </summary>
    Public Sub tulk_alands_yr_tapmaal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        For Each rivi As String In rivit
            Dim kentat() As String = rivi.Split(vbTab)
            If UBound(kentat) < 4 Then Continue For
            If Not onkoPaivamaaraMuotoa(kentat(0)) Then Continue For
            ' The amount is the last field; a minus sign may come as "−" from the browser.
            Dim summa As String = SisainenTrim(kentat(UBound(kentat)).Replace("−", "-"))
            If Not summa Like "*#,##" Then Continue For

            Dim pvm As String = kentat(0).Trim
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            ' Viite ilman etunollia, kuten pdf-tiliotteissa; muuten viesti sellaisenaan
            Dim selite2 As String = kentat(3).Trim
            If selite2 <> "" And vainNumerot(selite2) = SisainenTrim(selite2) Then selite2 = ilmanEtunollia(SisainenTrim(selite2))

            lisaaTapahtumarivi(pvm, kentat(2), selite2, summa)
        Next
    End Sub

End Class
