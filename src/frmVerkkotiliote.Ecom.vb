Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ecom's procountor_or.csv, the journal for Procountor's import:
    ''' "Päivämäärä;Tositenro;Tili;Summa;Selite", the amount signed (debit positive).
    ''' </summary>
    Public Sub tulk_ecom_procountor_or_csv()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 OrElse pk_Pvm(kentat(0)) = "" OrElse Not fe_vainNumeroita(kentat(2).Trim) Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(0)), kentat(1), kentat(4), "", kentat(2).Trim, "****", fe_yleisVal(kentat(3)))
        Next
    End Sub

End Class
