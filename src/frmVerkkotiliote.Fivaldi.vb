Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fivaldi's tase saved as csv: "1910 Pankkitili" in column A and the figures of the
    ''' periods in the columns after it. sarake is the 0-based column of the figures (6 = G); 0
    ''' takes column B, the first figure column. A positive figure is debit above VASTATTAVAA
    ''' and credit below it.
    ''' </summary>
    Public Sub tulk_FivaldiCsvTase(ByVal sarake As Integer)
        If sarake = 0 Then sarake = 1
        pk_TulosTaiTase(True, sarake)
    End Sub

    ''' <summary>
    ''' Fivaldi's tuloslaskelma saved as csv: "3000 Myynti" in column A and the figures of the
    ''' periods in the columns after it, income positive and costs negative. sarake is the
    ''' 0-based column of the figures (12 = M); 0 takes column B, the first figure column.
    ''' </summary>
    Public Sub tulk_FivaldiCsvTuloslaskelma(ByVal sarake As Integer)
        If sarake = 0 Then sarake = 1
        pk_TulosTaiTase(False, sarake)
    End Sub

End Class
