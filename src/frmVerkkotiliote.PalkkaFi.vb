Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' palkka.fi's tiliöintitosite as a csv file: "Päivämäärä;Tili;Selite;Debet;Kredit", one
    ''' account a line.
    ''' </summary>
    Public Sub tulk_palkka_fi_csv()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 OrElse pk_Pvm(kentat(0)) = "" OrElse Not fe_vainNumeroita(kentat(1).Trim) Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(0)), "", kentat(2), "", kentat(1).Trim, "****", fe_yleisVal(kentat(3)) - fe_yleisVal(kentat(4)))
        Next
    End Sub

End Class
