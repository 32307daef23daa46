Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the pdf statement painted from POP Pankki's corporate net service: KIRJAUSPÄIVÄ
    ''' dd.mm.yyyy headers; a transaction starts at a line "ddmm 710 TILISIIRTO" (value date,
    ''' type code, type), the payer or payee comes on the next line, then reference or message
    ''' lines, and the amount line "1.042,50-" ends it. tapa 2 keeps the reference number as
    ''' printed (leading zeros and all, as in the KTL file); tapa 0 drops its spaces and leading
    ''' zeros.
    ''' </summary>
    Public Sub tulk_pop_yr_pdf(ByVal tapa As Integer)
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim kirjausPvm As String = ""
        Dim i As Integer = 0
        Do While i < UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            i += 1
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then kirjausPvm = fe_etsiSana(rivi, 2, " ")
            ' Tapahtuman alkurivi: ddmm-päiväys ja kolminumeroinen tapahtumakoodi
            Dim ddkk As String = fe_etsiSana(rivi, 1, " ")
            Dim koodi As String = fe_etsiSana(rivi, 2, " ")
            If Not (ddkk Like "[0-3]#[01]#" And koodi Like "###") Then Continue Do

            Dim pvm As String
            If kirjausPvm <> "" Then
                pvm = Val(fe_etsiSana(kirjausPvm, 1, ".")) & "." & Val(fe_etsiSana(kirjausPvm, 2, ".")) & "." & fe_etsiSana(kirjausPvm, 3, ".")
            Else
                pvm = Val(ddkk.Substring(0, 2)) & "." & Val(ddkk.Substring(2, 2)) & "." & txtVuosi.Text
            End If
            Dim selite1 As String = rivit(i).Trim
            Dim selite2 As String = ""
            Dim summa As String = ""
            ' The lines up to the amount line are the reference or the message; a reference
            ' (digits and spaces only) wins over a message.
            i += 1
            Do While i <= UBound(rivit) And summa = ""
                Dim lisa As String = rivit(i).Trim
                If lisa Like "*#,##[+-]" Then
                    summa = lisa
                ElseIf lisa <> "" And vainNumerot(lisa) = SisainenTrim(lisa) Then
                    If tapa = 2 Then selite2 = SisainenTrim(lisa) Else selite2 = ilmanEtunollia(SisainenTrim(lisa))
                ElseIf selite2 = "" Then
                    selite2 = lisa
                End If
                i += 1
            Loop
            If summa = "" Then Exit Do

            lisaaTapahtumarivi(pvm, selite1, selite2, summa)
        Loop
    End Sub

    ''' <summary>
    ''' Reads POP Pankki's pdf statement of 6/2026 as painted: every table cell comes on a line
    ''' of its own, so a transaction is tapa lines (4 from its label: booking date, value date,
    ''' description and the signed amount "+150,00" / "-1 042,50"), followed by "Viitenumero ..."
    ''' or "Viesti ..." lines up to the next transaction.
    ''' </summary>
    Public Sub tulk_POP202606(ByVal tapa As Integer)
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim i As Integer = 0
        Dim selite2 As String = ""
        Dim edellinen As Integer = -1
        Do While i <= UBound(rivit)
            ' Tapahtuma alkaa päiväysrivistä, jonka tapa - 1 riviä alempana on etumerkillinen summa
            Dim summa As String = ""
            If i + tapa - 1 <= UBound(rivit) Then summa = SisainenTrim(rivit(i + tapa - 1).Trim)
            If onkoPaivamaaraMuotoa(rivit(i)) And (summa.StartsWith("+") Or summa.StartsWith("-")) And summa Like "*#,##" Then
                Dim pvm As String = rivit(i).Trim
                pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
                lisaaTapahtumarivi(pvm, rivit(i + tapa - 2), "", summa)
                edellinen = ResultGrid.Rows.Count - 1
                selite2 = ""
                i += tapa
            Else
                ' Lisätietorivit kuuluvat edelliselle tapahtumalle; viitenumero voittaa viestin
                Dim lisa As String = rivit(i).Trim
                If edellinen >= 0 Then
                    If lisa.StartsWith("Viitenumero ") Then
                        selite2 = ilmanEtunollia(SisainenTrim(lisa.Substring(12)))
                        ResultGrid(6, edellinen).Value = selite2
                    ElseIf lisa.StartsWith("Viesti ") And selite2 = "" Then
                        ResultGrid(6, edellinen).Value = lisa.Substring(7).Trim
                    End If
                End If
                i += 1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Reads the transactions painted from POP Pankki's corporate net service: one
    ''' tab-separated row a transaction (booking date dd.mm.yyyy, payer or payee, type, amount
    ''' with a minus for withdrawals), and the message or reference on the line below when there
    ''' is one.
    ''' </summary>
    Public Sub tulk_pop_yr_tapmaal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        For i As Integer = 0 To UBound(rivit)
            Dim kentat() As String = rivit(i).Split(vbTab)
            If UBound(kentat) < 3 Then Continue For
            If Not onkoPaivamaaraMuotoa(kentat(0)) Then Continue For
            Dim summa As String = SisainenTrim(kentat(3).Replace("−", "-"))
            If Not summa Like "*#,##" Then Continue For

            Dim pvm As String = kentat(0).Trim
            pvm = Val(fe_etsiSana(pvm, 1, ".")) & "." & Val(fe_etsiSana(pvm, 2, ".")) & "." & fe_etsiSana(pvm, 3, ".")
            ' A line without tabs below the row is its message or reference.
            Dim selite2 As String = kentat(2).Trim
            If i < UBound(rivit) Then
                If Not rivit(i + 1).Contains(vbTab) And rivit(i + 1).Trim <> "" Then
                    selite2 = rivit(i + 1).Trim
                    If vainNumerot(selite2) = SisainenTrim(selite2) Then selite2 = ilmanEtunollia(SisainenTrim(selite2))
                End If
            End If
            lisaaTapahtumarivi(pvm, kentat(1), selite2, summa)
        Next
    End Sub

End Class
