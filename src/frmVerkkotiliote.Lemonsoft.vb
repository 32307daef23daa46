Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lemonsoft's long balance sheet and income statement (pitkä tase ja tuloslaskelma) pdf,
    ''' text painted and pasted: "3000 Myynti 12 500,00 11 000,00", the figure of the period
    ''' first. In the tuloslaskelma income is positive and costs negative; in the tase a positive
    ''' figure is debit under VASTAAVAA and credit under VASTATTAVAA. Tapa 1 leaves out the
    ''' account row of the period's result ("Tilikauden voitto/tappio"), which the income
    ''' statement accounts already give.
    ''' </summary>
    Public Sub tulk_Lemonsoft(ByVal tapa As Integer)
        gTulkinnanTyyppi = "dk"
        Dim pvm As String = pk_RaportinPvm()
        Dim etumerkki As Integer = -1
        Dim osuma As System.Text.RegularExpressions.Match
        For Each rivi As String In pk_Rivit()
            rivi = fe_KorvaaMerkki(rivi.Replace(";", " "), "  ", " ").Trim
            If rivi.ToUpper.Contains("VASTATTAVAA") Then
                etumerkki = -1
            ElseIf rivi.ToUpper.Contains("VASTAAVAA") Then
                etumerkki = 1
            ElseIf rivi.ToUpper.Contains("TULOSLASKELMA") Then
                etumerkki = -1
            End If
            ' Account number, name, and the first amount after the name.
            osuma = System.Text.RegularExpressions.Regex.Match(rivi, "^(\d{3,6}) (.+?) (-?\d{1,3}(?: \d{3})*,\d\d)( |$)")
            If Not osuma.Success Then Continue For
            If tapa = 1 And osuma.Groups(2).Value.ToUpper.StartsWith("TILIKAUDEN ") Then Continue For
            pk_Kirjaa(pvm, "", osuma.Groups(2).Value, "", osuma.Groups(1).Value, "****", etumerkki * fe_yleisVal(osuma.Groups(3).Value))
        Next
    End Sub

    ''' <summary>
    ''' Lemonsoft's bank statement report (Accountstatement.rdl) pdf, text painted and pasted: a
    ''' line a transaction, "02.03.2026 Asiakas Oy 124,00 3000", the signed amount followed by
    ''' the posting account where the entry has been posted. A line without a date under it is
    ''' the message or reference. Tapa 2 takes the posting account as the counter account; tapa
    ''' 0 leaves it "????".
    ''' </summary>
    Public Sub tulk_Lemonsoft_v_accountstatement(ByVal tapa As Integer)
        gTulkinnanTyyppi = ""
        Dim rivit() As String = pk_Rivit()
        Dim osuma As System.Text.RegularExpressions.Match
        Dim viesti As String
        For i As Integer = 0 To UBound(rivit)
            osuma = System.Text.RegularExpressions.Regex.Match(fe_KorvaaMerkki(rivit(i).Replace(";", " "), "  ", " ").Trim, "^(\d{1,2}\.\d{1,2}\.\d{4}) (.+?) (-?\d{1,3}(?: \d{3})*,\d\d)(?: (\d{3,6}))?$")
            If Not osuma.Success Then Continue For
            viesti = ""
            If i < UBound(rivit) Then
                If Not System.Text.RegularExpressions.Regex.IsMatch(rivit(i + 1), "^\s*\d{1,2}\.\d{1,2}\.\d{4}") Then viesti = rivit(i + 1)
            End If
            lemonsoft_Tilitapahtuma(tapa, osuma.Groups(1).Value, osuma.Groups(2).Value, viesti, osuma.Groups(3).Value, osuma.Groups(4).Value)
        Next
    End Sub

    ''' <summary>
    ''' Accountstatement.rdl (tapa 3) pasted a cell a line: the date opens each transaction, and
    ''' the payee or payer, the message, the signed amount and the posting account follow on
    ''' lines of their own. The posting account, when there is one, is the counter account.
    ''' </summary>
    Public Sub tulk_Lemonsoft_v_accountstatement2(ByVal tapa As Integer)
        gTulkinnanTyyppi = ""
        Dim pvm As String = "", nimi As String = "", viesti As String = "", summa As String = "", tili As String = ""
        For Each rivi As String In pk_Rivit()
            rivi = fe_KorvaaMerkki(rivi.Replace(";", " "), "  ", " ").Trim
            If onkoPaivamaaraMuotoa(rivi) Then
                ' A new date ends the transaction before it.
                If summa <> "" Then lemonsoft_Tilitapahtuma(tapa, pvm, nimi, viesti, summa, tili)
                pvm = rivi : nimi = "" : viesti = "" : summa = "" : tili = ""
            ElseIf pvm = "" Or rivi = "" Then
                Continue For
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(rivi, "^-?\d{1,3}(?: \d{3})*,\d\d$") Then
                summa = rivi
            ElseIf summa <> "" And fe_vainNumeroita(rivi) Then
                tili = rivi
            ElseIf nimi = "" Then
                nimi = rivi
            ElseIf summa = "" Then
                viesti = rivi
            End If
        Next
        If summa <> "" Then lemonsoft_Tilitapahtuma(tapa, pvm, nimi, viesti, summa, tili)
    End Sub

    ''' <summary>
    ''' One row of an Accountstatement.rdl transaction. From tapa 2 on, the posting account, when
    ''' given, takes the place of "????".
    ''' </summary>
    Private Sub lemonsoft_Tilitapahtuma(ByVal tapa As Integer, ByVal pvm As String, ByVal nimi As String, ByVal viesti As String, ByVal summa As String, ByVal tili As String)
        Dim vasta As String = "????"
        If tapa >= 2 And tili <> "" Then vasta = tili
        viesti = viesti.Replace(";", " ").Trim
        If fe_onkoviite(SisainenTrim(viesti)) Then viesti = SisainenTrim(viesti)
        pk_Kirjaa(pk_Pvm(pvm), "", nimi, viesti, txtTili.Text, vasta, fe_yleisVal(summa))
    End Sub

End Class
