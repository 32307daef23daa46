Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TITO eli konekielinen tiliote (tiedoston sisältö liitettynä): määrämittaiset tietueet T00
    ''' (tiliotteen perustietue), T10 (tapahtuma) ja T11 (lisätieto, tyyppi 00 = viesti). Koosteen
    ''' erittelyt (T10, tasotunnus 1-9) kirjataan koosteen alle "****"-vastapuolin, jolloin
    ''' TITO-numerointi antaa koosteelle ja erittelyille saman tositenumeron.
    ''' </summary>
    Public Sub tulk_tito()
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Split(Chr(10))

        ' Tulkintaohjeen etsinnässä sama teksti ajetaan kaikilla tulkintaohjeilla, toisella
        ' kierroksella uudestaan: se, onko teksti TITOa, selvitetään etsinnässä vain kerran.
        ' Tavallisessa tulkinnassa se selvitetään joka kerta.
        If Not mEtsitaanSopivaaTulkintaohjetta Then mTulkitaankoTITO = "ei vielä kysytty"
        If mTulkitaankoTITO = "ei vielä kysytty" Then
            mTulkitaankoTITO = "ei"
            For Each r In rr
                If r.StartsWith("T00") Or r.StartsWith("T10") Then
                    mTulkitaankoTITO = "kyllä"
                    Exit For
                End If
            Next
        End If
        If mTulkitaankoTITO <> "kyllä" Then Exit Sub

        Dim perusrivi As Integer = -1 ' viimeisimmän perustapahtuman rivi
        Dim perusPano As Boolean
        For Each r In rr
            Dim rivi As String = r.PadRight(200)
            If rivi.StartsWith("T10") Then
                Dim ppvm As String = rivi.Substring(30, 6) ' kirjauspäivä VVKKPP
                Dim pvm As String = CInt(ppvm.Substring(4, 2)) & "." & CInt(ppvm.Substring(2, 2)) & "." & (2000 + CInt(ppvm.Substring(0, 2)))
                Dim sentit As Long = CLng(rivi.Substring(88, 18))
                Dim summa As String = (sentit \ 100) & "," & (sentit Mod 100).ToString("00")
                Dim pano As Boolean = rivi.Substring(87, 1) <> "-"
                Dim selite1 As String = rivi.Substring(108, 35).Trim ' saaja / maksaja
                If selite1 = "" Then selite1 = rivi.Substring(52, 35).Trim ' kirjausselite
                Dim selite2 As String = ilmanEtunollia(rivi.Substring(159, 20).Trim) ' viite
                Dim taso As String = rivi.Substring(187, 1)
                If taso = " " Or taso = "0" Then
                    If pano Then
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1, selite2, txtTili.Text, "????", summa)
                    Else
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1, selite2, "????", txtTili.Text, summa)
                    End If
                    perusrivi = ResultGrid.Rows.Count - 1
                    perusPano = pano
                ElseIf perusrivi >= 0 Then
                    ' Erittely: koosteen vastapuoleksi "****", erittelyn pankkipuoleksi "****"
                    If perusPano Then
                        ResultGrid.Item(8, perusrivi).Value = "****"
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1, selite2, "****", "????", summa)
                    Else
                        ResultGrid.Item(7, perusrivi).Value = "****"
                        ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, selite1, selite2, "????", "****", summa)
                    End If
                End If
            ElseIf rivi.StartsWith("T11") And rivi.Substring(6, 2) = "00" Then
                ' Vapaa viesti edellisen tapahtuman selitteeksi 2, jos viitettä ei ollut
                If ResultGrid.Rows.Count > 0 Then
                    If ResultGrid.Item(6, ResultGrid.Rows.Count - 1).Value = "" Then
                        ResultGrid.Item(6, ResultGrid.Rows.Count - 1).Value = rivi.Substring(8, 35).Trim
                    End If
                End If
            End If
        Next
    End Sub

End Class
