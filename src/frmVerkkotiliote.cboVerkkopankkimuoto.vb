' Fills the copy-method combo box (cboKopiointitapa) with the methods that fit the chosen source
' (cboPankki) and source format (cboVerkkopankkimuoto), and does so each time the format selection
' changes. The single event handler reads the source text first and empties the method combo. It
' then reads the format text to pick which fixed list of strings to add, in the order they are
' shown. The three combo boxes are the only state involved. The source combo must already hold its
' value when the format changes, because it is read here but never changed.
Imports System.Data.OleDb
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on every change of the format selection, whether the user or code sets the index. The
    ''' result is chosen on two levels: the outer Select matches cboPankki.Text, and the inner one
    ''' matches cboVerkkopankkimuoto.Text. Both are whole-string comparisons, and letter case is
    ''' handled by the project's Option Compare setting, so the texts must match the literals below
    ''' exactly. If the source text matches no branch, for example when it is empty, the method
    ''' combo is not touched and keeps its previous list and text.
    ''' </summary>
    Private Sub cboVerkkopankkimuoto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboVerkkopankkimuoto.SelectedIndexChanged
        ' Every branch takes the same three steps: blank the shown text, clear the items, then add
        ' the items for the format. Clearing comes before the inner Select, so a known source with
        ' an unrecognised format ends with an empty list rather than the previous one. A new
        ' branch should keep this order.
        Select Case cboPankki.Text
            Case "Aktia"
                ' Blanking the text first means a method picked under the previous format does not
                ' stay visible after the list it came from is gone.
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                ' The order of the Add calls is the order of the drop-down, and item indexes
                ' follow it. Inserting an entry in the middle therefore shifts the index of every
                ' later item.
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritysverkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("tiliote/kontoutdrag pdf")
                    Case "Verkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("etsi tilitapahtumat, maalaamalla")
                        cboKopiointitapa.Items.Add("tiliote tekstitiedostona")
                End Select
            ' One format text can give different lists under different sources, because only the
            ' outer match decides which inner table is used. The same format text gives four
            ' entries in the previous branch, three here, and nine in a later branch.
            Case "OmaSp"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritysverkkopankki"
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote, tapa 2")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                    ' This format text is also recognised under a later source branch. There it
                    ' gives a different list of five entries, one of which has the same text as an
                    ' entry here.
                    Case "Yritystili"
                        cboKopiointitapa.Items.Add("pdf tiliote 2022/7")
                        cboKopiointitapa.Items.Add("pdf tiliote 2022/8")
                        cboKopiointitapa.Items.Add("pdf tiliote 2023/5 (Win 10)")
                        cboKopiointitapa.Items.Add("pdf tiliote 2023/5 (Win 11)")
                        cboKopiointitapa.Items.Add("pdf tiliote, poimi saajan nimi")
                End Select
            ' Three formats are recognised here, and the first has sixteen entries, indexes 0 to
            ' 15. The suffixed variants are not grouped: the K3 and K4 variants come after the csv
            ' table entry, so the list follows the order of addition.
            Case "Danske Bank"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Business Online"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 3")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 4")
                        cboKopiointitapa.Items.Add("tilitapahtumat tiedostoon csv, tyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat tiedostoon csv")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi K")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi K2")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 3")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 4")
                        cboKopiointitapa.Items.Add("tulosta taulukkoon csv")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi K3")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi K4")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 4b")
                    Case "Henkilöasiakkaan verkkopankki"
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, Firefox 52.0")
                    ' The format literal contains a slash, and cboVerkkopankkimuoto must carry
                    ' exactly the same characters for this case to match.
                    Case "Tiliotteita 8/24 alkaen"
                        cboKopiointitapa.Items.Add("Danske-tili")
                        cboKopiointitapa.Items.Add("Danske account - Statement of Account")
                        ' This last entry has the same text as the last entry of the first format
                        ' in this branch, so one method text can be reached from two formats.
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 4b")
                End Select
            ' The first format gives nine entries and the second six. The second shares five texts
            ' with the first but has no selaintyyppi 1 entry. So index 2 is selaintyyppi 2 here,
            ' while index 2 is selaintyyppi 1 in the first format.
            Case "Handelsbanken"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritysverkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat tiedostoon")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 1")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 3")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("Primetili")
                        cboKopiointitapa.Items.Add("Rahamarkkinatili")
                    Case "Henkilöasiakkaan verkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat tiedostoon")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 3")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("Käyttötili 10/2024")
                End Select
            ' Four format texts are recognised here, giving nine, eight, five and eight entries.
            ' Some format names contain parentheses or a hyphen, and those characters are compared
            ' like any other.
            Case "Nordea"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    ' In this format the tyyppi 2 variant is added before the plain method. So
                    ' index 0 is the variant and index 1 the plain entry, the reverse of the
                    ' plain-first order used elsewhere.
                    Case "Yrityksen Classic-verkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, selain IE")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, muoto 2")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, muoto 2, selain IE")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, muoto 2, selain Firefox")
                        cboKopiointitapa.Items.Add("tekstimuotoinen verkkotiliote")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                    Case "Yrityksen verkkopankki (Corporate Netbank)"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 3")
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, selain IE")
                        cboKopiointitapa.Items.Add("html-verkkotiliote maalaamalla, selain Firefox")
                        cboKopiointitapa.Items.Add("tekstimuotoinen verkkotiliote")
                        cboKopiointitapa.Items.Add("tapahtumat csv")
                    Case "Henkilöasiakkaan verkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tapahtumaluettelo ajalta txt")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-tiliote 10/2025")
                        cboKopiointitapa.Items.Add("pdf-tiliote 10/2025 (selite siivoten)")
                    ' Two entries here differ only by a trailing phrase, pvm toisinpäin. The full
                    ' string, not a prefix, is what tells the methods apart.
                    Case "Nordea Business"
                        cboKopiointitapa.Items.Add("Tapahtumat")
                        cboKopiointitapa.Items.Add("Tapahtumat ja tiedot")
                        cboKopiointitapa.Items.Add("csv (tapahtumat ja tiedot)")
                        cboKopiointitapa.Items.Add("maalaamalla (tapahtumat ja tiedot)")
                        cboKopiointitapa.Items.Add("Tiliote")
                        cboKopiointitapa.Items.Add("Tapahtumat ja tiedot pvm toisinpäin")
                        cboKopiointitapa.Items.Add("Kontoutdrag 5/2024")
                        cboKopiointitapa.Items.Add("Tiliote 7/2024")
                End Select
            ' A single format with a single entry, so after this selection the list holds exactly
            ' one item. The format literal is lower case, while the last branch tests the same
            ' word capitalised, and under binary comparison these are different strings.
            Case "BankNorwegian"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "luottokortti"
                        cboKopiointitapa.Items.Add("tapahtumat")
                End Select
            ' The first format gives three entries and the second four. The plain pdf method text
            ' appears in both, so the same entry text can be chosen under either format.
            Case "S-Pankki"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritysten verkkopankki"
                        cboKopiointitapa.Items.Add("LähiTapiola verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("LähiTapiola päivätyypin pdf-verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")

                    Case "Verkkopankki"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("VISA pdf-laskun tapahtumat maalaamalla")
                End Select
            ' Five format texts are recognised here, and the first gives the longest single list,
            ' twenty-one entries at indexes 0 to 20.
            Case "OP"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yrityksen OP-verkkopalvelu"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 3")
                        cboKopiointitapa.Items.Add("tilitapahtumat csv")
                        cboKopiointitapa.Items.Add("verkkotiliote csv")
                        cboKopiointitapa.Items.Add("verkkotiliote csv, muoto 2")
                        cboKopiointitapa.Items.Add("verkkotiliote csv sis. maksupalvelu")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi D")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi D2")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi F")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi K")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 0")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 4")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 5")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 6")
                        cboKopiointitapa.Items.Add("tiliote Kultalinkistä maalaamalla, sis. maksupalvelu")
                        cboKopiointitapa.Items.Add("tiliote Kultalinkistä maalaamalla")
                        cboKopiointitapa.Items.Add("tapahtumat Kultalinkistä, tab-eroteltu")
                        cboKopiointitapa.Items.Add("verkkotiliote mac numbers csv")

                    Case "OP-verkkopalvelu"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla, selaintyyppi 2")
                        cboKopiointitapa.Items.Add("verkkotiliote csv")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("verkkotiliote pdf maalaamalla, tyyppi 3")
                    ' This format gives four entries, against two for the last case of this
                    ' branch.
                    Case "Tulostettu asiakkaalla"
                        cboKopiointitapa.Items.Add("Yritystili")
                        cboKopiointitapa.Items.Add("Yritystili NETS tapahtumat eritellen")
                        cboKopiointitapa.Items.Add("Yritystili 2")
                        cboKopiointitapa.Items.Add("Yritystili 10/2021 alkaen")
                    ' A lower-case csv format. The csv case of a later branch has unrelated
                    ' entries, and the later branch that tests Csv with a capital is a separate
                    ' literal. Under binary comparison, csv and Csv are not interchangeable.
                    Case "csv"
                        cboKopiointitapa.Items.Add("Myyntilaskut.csv - laskun päiväys")
                        cboKopiointitapa.Items.Add("Myyntilaskut.csv - maksupvm")
                        cboKopiointitapa.Items.Add("Yrityksen verkkopankki csv 9/2024")
                    Case "Printed out by customer"
                        cboKopiointitapa.Items.Add("Bank statement - Current account")
                        cboKopiointitapa.Items.Add("Bank statement - Current account, selite2")
                End Select
            ' The first format gives seven entries and the second one. The one-entry case still
            ' clears first, so switching from the first format to the second shrinks the list from
            ' seven items to one.
            Case "POP"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritysverkkopalvelu"
                        cboKopiointitapa.Items.Add("html-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla, säilytä viitenumero KTL")
                        cboKopiointitapa.Items.Add("Yritystili")
                        cboKopiointitapa.Items.Add("html tiliote")
                        cboKopiointitapa.Items.Add("pdf-tiliote 6/2026")

                    Case "Henkilöasiakas"
                        cboKopiointitapa.Items.Add("Käyttelytili")
                End Select
            ' The two formats give three and two entries. The two entries of the second format
            ' differ only by a parenthesised suffix, and only their order, index 0 or 1, separates
            ' their positions.
            Case "Ålandsbanken"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Internetkonttori"
                        cboKopiointitapa.Items.Add("tilitapahtumat maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla")
                        cboKopiointitapa.Items.Add("pdf-muotoinen verkkotiliote maalaamalla 2")
                    Case "BusinessNet"
                        cboKopiointitapa.Items.Add("Tulostettu Ålandsbanken BusinessNetin kautta (uusimmasta vanhimpaan)")
                        cboKopiointitapa.Items.Add("Tulostettu Ålandsbanken BusinessNetin kautta")
                End Select
            ' The format text and its only entry are both camt.053, the ISO 20022 bank-to-customer
            ' statement message name. With this source, that format gives a one-item list.
            Case "XML-tiliote"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "camt.053"
                        cboKopiointitapa.Items.Add("camt.053")
                End Select
            ' Here and in several branches below, the format text repeats the source text. Both
            ' combos must then hold the same string for any entry to be added, and a mismatch
            ' leaves an empty list.
            Case "Amex"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Amex"
                        cboKopiointitapa.Items.Add("korttitapahtumat csv")
                End Select
            ' Five entries. The first has the same text as the only entry of the previous branch,
            ' so a method text alone does not identify the source.
            Case "Eurocard"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Eurocard"
                        cboKopiointitapa.Items.Add("korttitapahtumat csv")
                        cboKopiointitapa.Items.Add("korttitapahtumat csv, muoto 2")
                        cboKopiointitapa.Items.Add("e-laskun visualisoinnin tapahtumarivit maalattuna (IE, Aktia)")
                        cboKopiointitapa.Items.Add("e-laskun visualisoinnin tapahtumarivit maalattuna (Chrome, Aktia)")
                        cboKopiointitapa.Items.Add("e-laskun visualisoinnin tapahtumarivit maalattuna (Tapa 3)")
                End Select
            ' Unlike the previous two branches, this one also accepts a second, differently named
            ' format. A format equal to the source text gives one entry, and the other format
            ' gives three.
            Case "Mastercard"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Mastercard"
                        cboKopiointitapa.Items.Add("lasku txt")
                    Case "Nordea Business Card"
                        cboKopiointitapa.Items.Add("korttilasku maalaamalla")
                        cboKopiointitapa.Items.Add("korttilasku maalaamalla, malli 2")
                        cboKopiointitapa.Items.Add("korttilasku maalaamalla, malli 3")
                End Select
            ' Three entries for one format: the plain method first, then the typed variants in
            ' numeric order, at indexes 1 and 2.
            Case "PayPal"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "PayPal"
                        cboKopiointitapa.Items.Add("tapahtumat csv")
                        cboKopiointitapa.Items.Add("tapahtumat csv, tyyppi 2")
                        cboKopiointitapa.Items.Add("tapahtumat csv, tyyppi 3")
                End Select
            ' One entry. Any other format under this source leaves the method combo empty and its
            ' text blank.
            Case "Finvoice"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Finvoice"
                        cboKopiointitapa.Items.Add("Finvoice verkkolasku xml")
                End Select
            ' Nine entries. The typed variants are not in numeric order: tyyppi 3 is added before
            ' tyyppi 2, so index 1 is tyyppi 3 and index 2 is tyyppi 2.
            Case "Holvi"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Holvi käyttötili"
                        cboKopiointitapa.Items.Add("Tiliote pdf maalaamalla")
                        cboKopiointitapa.Items.Add("Tiliote pdf maalaamalla, tyyppi 3")
                        cboKopiointitapa.Items.Add("Tiliote pdf maalaamalla, tyyppi 2")
                        cboKopiointitapa.Items.Add("Account Statement, tyyppi 2")
                        cboKopiointitapa.Items.Add("Excel account statement")
                        cboKopiointitapa.Items.Add("Tiliote 8/2024")
                        cboKopiointitapa.Items.Add("Tiliote 9/2024")
                        cboKopiointitapa.Items.Add("Account Statement 10/2024")
                        cboKopiointitapa.Items.Add("Tiliote 3/2026")
                End Select
            ' Source, format and entry all use the same text, so one string must appear in both
            ' combos for the list to get its only item.
            Case "TITO"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "TITO"
                        cboKopiointitapa.Items.Add("TITO")
                End Select
            ' The source literal contains a dot and lower-case letters and must match exactly as
            ' written, as must the identical format literal.
            Case "palkka.fi"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "palkka.fi"
                        cboKopiointitapa.Items.Add("palkkojen tiliöintitosite csv")
                End Select
            ' Two entries whose texts differ only in their first word.
            Case "Ropo"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Ropo"
                        cboKopiointitapa.Items.Add("ostolaskujen laskuluettelo")
                        cboKopiointitapa.Items.Add("myyntilaskujen laskuluettelo")
                End Select
            ' Four entries. The first three differ only by their trailing digit, which is the only
            ' thing that tells them apart.
            Case "Muu pääkirja"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "csv pääkirja"
                        cboKopiointitapa.Items.Add("csv pääkirja 1")
                        cboKopiointitapa.Items.Add("csv pääkirja 2")
                        cboKopiointitapa.Items.Add("csv pääkirja 3")
                        cboKopiointitapa.Items.Add("Lean System (Roima)")
                End Select
            ' This format text is also recognised by two later branches. It gives three entries
            ' here, five in the next branch, and two differently worded entries in a later one.
            Case "Tikon"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Excel"
                        cboKopiointitapa.Items.Add("Pääkirja")
                        cboKopiointitapa.Items.Add("Tuloslaskelma")
                        cboKopiointitapa.Items.Add("Tase")
                End Select
            ' The first three entries repeat the previous branch's three texts in the same order,
            ' so indexes 0 to 2 name the same texts in both branches. The two extra entries sit at
            ' indexes 3 and 4.
            Case "Briox"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Excel"
                        cboKopiointitapa.Items.Add("Pääkirja")
                        cboKopiointitapa.Items.Add("Tuloslaskelma")
                        cboKopiointitapa.Items.Add("Tase")
                        cboKopiointitapa.Items.Add("Tase, luvut B-sarakkeesta")
                        cboKopiointitapa.Items.Add("Tuloslaskelma, luvut B-sarakkeesta")
                End Select
            ' Seven entries. Some name file types in brackets or a file name, but every one is
            ' added as a plain display string with no further meaning in this method.
            Case "Ecom"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Ecom"
                        cboKopiointitapa.Items.Add("Ostopäiväkirja")
                        cboKopiointitapa.Items.Add("Laskutuspäiväkirjan tilierittely")
                        cboKopiointitapa.Items.Add("Laskutuspäiväkirja laskuittain")
                        cboKopiointitapa.Items.Add("Laskutuspäiväkirja 10/2023")
                        cboKopiointitapa.Items.Add("procountor_or.csv")
                        cboKopiointitapa.Items.Add("Laskutuspäiväkirja (*.xlsx) 12/2025")
                        cboKopiointitapa.Items.Add("Ostopäiväkirja (*.xlsx) 7/2026")

                End Select

            ' The source literal is capitalised and the first format literal is lower case. These
            ' are separate comparisons, so each combo must carry its own spelling. For example,
            ' this source with format määrämittainen gives a one-item list, while with format muu
            ' tiliote it gives three items, with the K variant at index 0.
            Case "Muu tiliote"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "muu tiliote"
                        cboKopiointitapa.Items.Add("muu tiliote K")
                        cboKopiointitapa.Items.Add("muu tiliote 1")
                        cboKopiointitapa.Items.Add("muu tiliote 2")
                    Case "määrämittainen"
                        cboKopiointitapa.Items.Add("KTL viitemaksut")
                End Select

            ' Four entries in two pairs. Each plain entry is followed by the same text with the
            ' parenthesised phrase added.
            Case "Revolut"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Revolut Business"
                        cboKopiointitapa.Items.Add("Transaction Statement")
                        cboKopiointitapa.Items.Add("Transaction Statement (Fee omalle rivilleen)")
                        cboKopiointitapa.Items.Add("Transaction Statement 2022")
                        cboKopiointitapa.Items.Add("Transaction Statement 2022 (Fee omalle rivilleen)")
                End Select
            ' This branch and a later one add the same EUR statement text under different source
            ' and format names. The later one also adds a second variant after it.
            Case "TransferWise"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "TransferWise"
                        cboKopiointitapa.Items.Add("EUR statement")
                End Select
            ' This format gives five entries and the second format gives one. The pdf tiliote text
            ' comes first in both, so index 0 is the same text under either format.
            Case "SP"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Yritystili"
                        cboKopiointitapa.Items.Add("pdf tiliote")
                        cboKopiointitapa.Items.Add("ruudulta kopioitu tiliote")
                        cboKopiointitapa.Items.Add("Edge")
                        cboKopiointitapa.Items.Add("pdf tiliote 2022")
                        cboKopiointitapa.Items.Add("pdf tiliote 2022/7")

                    Case "Käyttötili"
                        cboKopiointitapa.Items.Add("pdf tiliote")
                End Select
            ' Three formats, each giving exactly one entry, so the chosen format alone decides the
            ' single method offered.
            Case "Evelia"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Ostolaskupäiväkirja"
                        cboKopiointitapa.Items.Add("pdf Ostopäiväkirja")
                    Case "Myyntilaskupäiväkirja"
                        cboKopiointitapa.Items.Add("pdf Laskupäiväkirja")
                    Case "Tiliote"
                        cboKopiointitapa.Items.Add("Tiliote")
                End Select
            ' One format with one entry. Any other format text empties the list.
            Case "FloMembers"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Ledger-summary"
                        cboKopiointitapa.Items.Add("Excel kopiointitulos")
                End Select

            ' The csv format here has the same text as the csv case of an earlier source and of a
            ' later branch, yet each gives its own list. This one gives two entries, the second
            ' being the first with a trailing phrase.
            Case "Heeros"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Circula"
                        cboKopiointitapa.Items.Add("Tiliote")
                        cboKopiointitapa.Items.Add("Tiliote erittelytapahtumin")
                    Case "csv"
                        cboKopiointitapa.Items.Add("osto- ja myyntilaskupäiväkirja")
                        cboKopiointitapa.Items.Add("osto- ja myyntilaskupäiväkirja, poimi myös tositenro")
                End Select
            ' The first format gives two entries and the second nine. The nine form three groups
            ' of three, each a plain entry followed by two variants.
            Case "Lemonsoft"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "pdf"
                        cboKopiointitapa.Items.Add("Pitkä tase ja tuloslaskelma")
                        cboKopiointitapa.Items.Add("Pitkä tase ja tuloslaskelma, ei tilikauden tulos tiliä")
                    Case "pdf tiliote"
                        cboKopiointitapa.Items.Add("pdf tiliote")
                        cboKopiointitapa.Items.Add("pdf tiliote (poimi tiliöinti)")
                        cboKopiointitapa.Items.Add("pdf tiliote (poimi vain 4-numeroiset tiliöinnit)")
                        cboKopiointitapa.Items.Add("Nordea tmi, pdf tiliote")
                        cboKopiointitapa.Items.Add("Nordea tmi, pdf tiliote (poimi tiliöinti)")
                        cboKopiointitapa.Items.Add("Nordea tmi, pdf tiliote (poimi vain 4-numeroiset tiliöinnit)")
                        cboKopiointitapa.Items.Add("Lemonsoft v, Accountstatement.rdl")
                        cboKopiointitapa.Items.Add("Lemonsoft v, Accountstatement.rdl tiliöinteineen")
                        cboKopiointitapa.Items.Add("Lemonsoft v, Accountstatement.rdl, tapa 3")
                End Select
            ' Two entries, the second being the first with a parenthesised suffix.
            Case "Taldania"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Kirjanpito"
                        cboKopiointitapa.Items.Add("päiväkirja")
                        cboKopiointitapa.Items.Add("päiväkirja (pdf)")
                End Select
            ' Three entries. The third is the second with a tapa 2 suffix, so these two sit at
            ' indexes 1 and 2.
            Case "Vitec FuturSoft"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "ProFutur AutoFutur"
                        cboKopiointitapa.Items.Add("Kirjanpitoaineisto Excel")
                        cboKopiointitapa.Items.Add("Ostolaskujen tiliöinti laskuittain Excel")
                        cboKopiointitapa.Items.Add("Ostolaskujen tiliöinti laskuittain Excel, tapa 2")
                End Select

            ' This format gives two entries. The first has the same text as the only entry a later
            ' branch adds for the same format literal.
            Case "Alisa Pankki"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Tiliote"
                        cboKopiointitapa.Items.Add("Tiliote (pdf)")
                        cboKopiointitapa.Items.Add("Tiliote usea kk (pdf)")
                End Select
            ' The inner literal Csv is capitalised, unlike the lower-case csv cases elsewhere.
            ' Under binary Option Compare, a lower-case format text would not match here and the
            ' list would stay empty.
            Case "Csv, määrämittainen jne"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Csv"
                        cboKopiointitapa.Items.Add("Palkkojen-kirjanpito_Asiakkaan-Nimi-Oy")
                End Select

            ' The format literal Tiliote is tested under two other source branches too, with
            ' different results. Here it gives a single entry, whose text is the first of the two
            ' entries in the previous such branch.
            Case "VIVA wallet"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Tiliote"
                        cboKopiointitapa.Items.Add("Tiliote (pdf)")
                End Select

            ' The format literal Kirjanpito is also used in an earlier branch, which gives a
            ' different pair of entries.
            Case "Entre"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Kirjanpito"
                        cboKopiointitapa.Items.Add("Tuloslaskelma (pdf)")
                        cboKopiointitapa.Items.Add("Tase (pdf)")
                End Select
            ' The only entry is the file type on its own, so the method name shown is just that
            ' word.
            Case "eTasku"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Tapahtumakooste"
                        cboKopiointitapa.Items.Add("pdf")
                End Select
            ' This EUR statement entry has the same text as the one in the earlier branch. A
            ' second variant follows it, so here the plain entry is at index 0 and the variant at
            ' index 1.
            Case "Wise"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Wise"
                        cboKopiointitapa.Items.Add("EUR statement")
                        cboKopiointitapa.Items.Add("EUR statement 03/2026")
                End Select
            Case "SumUp"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "SumUp"
                        cboKopiointitapa.Items.Add("SumUp-tiliote")
                End Select
            ' Ten entries in two runs. The plain forms sit at indexes 0 and 5, and each is
            ' followed by four numbered variants.
            Case "Fivaldi"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "csv"
                        cboKopiointitapa.Items.Add("Tase")
                        cboKopiointitapa.Items.Add("Tase 7 G")
                        cboKopiointitapa.Items.Add("Tase 8 H")
                        cboKopiointitapa.Items.Add("Tase 9 I")
                        cboKopiointitapa.Items.Add("Tase 10 J")
                        cboKopiointitapa.Items.Add("Tuloslaskelma")
                        cboKopiointitapa.Items.Add("Tuloslaskelma 13 M")
                        cboKopiointitapa.Items.Add("Tuloslaskelma 15 O")
                        cboKopiointitapa.Items.Add("Tuloslaskelma 17 Q")
                        cboKopiointitapa.Items.Add("Tuloslaskelma 18 R")
                End Select
            ' Two entries that differ only by a trailing phrase.
            Case "Econet"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Excel"
                        cboKopiointitapa.Items.Add("Luettelo käytetyistä tileistä")
                        cboKopiointitapa.Items.Add("Luettelo käytetyistä tileistä ilman nollasaldoja")
                End Select
            ' The last branch. Its format literal Luottokortti is capitalised here but lower case
            ' in the earlier one-entry branch, so each source needs its own spelling. After this
            ' case the outer Select ends, so an unmatched source passes through without changing
            ' the method combo.
            Case "Qred"
                cboKopiointitapa.Text = ""
                cboKopiointitapa.Items.Clear()
                Select Case cboVerkkopankkimuoto.Text
                    Case "Luottokortti"
                        cboKopiointitapa.Items.Add("Luottokorttilasku")
                End Select

        End Select
    End Sub
End Class
