' Main MDI window: on load it runs a start-up check for an activation key, then opens
' frmVerkkotiliote as a child window. Its menu handlers switch the work step, arrange child
' windows, edit rows in that child's ResultGrid and open help pages. Load runs in order: a date
' check under the debugger, the version suffix, creation of the root folder, deletion of .oma
' files, and then a key prompt that appears only while the marker file is missing. An accepted key
' writes that marker file, and an invalid key can lead to demo mode through gDemoversio. The
' shared gTyovaihe decides which form is opened at start and which form is saved before ending or
' switching.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class frmMDI

    Private Sub mdi_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        '********************************************************************************
        '*  TALDANIA standalone käynnistys
        '*  Vuoden 2026 versio, vanhin on vuoden 2020 versio
        '*
        Versio.versio_historia()
        Dim huusavuodet, avain, lyhennin As String
        Dim pvm, aspolku As String

        ' Runs only under a debugger. It compares the piece that fe_etsiSana returns from
        ' gVersioPvm (index 1, separator "/") with today's date in d.M.yyyy form. If they differ,
        ' the user is asked whether to go on, and No stops the program at once with End.
        If System.Diagnostics.Debugger.IsAttached Then
            pvm = fe_etsiSana(Versio.gVersioPvm, 1, "/")
            If IsDate(pvm) Then
                If pvm <> Format(Now(), "d.M.yyyy") Then


                    If MsgBox("Versiopvm poikkeaa kalenterista?" & vbNewLine &
                        "Tarkista versiopvm." & vbNewLine &
                        vbNewLine &
                        "Jatketaanko ?", MsgBoxStyle.YesNo, "Versiopvm: " & Versio.gVersioPvm & ", kalenteri: " & Format(Now(), "d.M.yyyy")) = MsgBoxResult.No Then
                        End
                    End If
                End If
            End If
        End If


        ' The suffix must be added after the date check above; otherwise the check would see the
        ' suffixed text and never match a date.
        If System.Diagnostics.Debugger.IsAttached Then
            Versio.gVersioPvm = Versio.gVersioPvm & " (ohjelmointikone)"
        Else
            If fe_standalone() Then
                Versio.gVersioPvm = Versio.gVersioPvm & " (stdalone)"
            End If
        End If

        'Tarkistetaan onko ohjelmalla oma juurihakemisto
        gJuurenPolku = CurrentDirectory.Substring(0, 1) & ":\winyr\"

        ' The root folder sits on the drive letter of the current directory; for example, a
        ' current directory of C:\app gives C:\winyr\. The folder is created if it is missing.
        If Not FileIO.FileSystem.DirectoryExists(gJuurenPolku) Then
            FileIO.FileSystem.CreateDirectory(gJuurenPolku)
        End If

        ' gSoftanPolku is the same folder as the root; the save handlers below join "verkkote.oma"
        ' to it.
        gSoftanPolku = gJuurenPolku
        'Kaikilla kivoilla pojilla on oma juuri "\winyr" hakemisto.


        'oletusarvot
        gDemoversio = False
        ' gDemoversio starts as False here, and in the key handling below only the path that turns
        ' down a new try at an invalid key sets it to True.
        gKampanja = False
        'poistetaan latausvirheet
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\yr.oma")
        ' These calls, like the one above, delete a fixed set of .oma files in the asterits folder
        ' of the current drive through se_poistatiedosto on every start, before the key check
        ' reads that folder.
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\tn.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\yyneli.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\yyneli.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\setswa.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\ergo.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\tnperus2.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\arvo2.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\procnum.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\proccount.oma")
        se_poistatiedosto(CurrentDirectory.Substring(0, 1) & ":\asterits\coreproc.oma")


        '***********************************************************************
        'Tukidemoversion 
        'Kaksi versiota. Sekä laitteistoon että laiteavaimettomaan versioon näin:

        aspolku = CurrentDirectory.Substring(0, 1) & ":\asterits\syscore.oma"
        If Not File.Exists(aspolku) Then
            'Emulaattorin alta löytyykö standalone - kuosi
            'mc = Asterits ohjelmat, mc = Windowst, mm = Treemaker

        End If

        ' If syscore.oma on the current drive is missing, the z: path is kept only when fe_levylta
        ' returns "mc" for it; in every other case the path falls back to syscore.oma on the
        ' current drive.
        If Not File.Exists(aspolku) Then
            'Emulaattorin alta löytyykö standalone - kuosi
            aspolku = "z:\asterits\pilvi.oma"
            If fe_levylta(aspolku) = "mc" Then
            Else
                aspolku = CurrentDirectory.Substring(0, 1) & ":\asterits\syscore.oma"
            End If
        End If

        ' The key prompt runs only when the file chosen above does not exist, so once the marker
        ' file has been written, later starts skip the whole block.
        If Not File.Exists(aspolku) Then
            '7.10.2024
Alku:

            ' Every GoTo Alku below comes back to this label and asks again. The loop ends only
            ' with an accepted key, a Yes on the previous-year key, demo mode, or End.
            huusavuodet = "2026"


            ' InputBox returns an empty string when cancelled; that matches no key and ends up in
            ' the "not valid" question at the end.
            avain = InputBox("Syötä vuoden " & huusavuodet & " käyttöönottoavain (demoversiossa 'demo')" & vbLf &
                               "Asterits hakemisto: " & fe_PaljasHakemisto(aspolku) & vbLf & vbLf & vbLf &
                               "KÄYTTÖÖNOTTOAVAIN:", "Tapahtumat netistä Taldania Kirjanpitoon, ver: " & gVersioPvm)
            ' An accepted key creates the asterits folder if needed and writes the marker file at
            ' aspolku, so the check at the top of this block finds it on later starts.
            If avain = "<KAYTTOONOTTOAVAIN_2026>" Or avain = "<KAYTTOONOTTOAVAIN_ERITYIS>" Then
                'Create parametrifile Allowed processors 8
                lyhennin = CurrentDirectory.Substring(0, 1) & ":\asterits"

                If Not Directory.Exists(lyhennin) Then
                    Directory.CreateDirectory(lyhennin)
                End If

                Dim D As StreamWriter
                ' File.CreateText overwrites any file already at that path.
                D = File.CreateText(aspolku)
                D.WriteLine("Allowed processors 8")
                D.Flush()
                D.Close()

                gDemoversio = False


            Else
                ' 2.3.2024

                If avain = "<KAYTTOONOTTOAVAIN_2025>" And Format(Now(), "yyyyMM") < "202603" Then
                    ' Reached only for the previous year's key while the current year and month,
                    ' compared as fixed-width yyyyMM strings, are before the cut-off. Yes carries
                    ' on without writing the marker file, so the prompt returns on the next start;
                    ' No asks again. After the cut-off, the same key falls into the old-key branch
                    ' below.
                    If MsgBox("Syötit vuoden 2025 käyttöönottoavaimen, joka on voimassa enää hetken" & vbLf &
                                "Käynnistetäänkö sillä? " & vbLf &
                                "Ei = kysyy uudestaan alkaneen vuoden käyttöönottoavaimen?" & vbLf, MsgBoxStyle.YesNo, "Tapahtumat netistä Taldania Kirjanpitoon " & gVersioPvm) = MsgBoxResult.Yes Then

                    Else
                        GoTo Alku
                    End If

                ElseIf avain = "<KAYTTOONOTTOAVAIN_2026>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2025>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2024>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2023>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2022>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2021>" Or
                    avain = "<KAYTTOONOTTOAVAIN_2020>" Then

                    ' Only turns the entered key into the year text that the message below shows.
                    Dim huusavuodetX As String
                    Select Case avain
                        Case "<KAYTTOONOTTOAVAIN_2026>" : huusavuodetX = "vuoden 2026"
                        Case "<KAYTTOONOTTOAVAIN_2025>" : huusavuodetX = "vuoden 2025"
                        Case "<KAYTTOONOTTOAVAIN_2024>" : huusavuodetX = "vuoden 2024"
                        Case "<KAYTTOONOTTOAVAIN_2023>" : huusavuodetX = "vuoden 2023"
                        Case "<KAYTTOONOTTOAVAIN_2022>" : huusavuodetX = "vuoden 2022"
                        Case "<KAYTTOONOTTOAVAIN_2021>" : huusavuodetX = "vuoden 2021"
                        Case "<KAYTTOONOTTOAVAIN_2020>" : huusavuodetX = "vuoden 2020"
                        Case Else : huusavuodetX = "vanhentuneen"
                    End Select

                    ' Yes opens the download page for older versions in the default browser and
                    ' ends the program; No asks for the key again.
                    If MsgBox("Syötit " & huusavuodetX & " käyttöönottoavaimen." & vbLf & vbLf &
                                "Jos haluat käyttää uusinta versiota, syötä voimassa oleva käyttöönottoavain." & vbLf & vbLf &
                                "Jos haluat käyttää vanhaa versiota, lataa takuuversiot sivulta sen vuoden versio, jonka käyttöönottoavaimen annoit." & vbLf & vbLf &
                                "Haluatko käyttää vanhaa takuuversiota?" & vbLf & vbLf &
                                "Kyllä = Sammutetaan ohjelma ja avataan takuuversioiden lataussivu" & vbLf &
                                "Ei = kysytään uudestaan käyttönottoavain", MsgBoxStyle.YesNo, "Tapahtumat netistä Taldania Kirjanpitoon " & gVersioPvm) = MsgBoxResult.Yes Then
                        System.Diagnostics.Process.Start("https://www.ohjelmatalo.example/vanhat-versiot.htm")
                        End
                    Else
                        GoTo Alku
                    End If
                Else
                    ' Handles any other input, including the empty string from a cancel. No starts
                    ' in demo mode by setting gDemoversio to True, and Yes asks again.
                    If MsgBox("Käyttöönottoavain ei kelpaa. Syötätkö uudelleen?" & vbLf & vbLf &
                                  "Kyllä = uusi yritys" & vbLf &
                                  "Ei = käynnistetään esitelytilaan / demotilaan", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Taldania Tapahtumat Netistä " & gVersioPvm) = MsgBoxResult.No Then
                        MsgBox("Käynnistetään esittelytilaan", MsgBoxStyle.OkOnly, "DEMOTILA")
                        gDemoversio = True

                    Else
                        GoTo Alku
                    End If
                End If
            End If

        End If


        ' The title includes gVersioPvm with the suffix added earlier, so a debugger or standalone
        ' start shows in the window caption.
        Text = "Tapahtumat netistä Taldania Kirjanpitoon    (c) Lannenex Oy Synonor " & gVersioPvm   '6.11.2012
        WindowState = FormWindowState.Maximized

        'Default
        If gTyovaihe = "" Then gTyovaihe = "verkkotiliote"

        ' gTyovaihe defaults to "verkkotiliote", and only that step opens a child at load: the
        ' default frmVerkkotiliote instance becomes a child of this window.
        If gTyovaihe = "verkkotiliote" Then

            frmVerkkotiliote.MdiParent = Me
            frmVerkkotiliote.Show()

        End If

    End Sub

    Private Sub LopetaToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        End
    End Sub

    Private Sub IkkunaToolStripMenuItem_Click(sender As Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' This handler and the two after it rearrange the open child windows with LayoutMdi: vertical
    ''' tiles, horizontal tiles or cascade.
    ''' </summary>
    Private Sub VierekkäinToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub AllekkainToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub LimittäinToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub LopetaToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles LopetaToolStripMenuItem.Click
        ' End stops the process at once without closing the forms in the usual way, so the
        ' frmVerkkotiliote state has to be saved before it.
        If gTyovaihe = "verkkotiliote" Then
            se_TallennaFormi(gSoftanPolku & "verkkote.oma", frmVerkkotiliote)

        End If
        End
    End Sub

    Private Sub VerkkotiliotteenSisäänlukuToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Closes every child window before KaynnistaTyovaihe starts the chosen work step.
        For Each frm As Form In Me.MdiChildren
            frm.Close()
        Next

        gTyovaihe = "verkkotiliote"
        KaynnistaTyovaihe()

    End Sub

    Private Sub TilirunkolaskelmavertailuToolStripMenuItem_Click(sender As Object, e As EventArgs)


        ' Saving comes before the children are closed, so se_TallennaFormi still reads the form as
        ' the user left it.
        If gTyovaihe = "verkkotiliote" Then

            se_TallennaFormi(gSoftanPolku & "verkkote.oma", frmVerkkotiliote)

        End If

        For Each frm As Form In Me.MdiChildren
            frm.Close()
        Next

        gTyovaihe = "tilirunkolaskelmavertailu"
        KaynnistaTyovaihe()

    End Sub
    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    End Sub

    Private Sub NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem.Click
        ' Shows the current date and time and two numbers, formatted with the computer's regional
        ' settings, so the user can check that the date, time and decimal separators differ. With
        ' a Finnish locale, 123456789.12 in "### ### ##0.00" appears as 123 456 789,12, because
        ' the spaces are literal and the point becomes the local decimal separator.
        MsgBox("Pvm ja klo: " & Format(Now()) & vbNewLine &
               "Numeromuoto " & Format(123456789.12, "### ### ##0.00") & vbNewLine &
               "Neg.Nromuoto " & Format(-123456789.12, "### ### ##0.00") & vbNewLine &
               vbNewLine &
               "Jotta ohjelma pystyy tunnistamaan mikä on päivämäärä ja mikä kellonaika, niille tulee olla määritetty eri erottimet tietokoneen maa-asetuksissa (alue-asetuksissa) ." & vbNewLine &
               vbNewLine &
               "Tarkista, että erottimet ovat erilaiset päivämäärässä ja kellonajassa." & vbNewLine &
               vbNewLine &
               "Päivämäärässä piste (.), kellonajassa kaksoispiste (:) ja desimaalierottimena pilkku (,)." & vbNewLine &
               vbNewLine &
               "Tunnistus toimii parhaiten, kun päivämäärämuoto on p.k.vvvv ja kellonajan muoto hh:mm:ss" & vbNewLine &
               vbNewLine &
               Format(Now()) & vbNewLine &
               Format(123456789.12, "### ### ##0.00") & vbNewLine &
               Format(-123456789.12, "### ### ##0.00"), MsgBoxStyle.OkOnly, "TARKISTA EROTTIMIEN EROAVAISUUDET")
    End Sub

    Private Sub LisääRiviEteenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LisääRiviEteenToolStripMenuItem.Click
        ' This needs a current row; with no selected cell, CurrentRow is Nothing and nothing is
        ' inserted. Inserting at the current index pushes that row down.
        If frmVerkkotiliote.ResultGrid.CurrentRow IsNot Nothing Then frmVerkkotiliote.ResultGrid.Rows.Insert(frmVerkkotiliote.ResultGrid.CurrentRow.Index, 1) 'Ensimmäisenä aktivoitu rivi tyhjä rivi tilalle
    End Sub

    Private Sub LisääRiviTaakseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LisääRiviTaakseToolStripMenuItem.Click
        ' The new row goes right after the current one; for example, with the current row at index
        ' 2, the blank row is inserted at index 3.
        If frmVerkkotiliote.ResultGrid.CurrentRow IsNot Nothing Then frmVerkkotiliote.ResultGrid.Rows.Insert(frmVerkkotiliote.ResultGrid.CurrentRow.Index + 1, 1) 'Toinen rivi jälkeen  aktiivisen rivin tyhjä rivi tilalle
    End Sub

    Private Sub LisääRiviLoppuunToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LisääRiviLoppuunToolStripMenuItem.Click
        ' Adds a row of nine empty strings at the end of the grid; no current row is needed.
        frmVerkkotiliote.ResultGrid.Rows.Add({"", "", "", "", "", "", "", "", ""}) 'Taulukon lopun jälkeen tyhjä rivi
    End Sub

    Private Sub PoistaRiviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PoistaRiviToolStripMenuItem.Click
        ' Removes the row that has the current cell, and does nothing when no cell is selected.
        If frmVerkkotiliote.ResultGrid.CurrentRow IsNot Nothing Then frmVerkkotiliote.ResultGrid.Rows.Remove(frmVerkkotiliote.ResultGrid.CurrentRow)
    End Sub

    Private Sub PuraMakroTulkintatulokseenToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub MuodostaMakroTulkintatuloksestaToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub EtätukiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EtätukiToolStripMenuItem.Click
        ' Remote support is started only through sremo_KaynnistaAsenna.
        sremo_KaynnistaAsenna()

    End Sub

    Private Sub TukisivutNetissäToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TukisivutNetissäToolStripMenuItem.Click
        ' Process.Start with a web address opens it in the default browser; the help menu handlers
        ' below open their pages the same way.
        Process.Start("https://tukisivut.example/category/ohjelmat/tapahtumat-netista/")
    End Sub

    Private Sub PdfOhjekirjaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PdfOhjekirjaToolStripMenuItem.Click
        Process.Start("https://tukisivut.example/tiedostot/pdf/manutn.pdf")

    End Sub

    Private Sub LuentovideoitaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LuentovideoitaToolStripMenuItem.Click
        Process.Start("https://tukisivut.example/videot/")
    End Sub

    Private Sub YoutubeKanavaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YoutubeKanavaToolStripMenuItem.Click
        Process.Start("https://www.youtube.com/channel/UC0000000000000000000000/videos")
    End Sub

    Private Sub YoutubeSoittolistatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YoutubeSoittolistatToolStripMenuItem.Click
        Process.Start("https://www.youtube.com/channel/UC0000000000000000000000/playlists")
    End Sub

End Class
