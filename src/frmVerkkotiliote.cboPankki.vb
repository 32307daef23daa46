' Fills the format drop-down with the choices that belong to whichever source is picked in
' cboPankki, each time that selection changes. The handler first empties the format and
' copying-method boxes, then adds a fixed list of strings chosen by matching the source box's
' displayed text. The three combo boxes are the only state it touches. The clearing has to come
' before the adding, or entries from the previous source would pile up in the list.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result depends only on cboPankki.Text at the moment the event fires, not on the item
    ''' index. Adding, renaming or reordering sources in cboPankki therefore needs a matching Case
    ''' label here with the exact same text.
    ''' </summary>
    Private Sub cboPankki_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPankki.SelectedIndexChanged

        ' Text is blanked as well as Items, so a format chosen for the previous source can't stay
        ' shown after the list behind it has been replaced.
        cboVerkkopankkimuoto.Text = ""
        cboVerkkopankkimuoto.Items.Clear()

        ' The copying-method box is emptied on every source change but is not refilled anywhere in
        ' this handler. Any earlier choice is discarded, and the box stays empty until other code
        ' fills it.
        cboKopiointitapa.Text = ""
        cboKopiointitapa.Items.Clear()

        ' There is no Case Else, so a source whose text matches no label ends up with an empty
        ' format list. Picking a source with three listed formats gives Items.Count = 3 with
        ' nothing selected, because Text was set to "" above and SelectedIndex is never set.
        Select Case cboPankki.Text
            Case "Aktia"
                cboVerkkopankkimuoto.Items.Add("Yritysverkkopankki")
                cboVerkkopankkimuoto.Items.Add("Verkkopankki")
            Case "OmaSp"
                cboVerkkopankkimuoto.Items.Add("Yritysverkkopankki")
                cboVerkkopankkimuoto.Items.Add("Yritystili")
            Case "Danske Bank"
                cboVerkkopankkimuoto.Items.Add("Business Online")
                cboVerkkopankkimuoto.Items.Add("Henkilöasiakkaan verkkopankki")
                cboVerkkopankkimuoto.Items.Add("Tiliotteita 8/24 alkaen")
            Case "Handelsbanken"
                cboVerkkopankkimuoto.Items.Add("Yritysverkkopankki")
                cboVerkkopankkimuoto.Items.Add("Henkilöasiakkaan verkkopankki")
            Case "Nordea"
                cboVerkkopankkimuoto.Items.Add("Yrityksen Classic-verkkopankki")
                cboVerkkopankkimuoto.Items.Add("Yrityksen verkkopankki (Corporate Netbank)")
                cboVerkkopankkimuoto.Items.Add("Henkilöasiakkaan verkkopankki")
                cboVerkkopankkimuoto.Items.Add("Nordea Business")
            Case "BankNorwegian"
                cboVerkkopankkimuoto.Items.Add("luottokortti")
            Case "S-Pankki"
                cboVerkkopankkimuoto.Items.Add("Yritysten verkkopankki")
                cboVerkkopankkimuoto.Items.Add("Verkkopankki")
            Case "OP"
                cboVerkkopankkimuoto.Items.Add("Yrityksen OP-verkkopalvelu")
                cboVerkkopankkimuoto.Items.Add("OP-verkkopalvelu")
                cboVerkkopankkimuoto.Items.Add("Tulostettu asiakkaalla")
                ' The same format string, such as "csv", is added under several sources. Code that
                ' reads the chosen format therefore needs cboPankki.Text as well to know which
                ' source it came from.
                cboVerkkopankkimuoto.Items.Add("csv")
                cboVerkkopankkimuoto.Items.Add("Printed out by customer")
            Case "POP"
                cboVerkkopankkimuoto.Items.Add("Yritysverkkopalvelu")
                cboVerkkopankkimuoto.Items.Add("Henkilöasiakas")
            Case "Ålandsbanken"
                cboVerkkopankkimuoto.Items.Add("Internetkonttori")
                cboVerkkopankkimuoto.Items.Add("BusinessNet")

            ' Single-entry cases still leave the user to pick that one item, since nothing
            ' auto-selects it.
            Case "XML-tiliote"
                cboVerkkopankkimuoto.Items.Add("camt.053")

            Case "Amex"
                cboVerkkopankkimuoto.Items.Add("Amex")

            Case "Eurocard"
                cboVerkkopankkimuoto.Items.Add("Eurocard")

            Case "Mastercard"
                cboVerkkopankkimuoto.Items.Add("Mastercard")
                cboVerkkopankkimuoto.Items.Add("Nordea Business Card")

            Case "PayPal"
                cboVerkkopankkimuoto.Items.Add("PayPal")

            Case "Finvoice"
                cboVerkkopankkimuoto.Items.Add("Finvoice")

            Case "Holvi"
                cboVerkkopankkimuoto.Items.Add("Holvi käyttötili")

            Case "TITO"
                cboVerkkopankkimuoto.Items.Add("TITO")

            Case "palkka.fi"
                cboVerkkopankkimuoto.Items.Add("palkka.fi")

            Case "Ropo"
                cboVerkkopankkimuoto.Items.Add("Ropo")

            Case "Ecom"
                cboVerkkopankkimuoto.Items.Add("Ecom")

            Case "Muu pääkirja"
                cboVerkkopankkimuoto.Items.Add("csv pääkirja")

            Case "Muu tiliote"
                cboVerkkopankkimuoto.Items.Add("muu tiliote")
                cboVerkkopankkimuoto.Items.Add("määrämittainen")

            Case "Revolut"
                cboVerkkopankkimuoto.Items.Add("Revolut Business")

            Case "TransferWise"
                cboVerkkopankkimuoto.Items.Add("TransferWise")

            Case "SP"
                cboVerkkopankkimuoto.Items.Add("Yritystili")
                cboVerkkopankkimuoto.Items.Add("Käyttötili")

            Case "Evelia"
                cboVerkkopankkimuoto.Items.Add("Ostolaskupäiväkirja")
                cboVerkkopankkimuoto.Items.Add("Myyntilaskupäiväkirja")
                cboVerkkopankkimuoto.Items.Add("Tiliote")

            Case "FloMembers"
                cboVerkkopankkimuoto.Items.Add("Ledger-summary")

            Case "Tikon"
                ' "Excel" is shared in the same way by several sources below, so the format alone
                ' does not identify the source.
                cboVerkkopankkimuoto.Items.Add("Excel")

            Case "Briox"
                cboVerkkopankkimuoto.Items.Add("Excel")

            Case "Heeros"
                cboVerkkopankkimuoto.Items.Add("Circula")
                cboVerkkopankkimuoto.Items.Add("csv")

            Case "Lemonsoft"
                cboVerkkopankkimuoto.Items.Add("pdf")
                cboVerkkopankkimuoto.Items.Add("pdf tiliote")

            Case "Taldania"
                cboVerkkopankkimuoto.Items.Add("Kirjanpito")

            Case "Vitec FuturSoft"
                cboVerkkopankkimuoto.Items.Add("ProFutur AutoFutur")

            Case "Alisa Pankki"
                cboVerkkopankkimuoto.Items.Add("Tiliote")

            Case "Csv, määrämittainen jne"
                cboVerkkopankkimuoto.Items.Add("Csv")

            Case "VIVA wallet"
                cboVerkkopankkimuoto.Items.Add("Tiliote")

            Case "Entre"
                cboVerkkopankkimuoto.Items.Add("Kirjanpito")

            Case "eTasku"
                cboVerkkopankkimuoto.Items.Add("Tapahtumakooste")

            Case "Wise"
                cboVerkkopankkimuoto.Items.Add("Wise")

            Case "SumUp"
                cboVerkkopankkimuoto.Items.Add("SumUp")

            Case "Fivaldi"
                cboVerkkopankkimuoto.Items.Add("csv")

            Case "Econet"
                cboVerkkopankkimuoto.Items.Add("Excel")

            Case "Qred"
                ' This entry is capitalised differently from the one-item card format added
                ' earlier in the list. Code that compares the chosen format text has to use each
                ' source's exact string.
                cboVerkkopankkimuoto.Items.Add("Luottokortti")
        End Select
    End Sub
End Class
