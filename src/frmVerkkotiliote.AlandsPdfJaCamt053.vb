' Turns bank statement text pasted into txtLahdeAineisto into rows of ResultGrid, with one public
' routine per input layout: a camt.053 XML statement and three line-based text layouts. Each
' routine finds transaction entries, derives a date, a payer or description, a reference and an
' amount, and appends a ten-string row. A debit indicator or a minus sign puts txtTili in the
' ninth column and "????" in the eighth, and other entries get the reverse, in every routine.
' Fixed column values come from form fields such as txtTosno, txtVuosi and txtTili. Rows are added
' to whatever the grid already holds.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    Public Sub ex_tulk_camt053()
        Dim doc As System.Xml.Linq.XDocument
        Dim tiedostonNimi As String
        ' The pasted text goes to a temporary file under gJuurenPolku, and the XML reader then
        ' loads it from there, so each call overwrites that file.
        tiedostonNimi = gJuurenPolku & "~camt053.tmp"
        IO.File.WriteAllText(tiedostonNimi, Me.txtLahdeAineisto.Text)
        Dim asetukset As New System.Xml.XmlReaderSettings()
        ' With DTD processing prohibited, a document that carries a DOCTYPE makes XmlReader throw
        ' instead of loading, and no external resources are resolved.
        asetukset.DtdProcessing = System.Xml.DtdProcessing.Prohibit
        asetukset.XmlResolver = Nothing
        asetukset.IgnoreWhitespace = True
        Using lukija As System.Xml.XmlReader = System.Xml.XmlReader.Create(tiedostonNimi, asetukset)
            doc = System.Xml.Linq.XDocument.Load(lukija)
        End Using
        ' Entries are looked up first under the camt.053.001.02 namespace. If none are found
        ' there, the same element names are tried with no namespace, and ns stays empty for every
        ' later lookup.
        Dim ns = "{urn:iso:std:iso:20022:tech:xsd:camt.053.001.02}"
        Dim tapahtumat = doc.Descendants(XName.Get(ns & "Ntry")).[Select](Function(tapahtuma) tapahtuma)
        If tapahtumat.Count = 0 Then
            ns = ""
            tapahtumat = doc.Descendants(XName.Get(ns & "Ntry")).[Select](Function(tapahtuma) tapahtuma)
        End If
        For Each tapahtuma In tapahtumat
            ' VB's Value on an element sequence returns the first match's text, or Nothing when no
            ' element exists, so a missing booking date makes the Substring calls below throw.
            Dim pvm As String = (tapahtuma.Elements(XName.Get(ns & "BookgDt")).Elements(XName.Get(ns & "Dt")).Value)
            ' ISO yyyy-mm-dd text is reordered to dd.mm.yyyy by fixed character positions, so any
            ' other date form gives wrong text or an exception.
            pvm = pvm.Substring(8, 2) & "." & pvm.Substring(5, 2) & "." & pvm.Substring(0, 4)
            Dim maksaja As String
            Dim viite As String
            viite = ""
            ' The reference is tried from four sources in order: TxDtls/Refs/PmtInfId,
            ' Btch/PmtInfId, RmtInf/Ustrd, and then the proprietary bank transaction code. Only
            ' the first source goes through ilmanEtunollia.
            viite = (tapahtuma.Elements(XName.Get(ns & "NtryDtls")).Elements(XName.Get(ns & "TxDtls")).Elements(XName.Get(ns & "Refs")).Elements(XName.Get(ns & "PmtInfId")).Value)
            If Not IsNothing(viite) Then
                If Not IsDBNull(viite) Then
                    If viite.Length > 0 Then
                        viite = ilmanEtunollia(viite)
                    End If
                End If
            End If
            ' A missing element leaves viite as Nothing, which VB's = treats as equal to "", so
            ' the next source is still tried.
            If viite = "" Then
                viite = (tapahtuma.Elements(XName.Get(ns & "NtryDtls")).Elements(XName.Get(ns & "Btch")).Elements(XName.Get(ns & "PmtInfId")).Value)
            End If
            If viite = "" Then
                viite = (tapahtuma.Elements(XName.Get(ns & "NtryDtls")).Elements(XName.Get(ns & "TxDtls")).Elements(XName.Get(ns & "RmtInf")).Elements(XName.Get(ns & "Ustrd")).Value)
            End If
            If viite = "" Then
                viite = (tapahtuma.Elements(XName.Get(ns & "BkTxCd")).Elements(XName.Get(ns & "Prtry")).Elements(XName.Get(ns & "Cd")).Value)
            End If
            Dim tilinro As String
            Dim vastatili As String
            Dim summa As String
            Dim edellinen As String = ""
            ' When none of the four sources exists, viite is Nothing. VB compares Nothing equal to
            ' "", so this loop never runs and Replace is never called on Nothing.
            Do Until edellinen = viite
                edellinen = viite
                viite = viite.Replace("  ", " ")
            Loop
            ' For DBIT entries the counterparty name is the creditor's. For every other indicator
            ' it is the debtor's.
            If tapahtuma.Elements(XName.Get(ns & "CdtDbtInd")).Value = "DBIT" Then
                maksaja = (tapahtuma.Elements(XName.Get(ns & "NtryDtls")).Elements(XName.Get(ns & "TxDtls")).Elements(XName.Get(ns & "RltdPties")).Elements(XName.Get(ns & "Cdtr")).Elements(XName.Get(ns & "Nm")).Value)
                tilinro = txtTili.Text
                vastatili = "????"
            Else
                maksaja = (tapahtuma.Elements(XName.Get(ns & "NtryDtls")).Elements(XName.Get(ns & "TxDtls")).Elements(XName.Get(ns & "RltdPties")).Elements(XName.Get(ns & "Dbtr")).Elements(XName.Get(ns & "Nm")).Value)
                vastatili = txtTili.Text
                tilinro = "????"
            End If

            ' Amt text is copied as it stands, with no sign added, and direction shows only
            ' through the account columns.
            summa = (tapahtuma.Elements(XName.Get(ns & "Amt")).Value)
            ' Here vastatili comes before tilinro, which places the own account in the same column
            ' as the text parsers, whose order is the reverse.
            ResultGrid.Rows.Add(New String() {Me.txtTosno.Text, pvm, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, maksaja, viite, vastatili, tilinro, summa})
        Next tapahtuma

    End Sub
    ''' <summary>
    ''' Reads a line-based layout in which tapahtumanPaivays_alands marks dated transaction lines.
    ''' The text after the date holds a description, a running entry number and an amount, and the
    ''' line two below holds the reference.
    ''' </summary>
    Public Sub tulk_alands_yr_pdf_verkkotiliote_maal()
        Dim apaiv As String
        Dim taulu() As String
        ' Splitting on LF alone leaves any CR at the end of each element.
        taulu = Me.txtLahdeAineisto.Text.Split(vbLf)
        Dim teksti2 As String
        Dim viite As String
        Dim summa As String
        Dim i As Integer = 0
        Dim rivi As String
        Dim kirjausnumero As Long = 0
        ' The inner loop moves i forward to the next dated line, and the For then continues from
        ' that advanced i, so undated lines are consumed only once.
        For i = 0 To UBound(taulu) - 2
            ' Ten spaces of padding let the " date " search below match a date at the very end of
            ' a line.
            rivi = taulu(i) & "          "
            Do While i < UBound(taulu) And tapahtumanPaivays_alands(rivi) = ""
                i = i + 1
                rivi = taulu(i) & "          "
            Loop
            ' Reaching the last element without a dated line ends the whole routine.
            If Not (i < UBound(taulu)) Then Exit Sub
            apaiv = tapahtumanPaivays_alands(rivi)
            ' The first four characters are read as day and month, and the year comes from
            ' txtVuosi.
            apaiv = apaiv.Substring(0, 2) & "." & apaiv.Substring(2, 2) & "." & Me.txtVuosi.Text
            teksti2 = tapahtumanPaivays_alands(rivi)
            Dim teksti3 As String
            Dim kohta As Integer

            kohta = InStr(rivi, " " & teksti2 & " ", CompareMethod.Binary)
            teksti3 = ""
            If kohta > 0 Then
                ' InStr is 1-based and points at the leading space of the six-character " date "
                ' match, so kohta + 6 is the first character after it. For example, with "X 1203
                ' ABC", InStr gives 2, kohta becomes 8, and Substring(7) yields "ABC".
                kohta = kohta + 6
                teksti3 = rivi.Substring(kohta - 1)
                Dim jj As Integer
                jj = teksti3.Length - 1
                Dim l As String
                l = teksti3.Substring(jj, 1)
                ' Walks left from the end over spaces, signs, dots and digits (Val is non-zero for
                ' 1-9, and "0" is listed separately), then cuts just after the first character
                ' outside that set. The jj > 0 test stops the walk at the first character.
                Do While jj > 0 And (l = "+" Or l = "-" Or l = "." Or l = " " Or l = "0" Or Val(l) <> 0)
                    jj = jj - 1
                    l = teksti3.Substring(jj, 1)
                Loop
                teksti3 = teksti3.Substring(0, jj + 1)
            End If
            Dim kuvaus1 As String = ""
            Dim summaosa As String = ""
            Dim nroKohta As Integer = -1
            ' kirjausnumero counts the dated lines found so far, and the row is split at the first
            ' " n " with that count. Text before it is the description, and text after it is the
            ' amount. With no match, both parts stay empty.
            kirjausnumero = kirjausnumero + 1
            If teksti3.Contains(" " & kirjausnumero & " ") Then
                nroKohta = InStr(teksti3, " " & kirjausnumero & " ")
                If nroKohta > 0 Then
                    kuvaus1 = teksti3.Substring(0, nroKohta - 1)
                    summaosa = teksti3.Substring(nroKohta - 1 + Len(" " & kirjausnumero & " "))
                End If
            End If
            teksti3 = kuvaus1
            summa = summaosa
            Dim vastatili As String
            Dim tilinro As String
            ' A minus anywhere in the amount part marks an outgoing entry.
            If summa.Contains("-") Then
                vastatili = txtTili.Text
                tilinro = "????"
            Else
                tilinro = txtTili.Text
                vastatili = "????"
            End If
            ' Signs, spaces and dots are removed before Summana gets the text, so only digits and
            ' any other characters reach it.
            summa = fe_KorvaaMerkki(summa, "-", "")
            summa = fe_KorvaaMerkki(summa, "+", "")
            summa = fe_KorvaaMerkki(summa, " ", "")
            summa = fe_KorvaaMerkki(summa, ".", "")
            summa = Summana(summa)
            ' The line two below the dated line fills the reference column, without leading zeros,
            ' and the column stays empty when the text ends before that line.
            If i + 2 <= UBound(taulu) Then viite = taulu(i + 2) Else viite = ""
            viite = ilmanEtunollia(viite)
            Me.ResultGrid.Rows.Add(New String() {Me.txtTosno.Text, apaiv, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, kuvaus1, viite, tilinro, vastatili, summa})
        Next

    End Sub

    ''' <summary>
    ''' Reads a line-based layout. Transaction lines start with dd.mm and end in an amount with two
    ''' decimals, the payer is two lines below, and the account or reference is three below. With
    ''' tapa = 2 the rows are ordered by entry-number sequences and a running balance is shown when
    ''' chkDebug is checked.
    ''' </summary>
    Public Sub tulk_alands_businessNet(tapa)
        Dim rivi0 As String
        Dim taulu() As String
        Dim rivi As String
        Dim pvm As String
        Dim cvalue As String
        Dim maksaja As String
        Dim maksajaTilinumero As String
        Dim summa As String
        Dim saldo As Double
        Dim viiteNumero As String
        Dim lajitteluAvain As String
        Dim kausivuosi As String
        Dim tRivi As Integer = 9999
        Dim tilinro As String
        Dim vastatili As String
        Dim numerojuuri As String
        Dim saldoTeksti As String

        rivi0 = Me.txtLahdeAineisto.Text
        ' CRLF first becomes two LFs, and one Replace pass then collapses each pair, so CRLF ends
        ' as one LF. Three LFs in a row become two, which leaves one empty element.
        rivi0 = rivi0.Replace(vbCr, vbLf)
        rivi0 = rivi0.Replace(vbLf & vbLf, vbLf)
        taulu = rivi0.Split(vbLf)
        ' laske alkusaldolle
        kausivuosi = Me.txtVuosi.Text
        Dim aTosnro As String = 0
        ' The typed starting balance is used until a balance line in the text replaces it.
        saldo = fe_yleisVal(Me.txtAlkuSaldo.Text)

        Dim kk As Integer
        Dim saldoRivi As String = ""
        For kk = 0 To UBound(taulu) - 2
            Dim taytaSaldoNyt As Boolean = True
            If InStr(taulu(kk), " Saldo ") > 0 Then
                If taulu(kk).StartsWith("Kirjauspäivä ") Then
                    ' InStr gives the 1-based position of "S", so Substring starts on the "a"
                    ' after it. The trimmed rest then loses 17 more characters, the "aldo "
                    ' remainder included, before it is parsed.
                    saldoRivi = taulu(kk).Substring(InStr(taulu(kk), "Saldo ")).Trim
                    saldoRivi = saldoRivi.Substring(17)
                End If
            End If
            If saldoRivi <> "" Then
                saldo = fe_yleisVal(saldoRivi)
                Me.txtAlkuSaldo.Text = fe_mk(saldo)
            End If
            ' With tapa = 2 every line is scanned, so the last balance line found wins. Otherwise
            ' the first one found ends the scan.
            If tapa = 2 Then
                Continue For
            End If
            If saldoRivi <> "" Then Exit For
        Next
        Dim jj As Integer
        For jj = 0 To UBound(taulu)
            rivi = taulu(jj)
            If rivi.StartsWith("Kirjauspäivä ") Then
                ' The year is taken as the third dot-separated part of the second space-separated
                ' word, and txtVuosi is used when that part is empty.
                kausivuosi = fe_etsiSana(rivi, 2, " ")
                kausivuosi = fe_etsiSana(kausivuosi, 3, ".")
                If kausivuosi = "" Then
                    kausivuosi = txtVuosi.Text
                End If
            End If
            Dim sopiva As Boolean = False
            If Len(rivi) > 10 Then
                ' A candidate line has a space as its sixth character, a valid dd.mm prefix, and a
                ' comma three characters from the end, which means two decimals.
                If rivi.Substring(5, 1) = " " Then
                    ' The fixed year only validates the dd.mm prefix; the row date uses
                    ' kausivuosi. It is a leap year, so that 29.02 passes.
                    If fe_isdate(rivi.Substring(0, 5) & ".2024") Then
                        If rivi.Substring(Len(rivi) - 3, 1) = "," Then
                            summa = ""
                            viiteNumero = ""
                            ' viiteNumero briefly holds the text right of the last minus. When
                            ' both a plus part and a minus part exist, the shorter one is taken as
                            ' the amount, and a minus part gets its sign back.
                            summa = fe_etsiSanaOik(rivi, 1, "+")
                            viiteNumero = fe_etsiSanaOik(rivi, 1, "-")
                            If summa <> "" And viiteNumero <> "" Then
                                If Len(summa) > Len(viiteNumero) Then summa = "-" & viiteNumero
                            End If
                            If summa = "" Then
                                If viiteNumero <> "" Then summa = "-" & viiteNumero
                            End If
                            If summa <> "" Then sopiva = True
                        End If
                    End If
                End If
            End If
            If sopiva Then
                pvm = rivi.Substring(0, 5) & "." & kausivuosi
                ' The amount and the two characters before it are dropped, and the description
                ' starts after the six-character date prefix.
                cvalue = rivi.Substring(0, Len(rivi) - Len(summa) - 2)
                cvalue = cvalue.Trim
                maksaja = cvalue.Substring(6)

                ' The payer is two lines below the transaction line, and the account or reference
                ' three below. The jj + 3 at the end skips them. Where the text ends before them,
                ' the payer stays the line's own text and the account is empty.
                If jj + 2 <= UBound(taulu) Then maksaja = taulu(jj + 2)
                If jj + 3 <= UBound(taulu) Then maksajaTilinumero = taulu(jj + 3) Else maksajaTilinumero = ""
                If tapa = 2 Then

                    viiteNumero = ""
                    ' Scans from the right for the last sign. The word just before the character
                    ' preceding the sign is taken as the entry number.
                    For jj2 As Integer = Len(rivi) To 1 Step -1
                        If rivi.Substring(jj2 - 1, 1) = "+" Or rivi.Substring(jj2 - 1, 1) = "-" Then
                            viiteNumero = rivi.Substring(0, jj2 - 2)
                            viiteNumero = viiteNumero.Trim
                            viiteNumero = fe_etsiSanaOik(viiteNumero, 1, " ")
                            ' Each time numbering restarts at 1, the prefix drops by one. So with
                            ' tRivi 9999, entry "1" gives key "999800001", "2" gives "999800002",
                            ' and a later "1" gives "999700001", which sorts earlier.
                            If viiteNumero = "1" Then tRivi = tRivi - 1
                            ' Numbers are left-padded to five digits, so the string keys sort in
                            ' numeric order while the prefix keeps four digits. A number of five
                            ' or more digits is left unpadded.
                            If Len(viiteNumero) = 5 Then
                            ElseIf Len(viiteNumero) = 4 Then
                                viiteNumero = "0" & viiteNumero
                            ElseIf Len(viiteNumero) = 3 Then
                                viiteNumero = "00" & viiteNumero
                            ElseIf Len(viiteNumero) = 2 Then
                                viiteNumero = "000" & viiteNumero
                            ElseIf Len(viiteNumero) = 1 Then
                                viiteNumero = "0000" & viiteNumero
                            End If
                            viiteNumero = Str(tRivi).Trim & viiteNumero
                            lajitteluAvain = viiteNumero
                            Exit For
                        End If
                    Next
                End If
                ' The uppercase copy makes the "VIITE: " prefix test case-insensitive, and only
                ' the text after the prefix is kept.
                If UCase(maksajaTilinumero).StartsWith("VIITE: ") Then
                    maksajaTilinumero = maksajaTilinumero.Substring(7).Trim
                End If
                If summa.StartsWith("-") Then
                    tilinro = "????"
                    vastatili = Me.txtTili.Text
                    ' The running balance and its source number are computed only with chkDebug
                    ' checked. Otherwise columns 3 and 4 repeat their last values, or stay Nothing
                    ' until the first computation.
                    If chkDebug.Checked Then
                        saldo = saldo + fe_yleisVal(summa)
                        saldoTeksti = Trim(CStr(saldo))
                        numerojuuri = Str(aTosnro).Trim
                    End If
                Else
                    tilinro = Me.txtTili.Text
                    vastatili = "????"
                    If chkDebug.Checked Then
                        saldo = saldo + fe_yleisVal(summa)
                        saldoTeksti = Trim(CStr(saldo))
                        numerojuuri = Str(aTosnro).Trim
                    End If
                End If
                ' The sign is removed here because direction is already carried by the account
                ' columns.
                If summa.StartsWith("-") Then summa = summa.Substring(1)
                ResultGrid.Rows.Add(New String() {Me.txtTosno.Text, pvm, numerojuuri, saldoTeksti, lajitteluAvain, maksaja, maksajaTilinumero, tilinro, vastatili, summa})
                jj = jj + 3
            End If
        Next
        ' Rows are sorted by the key in the fifth column, and the key is then blanked so that it
        ' does not show in the output.
        If tapa = 2 Then
            ResultGrid.Sort(ResultGrid.Columns(4), System.ComponentModel.ListSortDirection.Ascending)
            For rw As Integer = 0 To ResultGrid.Rows.Count - 1
                If Not ResultGrid.Rows(rw).IsNewRow Then
                    ResultGrid.Rows(rw).Cells(4).Value = ""
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Reads a space-separated line layout in which an entry either carries a letter code and a
    ''' ddmm date, or starts with the ddmm date. The amount with its sign is the last token.
    ''' </summary>
    Public Sub tulk_alands_yr_pdf_verkkotiliote_maal2()

        Dim paiva As String
        Dim rivinro As Long
        Dim rivi As String
        Dim viite As String
        Dim x As String
        Dim taula() As String
        Dim i As Integer
        Dim kuvaus1 As String
        Dim paivays0 As String = "0000"
        taula = Me.txtLahdeAineisto.Text.Split(vbLf)
        rivinro = 0
        ' The loop stops before the final element, so a transaction on the last line is never
        ' read.
        Do While rivinro < UBound(taula)
            If Len(taula(rivinro)) > 20 Then
                If taula(rivinro).Substring(0, 13) = "KIRJAUSPÄIVÄ " Then
                    ' A "KIRJAUSPÄIVÄ " header supplies the ddmm date, from positions 13-14 and
                    ' 16-17, for the rebuilt lines below.
                    paivays0 = taula(rivinro).Substring(13, 2) & taula(rivinro).Substring(16, 2)

                End If
            End If
            If Len(taula(rivinro)) > 28 Then
                If taula(rivinro).Substring(0, 26) = "JE VIITESUORITUSPALV.,PANO" Then
                    ' Lines that start with the service text get the header date inserted as the
                    ' second token. They then match the four-digit branch, where tulos(0) is "JE".
                    taula(rivinro) = "JE " & paivays0 & " VIITESUORITUSPALV.,PANO " & taula(rivinro).Substring(27)
                End If
            End If
            rivi = taula(rivinro)
            Dim tulos() As String
            tulos = rivi.Split(CChar(" "))
            Dim vastatili As String
            Dim tilinro As String
            ' Lines with fewer than five tokens are skipped.
            If UBound(tulos) < 4 Then
            ElseIf (tulos(1) = "A" Or tulos(1) = "AP" Or tulos(1) = "J" Or tulos(1) = "JE" Or tulos(1) = "K") And (tulos(UBound(tulos)).Contains("+") Or tulos(UBound(tulos)).Contains("-")) Then
                paiva = tulos(2).Substring(0, 2) & "." & tulos(2).Substring(2, 2) & "." & txtVuosi.Text
                ' Without a header date seen yet, the first transaction's date becomes the value
                ' used for later rebuilt lines.
                If paivays0 = "0000" Then paivays0 = tulos(2)
                kuvaus1 = ""
                If UBound(tulos) >= 5 Then
                    ' Description tokens run from the fourth to the one before the second-to-last,
                    ' so the token just before the amount is left out.
                    For i = 3 To UBound(tulos) - 2
                        kuvaus1 = kuvaus1 & tulos(i) & " "
                    Next
                End If
                kuvaus1 = kuvaus1.Trim
                x = tulos(UBound(tulos))
                If rivinro + 2 <= UBound(taula) Then viite = ilmanEtunollia(taula(rivinro + 2)) Else viite = ""
                If x.Contains("-") Then
                    vastatili = txtTili.Text
                    tilinro = "????"
                Else
                    tilinro = txtTili.Text
                    vastatili = "????"
                End If
                ' Dots and signs are removed before Summana, and the sign only chooses the account
                ' columns above.
                x = fe_KorvaaMerkki(x, ".", "")
                x = fe_KorvaaMerkki(x, "-", "")
                x = fe_KorvaaMerkki(x, "+", "")
                x = Summana(x)
                ResultGrid.Rows.Add(New String() {Me.txtTosno.Text, paiva, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, kuvaus1, viite, tilinro, vastatili, x})
            ElseIf tulos(1).Length = 4 And vainNumerot(tulos(1)) = tulos(1) And (tulos(UBound(tulos)).Contains("+") Or tulos(UBound(tulos)).Contains("-")) Then
                paiva = tulos(1).Substring(0, 2) & "." & tulos(1).Substring(2, 2) & "." & txtVuosi.Text
                If paivays0 = "0000" Then paivays0 = tulos(1)
                kuvaus1 = ""
                For i = 2 To UBound(tulos) - 2
                    kuvaus1 = kuvaus1 & tulos(i) & " "
                Next
                kuvaus1 = kuvaus1.Trim
                x = tulos(UBound(tulos))
                ' Rebuilt "JE" lines take their reference from the next line, and all others from
                ' the line two below, or none when the text ends before it.
                If tulos(0) = "JE" Then
                    viite = Trim(taula(rivinro + 1))
                ElseIf rivinro + 2 <= UBound(taula) Then
                    viite = ilmanEtunollia(taula(rivinro + 2))
                Else
                    viite = ""
                End If
                If x.Contains("-") Then
                    vastatili = txtTili.Text
                    tilinro = "????"
                Else
                    tilinro = txtTili.Text
                    vastatili = "????"
                End If
                x = fe_KorvaaMerkki(x, ".", "")
                x = fe_KorvaaMerkki(x, "-", "")
                x = fe_KorvaaMerkki(x, "+", "")
                x = Summana(x)
                ResultGrid.Rows.Add(New String() {Me.txtTosno.Text, paiva, Me.EntryTypeBox.Text, Me.txtKustP.Text, Me.txtLsno.Text, kuvaus1, viite, tilinro, vastatili, x})
            End If
            rivinro = rivinro + 1
        Loop

    End Sub
End Class
