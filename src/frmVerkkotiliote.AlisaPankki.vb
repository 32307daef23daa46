Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Alisa Pankin pdf-tiliote maalattuna: tapahtumarivi alkaa päiväyksellä ilman vuotta
    ''' ("02.03.") ja päättyy rahamäärään, otoissa miinusmerkki; seuraava rivi on viite tai viesti.
    ''' Vuosi otetaan tiliotekauden ensimmäisestä päiväyksestä, muuten kentästä txtVuosi.
    ''' </summary>
    Public Sub tulk_AlisaPdf()
        alisa_tulkitse(False)
    End Sub

    ''' <summary>
    ''' Alisa Pankin usean kuukauden pdf-tiliote maalattuna: rivit kuten tulk_AlisaPdf:ssä, mutta
    ''' vuosi vaihtuu, kun tapahtuman kuukausi on pienempi kuin edellisen (joulukuu - tammikuu).
    ''' </summary>
    Public Sub tulk_AlisaPdf2()
        alisa_tulkitse(True)
    End Sub

    Private Sub alisa_tulkitse(ByVal useaKk As Boolean)
        Dim rr() As String = txtLahdeAineisto.Text.Replace(vbCr, "").Replace("−", "-").Split(Chr(10))
        Dim rx As New System.Text.RegularExpressions.Regex("^(\d{1,2})\.(\d{1,2})\. (.*?) ?(-?\d{1,3}(?: \d{3})*,\d{2})$")
        ' Tiliotekausi "1.3.2026 - 31.3.2026" antaa vuoden
        Dim vuosi As Integer = CInt(fe_yleisVal(txtVuosi.Text))
        Dim kausi = System.Text.RegularExpressions.Regex.Match(txtLahdeAineisto.Text, "\d{1,2}\.\d{1,2}\.(20\d\d)")
        If kausi.Success Then vuosi = CInt(kausi.Groups(1).Value)
        Dim edKk As Integer = 0
        For i = 0 To UBound(rr)
            Dim m = rx.Match(rr(i).Trim)
            If Not m.Success Then Continue For
            Dim kk As Integer = CInt(m.Groups(2).Value)
            If useaKk And kk < edKk Then vuosi = vuosi + 1
            edKk = kk
            Dim pvm As String = CInt(m.Groups(1).Value) & "." & kk & "." & vuosi
            Dim selite2 As String = ""
            If i < UBound(rr) Then
                If Not rx.IsMatch(rr(i + 1).Trim) Then selite2 = rr(i + 1).Trim
            End If
            If selite2.ToLower.StartsWith("viite") Then selite2 = SisainenTrim(selite2.Substring(5).TrimStart(":"c))
            Dim summa As String = SisainenTrim(m.Groups(4).Value)
            If summa.StartsWith("-") Then
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, m.Groups(3).Value, selite2, "????", txtTili.Text, summa.Substring(1))
            Else
                ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, txtLsno.Text, m.Groups(3).Value, selite2, txtTili.Text, "????", summa)
            End If
        Next
    End Sub

End Class
