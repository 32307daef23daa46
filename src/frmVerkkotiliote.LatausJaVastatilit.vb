' Keeps a two-column table of rules (SelitteenOsa, Vastatili) in dsVastatilit, bound to
' grdVastatilit and saved to and loaded from XML files, with a list of opened rule files kept in
' viimvast.xml under gJuurenPolku. The form's Load event builds both tables, binds them and reads
' the current rule file and the list, so it must run before the open and save buttons touch the
' DataSet. State is shared through mTartteeTallentaaVastatilit and through lblVastatilitiedosto,
' whose text is the current rule file name or a placeholder starting with "(avatun". The rest
' pulls a money amount out of text, fills ResultGrid with a sample table, and copies ResultGrid to
' the clipboard, at most two rows in the demo.
Imports System.Text.RegularExpressions

Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the last amount in s written with a comma and two decimals, with space-grouped
    ''' thousands joined. For example, "1 234,56 ja -7,00" matches "1 234,56" and "-7,00" and
    ''' returns "-7,00", while "yht. 1 234,56" returns "1234,56"; text with no such amount returns
    ''' "".
    ''' </summary>
    Private Function fe_erotarahasumma_norm(ByVal s As String) As String

        If String.IsNullOrWhiteSpace(s) Then
            Return ""
        End If

        ' For "-12345,67" the grouped form cannot match, because a comma must follow at most three
        ' digits, so the second alternative takes the whole "-12345,67".
        Dim rx = New Regex("(-?\d{1,3}(?: \d{3})*,\d{2}|-?\d+,\d{2})", RegexOptions.CultureInvariant)
        ' Match.Empty has Success False, so when the loop finds nothing the check below returns
        ' "".
        Dim m = Match.Empty
        ' Each pass overwrites m, so only the last match in the text is kept.
        For Each m2 As Match In rx.Matches(s)
            m = m2
        Next
        If Not (m.Success) Then
            Return ""
        End If
        Dim s1 As String = m.Value
        ' Only plain spaces are removed; other whitespace inside a match cannot occur because the
        ' pattern allows only " " between digit groups.
        s1 = s1.Replace(" ", "")
        Return s1.Trim

    End Function

    ''' <summary>
    ''' Stores the current rules before letting the user pick another rule file, then loads it and
    ''' adds its name to the list of opened files.
    ''' </summary>
    Private Sub cmdVastatilitAvaa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVastatilitAvaa.Click


        ' A named file is written back: after a Yes answer if there are unsaved changes, or
        ' without asking if there are none.
        If lblVastatilitiedosto.Text.Substring(0, 7) <> "(avatun" Then
            If mTartteeTallentaaVastatilit Then
                ' Answering No does not skip saving: control falls through to the save dialog so
                ' the rules can go under another name.
                If MsgBox("Tallennetaanko vastatilimääritykset vanhan " + lblVastatilitiedosto.Text + "-tiedoston päälle?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    dsVastatilit.WriteXml(lblVastatilitiedosto.Text, XmlWriteMode.IgnoreSchema)
                    mTartteeTallentaaVastatilit = False
                    GoTo vastaus2
                End If
            Else
                dsVastatilit.WriteXml(lblVastatilitiedosto.Text, XmlWriteMode.IgnoreSchema)
                mTartteeTallentaaVastatilit = False
                GoTo vastaus2
            End If
        End If

        Dim kaikkitiedostotsaveVas As New SaveFileDialog()

        kaikkitiedostotsaveVas.InitialDirectory = gJuurenPolku
        kaikkitiedostotsaveVas.Filter = "Vastatilimääritykset (*.vas)|*.vas|Kaikki tiedostot (*.*)|*.*"
        kaikkitiedostotsaveVas.FilterIndex = 1
        kaikkitiedostotsaveVas.RestoreDirectory = True
        'tallenna oletusvastatilit

        If lblVastatilitiedosto.Text.Substring(0, 7) = "(avatun" Then
            ' With no named file the save dialog proposes "perus.vas", the same name Load uses as
            ' the default.
            kaikkitiedostotsaveVas.FileName = "perus.vas"
        End If

        ' Cancelling leaves the flag set and still goes on to the open dialog, so unsaved rules
        ' can be lost by the load below.
        If kaikkitiedostotsaveVas.ShowDialog = Windows.Forms.DialogResult.OK Then
            dsVastatilit.WriteXml(kaikkitiedostotsaveVas.FileName, XmlWriteMode.IgnoreSchema)
            lblVastatilitiedosto.Text = kaikkitiedostotsaveVas.FileName
            mTartteeTallentaaVastatilit = False
        End If

vastaus2:

        Dim kaikkitiedostot As New OpenFileDialog()

        Dim initialPolku = gJuurenPolku

        ' The open dialog starts in the folder that fe_PaljasHakemisto gives for the current file
        ' name when that folder exists, and otherwise in gJuurenPolku.
        If System.IO.Directory.Exists(fe_PaljasHakemisto(lblVastatilitiedosto.Text)) Then
            initialPolku = fe_PaljasHakemisto(lblVastatilitiedosto.Text)
        Else
            initialPolku = gJuurenPolku
        End If

        kaikkitiedostot.InitialDirectory = initialPolku
        kaikkitiedostot.Filter = "Vastatilimääritykset (*.vas)|*.vas|Kaikki tiedostot (*.*)|*.*"
        kaikkitiedostot.FilterIndex = 1
        kaikkitiedostot.RestoreDirectory = True

        If kaikkitiedostot.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                ' Clear first so rows from the previous file are not merged with the new one.
                ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
                grdVastatilit.AllowUserToAddRows = False
                ' No file is named while the rules are cleared, so that a failed read leaves none to be saved over.
                lblVastatilitiedosto.Text = "(avatun vastatilitiedoston nimi)"
                dsVastatilit.Clear()
                ' ReadXml(String) takes the name as a URI, which Mono refuses for the program's folder ":\winyr\" on Linux.
                dsVastatilit.ReadXml(New System.IO.StringReader(System.IO.File.ReadAllText(kaikkitiedostot.FileName)))
                ' The new-row line comes back only after a successful read; the Catch block
                ' restores it on failure.
                grdVastatilit.AllowUserToAddRows = True
                lblVastatilitiedosto.Text = kaikkitiedostot.FileName
                mTartteeTallentaaVastatilit = False
                Dim r As Integer
                Dim uusinko = True
                ' The name is compared exactly with the first cell of each row, so the same file
                ' under a different spelling or case is added again.
                If grdViimeisimmatVastatilitiedostot.Rows.Count > 0 Then
                    For r = 0 To grdViimeisimmatVastatilitiedostot.Rows.Count - 1
                        If kaikkitiedostot.FileName = grdViimeisimmatVastatilitiedostot.Item(0, r).Value Then uusinko = False
                    Next
                End If

                If uusinko Then
                    ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
                    grdViimeisimmatVastatilitiedostot.AllowUserToAddRows = False
                    ' The new name is appended to the bound table, and the whole list is then
                    ' rewritten to viimvast.xml, where Load reads it back.
                    dtViimeisimmatVastatilitiedostot.Rows.Add(New Object() {kaikkitiedostot.FileName})
                    grdViimeisimmatVastatilitiedostot.AllowUserToAddRows = True
                    dsViimeisimmatVastatilitiedostot.WriteXml(gJuurenPolku + "viimvast.xml", XmlWriteMode.IgnoreSchema)
                    grdViimeisimmatVastatilitiedostot.AutoResizeColumns()
                End If

            Catch ex As Exception
                ' After a failed read the table stays empty and the label keeps the placeholder,
                ' so the next open goes through the save dialog instead of overwriting a file.
                grdVastatilit.AllowUserToAddRows = True
                ' Err.Description here carries the message of the exception that was caught.
                MessageBox.Show(Err.Description)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Always asks for a name, starting in gJuurenPolku rather than the current file's folder; the
    ''' label and the flag change only when the dialog returns OK.
    ''' </summary>
    Private Sub cmdVastatilitTallenna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVastatilitTallenna.Click

        Dim kaikkitiedostotsaveVas As New SaveFileDialog()

        kaikkitiedostotsaveVas.InitialDirectory = gJuurenPolku
        kaikkitiedostotsaveVas.Filter = "Vastatilimääritykset (*.vas)|*.vas|Kaikki tiedostot (*.*)|*.*"
        kaikkitiedostotsaveVas.FilterIndex = 1
        kaikkitiedostotsaveVas.RestoreDirectory = True
        If kaikkitiedostotsaveVas.ShowDialog = Windows.Forms.DialogResult.OK Then
            dsVastatilit.WriteXml(kaikkitiedostotsaveVas.FileName, XmlWriteMode.IgnoreSchema)
            lblVastatilitiedosto.Text = kaikkitiedostotsaveVas.FileName
            mTartteeTallentaaVastatilit = False
        End If

    End Sub

    ''' <summary>
    ''' Clears ResultGrid and the totals labels, then fills ten named columns with six rows of
    ''' labelled sample cells.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ResultGrid.Rows.Clear()
        lblPanotYht.Text = ""
        lblOtotYht.Text = ""
        lblRivejaKpl.Text = ""

        Dim rivi0(9) As String
        Dim rivi1(9) As String
        Dim rivi2(9) As String
        Dim rivi3(9) As String
        Dim rivi4(9) As String
        Dim rivi5(9) As String
        Dim sarakenro As Integer

        For sarake As Integer = 0 To 9

            ' sarakenro runs from 1 to 10, so the cell labels number columns from 1.
            sarakenro = sarakenro + 1

            If sarake = 0 Then
                ' Only the first cell of the first row holds the current time, formatted in the
                ' current culture, so each click shows a fresh value.
                rivi0(sarake) = Now.ToString
            Else
                rivi0(sarake) = "rivi0, sara " & sarakenro
            End If
            rivi1(sarake) = "rivi1, sara " & sarakenro
            rivi2(sarake) = "rivi2, sara " & sarakenro
            rivi3(sarake) = "rivi3, sara " & sarakenro
            rivi4(sarake) = "rivi4, sara " & sarakenro
            rivi5(sarake) = "rivi5, sara " & sarakenro

        Next

        ' Setting ColumnCount after Rows.Clear gives the ten columns that each ten-element row
        ' array fills.
        ResultGrid.ColumnCount = 10
        ResultGrid.Columns(0).HeaderText = "Tosno"
        ResultGrid.Columns(1).HeaderText = "Pvm"
        ResultGrid.Columns(2).HeaderText = "Laji"
        ResultGrid.Columns(3).HeaderText = "KustP"
        ResultGrid.Columns(4).HeaderText = "Lsno"
        ResultGrid.Columns(5).HeaderText = "Selite1"
        ResultGrid.Columns(6).HeaderText = "Selite2"
        ResultGrid.Columns(7).HeaderText = "Debet"
        ResultGrid.Columns(8).HeaderText = "Kredit"
        ResultGrid.Columns(9).HeaderText = "Summa"

        With ResultGrid
            .Rows.Add(rivi0)
            .Rows.Add(rivi1)
            .Rows.Add(rivi2)
            .Rows.Add(rivi3)
            .Rows.Add(rivi4)
            .Rows.Add(rivi5)
            .AutoResizeColumns()
        End With

    End Sub

    ''' <summary>
    ''' Saves the form's settings to verkkote.oma before copying, then copies ResultGrid through
    ''' gridi_Leikepoydalle and reports the outcome in the button caption.
    ''' </summary>
    Private Sub cmdLeikepoydalle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeikepoydalle.Click

        se_TallennaFormi(gSoftanPolku + "verkkote.oma", Me)
        If ResultGrid.Rows.Count > 0 Then
            If gDemoversio Then
                If ResultGrid.Rows.Count > 2 Then
                    ' In the demo the row count passed is capped at two, so three or more rows
                    ' copy only two, and one or two rows copy as they are.
                    gridi_Leikepoydalle(ResultGrid, False, 2)
                Else
                    gridi_Leikepoydalle(ResultGrid, False, ResultGrid.Rows.Count)
                End If
            Else
                gridi_Leikepoydalle(ResultGrid, False, ResultGrid.Rows.Count)
            End If
            cmdLeikepoydalle.Text = "KOPIOITU LEIKEPÖYDÄLLE"
            ' DoEvents runs pending messages before and after disabling, so the new caption is
            ' processed around the greying of the button.
            If chkKopioiHarmaaksi.Checked Then Application.DoEvents() : cmdLeikepoydalle.Enabled = False : Application.DoEvents()
        Else

            ' With no rows nothing is copied and the button stays enabled.
            cmdLeikepoydalle.Text = "EI KOPIOITU, EI OLE KOPIOITAVIA RIVEJÄ"
        End If


    End Sub

    Private Sub frmVerkkotiliote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With no file named, the default gJuurenPolku + "perus.vas" becomes the current file, and
        ' it is read below if it exists.
        If lblVastatilitiedosto.Text.Substring(0, 7) = "(avatun" Then lblVastatilitiedosto.Text = gJuurenPolku + "perus.vas"

        If gDemoversio Then
            ' Turning off the grid's own copying leaves the button as the only clipboard route,
            ' which keeps the two-row demo limit.
            ResultGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
            cmdLeikepoydalle.Text = "Kopioi leikepöydälle (demossa vain kaksi riviä)"
            cmdKTL.Text = "Tallenna KTL:ksi reskontraa varten (demossa vain kaksi riviä)"
            Me.Text = "Demoversio - " + Me.Text
            cmdSyotaKayttoonottovain.Visible = True
        Else

            cmdLeikepoydalle.Text = "Kopioi leikepöydälle"
            cmdKTL.Text = "Tallenna KTL:ksi reskontraa varten"
            ResultGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
            cmdSyotaKayttoonottovain.Visible = False
        End If
        mTulkitaankoTITO = "ei vielä kysytty"
        mEtsitaanSopivaaTulkintaohjetta = False

        cboHaeVainKentasta.Items.Clear()
        cboHaeVainKentasta.Items.Add("Tosno")
        cboHaeVainKentasta.Items.Add("Pvm")
        cboHaeVainKentasta.Items.Add("Laji")
        cboHaeVainKentasta.Items.Add("KustP")
        cboHaeVainKentasta.Items.Add("Lsno")
        cboHaeVainKentasta.Items.Add("Selite1")
        cboHaeVainKentasta.Items.Add("Selite2")
        cboHaeVainKentasta.Items.Add("Debet")
        cboHaeVainKentasta.Items.Add("Kredit")
        cboHaeVainKentasta.Items.Add("Summa")
        ' Index 8 selects "Kredit" as the default search field.
        cboHaeVainKentasta.SelectedIndex = 8


        ' The position of each bank item matters, because verkkote.oma stores the selected index
        ' and not the text, so inserting an item shifts the restored selection.
        cboPankki.Items.Clear()

        cboPankki.Items.Add("Aktia")
        cboPankki.Items.Add("Danske Bank")
        cboPankki.Items.Add("Handelsbanken")
        cboPankki.Items.Add("Nordea")
        cboPankki.Items.Add("BankNorwegian")
        cboPankki.Items.Add("OmaSp")
        cboPankki.Items.Add("OP")
        cboPankki.Items.Add("POP")
        cboPankki.Items.Add("S-Pankki")
        cboPankki.Items.Add("SP")
        cboPankki.Items.Add("Ålandsbanken")
        cboPankki.Items.Add("XML-tiliote")


        cboPankki.Items.Add("Amex")
        cboPankki.Items.Add("Eurocard")
        cboPankki.Items.Add("Mastercard")

        cboPankki.Items.Add("PayPal")

        cboPankki.Items.Add("Finvoice")
        cboPankki.Items.Add("Holvi")
        cboPankki.Items.Add("TITO")
        cboPankki.Items.Add("palkka.fi")
        cboPankki.Items.Add("Ropo")
        cboPankki.Items.Add("Muu pääkirja")
        cboPankki.Items.Add("Muu tiliote")
        cboPankki.Items.Add("Ecom")
        cboPankki.Items.Add("Revolut")
        cboPankki.Items.Add("TransferWise")
        cboPankki.Items.Add("Evelia")
        cboPankki.Items.Add("FloMembers")
        cboPankki.Items.Add("Tikon")
        cboPankki.Items.Add("Briox")
        cboPankki.Items.Add("Heeros")
        cboPankki.Items.Add("Lemonsoft")
        cboPankki.Items.Add("Taldania")
        cboPankki.Items.Add("Vitec FuturSoft")
        cboPankki.Items.Add("Alisa Pankki")
        cboPankki.Items.Add("Csv, määrämittainen jne")
        cboPankki.Items.Add("VIVA wallet")
        cboPankki.Items.Add("Entre")
        cboPankki.Items.Add("eTasku")
        cboPankki.Items.Add("Wise")
        cboPankki.Items.Add("SumUp")
        cboPankki.Items.Add("Fivaldi")
        cboPankki.Items.Add("Econet")
        cboPankki.Items.Add("Qred")

        ' se_LueFormi runs after every list is filled, and the three combo selections are then set
        ' from the same file by index.
        se_LueFormi(gSoftanPolku + "verkkote.oma", Me, 1)

        ' Val turns the stored text into an index; an index beyond the item count makes
        ' SelectedIndex throw.
        cboPankki.SelectedIndex = Val(ReadIniValue(gSoftanPolku + "verkkote.oma", "", "cboPankki"))
        cboVerkkopankkimuoto.SelectedIndex = Val(ReadIniValue(gSoftanPolku + "verkkote.oma", "", "cboVerkkopankkimuoto"))
        cboKopiointitapa.SelectedIndex = Val(ReadIniValue(gSoftanPolku + "verkkote.oma", "", "cboKopiointitapa"))

        txtLahdeAineisto.Text = ""

        ' The label keeps only what fe_PaljasHakemisto returns, with a backslash appended.
        lblTiedostonimi.Text = fe_PaljasHakemisto(lblTiedostonimi.Text) + "\"

        ' The table and column names must match the elements in .vas files, since ReadXml loads
        ' rows into the table of the same name and WriteXml writes them under it.
        dtVastatilit = dsVastatilit.Tables.Add("dtVastatilit")
        dtVastatilit.Columns.Add("SelitteenOsa", GetType(String))
        dtVastatilit.Columns.Add("Vastatili", GetType(String))

        ' The filename field is reused below for viimvast.xml.
        filename = lblVastatilitiedosto.Text

        With grdVastatilit
            .DataSource = dtVastatilit.DefaultView
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End With

        grdVastatilit.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        ' Columns 0 and 1 exist only because binding to the view generated them from the table's
        ' two columns, so the headers are set after DataSource.
        grdVastatilit.Columns(0).HeaderText = "Selitteen osa / Summa"
        grdVastatilit.Columns(1).HeaderText = "tili / makro"

        If System.IO.File.Exists(filename) Then
            Try
                ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
                grdVastatilit.AllowUserToAddRows = False
                ' ReadXml(String) takes the name as a URI, which Mono refuses for the program's folder ":\winyr\" on Linux.
                dsVastatilit.ReadXml(New System.IO.StringReader(System.IO.File.ReadAllText(filename)))
                grdVastatilit.AllowUserToAddRows = True
            Catch ex As Exception
                MessageBox.Show(Err.Description)
            End Try
        End If

        ' The list of opened rule files gets its own DataSet, so writing viimvast.xml never
        ' includes the rules and writing a rule file never includes the list.
        dtViimeisimmatVastatilitiedostot = dsViimeisimmatVastatilitiedostot.Tables.Add("dtViimeisimmatVastatilitiedostot")
        dtViimeisimmatVastatilitiedostot.Columns.Add("Tiedostonimi", GetType(String))

        filename = gJuurenPolku + "viimvast.xml"

        With grdViimeisimmatVastatilitiedostot
            .DataSource = dtViimeisimmatVastatilitiedostot.DefaultView
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End With
        grdViimeisimmatVastatilitiedostot.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        If System.IO.File.Exists(filename) Then
            Try
                ' Mono's DataGridView follows rows put into its bound view only while it has no new-row line.
                grdViimeisimmatVastatilitiedostot.AllowUserToAddRows = False
                ' ReadXml(String) takes the name as a URI, which Mono refuses for the program's folder ":\winyr\" on Linux.
                dsViimeisimmatVastatilitiedostot.ReadXml(New System.IO.StringReader(System.IO.File.ReadAllText(filename)))
                grdViimeisimmatVastatilitiedostot.AllowUserToAddRows = True
                grdViimeisimmatVastatilitiedostot.AutoResizeColumns()

            Catch ex As Exception
                MessageBox.Show(Err.Description)
            End Try
        End If

        ' Reading files at startup leaves nothing unsaved, so the open button will not ask before
        ' overwriting.
        mTartteeTallentaaVastatilit = False

        ' The form opens maximized, and the totals labels start empty, as after a grid refill.
        Me.WindowState = FormWindowState.Maximized
        lblPanotYht.Text = ""
        lblOtotYht.Text = ""
        lblRivejaKpl.Text = ""

    End Sub

End Class
