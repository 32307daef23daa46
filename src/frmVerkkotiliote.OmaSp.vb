Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the pdf statement painted from OmaSp's corporate net bank: KIRJAUSPÄIVÄ dd.mm.yyyy
    ''' headers, then one line a transaction with its running number, the value date as ddmm,
    ''' the type code and the description, ending in the amount and its sign ("1.042,50-"). The
    ''' line below holds the reference or the message.
    ''' </summary>
    Public Sub tulk_omasp_yr_pdf_verkkotiliote_maal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim kirjausPvm As String = ""
        Dim i As Integer
        For i = 0 To UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then
                kirjausPvm = fe_etsiSana(rivi, 2, " ")
                Continue For
            End If
            ' Kirjausrivillä on ddmm-päiväys ja lopussa etumerkillinen summa
            Dim ddkk As String = tapahtumanPaivays(" " & rivi & " ")
            Dim summa As String = fe_etsiSanaOik(rivi, 1, " ")
            If ddkk = "" Or Not summa Like "*#,##[+-]" Then Continue For

            ' The description runs from after the date token to the amount; a type code
            ' (A, J, K, JE) right after the date is dropped.
            Dim selite1 As String = rivi.Substring(InStr(" " & rivi & " ", " " & ddkk & " ") + 4)
            selite1 = selite1.Substring(0, selite1.Length - summa.Length).Trim
            Select Case fe_etsiSana(selite1, 1, " ")
                Case "A", "J", "K", "JE"
                    selite1 = selite1.Substring(InStr(selite1, " ")).Trim
            End Select

            ' Seuraavalla rivillä viite (pelkkiä numeroita) tai viesti
            Dim selite2 As String = ""
            If i < UBound(rivit) Then
                selite2 = rivit(i + 1).Trim
                If selite2.StartsWith("KIRJAUSPÄIVÄ") Or tapahtumanPaivays(" " & selite2 & " ") <> "" Then
                    selite2 = ""
                ElseIf SisainenTrim(selite2) <> "" And vainNumerot(selite2) = SisainenTrim(selite2) Then
                    selite2 = ilmanEtunollia(SisainenTrim(selite2))
                End If
            End If

            ' The booking date of the header wins; without one the ddmm token and the year box
            ' give the date.
            Dim pvm As String
            If kirjausPvm <> "" Then
                pvm = Val(fe_etsiSana(kirjausPvm, 1, ".")) & "." & Val(fe_etsiSana(kirjausPvm, 2, ".")) & "." & fe_etsiSana(kirjausPvm, 3, ".")
            Else
                pvm = Val(ddkk.Substring(0, 2)) & "." & Val(ddkk.Substring(2, 2)) & "." & txtVuosi.Text
            End If

            lisaaTapahtumarivi(pvm, selite1, selite2, summa)
        Next
    End Sub

    ''' <summary>
    ''' Reads the pdf statement of OmaSp's corporate net bank in its second layout: each
    ''' transaction line begins with the booking date and the value date (dd.mm.yyyy) and ends in
    ''' the amount with its sign in front ("+150,00", "-1 042,50"). The lines below it, up to the
    ''' next transaction, hold "Viite ..." and "Viesti ..." details.
    ''' </summary>
    Public Sub tulk_omasp_yr_pdf_verkkotiliote_maal2()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim summaKaava As New System.Text.RegularExpressions.Regex("\s([+-])(\d{1,3}(?: \d{3})*,\d{2})$")
        Dim i As Integer = 0
        Do While i <= UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            Dim osuma = summaKaava.Match(rivi)
            i += 1
            If Not (osuma.Success And onkoPaivamaaraMuotoa(fe_etsiSana(rivi, 1, " ")) And onkoPaivamaaraMuotoa(fe_etsiSana(rivi, 2, " "))) Then Continue Do

            Dim pvm As String = fe_etsiSana(rivi, 1, " ")
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            ' Selite1 is the text between the two dates and the amount.
            Dim selite1 As String = rivi.Substring(0, osuma.Index)
            selite1 = selite1.Substring(fe_etsiSana(rivi, 1, " ").Length + fe_etsiSana(rivi, 2, " ").Length + 2).Trim

            ' Lisätiedot seuraavaan tapahtumariviin asti: viite ensisijaisesti, muuten viesti
            Dim viite As String = ""
            Dim viesti As String = ""
            Do While i <= UBound(rivit)
                Dim lisa As String = rivit(i).Trim
                If onkoPaivamaaraMuotoa(fe_etsiSana(lisa, 1, " ")) Then Exit Do
                If lisa.StartsWith("Viite") Then
                    viite = ilmanEtunollia(SisainenTrim(lisa.Substring(lisa.IndexOf(" ") + 1)))
                ElseIf lisa.StartsWith("Viesti") Then
                    viesti = lisa.Substring(lisa.IndexOf(" ") + 1).Trim
                End If
                i += 1
            Loop
            If viite = "" Then viite = viesti

            lisaaTapahtumarivi(pvm, selite1, viite, osuma.Groups(1).Value & osuma.Groups(2).Value)
        Loop
    End Sub

End Class
