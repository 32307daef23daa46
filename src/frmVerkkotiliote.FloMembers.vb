Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FloMembers' ledger summary copied from Excel: account, account name, debit and credit of
    ''' the period on a row. The rows get the forced date, or the last day of the year.
    ''' </summary>
    Public Sub tulk_FloMembers_Ledgersummary_Excel()
        gTulkinnanTyyppi = "dk"
        Dim pvm As String = pk_RaportinPvm()
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 3 OrElse Not fe_vainNumeroita(kentat(0).Trim) Then Continue For
            pk_Kirjaa(pvm, "", kentat(1), "", kentat(0).Trim, "****", fe_yleisVal(kentat(2)) - fe_yleisVal(kentat(3)))
        Next
    End Sub

End Class
