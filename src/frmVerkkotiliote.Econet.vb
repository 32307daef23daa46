Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Econet's list of the accounts used (luettelo käytetyistä tileistä) copied from Excel:
    ''' account number, name and balance (debit positive). The rows get the forced date, or the
    ''' last day of the year. An account whose balance is zero gives a row of 0,00; tapa 2
    ''' leaves it out.
    ''' </summary>
    Public Sub tulk_Econet(ByVal tapa As Integer)
        gTulkinnanTyyppi = "dk"
        Dim pvm As String = pk_RaportinPvm()
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 2 OrElse Not fe_vainNumeroita(kentat(0).Trim) OrElse kentat(2).Trim = "" Then Continue For
            If fe_yleisVal(kentat(2)) = 0 And tapa <> 2 Then
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, kentat(1).Trim, "", kentat(0).Trim, "****", "0,00")
            Else
                pk_Kirjaa(pvm, "", kentat(1), "", kentat(0).Trim, "****", fe_yleisVal(kentat(2)))
            End If
        Next
    End Sub

End Class
