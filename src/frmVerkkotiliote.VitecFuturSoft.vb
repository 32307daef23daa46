Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ProFutur / AutoFutur bookkeeping material copied from Excel, a posting a line: "Pvm,
    ''' Tositelaji, Tosite, Tili, Selite, Summa", the amount signed (debit positive). The voucher
    ''' number goes to Tosno.
    ''' </summary>
    Public Sub tulk_vitecfutursoft_kirjanpitoaineisto()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 5 OrElse pk_Pvm(kentat(0)) = "" OrElse Not fe_vainNumeroita(kentat(3).Trim) Then Continue For
            pk_KirjaaTositteelle(kentat(2).Trim, pk_Pvm(kentat(0)), "", kentat(4), "", kentat(3).Trim, "****", fe_yleisVal(kentat(5)))
        Next
    End Sub

    ''' <summary>
    ''' ProFutur / AutoFutur purchase invoices' posting rows invoice by invoice, copied from
    ''' Excel: every row "Laskunro, Toimittaja, Laskupvm, Tili, Tilin nimi, Summa". Each invoice
    ''' gets first its total on the payables account (txtOstovelkatili, else "????"), then its
    ''' posting rows against "****".
    ''' </summary>
    Public Sub tulk_vitecfutursoft_ostolaskujentiliointirivitlaskuittain()
        gTulkinnanTyyppi = "osto"
        Dim rivit() As String = pk_Rivit()
        Dim kentat() As String
        Dim edellinen As String = ""
        Dim yhteensa As Double
        For i As Integer = 0 To UBound(rivit)
            kentat = rivit(i).Split(";"c)
            If Not vitec_Tiliointirivi(kentat, 5) Then Continue For
            If kentat(0).Trim <> edellinen Then
                edellinen = kentat(0).Trim
                ' The total of the invoice is the sum of its rows that follow.
                yhteensa = 0
                For j As Integer = i To UBound(rivit)
                    Dim seuraava() As String = rivit(j).Split(";"c)
                    If Not vitec_Tiliointirivi(seuraava, 5) Then Continue For
                    If seuraava(0).Trim <> edellinen Then Exit For
                    yhteensa = yhteensa + fe_yleisVal(seuraava(5))
                Next
                pk_Kirjaa(pk_Pvm(kentat(2)), edellinen, kentat(1), "", "****", vitec_Ostovelka(), yhteensa)
            End If
            pk_Kirjaa(pk_Pvm(kentat(2)), edellinen, kentat(1), kentat(4), kentat(3).Trim, "****", fe_yleisVal(kentat(5)))
        Next
    End Sub

    ''' <summary>
    ''' Ostolaskujen tiliöinti laskuittain, tapa 2, copied from Excel: a heading row an invoice,
    ''' "Laskunro, Toimittaja, Laskupvm, Eräpvm, Summa", its posting rows under it with the first
    ''' three cells empty: "Tili, Tilin nimi, Summa". The total goes to the payables account
    ''' (txtOstovelkatili, else "????") and the posting rows against "****".
    ''' </summary>
    Public Sub tulk_vitecfutursoft_ostolaskujentiliointirivitlaskuittain2()
        gTulkinnanTyyppi = "osto"
        Dim kentat() As String
        Dim laskunro As String = "", nimi As String = "", pvm As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 Then Continue For
            If pk_Pvm(kentat(2)) <> "" Then
                laskunro = kentat(0).Trim
                nimi = kentat(1)
                pvm = pk_Pvm(kentat(2))
                pk_Kirjaa(pvm, laskunro, nimi, "", "****", vitec_Ostovelka(), fe_yleisVal(kentat(4)))
            ElseIf UBound(kentat) >= 5 AndAlso pvm <> "" AndAlso kentat(0).Trim = "" AndAlso fe_vainNumeroita(kentat(3).Trim) Then
                pk_Kirjaa(pvm, laskunro, nimi, kentat(4), kentat(3).Trim, "****", fe_yleisVal(kentat(5)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Whether the cells are a posting row of the invoice-by-invoice list: an invoice number, an
    ''' invoice date and an account, and the amount in cell summaSarake.
    ''' </summary>
    Private Function vitec_Tiliointirivi(ByVal kentat() As String, ByVal summaSarake As Integer) As Boolean
        Return UBound(kentat) >= summaSarake AndAlso kentat(0).Trim <> "" AndAlso pk_Pvm(kentat(2)) <> "" AndAlso fe_vainNumeroita(kentat(3).Trim)
    End Function

    Private Function vitec_Ostovelka() As String
        If txtOstovelkatili.Text.Trim = "" Then Return "????"
        Return txtOstovelkatili.Text.Trim
    End Function

End Class
