Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finvoice-verkkolaskun xml (yksi tai useampi Finvoice-sanoma) ostolaskuksi: laskun
    ''' loppusumma ostovelaksi (txtOstovelkatili, tyhjänä "????") ja sen alle kukin
    ''' arvonlisäverokanta omalle rivilleen verollisena "****"-vastapuolin. Hyvityslaskulla
    ''' (negatiivinen loppusumma) puolet vaihtuvat.
    ''' </summary>
    Public Sub tulk_finvoice()
        gTulkinnanTyyppi = "osto"
        Dim asetukset As New System.Xml.XmlReaderSettings()
        ' DTD (Finvoice.dtd) ohitetaan eikä mitään haeta verkosta
        asetukset.DtdProcessing = System.Xml.DtdProcessing.Ignore
        asetukset.XmlResolver = Nothing
        Dim doc As XDocument
        ' The pasted text is trimmed so that an XML declaration stands first; malformed XML makes
        ' XDocument.Load throw, and nothing here catches it.
        Using lukija As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(txtLahdeAineisto.Text.Trim), asetukset)
            doc = XDocument.Load(lukija)
        End Using

        Dim velkatili As String = txtOstovelkatili.Text.Trim
        If velkatili = "" Then velkatili = "????"
        ' Messages are matched by local name, so any namespace or prefix works; each Finvoice
        ' element gives one total row and its VAT rows, and a document with none adds nothing.
        For Each lasku As XElement In doc.Descendants().Where(Function(e) e.Name.LocalName = "Finvoice")
            Dim myyja As String = finvoice_arvo(lasku, "SellerPartyDetails", "SellerOrganisationName")
            Dim paiva As String = finvoice_arvo(lasku, "InvoiceDetails", "InvoiceDate") ' VVVVKKPP
            ' InvoiceDate is read as yyyymmdd: "20260302" gives CInt("02") = 2 and CInt("03") = 3,
            ' so "2.3.2026", without leading zeros; a value shorter than eight characters throws.
            Dim pvm As String = CInt(paiva.Substring(6, 2)) & "." & CInt(paiva.Substring(4, 2)) & "." & paiva.Substring(0, 4)
            Dim selite2 As String = finvoice_arvo(lasku, "EpiPaymentInstructionDetails", "EpiRemittanceInfoIdentifier")
            If selite2 = "" Then selite2 = finvoice_arvo(lasku, "InvoiceDetails", "InvoiceNumber")
            selite2 = SisainenTrim(selite2)
            Dim yht As Double = fe_yleisVal(finvoice_arvo(lasku, "InvoiceDetails", "InvoiceTotalVatIncludedAmount"))
            ' Only the sign of the total picks the columns; zero counts as an invoice, and
            ' finvoice_summa writes every amount unsigned.
            If yht >= 0 Then
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, myyja, selite2, "****", velkatili, finvoice_summa(yht))
            Else
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, myyja, selite2, velkatili, "****", finvoice_summa(yht))
            End If
            ' Verokannoittain: veroton pohja + vero
            For Each alv As XElement In lasku.Descendants().Where(Function(e) e.Name.LocalName = "VatSpecificationDetails")
                ' Each rate row is gross, base plus tax (100,00 + 24,00 gives 124,00), on the side
                ' opposite the payables account, so the rate rows offset the total row when they
                ' add up to it.
                Dim verollinen As Double = fe_yleisVal(finvoice_arvo(alv, "", "VatBaseAmount")) + fe_yleisVal(finvoice_arvo(alv, "", "VatRateAmount"))
                Dim selite As String = "ALV " & finvoice_arvo(alv, "", "VatRatePercent") & " %"
                If yht >= 0 Then
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, myyja, selite, "????", "****", finvoice_summa(verollinen))
                Else
                    ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, myyja, selite, "****", "????", finvoice_summa(verollinen))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The text of the first element named nimi under an element named ryhma (ryhma "" = any)
    ''' inside e, without regard to namespace; "" when there is none.
    ''' </summary>
    Private Function finvoice_arvo(ByVal e As XElement, ByVal ryhma As String, ByVal nimi As String) As String
        ' The first match in document order wins; Ancestors climbs past e to the root, so an
        ' ancestor named ryhma outside e also matches, and Value joins all nested text.
        Dim osuma = e.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = nimi And (ryhma = "" OrElse x.Ancestors().Any(Function(a) a.Name.LocalName = ryhma)))
        If osuma Is Nothing Then Return ""
        Return osuma.Value.Trim
    End Function

    Private Function finvoice_summa(ByVal d As Double) As String
        ' For example -1234.5 gives "1234,50": two decimals, a comma, no thousands separator.
        Return Math.Abs(d).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ",")
    End Function

End Class
