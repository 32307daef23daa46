''' <summary>
''' cmdTulkitse end to end through the form's combos, and the interpretation search.
''' </summary>
Public Class TulkitseTest

    ''' <summary>
    ''' Five transactions follow the header. A trailing minus marks a withdrawal, "1 150,00" carries
    ''' a space thousands separator, and the last line is a total rather than a transaction.
    ''' </summary>
    Private Const Tiliote As String =
        "Kirjauspv Arvopv Selite Viite Määrä" & vbCrLf &
        "02.03.2026 02.03.2026 Asiakas Oy 1232 1 150,00" & vbCrLf &
        "03.03.2026 03.03.2026 Vuokra Huhtikuu 500,00-" & vbCrLf &
        "04.03.2026 04.03.2026 Kauppa Ab 42,50-" & vbCrLf &
        "05.03.2026 05.03.2026 Pankki 3,00-" & vbCrLf &
        "06.03.2026 06.03.2026 Maksaja 1245 20,00" & vbCrLf &
        "Yhteensä 624,50"

    ''' <summary>
    ''' Each call re-runs the parse with whatever options the form currently has. It returns every
    ''' grid row, including the split rows, as columns 0, 1, 4, 5, 7, 8 and 9 joined by "|".
    ''' </summary>
    Private Shared Function Tulkitse(f As frmVerkkotiliote) As String()
        f.txtLahdeAineisto.Text = Tiliote
        f.cboPankki.SelectedItem = "Muu tiliote"
        f.cboVerkkopankkimuoto.SelectedItem = "muu tiliote"
        f.cboKopiointitapa.SelectedItem = "muu tiliote 2"
        f.cmdTulkitse.PerformClick()
        Return Enumerable.Range(0, f.ResultGrid.Rows.Count).Select(Function(i) String.Join("|", {0, 1, 4, 5, 7, 8, 9}.Select(Function(c) CStr(f.ResultGrid.Item(c, i).Value)))).ToArray
    End Function

    <Fact>
    Public Sub TiliotteenTulkintaVastatileinJaMakroin()
        Dim f = Lomake.Avaa()
        ' Rules: exact Selite1, Selite1 contains (one of them a split macro), Selite2 contains, amount.
        Clipboard.SetText("Asiakas Oy" & vbTab & "1701" & vbCrLf & "VUOKRA" & vbTab & "7100" & vbCrLf & "1245" & vbTab & "3000" & vbCrLf &
                          "3,00" & vbTab & "8000" & vbCrLf & "KAUPPA" & vbTab & "./././././././4000/****/34,27#./././././././2939/****/*")
        ' The tab-separated rules are pasted from the clipboard and saved before any parse, so the
        ' parse can apply them.
        f.cmdLiitaVas.PerformClick()
        f.cmdTallenna.PerformClick()
        ' Voucher numbers run from 100. Because the reference option drops the last digit, 1232
        ' shows as 123 and 1245 as 124.
        f.txtTosno.Text = "100"
        f.chkTosnoJuokseva.Checked = True
        f.optPPKKVVVV.Checked = True
        f.optViiteIlmanTarkistetta.Checked = True

        ' The split macro gives Kauppa Ab 34,27 on account 4000 and the remainder 42,50 − 34,27 =
        ' 8,23 on 2939. All three of its rows keep voucher 102.
        Assert.Equal({"100|02.03.2026|123|Asiakas Oy|1910|1701|1150,00",
                      "101|03.03.2026||Vuokra Huhtikuu|7100|1910|500,00",
                      "102|04.03.2026||Kauppa Ab|****|1910|42,50",
                      "102|04.03.2026||Kauppa Ab|4000|****|34,27",
                      "102|04.03.2026||Kauppa Ab|2939|****|8,23",
                      "103|05.03.2026||Pankki|8000|1910|3,00",
                      "104|06.03.2026|124|Maksaja|1910|3000|20,00"}, Tulkitse(f))
        ' Deposits total 1150,00 + 20,00 = 1170,00, and withdrawals total 500,00 + 42,50 + 3,00 =
        ' 545,50.
        Assert.Matches("^Panot 2 kpl, yhteensä +1 170,00$", f.lblPanotYht.Text)
        Assert.Matches("^Otot 3 kpl, yhteensä +545,50$", f.lblOtotYht.Text)
        Assert.Equal("Rivejä: 7 kpl", f.lblRivejaKpl.Text.Trim)

        f.optVainPanot.Checked = True
        ' With only deposits kept, numbering restarts at 100, so Maksaja gets 101.
        Assert.Equal({"100|02.03.2026|123|Asiakas Oy|1910|1701|1150,00",
                      "101|06.03.2026|124|Maksaja|1910|3000|20,00"}, Tulkitse(f))

        ' A default debit fills only what no rule fills.
        f.optKaikkiTapahtumat.Checked = True
        f.txtOletusdebet.Text = "4000"
        ' The VUOKRA rule already supplies 7100, so the default debit 4000 is not used on this
        ' row.
        Assert.Equal("101|03.03.2026||Vuokra Huhtikuu|7100|1910|500,00", Tulkitse(f)(1))
        f.txtOletusdebet.Text = ""

        ' These lines put back the options changed above and clear the form with cmdUusi.
        f.optKaikkiTapahtumat.Checked = True
        f.optPKVVVV.Checked = True
        f.optLsnoAina.Checked = True
        f.txtTosno.Text = ""
        f.cmdUusi.PerformClick()
    End Sub

    <Fact>
    Public Sub EtsintaLoytaaSopivanTulkintaohjeen()
        Dim f = Lomake.Avaa()
        f.txtLahdeAineisto.Text = "Kirjauspäivä Arvopäivä Tapahtuma Määrä" & vbCrLf & "05.03. 05.03. 710 TILISIIRTO 45,00-" & vbCrLf & "KAUPPA OY" & vbCrLf &
            "06.03. 06.03. 710 VIITESIIRTO 120,50+" & vbCrLf & "ASIAKAS AB" & vbCrLf & "LOPPUSALDO 1 075,50"
        f.cmdEtsiTulkintaohje.PerformClick()
        ' The search chooses the three combo values itself.
        Assert.Equal("Aktia | Yritysverkkopankki | html-muotoinen verkkotiliote maalaamalla", f.cboPankki.Text & " | " & f.cboVerkkopankkimuoto.Text & " | " & f.cboKopiointitapa.Text)
        Assert.Equal(2, f.ResultGrid.Rows.Count)
        Assert.Equal("", f.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub EtsintaIlmoittaaKunMikaanEiSovi()
        Dim f = Lomake.Avaa()
        f.txtLahdeAineisto.Text = "Ei tässä ole tapahtumia."
        f.cmdEtsiTulkintaohje.PerformClick()
        Assert.Equal("Sopivaa tulkintaohjetta ei löytynyt", f.lblStatus.Text)
    End Sub

End Class
