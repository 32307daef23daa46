Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Briox's pääkirja copied from Excel: a row with the account number in column A and its name
    ''' in B opens each account, and its entries follow: voucher (A12), date (yyyy-mm-dd), text,
    ''' debit, credit, balance. Rows without a date (opening balance, totals) are passed over.
    ''' </summary>
    Public Sub tulk_Briox_Excel_Paakirja()
        pk_TileittainenPaakirja(1, 0, 2, 3)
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
