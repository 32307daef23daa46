' Reads bank statement material pasted into txtLahdeAineisto and appends one ResultGrid row per
' booking, in either of two formats. tulk_hand_yr_pdf_verkkotiliote_maal walks text lines from a
' PDF statement, recognises transaction lines through tapahtumanPaivays and cuts the date, amount,
' sign and description out of fixed positions. tulk_camt053 parses the same text as camt.053 XML
' and reads each Ntry element. Both fill each row from the same form fields and put txtTili on the
' debit or credit side by the entry's direction, with a placeholder on the other side. Neither
' method clears the grid, so rows from successive calls accumulate.
Option Explicit On

Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each pass of the outer loop finds the next transaction line, turns it into one grid row and
    ''' steps past it; laskuri counts the rows produced and is used to cut that count, written
    ''' between spaces, out of the amount text.
    ''' </summary>
    Public Sub tulk_hand_yr_pdf_verkkotiliote_maal()
        'pdf-tiedoston lukeminen
        Dim rivit() As String = txtLahdeAineisto.Text.Split(ControlChars.Lf)
        Dim i As Integer = 0
        Dim osa As String

        Dim laskuri As Integer = 1
        Dim p As Integer

        Dim kohta As Integer
        Dim summaMerkki, seliteMerkki, alkuosa As String
        Dim apu As String
        Dim tilino, tilinkre, selite1, selite2 As String

        Dim kirjausPvm As String = ""

        Dim summa As String
        Dim arvopPaiva As String

        ' The scan stops two lines before the last index, so the final two lines never start a
        ' transaction search.
        While i < UBound(rivit) - 1
            osa = rivit(i) & "          "
            ' Lines are skipped until tapahtumanPaivays returns a non-empty value; a KIRJAUSPÄIVÄ
            ' line met on the way is remembered so its date applies to the next transaction found.
            Do While i < UBound(rivit) And tapahtumanPaivays(osa) = ""
                i += 1
                If rivit(i).StartsWith("KIRJAUSPÄIVÄ") Then
                    ' Takes the eight characters after the twelve-letter prefix and one separator,
                    ' read later with the day at offset 0 and the month at offset 3, as in
                    ' dd.mm.yy.
                    kirjausPvm = rivit(i).Substring(13, 8)
                End If
                osa = rivit(i) & "          "
            Loop
            ' The inner loop ran out of lines without finding another transaction line.
            If Not i < UBound(rivit) Then
                Exit While
            End If
            arvopPaiva = tapahtumanPaivays(osa)
            ' The first four characters are read as ddmm and joined with txtVuosi, so "0503"
            ' becomes "05.03." followed by the year.
            arvopPaiva = arvopPaiva.Substring(0, 2) & "." & arvopPaiva.Substring(2, 2) & "." & txtVuosi.Text
            'korvataan arvopäivä kirjauspäivällä
            If kirjausPvm <> "" Then
                arvopPaiva = kirjausPvm.Substring(0, 2) & "." & kirjausPvm.Substring(3, 2) & "." & txtVuosi.Text
                ' Cleared so a booking date replaces the value date of one transaction only.
                kirjausPvm = ""
            End If
            tilino = "????"
            tilinkre = "????"
            Dim kohtaOsuu As Integer = -1
            If osa.Contains(".") Then
                kohtaOsuu = fe_cposr(osa, ".")
                kohtaOsuu -= 1
                apu = osa.Substring(kohtaOsuu + 1, 1)
                ' If the character after the found position is not a digit (Val gives 0 and it is
                ' not "0"), this dot is not the one before the decimals and the search repeats in
                ' the text to its left.
                If apu <> "0" And Val(apu) = 0 Then
                    kohtaOsuu = fe_cposr(osa.Substring(0, kohtaOsuu), ".") - 1
                End If
            End If
            ' The character four positions after kohtaOsuu decides the side: "+" puts the
            ' statement account in tilino, anything else in tilinkre; with no usable dot both stay
            ' "????".
            If kohtaOsuu > 0 Then
                If osa.Substring(kohtaOsuu + 4, 1) = "+" Then
                    tilino = txtTili.Text
                    tilinkre = "????"
                Else
                    tilinkre = txtTili.Text
                    tilino = "????"
                End If
            End If
            ' With no dot kohtaOsuu is still -1 and only the first two characters are kept.
            alkuosa = osa.Substring(0, kohtaOsuu + 3).Trim
            summa = ""
            'määrän voi päätellä, koska se on viimeinen, jossa erottimena on piste
            'varmaan kannattaa edetä takaperin
            For p = alkuosa.Length - 1 To 0 Step -1
                summaMerkki = alkuosa.Substring(p, 1)
                If (Val(summaMerkki) <> 0 Or summaMerkki = "0") Or summaMerkki = "-" Or summaMerkki = " " Then
                    summa = summaMerkki & summa
                ElseIf summaMerkki = "." Then
                    summa = "," & summa
                ElseIf summaMerkki = "+" Then
                    summa = summa
                Else
                    Exit For
                End If
            Next
            summa = summa.Trim
            ' A leading ", " comes from a dot followed by a space just before the number.
            If summa.StartsWith(", ") Then
                summa = summa.Substring(2)
            End If
            summa = summa.Trim
            'jotta hyödynnetään instr
            summa = " " & summa
            Dim m As Integer
            Dim cht, chl As String

            cht = " " & laskuri.ToString & " "
            ' Example: laskuri = 3 and summa " 3 1 234,50" give m = 1, then 4, and Substring(3)
            ' leaves "1 234,50"; InStr matches the first occurrence anywhere, not only at the
            ' start.
            m = InStr(summa, cht)
            If m > 0 Then
                m += Len(cht)
                summa = summa.Substring(m - 1)

            End If

            chl = " " & Trim(laskuri + 1) & " "

            ' The next counter value is cut only when it starts the text; after a removal above
            ' summa has no leading space, so this applies only when the current counter was not
            ' found.
            If summa.StartsWith(chl) Then
                summa = summa.Substring(chl.Length())
            End If

            summa = SisainenTrim(summa)

            Dim summaTaytetty As String = summa & "          "
            ' Commas at offsets 2 and 5, as in "dd,mm,yy 12,50" where the scan turned a dotted
            ' date into commas, drop the first eight characters and leave " 12,50"; the padding
            ' keeps short amounts in range.
            If summaTaytetty.Substring(2, 1) = "," And summaTaytetty.Substring(5, 1) = "," Then
                summa = summa.Substring(8)
            End If

            ' InStr gives the 1-based position of the space before the value; adding 6 and taking
            ' Substring(kohta - 1) starts the description right after " xxxx ", which fits a
            ' four-character value.
            kohta = InStr(osa, " " & tapahtumanPaivays(osa) & " ")
            selite1 = ""
            If kohta > 0 Then
                kohta += 6
                selite1 = osa.Substring(kohta - 1)
                ' Only the text before the first "/" is kept as the description.
                Dim seliteOsat() As String = selite1.Split("/"c)
                selite1 = seliteOsat(0).Trim
                ' Without a "/", trailing amount characters are stripped from the description text,
                ' and p > 0 always keeps the first character.
                If UBound(seliteOsat) = 0 Then
                    p = selite1.Length - 1
                    seliteMerkki = selite1.Substring(p, 1)
                    Do While p > 0 And (seliteMerkki = "+" Or seliteMerkki = "-" Or seliteMerkki = "." Or seliteMerkki = " " Or seliteMerkki = "0" Or Val(seliteMerkki) <> 0)
                        p -= 1
                        seliteMerkki = selite1.Substring(p, 1)
                    Loop
                    selite1 = selite1.Substring(0, p + 1)
                End If
            End If

            ' The description is taken from the second line after the transaction line, and is
            ' left empty when the text ends before it.
            If i + 2 <= UBound(rivit) Then selite2 = rivit(i + 2) Else selite2 = ""
            summa = SisainenTrim(summa)
            With ResultGrid
                'viennin tiedot
                .Rows.Add(txtTosno.Text, arvopPaiva, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1, selite2, tilino, tilinkre, summa)
            End With
            ' laskuri rises once per added row, keeping it in step with the counter sought in the
            ' next amount.
            laskuri += 1
            ' Moves past the transaction line so the next search starts on the following line.
            i += 1
        End While

    End Sub

    Public Sub tulk_camt053()

        ' The text goes through a temporary file under gJuurenPolku and is read back; an earlier
        ' file of that name is overwritten.
        Dim polku As String = gJuurenPolku & "~camt053.tmp"
        System.IO.File.WriteAllText(polku, txtLahdeAineisto.Text) ' Save the document

        ' Load the document from an XML file on disk.
        Dim doc As System.Xml.Linq.XDocument
        Dim asetukset As New System.Xml.XmlReaderSettings()
        ' DTDs are ignored and no resolver is set, so no external entities or documents are
        ' fetched while loading.
        asetukset.DtdProcessing = System.Xml.DtdProcessing.Ignore
        asetukset.XmlResolver = Nothing
        asetukset.IgnoreWhitespace = True
        ' XmlReader.Create(String) takes the name as a URI, which Mono refuses for the program's folder ":\winyr\" on Linux.
        Using lukija As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(System.IO.File.ReadAllText(polku)), asetukset)
            doc = System.Xml.Linq.XDocument.Load(lukija)
        End Using

        Dim dt, tslaji, tili, sarvo As String
        Dim eurtapahtuma As XElement
        Dim vi As Integer
        'tapahtumat ovat elementeissä Ntry
        Dim ns As String = "urn:iso:std:iso:20022:tech:xsd:camt.053.001.02"
        Dim tapahtumat As IEnumerable(Of XElement) = doc.Descendants(XName.Get("Ntry", ns)).Select(Function(tapahtuma) tapahtuma)
        If tapahtumat.Count = 0 Then
            ns = ""
            tapahtumat = doc.Descendants(XName.Get("Ntry", ns)).Select(Function(tapahtuma) tapahtuma)
        End If
        Dim paiva, viite, tili2 As String
        For Each tapahtuma As XElement In tapahtumat
            vi = CInt(Val(tapahtuma.Descendants(XName.Get("NtryDtls", ns)).Descendants(XName.Get("Btch", ns)).Descendants(XName.Get("NbOfTxs", ns)).Value))
            Dim osat As IEnumerable(Of XElement) = tapahtuma.Descendants(XName.Get("NtryDtls", ns)).Descendants(XName.Get("TxDtls", ns)).Select(Function(osanen) osanen)
            ' The switch to the empty namespace is made only when the entry has unqualified
            ' details; an entry without details keeps the file's namespace. The switch is never
            ' undone, so every later entry is also read without a namespace.
            If osat.Count = 0 AndAlso tapahtuma.Descendants(XName.Get("NtryDtls", "")).Descendants(XName.Get("TxDtls", "")).Any() Then
                ns = ""
                osat = tapahtuma.Descendants(XName.Get("NtryDtls", ns)).Descendants(XName.Get("TxDtls", ns)).Select(Function(osanen) osanen)
            End If


            ' An entry with more than one TxDtls gives a summary row for the whole entry followed
            ' by one row per detail; zero or one detail gives a single row.
            If osat.Count > 1 Then

                ''aluksi koko pitkä tapahtuma
                paiva = tapahtuma.Elements(XName.Get("BookgDt", ns)).Elements(XName.Get("Dt", ns)).Value
                ' BookgDt/Dt is read as yyyy-mm-dd and rewritten as dd.mm.yyyy, so the value needs
                ' at least ten characters.
                dt = paiva.Substring(8, 2) & "." & paiva.Substring(5, 2) & "." & paiva.Substring(0, 4)
                viite = ""

                ' For a debit the statement account goes in the second account column, otherwise
                ' in the first, with "****" in the other; the bank transaction code fills the text
                ' column either way.
                If tapahtuma.Elements(XName.Get("CdtDbtInd", ns)).Value = "DBIT" Then
                    tslaji = tapahtuma.Elements(XName.Get("BkTxCd", ns)).Elements(XName.Get("Prtry", ns)).Elements(XName.Get("Cd", ns)).Value
                    tili2 = txtTili.Text
                    tili = "****"
                Else
                    tslaji = tapahtuma.Elements(XName.Get("BkTxCd", ns)).Elements(XName.Get("Prtry", ns)).Elements(XName.Get("Cd", ns)).Value
                    tili = txtTili.Text
                    tili2 = "****"
                End If
                sarvo = tapahtuma.Elements(XName.Get("Amt", ns)).Value

                ' The summary row carries the entry total and an empty reference.
                ResultGrid.Rows.Add(txtTosno.Text, dt, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text _
                             , tslaji, viite, tili, tili2, sarvo)

                For Each eurtapahtuma In osat
                    paiva = tapahtuma.Elements(XName.Get("BookgDt", ns)).Elements(XName.Get("Dt", ns)).Value
                    dt = paiva.Substring(8, 2) & "." & paiva.Substring(5, 2) & "." & paiva.Substring(0, 4)
                    viite = ""

                    ' The VB Value property of an element sequence yields the first match's value,
                    ' or Nothing when there is none; Nothing equals "" in VB string comparison, so
                    ' a missing structured reference falls back to the unstructured text.
                    viite = eurtapahtuma.Elements(XName.Get("RmtInf", ns)).Elements(XName.Get("Strd", ns)).Elements(XName.Get("CdtrRefInf", ns)).Elements(XName.Get("Ref", ns)).Value

                    If Not (IsNothing(viite)) Then
                        If Not (IsDBNull(viite)) Then
                            If viite.Length > 0 Then
                                viite = ilmanEtunollia(viite)
                            End If
                        End If
                    End If

                    If viite = "" Then viite = eurtapahtuma.Elements(XName.Get("RmtInf", ns)).Elements(XName.Get("Ustrd", ns)).Value
                    Dim edellinen As String = ""
                    ' Replace repeats until a pass changes nothing, so "A   B" becomes "A  B" and
                    ' then "A B".
                    Do While edellinen <> viite
                        edellinen = viite
                        viite = viite.Replace("  ", " ")
                    Loop

                    ' Detail rows name the counterparty, the creditor for a debit entry and the
                    ' debtor otherwise; txtTili is not written, the account columns get "****" and
                    ' "????" swapped by direction.
                    If tapahtuma.Elements(XName.Get("CdtDbtInd", ns)).Value = "DBIT" Then
                        tslaji = eurtapahtuma.Elements(XName.Get("RltdPties", ns)).Elements(XName.Get("Cdtr", ns)).Elements(XName.Get("Nm", ns)).Value
                        tili2 = "****"
                        tili = "????"
                    Else
                        tslaji = eurtapahtuma.Elements(XName.Get("RltdPties", ns)).Elements(XName.Get("Dbtr", ns)).Elements(XName.Get("Nm", ns)).Value
                        tili = "****"
                        tili2 = "????"
                    End If


                    ' Each detail row carries its own TxAmt rather than the entry total.
                    sarvo = eurtapahtuma.Elements(XName.Get("AmtDtls", ns)).Elements(XName.Get("TxAmt", ns)).Elements(XName.Get("Amt", ns)).Value
                    ResultGrid.Rows.Add(txtTosno.Text, dt, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text _
                                 , tslaji, viite, tili, tili2, sarvo)
                Next

            Else
                ' yksi vienti kustakin arvosarjasta
                paiva = tapahtuma.Elements(XName.Get("BookgDt", ns)).Elements(XName.Get("Dt", ns)).Value
                dt = paiva.Substring(8, 2) & "." & paiva.Substring(5, 2) & "." & paiva.Substring(0, 4)
                viite = ""

                ' Reference sources are tried in order: structured creditor reference,
                ' Refs/PmtInfId, batch PmtInfId, unstructured text, then the bank transaction
                ' code, each only while the reference is still empty.
                viite = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("TxDtls", ns)).Elements(XName.Get("RmtInf", ns)).Elements(XName.Get("Strd", ns)).Elements(XName.Get("CdtrRefInf", ns)).Elements(XName.Get("Ref", ns)).Value
                ' ilmanEtunollia is applied here only when Val reads a positive number from the
                ' reference.
                If Val(viite) > 0 Then
                    viite = ilmanEtunollia(viite)
                End If

                If viite = "" Then
                    viite = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("TxDtls", ns)).Elements(XName.Get("Refs", ns)).Elements(XName.Get("PmtInfId", ns)).Value
                    If Not (IsNothing(viite)) Then
                        If Not (IsDBNull(viite)) Then
                            If viite.Length > 0 Then
                                viite = ilmanEtunollia(viite)
                            End If
                        End If
                    End If
                End If

                ' These lookups use Elements, so NtryDtls must be a direct child of the entry and
                ' Btch or TxDtls a direct child of NtryDtls.
                If viite = "" Then viite = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("Btch", ns)).Elements(XName.Get("PmtInfId", ns)).Value
                If viite = "" Then viite = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("TxDtls", ns)).Elements(XName.Get("RmtInf", ns)).Elements(XName.Get("Ustrd", ns)).Value
                If viite = "" Then viite = tapahtuma.Elements(XName.Get("BkTxCd", ns)).Elements(XName.Get("Prtry", ns)).Elements(XName.Get("Cd", ns)).Value

                Dim edellinen As String = ""
                Do While edellinen <> viite
                    edellinen = viite
                    viite = viite.Replace("  ", " ")
                Loop

                ' A single row keeps the statement account: second column for a debit, first
                ' otherwise, with "????" on the other side and the counterparty name as text.
                If tapahtuma.Elements(XName.Get("CdtDbtInd", ns)).Value = "DBIT" Then
                    tslaji = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("TxDtls", ns)).Elements(XName.Get("RltdPties", ns)).Elements(XName.Get("Cdtr", ns)).Elements(XName.Get("Nm", ns)).Value
                    tili2 = txtTili.Text
                    tili = "????"
                Else
                    tslaji = tapahtuma.Elements(XName.Get("NtryDtls", ns)).Elements(XName.Get("TxDtls", ns)).Elements(XName.Get("RltdPties", ns)).Elements(XName.Get("Dbtr", ns)).Elements(XName.Get("Nm", ns)).Value

                    tili = txtTili.Text
                    tili2 = "????"
                End If
                ' The entry's Amt is copied as written in the XML, decimal point included.
                sarvo = tapahtuma.Elements(XName.Get("Amt", ns)).Value

                ResultGrid.Rows.Add(txtTosno.Text, dt, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text _
                             , tslaji, viite, tili, tili2, sarvo)

            End If
        Next

    End Sub


End Class
