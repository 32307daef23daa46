Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ' Danske Bankin rahasumma: etumerkki edessä tai perässä, tuhaterottimena piste tai välilyönti,
    ' aina kaksi desimaalia ("-1 234,56", "1.234,56+"). U+2212 on pdf:n miinusmerkki.
    Private Const danskeRaha As String = "[-+\u2212]?(?:\d{1,3}(?:[ .]\d{3})+|\d+),\d{2}[-+]?"

    ''' <summary>
    ''' The pasted text as lines without CR and trailing spaces.
    ''' </summary>
    Private Function danske_rivit() As String()
        Dim rivit() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(ControlChars.Lf)
        For i As Integer = 0 To UBound(rivit)
            rivit(i) = rivit(i).TrimEnd
        Next
        Return rivit
    End Function

    ''' <summary>
    ''' True when the whole text is one amount of danskeRaha.
    ''' </summary>
    Private Function danske_onSumma(ByVal s As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(s.Trim, "^" & danskeRaha & "$")
    End Function

    ''' <summary>
    ''' A statement date as d.m.yyyy: "15.08.", "15.08" and "1508" get the year from txtVuosi,
    ''' "15.08.2026" stays as it is.
    ''' </summary>
    Private Function danske_pvm(ByVal pvm As String) As String
        pvm = pvm.Trim.TrimEnd("."c)
        If pvm.Length = 4 And vainNumerot(pvm) = pvm Then pvm = pvm.Substring(0, 2) & "." & pvm.Substring(2, 2)
        If pvm.Split("."c).Length = 2 Then pvm = pvm & "." & txtVuosi.Text
        Return pvm
    End Function

    ''' <summary>
    ''' A transaction of a pdf statement whose line i gave pvm, teksti (the transaction type) and
    ''' summa. Up to three lines after it, until the next transaction line, are read: the first
    ''' plain one is the payer or payee and goes to Selite1; "Viite ..."/"Reference ..." or a
    ''' valid reference number goes to Selite2 without spaces and leading zeros when pidaViite,
    ''' otherwise Selite2 keeps the type text when the name took Selite1.
    ''' </summary>
    Private Sub danske_tapahtuma(ByVal rivit() As String, ByVal i As Integer, ByVal onTapRivi As Func(Of String, Boolean), ByVal pvm As String, ByVal teksti As String, ByVal summa As String, ByVal pidaViite As Boolean)
        Dim nimi As String = ""
        Dim viite As String = ""
        For j As Integer = i + 1 To Math.Min(i + 3, UBound(rivit))
            Dim r As String = rivit(j).Trim
            If r = "" OrElse onTapRivi(rivit(j)) Then Exit For
            Dim sana1 As String = CStr(fe_etsiSana(r, 1, " ")).TrimEnd(":"c).ToUpper
            If (sana1 = "VIITE" Or sana1 = "REFERENCE") And InStr(r, " ") > 0 Then
                viite = ilmanEtunollia(SisainenTrim(Mid(r, InStr(r, " ") + 1)))
            ElseIf fe_onkoviite(r) Then
                viite = ilmanEtunollia(SisainenTrim(r))
            ElseIf nimi = "" Then
                nimi = r
            End If
        Next
        Dim selite1 As String = teksti
        Dim selite2 As String = ""
        If nimi <> "" Then
            selite1 = nimi
            selite2 = teksti
        End If
        If pidaViite And viite <> "" Then selite2 = viite
        lisaaTapahtumarivi(pvm, selite1, selite2, summa)
    End Sub

    ''' <summary>
    ''' The loop of the pdf statements whose transaction is one line matching kuvio, with the
    ''' groups pvm, teksti and summa; the lines after it as danske_tapahtuma reads them.
    ''' </summary>
    Private Sub danske_pdfRivit(ByVal kuvio As String, ByVal pidaViite As Boolean)
        Dim rx As New System.Text.RegularExpressions.Regex(kuvio)
        Dim rivit() As String = danske_rivit()
        For i As Integer = 0 To UBound(rivit)
            Dim m As System.Text.RegularExpressions.Match = rx.Match(rivit(i).Trim)
            If m.Success Then
                danske_tapahtuma(rivit, i, Function(r) rx.IsMatch(r.Trim), danske_pvm(m.Groups("pvm").Value), m.Groups("teksti").Value, m.Groups("summa").Value, pidaViite)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rows of the csv file (or Excel copy) split with erotin; quoted fields are allowed.
    ''' </summary>
    Private Function danske_csvRivit(ByVal erotin As String) As List(Of String())
        Dim tulos As New List(Of String())
        Using lukija As New Microsoft.VisualBasic.FileIO.TextFieldParser(New System.IO.StringReader(txtLahdeAineisto.Text))
            lukija.SetDelimiters(erotin)
            lukija.HasFieldsEnclosedInQuotes = True
            Do While Not lukija.EndOfData
                Dim kentat() As String = lukija.ReadFields()
                If kentat IsNot Nothing Then tulos.Add(kentat)
            Loop
        End Using
        Return tulos
    End Function

    ''' <summary>
    ''' Business Online transactions painted from the screen (selaintyyppi 1): one line a
    ''' transaction, tab-separated cells Kirjauspäivä, Teksti, Määrä, Saldo.
    ''' </summary>
    Public Sub tulk_danske_busi_tapmaal()
        For Each rivi As String In danske_rivit()
            Dim solut() As String = rivi.Split(ControlChars.Tab)
            If UBound(solut) >= 2 Then
                If onkoPaivamaaraMuotoa(solut(0)) And danske_onSumma(solut(2)) Then
                    lisaaTapahtumarivi(danske_pvm(solut(0)), solut(1), "", solut(2))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online transactions painted in browser type 2: every cell on a line of its own,
    ''' Kirjauspäivä, Teksti, Määrä, Saldo in turn (blank lines between cells are skipped).
    ''' </summary>
    Public Sub tulk_danske_business_tapmaal_selain2()
        Dim rivit() As String = danske_rivit().Where(Function(r) r.Trim <> "").ToArray
        For i As Integer = 0 To UBound(rivit) - 2
            If onkoPaivamaaraMuotoa(rivit(i)) And danske_onSumma(rivit(i + 2)) Then
                lisaaTapahtumarivi(danske_pvm(rivit(i)), rivit(i + 1), "", rivit(i + 2))
                i += 2
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online transactions painted in browser type 3: the cells of a transaction on one
    ''' line separated by spaces, each amount followed by EUR:
    ''' "15.08.2026 Teksti -1 234,56 EUR 10 000,00 EUR".
    ''' </summary>
    Public Sub tulk_danske_business_tapmaal_selain3()
        Dim rx As New System.Text.RegularExpressions.Regex("^(\d{1,2}\.\d{1,2}\.\d{4}) +(.+?) +(" & danskeRaha & ") ?EUR\b")
        For Each rivi As String In danske_rivit()
            Dim m As System.Text.RegularExpressions.Match = rx.Match(rivi.Trim)
            If m.Success Then
                lisaaTapahtumarivi(m.Groups(1).Value, m.Groups(2).Value, "", m.Groups(3).Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online transactions painted in browser type 4: tab-separated cells, possibly
    ''' after an empty selection cell: Kirjauspäivä, Arvopäivä, Saaja/Maksaja, Viite/Viesti,
    ''' Määrä, Saldo. The reference or message goes to Selite2.
    ''' </summary>
    Public Sub tulk_danske_business_tapmaal_selain4()
        For Each rivi As String In danske_rivit()
            Dim solut() As String = rivi.Split(ControlChars.Tab)
            Dim k As Integer = 0
            Do While k < UBound(solut) And solut(k).Trim = ""
                k += 1
            Loop
            If UBound(solut) >= k + 4 Then
                If onkoPaivamaaraMuotoa(solut(k)) And danske_onSumma(solut(k + 4)) Then
                    Dim viite As String = solut(k + 3).Trim
                    If fe_onkoviite(viite) Then viite = ilmanEtunollia(SisainenTrim(viite))
                    lisaaTapahtumarivi(danske_pvm(solut(k)), solut(k + 2), viite, solut(k + 4))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online transactions saved to a csv file (type 2, the newer one): quoted fields
    ''' separated by ";": Pvm, Saaja/Maksaja, Määrä, Saldo, Tila, Tarkastus.
    ''' </summary>
    Public Sub tulk_danske_csv_tapa2()
        For Each kentat As String() In danske_csvRivit(";")
            If UBound(kentat) >= 2 Then
                If onkoPaivamaaraMuotoa(kentat(0)) And danske_onSumma(kentat(2)) Then
                    lisaaTapahtumarivi(danske_pvm(kentat(0)), kentat(1), "", kentat(2))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online transactions saved to a csv file: fields separated by ";": Kirjauspäivä,
    ''' Arvopäivä, Määrä, Saaja/Maksaja, Tilinumero, Tapahtuma, Viite, Viesti. Selite1 is the
    ''' payer/payee (the transaction type when empty), Selite2 the reference or else the message.
    ''' </summary>
    Public Sub tulk_danske_csv()
        For Each kentat As String() In danske_csvRivit(";")
            If UBound(kentat) >= 7 Then
                If onkoPaivamaaraMuotoa(kentat(0)) And danske_onSumma(kentat(2)) Then
                    Dim selite1 As String = kentat(3)
                    If selite1.Trim = "" Then selite1 = kentat(5)
                    Dim selite2 As String = ilmanEtunollia(SisainenTrim(kentat(6)))
                    If selite2 = "" Then selite2 = kentat(7)
                    lisaaTapahtumarivi(danske_pvm(kentat(0)), selite1, selite2, kentat(2))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online "print to table" csv: ";"-separated Kirjauspäivä, Arvopäivä, Teksti,
    ''' Viite, Pano, Otto, Saldo, after heading lines; deposits and withdrawals in columns of
    ''' their own.
    ''' </summary>
    Public Sub tulk_danske_taulukkoon_csv()
        For Each kentat As String() In danske_csvRivit(";")
            If UBound(kentat) >= 5 Then
                If onkoPaivamaaraMuotoa(kentat(0)) Then
                    Dim viite As String = ilmanEtunollia(SisainenTrim(kentat(3)))
                    If danske_onSumma(kentat(4)) Then
                        lisaaTapahtumarivi(danske_pvm(kentat(0)), kentat(2), viite, kentat(4))
                    ElseIf danske_onSumma(kentat(5)) Then
                        ' Ottosarakkeen summa on otto, kirjoitettiinpa se miinuksella tai ilman
                        lisaaTapahtumarivi(danske_pvm(kentat(0)), kentat(2), viite, "-" & kentat(5))
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type K: "15.08.2026 -1.234,56 TILISIIRTO", the
    ''' amount before the transaction type, the payer/payee and "Viite ..." on the lines after.
    ''' tapa 2 (type K3) keeps the reference in Selite2, tapa 0 puts the type text there.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppiK(ByVal tapa As Integer)
        danske_pdfRivit("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +(?<summa>" & danskeRaha & ") +(?<teksti>\D.*)$", tapa = 2)
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type K4: as type K but with the booking and the
    ''' value date: "15.08.2026 15.08.2026 -1.234,56 TILISIIRTO"; tapa as in type K.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppiK4(ByVal tapa As Integer)
        danske_pdfRivit("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +\d{1,2}\.\d{1,2}\.\d{4} +(?<summa>" & danskeRaha & ") +(?<teksti>\D.*)$", tapa = 2)
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type K2, which has no amount column: the line
    ''' "15.08.2026 TILISIIRTO 12.345,67" ends in the balance after the transaction, and the
    ''' amount is the change from the balance before (the "Alkusaldo"/"Saldo" line, else
    ''' txtAlkuSaldo). Payer/payee and reference from the lines after, as in type K.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppiK2()
        Dim rx As New System.Text.RegularExpressions.Regex("^(\d{1,2}\.\d{1,2}\.\d{4}) +(\D.*?) +(-?\d{1,3}(?:[ .]\d{3})*,\d{2})$")
        Dim rivit() As String = danske_rivit()
        Dim saldo As Double = fe_yleisVal(txtAlkuSaldo.Text)
        For i As Integer = 0 To UBound(rivit)
            Dim rivi As String = rivit(i).Trim
            Dim m As System.Text.RegularExpressions.Match = rx.Match(rivi)
            If rivi.ToUpper.StartsWith("ALKUSALDO") Or rivi.ToUpper.StartsWith("SALDO") Then
                Dim ms As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(rivi, "-?\d{1,3}(?:[ .]\d{3})*,\d{2}$")
                If ms.Success Then saldo = fe_yleisVal(SisainenTrim(ms.Value))
            ElseIf m.Success Then
                Dim uusiSaldo As Double = fe_yleisVal(SisainenTrim(m.Groups(3).Value))
                Dim muutos As Double = Math.Round(uusiSaldo - saldo, 2)
                saldo = uusiSaldo
                Dim summa As String = Summana(fe_mk(Math.Abs(muutos)))
                If muutos < 0 Then summa = "-" & summa
                danske_tapahtuma(rivit, i, Function(r) rx.IsMatch(r.Trim), m.Groups(1).Value, m.Groups(2).Value, summa, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted: "15.08 15.08 TILISIIRTO 1.234,56+", booking and
    ''' value date without year, the sign after the amount; payer/payee and "Viite ..." on the
    ''' lines after.
    ''' </summary>
    Public Sub tulk_danske_pdf()
        danske_pdfRivit("^(?<pvm>\d{2}\.\d{2}) +\d{2}\.\d{2} +(?<teksti>.+?) +(?<summa>\d{1,3}(?:\.\d{3})*,\d{2}[-+])$", True)
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type 2: "15.08.2026 TILISIIRTO -1 234,56 10 000,00",
    ''' one date, the sign before the amount and the balance after it; payer/payee and
    ''' reference on the lines after.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppi2()
        danske_pdfRivit("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +(?<teksti>\D.*?) +(?<summa>[-+]?\d{1,3}(?: \d{3})*,\d{2}) +-?\d{1,3}(?: \d{3})*,\d{2}$", True)
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type 3: the dates as four digits ddmm,
    ''' "1508 1508 TILISIIRTO 1.234,56-"; payer/payee and reference on the lines after.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppi3()
        danske_pdfRivit("^(?<pvm>\d{4}) +\d{4} +(?<teksti>.+?) +(?<summa>\d{1,3}(?:\.\d{3})*,\d{2}[-+])$", True)
    End Sub

    ''' <summary>
    ''' Business Online pdf statement painted, type 4: booking, value and payment date,
    ''' "15.08. 15.08. 14.08. TILISIIRTO 1 234,56-", spaces as thousands separators and the
    ''' sign after; payer/payee and reference on the lines after.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppi4()
        danske_pdfRivit("^(?<pvm>\d{2}\.\d{2}\.) +\d{2}\.\d{2}\. +\d{2}\.\d{2}\. +(?<teksti>.+?) +(?<summa>\d{1,3}(?: \d{3})*,\d{2}[-+])$", True)
    End Sub

    ''' <summary>
    ''' Business Online (and 8/2024 on) pdf statement painted, type 4b: two full dates and the
    ''' sign before the amount, "15.08.2026 15.08.2026 TILISIIRTO -1.234,56"; payer/payee and
    ''' reference on the lines after.
    ''' </summary>
    Public Sub tulk_danske_pdf_tyyppi4b()
        danske_pdfRivit("^(?<pvm>\d{1,2}\.\d{1,2}\.\d{4}) +\d{1,2}\.\d{1,2}\.\d{4} +(?<teksti>.+?) +(?<summa>[-+]?\d{1,3}(?:\.\d{3})*,\d{2})$", True)
    End Sub

    ''' <summary>
    ''' Personal customer's pdf statement painted: "15.08. 15.08. KORTTIOSTO -1.234,56",
    ''' booking and value date without year, the sign before the amount; payer/payee and
    ''' reference on the lines after.
    ''' </summary>
    Public Sub tulk_danske_yksit_pdf()
        danske_pdfRivit("^(?<pvm>\d{2}\.\d{2}\.) +\d{2}\.\d{2}\. +(?<teksti>.+?) +(?<summa>[-+]?\d{1,3}(?:\.\d{3})*,\d{2})$", True)
    End Sub

    ''' <summary>
    ''' Personal customer's pdf statement painted in Firefox 52, which puts every text item on
    ''' a line of its own: booking date, value date, the transaction type, payer/payee (and
    ''' reference) lines, then the amount "-1.234,56".
    ''' </summary>
    Public Sub tulk_danske_yksit_pdf_firefox52()
        Dim rivit() As String = danske_rivit().Select(Function(r) r.Trim).Where(Function(r) r <> "").ToArray
        For i As Integer = 0 To UBound(rivit) - 3
            If onkoPaivamaaraMuotoa(rivit(i)) And onkoPaivamaaraMuotoa(rivit(i + 1)) Then
                ' tekstirivejä enintään neljä ennen summariviä
                Dim j As Integer = i + 2
                Do While j < UBound(rivit) And j < i + 6 And Not danske_onSumma(rivit(j))
                    j += 1
                Loop
                If danske_onSumma(rivit(j)) And j > i + 2 Then
                    Dim tekstit As New List(Of String)(rivit.Skip(i + 2).Take(j - i - 2))
                    danske_tapahtuma(tekstit.ToArray, 0, Function(r) False, danske_pvm(rivit(i)), rivit(i + 2), rivit(j), True)
                    i = j
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Statements from 8/2024 on, Finnish "Danske-tili": "15.08. 15.08. Tilisiirto 1.234,56 +",
    ''' read with fe_danske2408taprivi_fi and its helpers; payer/payee and "Viite ..." on the
    ''' lines after.
    ''' </summary>
    Public Sub tulk_danske_2024_08fi()
        Dim rivit() As String = danske_rivit()
        For i As Integer = 0 To UBound(rivit)
            If fe_danske2408taprivi_fi(rivit(i)) Then
                danske_tapahtuma(rivit, i, AddressOf fe_danske2408taprivi_fi, danske_pvm(fe_danske2408pvm_fi(rivit(i))), fe_danske2408selite_fi(rivit(i)), fe_danske2408summa_fi(rivit(i)), True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Statements from 8/2024 on, English "Danske account - Statement of Account":
    ''' "15.08 15.08 Transfer 1,234.56 -", read with fe_danske2408taprivi and its helpers;
    ''' payer/payee and "Reference ..." on the lines after.
    ''' </summary>
    Public Sub tulk_danske_2024_08()
        Dim rivit() As String = danske_rivit()
        For i As Integer = 0 To UBound(rivit)
            If fe_danske2408taprivi(rivit(i)) Then
                danske_tapahtuma(rivit, i, AddressOf fe_danske2408taprivi, danske_pvm(fe_danske2408pvm(rivit(i))), fe_danske2408selite(rivit(i)), fe_danske2408summa(rivit(i)), True)
            End If
        Next
    End Sub

End Class
