Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The payroll accounting csv file "Palkkojen-kirjanpito_Asiakkaan-Nimi-Oy.csv":
    ''' "Palkkakausi;Maksupäivä;Tili;Tilin nimi;Summa", one account a line, the amount signed
    ''' (debit positive). The rows take the payment date and the pay period as Selite2.
    ''' </summary>
    Public Sub tulk_PalkkojenKirjanpito()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 OrElse pk_Pvm(kentat(1)) = "" OrElse Not fe_vainNumeroita(kentat(2).Trim) Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(1)), "", kentat(3), kentat(0), kentat(2).Trim, "****", fe_yleisVal(kentat(4)))
        Next
    End Sub

End Class
