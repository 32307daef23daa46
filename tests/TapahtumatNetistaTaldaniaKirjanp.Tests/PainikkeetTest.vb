''' <summary>
''' The buttons of frmVerkkotiliote, driven with PerformClick on paths that open no dialog.
''' </summary>
Public Class PainikkeetTest

    ''' <summary>
    ''' Joins the ten cells of row i with bars; appending "" turns an empty cell's Nothing into "",
    ''' so a blank column shows as two adjacent bars.
    ''' </summary>
    Private Shared Function Rivi(f As frmVerkkotiliote, i As Integer) As String
        Return String.Join("|", Enumerable.Range(0, 10).Select(Function(c) CStr(f.ResultGrid.Item(c, i).Value & "")))
    End Function

    ''' <summary>
    ''' Three rows on the shared form: rows 0 and 2 have 1910 in column 7, row 1 has it in column 8,
    ''' and the names put Oy, OYJ and Ab in different places.
    ''' </summary>
    Private Shared Function Tulos() As frmVerkkotiliote
        Dim f = Lomake.Avaa()
        f.ResultGrid.Rows.Add("1", "2.3.2026", "L", "K1", "", "Asiakas Oy", "1232", "1910", "????", "100,00")
        f.ResultGrid.Rows.Add("2", "3.3.2026", "L", "K1", "", "Toimittaja OYJ Ab", "Lasku 7", "????", "1910", "40,00")
        f.ResultGrid.Rows.Add("3", "4.3.2026", "L", "K1", "", "Oy Kauppa", "1245", "1910", "????", "12,5")
        Return f
    End Function

    <Fact>
    Public Sub Vastatilit()
        Dim f = Lomake.Avaa()
        Dim tiedosto = gJuurenPolku & "testi.vas"
        Clipboard.SetText("HUOLTO" & vbTab & "7000" & vbCrLf & "VUOKRA" & vbTab & "7100" & vbCrLf)
        f.cmdLiitaVas.PerformClick()
        Assert.Equal("HUOLTO", f.grdVastatilit.Item(0, 0).Value)
        Assert.Equal("7100", f.grdVastatilit.Item(1, 1).Value)

        f.cmdKopioiVas.PerformClick()
        Assert.Equal("HUOLTO" & vbTab & "7000" & vbCrLf & "VUOKRA" & vbTab & "7100" & vbCrLf, Clipboard.GetText)

        f.lblVastatilitiedosto.Text = tiedosto
        ' With a file named in the label, saving writes it without a dialog, as XML that holds a
        ' Vastatili element for 7100.
        f.cmdTallenna.PerformClick()
        Assert.Contains("<Vastatili>7100</Vastatili>", File.ReadAllText(tiedosto))

        f.cmdUusi.PerformClick()
        Assert.Equal(1, f.grdVastatilit.Rows.Count)
        Assert.Equal("(avatun vastatilitiedoston nimi)", f.lblVastatilitiedosto.Text)

        Assert.Equal(tiedosto, f.grdViimeisimmatVastatilitiedostot.Item(0, 0).Value)
        f.grdViimeisimmatVastatilitiedostot.CurrentCell = f.grdViimeisimmatVastatilitiedostot.Item(0, 0)
        f.cmdAvaaViimeisimmista.PerformClick()
        Assert.Equal(tiedosto, f.lblVastatilitiedosto.Text)
        Assert.Equal("VUOKRA", f.grdVastatilit.Item(0, 1).Value)

        ' A file that cannot be read leaves no file named, so the old one is not saved over.
        File.WriteAllText(gJuurenPolku & "rikki.vas", "ei määrityksiä")
        f.grdViimeisimmatVastatilitiedostot.Item(0, 0).Value = gJuurenPolku & "rikki.vas"
        ' Viestit closes the modal box that the failed read opens; the returned caption only shows
        ' that one appeared.
        Assert.StartsWith("message box", Lomake.Viestit(Sub() f.cmdAvaaViimeisimmista.PerformClick()))
        Assert.Equal("(avatun vastatilitiedoston nimi)", f.lblVastatilitiedosto.Text)
        Assert.True(f.grdVastatilit.AllowUserToAddRows)
        ' The recent entry is put back and the grids cleared, so later tests on the shared form
        ' find testi.vas listed and no rules loaded.
        f.grdViimeisimmatVastatilitiedostot.Item(0, 0).Value = tiedosto
        f.cmdUusi.PerformClick()
    End Sub

    <Fact>
    Public Sub Makro()
        Dim f = Tulos()
        f.grdVastatilit.CurrentCell = Nothing
        f.ResultGrid.ClearSelection()
        f.ResultGrid.Rows(0).Cells(5).Selected = True
        f.ResultGrid.Rows(2).Cells(0).Selected = True
        ' One selected cell is enough to take its whole row: rows 0 and 2 become the macro, with
        ' fields joined by / and rows by #, and the empty column 4 shows as //.
        f.btnMuodostaMakro.PerformClick()
        Dim makro As String = f.grdVastatilit.Item(1, 0).Value
        Assert.Equal("1/2.3.2026/L/K1//Asiakas Oy/1232/1910/????/100,00#3/4.3.2026/L/K1//Oy Kauppa/1245/1910/????/12,5", makro)

        f.ResultGrid.Rows.Clear()
        f.grdVastatilit.CurrentCell = f.grdVastatilit.Item(1, 0)
        f.btnAvaaMakro.PerformClick()
        Assert.Equal(2, f.ResultGrid.Rows.Count)
        Assert.Equal("3|4.3.2026|L|K1||Oy Kauppa|1245|1910|????|12,5", Rivi(f, 1))
        f.lblVastatilitiedosto.Text = gJuurenPolku & "makro.vas"
        f.cmdTallenna.PerformClick()
        f.cmdUusi.PerformClick()
    End Sub

    <Fact>
    Public Sub Lahdeaineisto()
        Dim f = Lomake.Avaa()
        Clipboard.SetText("1.3.2026 Maksu *****" & ChrW(&H2212) & "12,00")
        f.cmdLiita.PerformClick()
        Assert.Equal("1.3.2026 Maksu *****" & ChrW(&H2212) & "12,00", f.txtLahdeAineisto.Text)
        f.txtPoistaLiitettaessa.Text = "*****"
        f.cmdLiitaPoistaen.PerformClick()
        Assert.Equal("1.3.2026 Maksu " & ChrW(&H2212) & "12,00", f.txtLahdeAineisto.Text)
        ' Pasting as UTF-8 keeps the asterisks, and the result holds an ASCII hyphen where U+2212
        ' stood.
        f.cmdLiitaUTF8.PerformClick()
        Assert.Equal("1.3.2026 Maksu *****-12,00", f.txtLahdeAineisto.Text)
        f.cmdTyhjenna.PerformClick()
        Assert.Equal("", f.txtLahdeAineisto.Text)
    End Sub

    <Fact>
    Public Sub RivienMuokkaus()
        Dim f = Tulos()
        f.cmdKaannaSelite1Selite2.PerformClick()
        f.cmdVaihdaDK.PerformClick()
        ' Swapping columns 5 and 6 and then 7 and 8 leaves row 0 with 1232 before the name and
        ' ???? before 1910.
        Assert.Equal("1|2.3.2026|L|K1||1232|Asiakas Oy|????|1910|100,00", Rivi(f, 0))
        f.cmdKaannaSelite1Selite2.PerformClick()
        f.cmdSiirraSelite2Lsno.PerformClick()
        f.cmdSiirraLsnoTosno.PerformClick()
        f.cmdTyhjennaSelite2.PerformClick()
        f.cmdTyhjennaLajiJaKustP.PerformClick()
        Assert.Equal("1232|2.3.2026|||1232|Asiakas Oy||????|1910|100,00", Rivi(f, 0))
        ' Oy and OYJ go whether first or last while Ab stays, so Toimittaja OYJ Ab becomes
        ' Toimittaja Ab.
        f.btnSiivoaOy.PerformClick()
        Assert.Equal("Asiakas", f.ResultGrid.Item(5, 0).Value)
        Assert.Equal("Toimittaja Ab", f.ResultGrid.Item(5, 1).Value)
        Assert.Equal("Kauppa", f.ResultGrid.Item(5, 2).Value)

        f.txtKysymysmerkkienTilalle.Text = "9999"
        f.cmdKysymysmerkkienTilalle.PerformClick()
        Assert.Equal("9999", f.ResultGrid.Item(7, 0).Value)
        Assert.Equal("9999", f.ResultGrid.Item(8, 1).Value)

        f.ResultGrid.CurrentCell = f.ResultGrid.Item(0, 1)
        f.cmdLisaaTyhjaRiviValiin.PerformClick()
        Assert.Equal(4, f.ResultGrid.Rows.Count)
        Assert.Equal(Nothing, f.ResultGrid.Item(5, 1).Value)
    End Sub

    <Fact>
    Public Sub NumerointiJaSummat()
        Dim f = Tulos()
        f.cboPankki.SelectedItem = "Nordea"
        f.ResultGrid.Item(0, 0).Value = "50"
        f.ResultGrid.Item(8, 1).Value = "****"
        f.ResultGrid.Rows.Insert(2, "", "3.3.2026", "", "", "", "Osa", "", "****", "1910", "40,00")
        ' Numbering starts from the first row's 50; the inserted row, with **** in column 7,
        ' repeats the 51 of the row above, while row 1, with **** in column 8, gets its own.
        f.cmdNumeroiUudelleen.PerformClick()
        Assert.Equal({"50", "51", "51", "52"}, Enumerable.Range(0, 4).Select(Function(i) CStr(f.ResultGrid.Item(0, i).Value)))

        f.txtAlkuSaldo.Text = "1 000,00"
        ' The start balance is read as 1000 despite its space; a row adds its amount when column 7
        ' is 1910 and subtracts it when column 8 is, so row 1 stays at 1100,00.
        f.cmdLisaaKumuSaldo.PerformClick()
        Assert.Equal({"1100,00", "1100,00", "1060,00", "1072,50"}, Enumerable.Range(0, 4).Select(Function(i) CStr(f.ResultGrid.Item(3, i).Value)))

        f.cmdLaskePanotOtot.PerformClick()
        Assert.Matches("^Panot 2 kpl, yhteensä +112,50$", f.lblPanotYht.Text)
        Assert.Matches("^Otot 1 kpl, yhteensä +40,00$", f.lblOtotYht.Text)
        ' Deposits are rows 0 and 3 (100,00 + 12,50) and the only withdrawal is row 2, so 1 000,00
        ' + 112,50 - 40,00 = 1 072,50; the patterns allow any run of spaces.
        Assert.Matches("^Alkusaldo +1 000,00, Loppusaldo +1 072,50 +Rivejä: 4 kpl$", f.lblRivejaKpl.Text)
    End Sub

    <Fact>
    Public Sub Haku()
        Dim f = Tulos()
        f.txtEtsi.Text = "oy "
        f.chkHaeVainKentasta.Checked = False
        f.ResultGrid.CurrentCell = f.ResultGrid.Item(0, 0)
        ' Matching ignores case and keeps the trailing space, so "Asiakas Oy" and "OYJ " fail, and
        ' the first hit is Oy Kauppa in row 2.
        f.cmdEtsi.PerformClick()
        Assert.Equal({5, 2}, {f.ResultGrid.CurrentCell.ColumnIndex, f.ResultGrid.CurrentCell.RowIndex})
        f.txtEtsi.Text = "k1"
        f.cmdEtsiEd.PerformClick()
        Assert.Equal({3, 2}, {f.ResultGrid.CurrentCell.ColumnIndex, f.ResultGrid.CurrentCell.RowIndex})

        f.txtEtsi.Text = "1"
        f.chkHaeVainKentasta.Checked = True
        f.cboHaeVainKentasta.SelectedIndex = 6
        f.ResultGrid.CurrentCell = f.ResultGrid.Item(0, 0)
        ' Limited to column 6, the search still finds row 0's 1232 although the current cell is in
        ' row 0; the next click skips Lasku 7 and lands on 1245.
        f.cmdEtsi.PerformClick()
        Assert.Equal({6, 0}, {f.ResultGrid.CurrentCell.ColumnIndex, f.ResultGrid.CurrentCell.RowIndex})
        f.cmdEtsi.PerformClick()
        Assert.Equal({6, 2}, {f.ResultGrid.CurrentCell.ColumnIndex, f.ResultGrid.CurrentCell.RowIndex})
        f.chkHaeVainKentasta.Checked = False

        f.ResultGrid.Item(1, 1).Value = "31.2.2026"
        f.ResultGrid.CurrentCell = f.ResultGrid.Item(0, 0)
        ' 31.2.2026 is no calendar date, so row 1 is the first stop below row 0; the next click
        ' goes on to row 2.
        f.cmdEtsiSeuraavaEpasopivaRivi.PerformClick()
        Assert.Equal(1, f.ResultGrid.CurrentCell.RowIndex)
        f.cmdEtsiSeuraavaEpasopivaRivi.PerformClick()
        Assert.Equal(2, f.ResultGrid.CurrentCell.RowIndex)
    End Sub

    <Fact>
    Public Sub TallennaTulkinta()
        Dim f = Tulos()
        ' Old results are deleted first so that Single finds the one file this click writes.
        For Each vanha In Directory.GetFiles(gJuurenPolku, "tulkinta*.txt")
            File.Delete(vanha)
        Next
        f.chkAvaaTallennettuTulkintatulosMuistiossa.Checked = False
        f.cmdTallennaTulkinta.PerformClick()
        Dim rivit = File.ReadAllLines(Directory.GetFiles(gJuurenPolku, "tulkinta*.txt").Single)
        Assert.Equal(3, rivit.Length)
        Assert.Equal(String.Join(vbTab, {"2", "3.3.2026", "L", "K1", "", "Toimittaja OYJ Ab", "Lasku 7", "????", "1910", "40,00"}), rivit(1))
    End Sub

    <Fact>
    Public Sub KTLDemossaKaksiRivia()
        Dim f = Tulos()
        f.ResultGrid.Rows.Add("4", "5.3.2026", "", "", "", "Neljas", "1258", "1910", "????", "7,00")
        Dim rivit = f.KTLrivit()
        ' Header, two records and trailer, each 90 characters; only grid rows 0 and 2 are written,
        ' and row 1 and the added fourth row are left out.
        Assert.Equal(4, rivit.Count)
        Assert.True(rivit.All(Function(r) r.Length = 90))
        Assert.StartsWith("0", rivit(0))
        ' Row 0's date appears twice as 260302, reference 1232 is padded to 20 digits, the name is
        ' padded to 12 characters, and 100,00 appears as 0000010000.
        Assert.Equal("300000000001910260302260302" & "1" & Space(15) & "00000000000000001232" & "Asiakas Oy  " & "1 0000010000", rivit(1).Substring(0, 87))
        Assert.Equal("00000000000000001245", rivit(2).Substring(43, 20))
        Assert.Equal("0000001250", rivit(2).Substring(77, 10))
        ' The trailer counts 2 records totalling 100,00 + 12,50 = 112,50.
        Assert.Equal("9000002" & "00000011250", rivit(3).Substring(0, 18))
    End Sub

    <Fact>
    Public Sub ValinnatLuetaanVaikkaIndeksiOnListanUlkopuolella()
        Dim f = Lomake.Avaa()
        Dim haku As Integer = f.cboHaeVainKentasta.SelectedIndex
        Dim tiedosto = gJuurenPolku & "vanha.oma"
        ' Lue valinnat reads the file that its dialog gives, as Load reads verkkote.oma.
        File.WriteAllText(tiedosto, "cboHaeVainKentasta = 99" & vbCrLf & "txtTosno = 77" & vbCrLf)
        ' Index 99 is past the end of the list, so the combo box ends at -1, and reading goes on
        ' to set txtTosno.
        se_LueFormi(tiedosto, f, 1)
        Assert.Equal(-1, f.cboHaeVainKentasta.SelectedIndex)
        Assert.Equal("77", f.txtTosno.Text)
        f.txtTosno.Text = ""
        f.cboHaeVainKentasta.SelectedIndex = haku
    End Sub

End Class
