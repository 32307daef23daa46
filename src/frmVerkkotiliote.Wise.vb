Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Wise's EUR statement of 03/2026 on, painted from the pdf: each transaction is a line
    ''' with the description, the signed amount and the balance ("Card transaction of 12.50 EUR
    ''' issued by Kahvila -12.50 987.50"), followed by a line starting with the date "2 March 2026"
    ''' and holding "Transaction: ID", which goes to Selite2.
    ''' </summary>
    Public Sub tulk_wise2()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, edellinen, pvm, summa, saldo, selite, selite2 As String
        Dim raha As String = "^-?[0-9,]+\.[0-9]{2}$"

        For i = 1 To UBound(rivit)
            rivi = rivit(i).Trim
            pvm = fe_september(rivi)
            If pvm = "" Then Continue For
            ' Edellisellä rivillä selite, rahamäärä ja saldo
            edellinen = rivit(i - 1).Trim
            saldo = fe_etsiSanaOik(edellinen, 1, " ")
            summa = fe_etsiSanaOik(edellinen, 2, " ")
            If Not System.Text.RegularExpressions.Regex.IsMatch(summa, raha) Or Not System.Text.RegularExpressions.Regex.IsMatch(saldo, raha) Then Continue For
            selite = edellinen.Substring(0, edellinen.Length - saldo.Length).Trim
            selite = selite.Substring(0, selite.Length - summa.Length).Trim

            ' Kiinteät alut pois, jotta jää vain kauppa tai maksaja
            If InStr(selite, " issued by ") > 0 Then selite = selite.Substring(InStr(selite, " issued by ") + 10).Trim
            If selite.StartsWith("Received money from ") Then selite = selite.Substring(20).Trim
            If InStr(selite, " with reference") > 0 Then selite = selite.Substring(0, InStr(selite, " with reference") - 1).Trim
            If selite.StartsWith("Sent money to ") Then selite = selite.Substring(14).Trim

            selite2 = ""
            If InStr(rivi, "Transaction:") > 0 Then selite2 = rivi.Substring(InStr(rivi, "Transaction:") + 11).Trim
            rivi_etumerkista(pvm, selite, selite2, summa, True)
        Next
    End Sub

End Class
