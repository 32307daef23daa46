Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads Revolut Business's Transaction Statement of 2022 on, painted from the pdf: a row
    ''' "2 Mar 2026 To Toimittaja Oy €120.00 €1,380.00" (date, description, amount, balance) in
    ''' date order, then lines "Reference: ..." and "Fee: €0.20" of the same transaction. Money in
    ''' or out is told by the balance ("Opening balance €..." or the row before; the first row
    ''' without one by its description). tapa = 2 books the fee on a row of its own as
    ''' tulk_RevolutBusiness does: bank, counter and fee rows joined with "****".
    ''' </summary>
    Public Sub tulk_RevolutBusiness2(ByVal tapa As Integer)
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim rivi, pvm, selite, viite, kulu, summa As String
        Dim osat() As String
        Dim saldoEd, saldo, maara As Double
        Dim saldoTiedossa As Boolean = False
        Dim sisaan As Boolean
        Dim j As Integer

        For n = 0 To UBound(rivit)
            rivi = rivit(n).Trim
            osat = rivi.Split("€")
            If rivi.StartsWith("Opening balance") And UBound(osat) > 0 Then
                saldoEd = fe_yleisVal(osat(UBound(osat)))
                saldoTiedossa = True
                Continue For
            End If
            ' Tapahtumarivillä on päiväys "2 Mar 2026" sekä rahamäärä ja saldo euromerkein
            If UBound(osat) < 2 Then Continue For
            pvm = fe_augtopvm(fe_etsiSana(rivi, 2, " ") & " " & fe_etsiSana(rivi, 1, " ") & ", " & fe_etsiSana(rivi, 3, " "))
            If Not onkoPaivamaaraMuotoa(pvm) Or fe_etsiSana(rivi, 3, " ").Length <> 4 Then Continue For

            selite = osat(0).Substring(fe_etsiSana(rivi, 1, " ").Length + fe_etsiSana(rivi, 2, " ").Length + 6).Trim
            summa = osat(UBound(osat) - 1).Trim
            maara = fe_yleisVal(summa)
            saldo = fe_yleisVal(osat(UBound(osat)))
            If saldoTiedossa Then
                sisaan = Math.Abs(saldoEd + maara - saldo) < 0.005
            Else
                sisaan = selite.StartsWith("Payment from") Or selite.StartsWith("Money added") Or selite.StartsWith("Refund") Or selite.StartsWith("Top-Up")
            End If
            saldoEd = saldo
            saldoTiedossa = True

            ' POISTA TURHAT KINTUT SELITTEESTÄ
            If selite.StartsWith("Payment from ") Then selite = selite.Substring(13).Trim
            If selite.StartsWith("To ") Then selite = selite.Substring(3).Trim

            ' Viite ja palkkio seuraavilta riveiltä, seuraavaan tapahtumaan asti
            viite = ""
            kulu = ""
            j = n + 1
            Do While j <= UBound(rivit) And j <= n + 3
                If rivit(j).Split("€").Length > 2 Then Exit Do
                If rivit(j).Trim.StartsWith("Reference:") Then viite = rivit(j).Trim.Substring(10).Trim
                If rivit(j).Trim.StartsWith("Fee:") Then kulu = fe_etsiSana(rivit(j), 2, "€").Trim
                j = j + 1
            Loop

            If tapa = 2 And fe_yleisVal(kulu) <> 0 Then
                ' Sisään tullut 100,00 palkkiolla 1,50: vastarivi 101,50. Lähtenyt 100,00: vastarivi 98,50.
                If sisaan Then
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, viite, txtTili.Text, "****", Summana(maara.ToString("0.00")))
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, viite, "****", "????", Summana((maara + fe_yleisVal(kulu)).ToString("0.00")))
                Else
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, viite, "****", txtTili.Text, Summana(maara.ToString("0.00")))
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite, viite, "????", "****", Summana((maara - fe_yleisVal(kulu)).ToString("0.00")))
                End If
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, "Fee", selite, "????", "****", Summana(fe_yleisVal(kulu).ToString("0.00")))
            ElseIf sisaan Then
                rivi_etumerkista(pvm, selite, viite, summa, True)
            Else
                rivi_etumerkista(pvm, selite, viite, "-" & summa, True)
            End If
        Next
    End Sub

End Class
