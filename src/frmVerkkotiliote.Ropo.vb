Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ropo's list of purchase (tapa "osto") or sales (tapa "myynti") invoices, copied to Excel
    ''' or saved as csv: invoice number, name, invoice date, due date, reference and total. The
    ''' invoice's own account is left "????" for the rules on the name; a credit note swaps sides.
    ''' </summary>
    Public Sub tulk_ropo_ostoluettelo(ByVal tapa As String)
        gTulkinnanTyyppi = tapa
        Dim velka As String = txtMyyntisaamistili.Text.Trim
        If tapa = "osto" Then velka = txtOstovelkatili.Text.Trim
        If velka = "" Then velka = "****"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 5 OrElse pk_Pvm(kentat(2)) = "" Then Continue For
            If tapa = "osto" Then
                pk_Kirjaa(pk_Pvm(kentat(2)), kentat(0), kentat(1), SisainenTrim(kentat(4)), "????", velka, fe_yleisVal(kentat(5)))
            Else
                pk_Kirjaa(pk_Pvm(kentat(2)), kentat(0), kentat(1), SisainenTrim(kentat(4)), velka, "????", fe_yleisVal(kentat(5)))
            End If
        Next
    End Sub

End Class
