Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ' Rahasumma: "-45,00", "+120,50", "45,00-", "1 234,56", "1.234,56" tai "45.00".
    Private Const HAND_SUMMAMALLI As String = "[-+]?(?:\d{1,3}(?:[ .]\d{3})+|\d+)[,.]\d{2}[-+]?"
    ' Päiväys: "5.3.2026", "05.03.26", "05.03." tai "05.03".
    Private Const HAND_PVMMALLI As String = "\d{1,2}\.\d{1,2}\.?(?:\d{4}|\d{2})?"

    ''' <summary>
    ''' Tilitapahtumat maalaamalla yritysverkkopankista: a row a line, cells split by tabs:
    ''' Kirjauspäivä, Saaja/Maksaja, Tapahtuma, Viite, Määrä (signed); Selite2 is the reference, or
    ''' the type when there is none. Header and balance rows fall out.
    ''' </summary>
    Public Sub tulk_hand_yr_tapmaal()
        hand_sarakerivit(ControlChars.Tab, 0, 1, 4, 3, 2)
    End Sub

    ''' <summary>
    ''' Tilitapahtumat maalaamalla (selaintyyppi 1): a row a line, cells split by tabs: Päivämäärä,
    ''' Saaja/Maksaja, Selite, Määrä (signed), Saldo.
    ''' </summary>
    Public Sub tulk_hand_hlo_tapmaal()
        hand_sarakerivit(ControlChars.Tab, 0, 1, 3, 2)
    End Sub

    ''' <summary>
    ''' Tilitapahtumat maalaamalla (selaintyyppi 2): the browser puts each cell on a line of its own:
    ''' the date, then Saaja/Maksaja, then the type or message lines, then the signed amount.
    ''' </summary>
    Public Sub tulk_hand_hlo_tapmaal_selain_2()
        hand_solutRiveittain()
    End Sub

    ''' <summary>
    ''' Tilitapahtumat maalaamalla (selaintyyppi 3), also BankNorwegian's card transactions: a
    ''' transaction a line, cells split by spaces: the date (a second date may follow), the text and
    ''' the signed amount last, as "05.03.2026 KAUPPA OY -45,00".
    ''' </summary>
    Public Sub tulk_hand_hlo_tapmaal_selain_3()
        Dim pvm As String = "", selite As String = "", summa As String = ""
        For Each rivi As String In txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
            If hand_paivattyRivi(rivi, pvm, selite, summa) Then hand_lisaaRivi(pvm, selite, "", summa)
        Next
    End Sub

    ''' <summary>
    ''' Tilitapahtumat tiedostoon (yritys): the file's text, cells split by semicolons, maybe quoted:
    ''' Kirjauspäivä;Arvopäivä;Määrä;Saaja/Maksaja;Tilinumero;Viite;Viesti;Arkistointitunnus.
    ''' Selite2 is the reference, or the message when there is none.
    ''' </summary>
    Public Sub tulk_hand_yr_tiedostoon()
        hand_sarakerivit(";"c, 0, 3, 2, 5, 6)
    End Sub

    ''' <summary>
    ''' Tilitapahtumat tiedostoon (henkilö): the file's text, cells split by semicolons, maybe quoted:
    ''' Kirjauspäivä;Saaja/Maksaja;Selite;Viite;Määrä;Saldo. Selite2 is the reference, or the
    ''' Selite cell when there is none.
    ''' </summary>
    Public Sub tulk_hand_hlo_tiedostoon()
        hand_sarakerivit(";"c, 0, 1, 4, 3, 2)
    End Sub

    ''' <summary>
    ''' Html-muotoinen verkkotiliote maalaamalla: a transaction line of tab-split cells Kirjauspäivä,
    ''' Arvopäivä, Selite, Määrä (sign after it, "45,00-"); the message or reference on the line below
    ''' goes to Selite2.
    ''' </summary>
    Public Sub tulk_hand_yr_html_verkkotiliote_maal()
        hand_tiliotteenRivit(txtLahdeAineisto.Text.Replace(vbTab, " "))
    End Sub

    ''' <summary>
    ''' Pdf-muotoinen verkkotiliote maalaamalla (henkilö): "05.03 06.03 KAUPPA OY/J 45,00-" a line,
    ''' booking and value date, text with its /J /A /K mark and the amount with its sign after it;
    ''' the message or reference on the line below goes to Selite2.
    ''' </summary>
    Public Sub tulk_hand_hlo_pdf_verkkotiliote_maal()
        hand_tiliotteenRivit(txtLahdeAineisto.Text)
    End Sub

    ''' <summary>
    ''' Statement lines "date [date] text amount": each gives a row, Selite2 from the line below it
    ''' unless that line is a transaction of its own.
    ''' </summary>
    Private Sub hand_tiliotteenRivit(ByVal aineisto As String)
        Dim rivit() As String = aineisto.Replace(vbCr, "").Split(vbLf)
        Dim pvm As String = "", selite As String = "", summa As String = ""
        Dim p2 As String = "", s2 As String = "", su2 As String = ""
        For i As Integer = 0 To UBound(rivit)
            If hand_paivattyRivi(rivit(i), pvm, selite, summa) Then
                Dim selite2 As String = ""
                If i < UBound(rivit) Then
                    If Not hand_paivattyRivi(rivit(i + 1), p2, s2, su2) Then selite2 = hand_viite(rivit(i + 1))
                End If
                hand_lisaaRivi(pvm, selite, selite2, summa)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cells a line each: a date line opens a transaction, the text lines after it give Selite1 (the
    ''' first) and Selite2 (the last, a reference without its leading zeros), the amount line closes it.
    ''' </summary>
    Private Sub hand_solutRiveittain()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
        Dim otto As Boolean
        For i As Integer = 0 To UBound(rivit)
            Dim pvm As String = hand_pvm(rivit(i))
            If pvm <> "" Then
                Dim tekstit As New List(Of String)
                Dim j As Integer = i + 1
                Do While j <= UBound(rivit)
                    If hand_pvm(rivit(j)) <> "" Then Exit Do
                    If hand_summa(rivit(j), otto) <> "" Then
                        If tekstit.Count > 0 Then
                            hand_lisaaRivi(pvm, tekstit(0), If(tekstit.Count > 1, hand_viite(tekstit(tekstit.Count - 1)), ""), rivit(j))
                        End If
                        Exit Do
                    End If
                    If rivit(j).Trim <> "" Then tekstit.Add(rivit(j).Trim)
                    j += 1
                Loop
                i = j - 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rows of cells split by erotin: a row whose cell pvmSar is a date and cell summaSar an amount
    ''' gives a grid row, Selite1 from nimiSar, Selite2 from viiteSar or, when that is empty, from
    ''' viestiSar (-1 = none).
    ''' </summary>
    Private Sub hand_sarakerivit(ByVal erotin As Char, ByVal pvmSar As Integer, ByVal nimiSar As Integer, ByVal summaSar As Integer, ByVal viiteSar As Integer, Optional ByVal viestiSar As Integer = -1)
        For Each rivi As String In txtLahdeAineisto.Text.Replace(vbCr, "").Split(vbLf)
            Dim solut() As String = rivi.Split(erotin)
            If UBound(solut) >= Math.Max(Math.Max(pvmSar, nimiSar), Math.Max(Math.Max(summaSar, viiteSar), viestiSar)) Then
                For k As Integer = 0 To UBound(solut)
                    solut(k) = solut(k).Trim.Trim(""""c).Trim
                Next
                Dim selite2 As String = hand_viite(solut(viiteSar))
                If selite2 = "" And viestiSar >= 0 Then selite2 = solut(viestiSar)
                hand_lisaaRivi(hand_pvm(solut(pvmSar)), solut(nimiSar), selite2, solut(summaSar))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A line "date [date] text amount": gives its first date (d.m.yyyy), the text without a trailing
    ''' /J, /A, /K or /JE mark and the amount as it stands. False for any other line.
    ''' </summary>
    Private Function hand_paivattyRivi(ByVal rivi As String, ByRef pvm As String, ByRef selite As String, ByRef summa As String) As Boolean
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(rivi.Replace(ChrW(160), " ").Trim,
            "^(" & HAND_PVMMALLI & ")\s+(?:" & HAND_PVMMALLI & "\s+)?(.*?)\s+(" & HAND_SUMMAMALLI & ")\s*(?:€|EUR)?$")
        If Not m.Success Then Return False
        pvm = hand_pvm(m.Groups(1).Value)
        selite = System.Text.RegularExpressions.Regex.Replace(m.Groups(2).Value, "\s*/(J|A|K|JE)$", "").Trim
        summa = m.Groups(3).Value
        Return pvm <> ""
    End Function

    ''' <summary>
    ''' "5.3.2026", "05.03.26", "05.03." or "05.03" as d.m.yyyy, the year from txtVuosi when the text
    ''' has none. Any other text gives "".
    ''' </summary>
    Private Function hand_pvm(ByVal teksti As String) As String
        Dim t As String = teksti.Trim
        If System.Text.RegularExpressions.Regex.IsMatch(t, "^\d{1,2}\.\d{1,2}$") Then t &= "."
        If t.Contains("-") OrElse Not onkoPaivamaaraMuotoa(t) Then Return ""
        Dim osat() As String = t.Split("."c)
        If CInt(osat(0)) < 1 Or CInt(osat(0)) > 31 Or CInt(osat(1)) < 1 Or CInt(osat(1)) > 12 Then Return ""
        Dim vuosi As String = osat(2)
        If vuosi = "" Then vuosi = txtVuosi.Text
        If vuosi.Length = 2 Then vuosi = "20" & vuosi
        Return CInt(osat(0)) & "." & CInt(osat(1)) & "." & vuosi
    End Function

    ''' <summary>
    ''' An amount as "1234,50" with otto = True for a minus before or after it; "" when the text is
    ''' no amount.
    ''' </summary>
    Private Function hand_summa(ByVal teksti As String, ByRef otto As Boolean) As String
        Dim t As String = teksti.Replace(ChrW(160), " ").Replace("€", "").Replace("EUR", "").Trim
        If Not System.Text.RegularExpressions.Regex.IsMatch(t, "^" & HAND_SUMMAMALLI & "$") Then Return ""
        otto = t.Contains("-")
        Return Summana(SisainenTrim(t.Replace("-", "").Replace("+", "")))
    End Function

    ''' <summary>
    ''' A reference number (after a "VIITE" or "REFERENS" label) without its spaces and leading zeros;
    ''' other text as it stands.
    ''' </summary>
    Private Function hand_viite(ByVal teksti As String) As String
        Dim t As String = System.Text.RegularExpressions.Regex.Replace(teksti.Trim, "^(VIITE|Viite|REFERENS)(\s*[=:]\s*|\s+)", "")
        If fe_onkoviite(t) Then Return ilmanEtunollia(SisainenTrim(t))
        Return teksti.Trim
    End Function

    ''' <summary>
    ''' Adds the row (lisaaTapahtumarivi) only when pvm is a date and summa an amount that
    ''' hand_summa reads.
    ''' </summary>
    Private Sub hand_lisaaRivi(ByVal pvm As String, ByVal selite1 As String, ByVal selite2 As String, ByVal summa As String)
        Dim otto As Boolean
        summa = hand_summa(summa, otto)
        If pvm <> "" And summa <> "" Then lisaaTapahtumarivi(pvm, selite1, selite2, If(otto, "-", "") & summa)
    End Sub

End Class
