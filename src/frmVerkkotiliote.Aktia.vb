Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tilitapahtumat maalaamalla yritysverkkopankista: a row a line, cells split by tabs:
    ''' Kirjauspäivä, Arvopäivä, Saaja/Maksaja, Viite, Viesti, Määrä (signed); Selite2 is the
    ''' reference, or the message when there is none.
    ''' </summary>
    Public Sub tulk_aktia_yr_tapmaal()
        hand_sarakerivit(ControlChars.Tab, 0, 2, 5, 3, 4)
    End Sub

    ''' <summary>
    ''' Html-muotoinen verkkotiliote maalaamalla: a transaction line "05.03. 05.03. 710 TILISIIRTO
    ''' 45,00-" (cells split by spaces or tabs, the sign after the amount), Saaja/Maksaja on the line
    ''' below it and maybe a reference on the next. Selite1 is the payee, Selite2 the reference or else
    ''' the transaction type without its code.
    ''' </summary>
    Public Sub tulk_aktia_yr_html_verkkotiliote_maal()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace(vbTab, " ").Split(vbLf)
        Dim pvm As String = "", laji As String = "", summa As String = ""
        Dim p2 As String = "", s2 As String = "", su2 As String = ""
        For i As Integer = 0 To UBound(rivit)
            If hand_paivattyRivi(rivit(i), pvm, laji, summa) Then
                ' Koodi pois: "710 TILISIIRTO" -> "TILISIIRTO"
                laji = System.Text.RegularExpressions.Regex.Replace(laji, "^\d{3}\s+", "")
                Dim nimi As String = ""
                Dim viite As String = ""
                If i + 1 <= UBound(rivit) Then
                    If Not hand_paivattyRivi(rivit(i + 1), p2, s2, su2) Then nimi = rivit(i + 1).Trim
                End If
                If nimi <> "" And i + 2 <= UBound(rivit) Then
                    viite = hand_viite(rivit(i + 2))
                    If Not fe_onkoviite(viite) Then viite = ""
                End If
                If viite = "" Then viite = laji
                If nimi = "" Then nimi = laji
                hand_lisaaRivi(pvm, nimi, viite, summa)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tilitapahtumat maalaamalla henkilöasiakkaan verkkopankista: each cell on a line of its own: the
    ''' date, Saaja/Maksaja, the type or message lines, the signed amount ("-45,00 €").
    ''' </summary>
    Public Sub tulk_aktia_hlo_tapmaal()
        hand_solutRiveittain()
    End Sub

    ''' <summary>
    ''' Etsi tilitapahtumat, maalaamalla: the search result a row a line, cells split by tabs:
    ''' Kirjauspäivä, Saaja/Maksaja, Tapahtumalaji, Viite/Viesti, Määrä (signed), Saldo; Selite2 is the
    ''' reference or message, else the type.
    ''' </summary>
    Public Sub tulk_aktia_hlo_etsitapmaal()
        hand_sarakerivit(ControlChars.Tab, 0, 1, 4, 3, 2)
    End Sub

    ''' <summary>
    ''' Tiliote tekstitiedostona: fixed-width lines "0305 0305 KAUPPA OY/J      45,00-", booking and value
    ''' date as mmdd, the text and the amount with its sign after it; the first line below that is no
    ''' transaction (message or reference) goes to Selite2. The year comes from txtVuosi.
    ''' </summary>
    Public Sub tulk_aktia_yr_tiliote_txt()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim paiva As String = "", selite As String = "", summa As String = ""
        For i As Integer = 0 To UBound(rivit)
            If aktia_txtRivi(rivit(i), paiva, selite, summa) Then
                Dim selite2 As String = ""
                Dim p2 As String = "", s2 As String = "", su2 As String = ""
                If i < UBound(rivit) Then
                    If Not aktia_txtRivi(rivit(i + 1), p2, s2, su2) Then selite2 = hand_viite(rivit(i + 1))
                End If
                hand_lisaaRivi(paiva, selite, selite2, summa)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A transaction line of the text statement: its mmdd date as d.m.yyyy, the text between the dates
    ''' and the amount without its /J /A /K mark, and the amount. False for any other line.
    ''' </summary>
    Private Function aktia_txtRivi(ByVal rivi As String, ByRef paiva As String, ByRef selite As String, ByRef summa As String) As Boolean
        Dim t As String = rivi.Trim
        Dim mmdd As String = tapahtumanPaivays(" " & t & " ")
        If mmdd = "" OrElse Not t.StartsWith(mmdd & " ") Then Return False
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(t, "^\d{4}\s+(?:\d{4}\s+)?(.*?)\s+(" & HAND_SUMMAMALLI & ")$")
        If Not m.Success Then Return False
        paiva = hand_pvm(mmdd.Substring(2, 2) & "." & mmdd.Substring(0, 2))
        selite = System.Text.RegularExpressions.Regex.Replace(m.Groups(1).Value, "\s*/(J|A|K|JE)$", "").Trim
        summa = m.Groups(2).Value
        Return paiva <> ""
    End Function

End Class
