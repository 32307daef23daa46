Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tikon's pääkirja copied from Excel: a cell "1910 Pankkitili" opens each account, and its
    ''' entries follow with an empty first cell: date, voucher, text, debit, credit, balance.
    ''' </summary>
    Public Sub tulk_Tikon_Excel_Paakirja()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        Dim tili As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If fe_vainNumeroita(fe_etsiSana(kentat(0).Trim, 1, " ")) Then
                tili = fe_etsiSana(kentat(0).Trim, 1, " ")
            ElseIf UBound(kentat) >= 5 And tili <> "" And pk_Pvm(kentat(1)) <> "" Then
                pk_Kirjaa(pk_Pvm(kentat(1)), kentat(2), kentat(3), "", tili, "****", fe_yleisVal(kentat(4)) - fe_yleisVal(kentat(5)))
            End If
        Next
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
