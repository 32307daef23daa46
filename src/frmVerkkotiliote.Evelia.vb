Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Evelia's ostopäiväkirja pdf, text painted and pasted: a line an invoice, "5501 Toimittaja
    ''' Oy 02.03.2026 16.03.2026 100,00 24,00 124,00" (number, supplier, dates, net, tax, total).
    ''' </summary>
    Public Sub tulk_eveliapdfostopvk()
        evelia_pvk("osto")
    End Sub

    ''' <summary>
    ''' Evelia's laskupäiväkirja pdf, text painted and pasted: a line an invoice, "10023 Asiakas
    ''' Oy 02.03.2026 16.03.2026 100,00 24,00 124,00" (number, customer, dates, net, tax, total).
    ''' </summary>
    Public Sub tulk_eveliapdfmyyntipvk()
        evelia_pvk("myynti")
    End Sub

    ''' <summary>
    ''' Evelia's bank statement copied from the screen or Excel: date, payer or payee, reference
    ''' or message, and the signed amount.
    ''' </summary>
    Public Sub tulk_eveliaTiliote()
        gTulkinnanTyyppi = ""
        Dim kentat() As String
        Dim viite As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 3 OrElse pk_Pvm(kentat(0)) = "" Then Continue For
            viite = kentat(2).Trim
            If fe_onkoviite(SisainenTrim(viite)) Then viite = SisainenTrim(viite)
            pk_Kirjaa(pk_Pvm(kentat(0)), "", kentat(1), viite, txtTili.Text, "????", fe_yleisVal(kentat(3)))
        Next
    End Sub

    ''' <summary>
    ''' The invoice lines of Evelia's journals: the invoice number first, the name up to the
    ''' invoice date, the total last. The invoice's own account is left "????"; the other side is
    ''' the payables or receivables account, or "****" when that is not given.
    ''' </summary>
    Private Sub evelia_pvk(ByVal tyyppi As String)
        gTulkinnanTyyppi = tyyppi
        Dim velka As String = txtMyyntisaamistili.Text.Trim
        If tyyppi = "osto" Then velka = txtOstovelkatili.Text.Trim
        If velka = "" Then velka = "****"
        Dim sanat() As String
        Dim k As Integer
        Dim summa As String
        For Each rivi As String In pk_Rivit()
            sanat = rivi.Trim.Split(" "c)
            If Not fe_vainNumeroita(sanat(0)) Then Continue For
            For k = 2 To UBound(sanat)
                If pk_Pvm(sanat(k)) <> "" Then Exit For
            Next
            ' The total is the last amount; the tax amount before it keeps the scan from running
            ' into the due date.
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            If k > UBound(sanat) Or summa = "" Then Continue For
            If tyyppi = "osto" Then
                pk_Kirjaa(pk_Pvm(sanat(k)), sanat(0), String.Join(" ", sanat, 1, k - 1), "", "????", velka, fe_yleisVal(summa))
            Else
                pk_Kirjaa(pk_Pvm(sanat(k)), sanat(0), String.Join(" ", sanat, 1, k - 1), "", velka, "????", fe_yleisVal(summa))
            End If
        Next
    End Sub

End Class
