Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Briox's pääkirja copied from Excel: a row with the account number in column A and its name
    ''' in B opens each account, and its entries follow: voucher (A12), date (yyyy-mm-dd), text,
    ''' debit, credit, balance. Rows without a date (opening balance, totals) are passed over.
    ''' </summary>
    Public Sub tulk_Briox_Excel_Paakirja()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        Dim tili As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If fe_vainNumeroita(kentat(0).Trim) Then
                tili = kentat(0).Trim
            ElseIf UBound(kentat) >= 4 And tili <> "" AndAlso pk_Pvm(kentat(1)) <> "" Then
                pk_Kirjaa(pk_Pvm(kentat(1)), kentat(0), kentat(2), "", tili, "****", fe_yleisVal(kentat(3)) - fe_yleisVal(kentat(4)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Briox's tuloslaskelma or tase copied from Excel: "3000 Myynti" in column A and the
    ''' figures in the next columns. "Tuloslaskelma" and "Tase" read column C, "TulosB" and
    ''' "TaseB" column B.
    ''' </summary>
    Public Sub tulk_Briox_Tuloslaskelma(ByVal tapa As String)
        If tapa.EndsWith("B") Then
            pk_TulosTaiTase(tapa.StartsWith("Tase"), 1)
        Else
            pk_TulosTaiTase(tapa.StartsWith("Tase"), 2)
        End If
    End Sub

End Class
