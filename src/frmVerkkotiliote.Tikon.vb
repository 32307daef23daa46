Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tikon's pääkirja copied from Excel: a cell "1910 Pankkitili" opens each account, and its
    ''' entries follow with an empty first cell: date, voucher, text, debit, credit, balance.
    ''' </summary>
    Public Sub tulk_Tikon_Excel_Paakirja()
        pk_TileittainenPaakirja(1, 2, 3, 4)
    End Sub

    ''' <summary>
    ''' Tikon's tuloslaskelma (tapa "Tuloslaskelma") or tase (tapa "Tase") copied from Excel:
    ''' "3000 Myynti" in column A and the figure of the period in column B.
    ''' </summary>
    Public Sub tulk_Tikon_Excel_Tuloslaskelma(ByVal tapa As String)
        pk_TulosTaiTase(tapa = "Tase", 1)
    End Sub

    ''' <summary>
    ''' The rows of a tuloslaskelma or tase whose first cell starts with an account number, the
    ''' figure taken from column sarake (0 = A). Income is positive and costs negative in a
    ''' tuloslaskelma, so a positive figure is credit. In a tase a positive figure is debit above
    ''' the heading VASTATTAVAA and credit below it.
    ''' </summary>
    Private Sub pk_TulosTaiTase(ByVal tase As Boolean, ByVal sarake As Integer)
        gTulkinnanTyyppi = "dk"
        Dim pvm As String = pk_RaportinPvm()
        Dim kentat() As String
        Dim tili As String
        Dim etumerkki As Integer = -1
        If tase Then etumerkki = 1
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If tase And kentat(0).ToUpper.Contains("VASTATTAVAA") Then etumerkki = -1
            tili = fe_etsiSana(kentat(0).Trim, 1, " ")
            If UBound(kentat) < sarake OrElse Not fe_vainNumeroita(tili) Then Continue For
            pk_Kirjaa(pvm, "", kentat(0).Trim.Substring(tili.Length), "", tili, "****", etumerkki * fe_yleisVal(kentat(sarake)))
        Next
    End Sub

End Class
