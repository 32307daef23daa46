Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Heeros' statement of a Circula account copied from the screen or Excel: date, payee or
    ''' payer, reference or message, and the signed amount. A row may be followed by its itemised
    ''' rows (receipts of an expense report) with an empty date cell: text and amount. Tapa 0
    ''' takes the total rows only; tapa 2 takes the itemised rows in place of their total row,
    ''' each with the date and message of its total.
    ''' </summary>
    Public Sub tulk_Heeros(ByVal tapa As Integer)
        gTulkinnanTyyppi = ""
        Dim rivit() As String = pk_Rivit()
        Dim kentat() As String
        Dim pvm As String = ""
        Dim viite As String = ""
        For i As Integer = 0 To UBound(rivit)
            kentat = rivit(i).Split(";"c)
            If UBound(kentat) < 3 Then Continue For
            If pk_Pvm(kentat(0)) <> "" Then
                pvm = pk_Pvm(kentat(0))
                viite = kentat(2).Trim
                If fe_onkoviite(SisainenTrim(viite)) Then viite = SisainenTrim(viite)
                ' An itemised total is left for its rows.
                If tapa = 2 And i < UBound(rivit) Then
                    If heeros_Erittelyrivi(rivit(i + 1)) Then Continue For
                End If
                pk_Kirjaa(pvm, "", kentat(1), viite, txtTili.Text, "????", fe_yleisVal(kentat(3)))
            ElseIf tapa = 2 And pvm <> "" And heeros_Erittelyrivi(rivit(i)) Then
                pk_Kirjaa(pvm, "", kentat(1), viite, txtTili.Text, "????", fe_yleisVal(kentat(3)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Whether a line is an itemised row of Circula's statement: no date, a text and an amount.
    ''' </summary>
    Private Function heeros_Erittelyrivi(ByVal rivi As String) As Boolean
        Dim kentat() As String = rivi.Split(";"c)
        Return UBound(kentat) >= 3 AndAlso kentat(0).Trim = "" AndAlso kentat(1).Trim <> "" AndAlso fe_yleisVal(kentat(3)) <> 0
    End Function

    ''' <summary>
    ''' Heeros' osto- ja myyntilaskupäiväkirja as a csv file, one posting a line:
    ''' "Tosite;Päivämäärä;Laskunro;Nimi;Tili;Debet;Kredit". The invoice number goes to Lsno;
    ''' tapa 2 also takes the voucher number to Tosno.
    ''' </summary>
    Public Sub tulk_Heeroscsv(ByVal tapa As Integer)
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        Dim tosno As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 6 OrElse pk_Pvm(kentat(1)) = "" OrElse Not fe_vainNumeroita(kentat(4).Trim) Then Continue For
            If tapa = 2 Then tosno = kentat(0).Trim
            pk_KirjaaTositteelle(tosno, pk_Pvm(kentat(1)), kentat(2), kentat(3), "", kentat(4).Trim, "****", fe_yleisVal(kentat(5)) - fe_yleisVal(kentat(6)))
        Next
    End Sub

    ''' <summary>
    ''' pk_Kirjaa with the voucher number of the material in Tosno; an empty tosno keeps txtTosno.
    ''' </summary>
    Private Sub pk_KirjaaTositteelle(ByVal tosno As String, ByVal pvm As String, ByVal lsno As String, ByVal selite1 As String, ByVal selite2 As String, ByVal debet As String, ByVal kredit As String, ByVal maara As Double)
        Dim riveja As Integer = ResultGrid.Rows.Count
        pk_Kirjaa(pvm, lsno, selite1, selite2, debet, kredit, maara)
        If tosno <> "" And ResultGrid.Rows.Count > riveja Then ResultGrid(0, riveja).Value = tosno
    End Sub

End Class
