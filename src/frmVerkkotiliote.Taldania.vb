Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Taldania Kirjanpito's päiväkirja copied as text (tab-separated): "Tosite, Pvm, Tili,
    ''' Selite, Debet, Kredit", a posting a line. The voucher number and date are given on the
    ''' first posting of a voucher; the postings after it leave them empty. The voucher number
    ''' goes to Tosno.
    ''' </summary>
    Public Sub tulk_TaldaniaPvk()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        Dim tosno As String = "", pvm As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 5 OrElse Not fe_vainNumeroita(kentat(2).Trim) Then Continue For
            If pk_Pvm(kentat(1)) <> "" Then
                tosno = kentat(0).Trim
                pvm = pk_Pvm(kentat(1))
            End If
            If pvm = "" Then Continue For
            pk_KirjaaTositteelle(tosno, pvm, "", kentat(3), "", kentat(2).Trim, "****", fe_yleisVal(kentat(4)) - fe_yleisVal(kentat(5)))
        Next
    End Sub

    ''' <summary>
    ''' Taldania Kirjanpito's päiväkirja pdf, text painted and pasted: the first posting of a
    ''' voucher as "12 02.03.2026 1910 Asiakas Oy 124,00", the next ones as "3000 Myynti
    ''' -124,00", credit with a minus sign. The voucher number goes to Tosno.
    ''' </summary>
    Public Sub tulk_TaldaniaPvkPdf()
        gTulkinnanTyyppi = "dk"
        Dim sanat() As String
        Dim tosno As String = "", pvm As String = ""
        Dim summa As String, teksti As String
        For Each rivi As String In pk_Rivit()
            rivi = fe_KorvaaMerkki(rivi.Replace(";", " "), "  ", " ").Trim
            sanat = rivi.Split(" "c)
            If UBound(sanat) < 2 OrElse Not fe_vainNumeroita(sanat(0)) Then Continue For
            If pk_Pvm(sanat(1)) <> "" Then
                tosno = sanat(0)
                pvm = pk_Pvm(sanat(1))
                rivi = String.Join(" ", sanat, 2, sanat.Length - 2)
            End If
            summa = fe_ErotaRahasummaJaTeksti(rivi, 2)
            teksti = fe_ErotaRahasummaJaTeksti(rivi, 1).Trim
            If pvm = "" Or summa = "" Or Not fe_vainNumeroita(fe_etsiSana(teksti, 1, " ")) Then Continue For
            pk_KirjaaTositteelle(tosno, pvm, "", teksti.Substring(fe_etsiSana(teksti, 1, " ").Length), "", fe_etsiSana(teksti, 1, " "), "****", fe_yleisVal(summa))
        Next
    End Sub

End Class
