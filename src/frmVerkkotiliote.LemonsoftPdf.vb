' Turns bank statement text pasted into txtLahdeAineisto into ResultGrid rows, one per numbered
' transaction line. tulk_LemonsoftPdf first normalizes line breaks and tabs and drops page header
' blocks. For tapa 3 to 5 it also inserts an A marker into transaction rows so they parse like the
' A-marked layout. A running counter then accepts only rows that carry the next expected number.
' Each accepted row is cut into date, description, counterpart account and signed amount, and up
' to four following rows can supply the description and reference, while form fields supply the
' voucher number, own account, and default type and cost centre.
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only tapa 0 and 2 extract a counterpart account, and 2 keeps it only when it is exactly five
    ''' characters; 1 and any value outside 0 to 5 leave it empty.
    ''' </summary>
    Sub tulk_LemonsoftPdf(ByVal tapa As Integer)
        ' tapa 0=talletukset, 1=nostot, 2=kaikki
        ' tapa 3=talletukset, 4=nostot, 5=kaikki, mutta aineiston kopioinen plain textiksi ja maksupäivän jäljet poistettu
        Dim kopio As Boolean = False
        Dim rivi As String, rivit() As String, alku As String, laji As String, kustp As String, kohde As String
        Dim viite As String, kpäivä As String, kohdetili As String, lahdetili As String, nro As String, ta As String
        Dim euro As String, osa As String, alku_pvm As String

        Dim laskuri As Integer
        Dim j As Integer, kohta As Integer, v As Integer, p As Integer, r As Integer
        Dim tal As Boolean

        ' Running balance used only in debug mode, seeded from txtAlkuSaldo and written into the
        ' cost centre column.
        Dim alkusaldo As Double

        If chkDebug.Checked Then
            alkusaldo = EuroYht.fe_yleisVal(txtAlkuSaldo.Text)
        End If

        alku = txtLahdeAineisto.Text
        ' CR becomes LF, so CRLF turns into a double LF that the next replace collapses; that
        ' replace is a single pass, so three or more consecutive breaks still leave empty rows.
        alku = alku.Replace(vbCr, vbLf)
        alku = alku.Replace(vbLf & vbLf, vbLf)
        alku = alku.Replace(vbTab, ";")
        rivit = alku.Split(vbLf)

        ' laskuri is the transaction number expected next, so rows are accepted strictly in
        ' numeric order.
        laskuri = 1

        alku_pvm = ""
        tal = False
        kohdetili = ""
        lahdetili = ""

        Dim pankki_jtun As Boolean

        ' Set by the first accepted row without an A, J or K marker and never reset, so every
        ' later row is parsed from the dot-based date position.
        pankki_jtun = False

        ' Removes each page header block, meaning the rows from "Asiakkaan tulostama" through the
        ' next "Limiitti", by shifting the remaining rows up and padding the tail with empty
        ' strings. For example, a header at row 10 with Limiitti at row 13 gives tbl 4, so row 10
        ' receives former row 14.
        For i As Integer = 0 To UBound(rivit)
            If rivit(i) = "Asiakkaan tulostama" Then
                ' etsi limiitin kohta
                For j = i + 1 To UBound(rivit)
                    If rivit(j) = "Limiitti" Then
                        ' kopioi rivit eteenpäin tabulaatiomäärän verran
                        Dim tbl As Integer = j - i + 1

                        For r = i To UBound(rivit)
                            If r + tbl > UBound(rivit) Then
                                rivit(r) = ""
                            Else
                                rivit(r) = rivit(r + tbl)
                            End If
                        Next

                        Exit For
                    End If
                Next
            End If
        Next

        ' Maps tapa 3 to 5 onto 0 to 2 and marks every numbered row that ends in a sign, so the
        ' main loop finds a " A " anchor and reads the booking date right after it.
        If tapa > 2 And tapa < 6 Then
            tapa = tapa - 3
            For i As Integer = 0 To UBound(rivit)
                If InStr(rivit(i), " " & Str(laskuri).Trim & " ") > 0 Then
                    If rivit(i).EndsWith("+") Or rivit(i).EndsWith("-") Then
                        ' kohta is the 1-based position of the first space, and used as a length
                        ' it keeps that space, so "01.03 02.03 ..." becomes "01.03 A 02.03 ...".
                        kohta = InStr(rivit(i), " ")
                        ' lisää "A "
                        rivit(i) = rivit(i).Substring(0, kohta) + "A " + rivit(i).Substring(kohta)
                        ' The counter advances only on a match, so the numbers must appear in row
                        ' order.
                        laskuri = laskuri + 1
                    End If
                End If
            Next
            ta = ""
            ' Reset so the main loop starts matching from number 1 again.
            laskuri = 1

        End If

        For i As Integer = 0 To UBound(rivit)
            rivi = rivit(i)

            If rivi = "SWIFT/BIC" Then
                ' Only the first SWIFT/BIC row sets the date, taken from the first word of the row
                ' below it.
                If alku_pvm = "" Then
                    alku_pvm = CStr(fe_etsiSana(rivit(i + 1), 1, " "))
                End If
            End If

            ' A KIRJAUSPÄIVÄ row always overrides the date; 13 is the length of that prefix
            ' including its space.
            If rivi.StartsWith("KIRJAUSPÄIVÄ ") Then
                alku_pvm = rivi.Substring(13).Trim
                kopio = True
            End If

            ' Rows that come before any date source are ignored.
            If alku_pvm = "" Then
                Continue For
            End If

            ' A row is a transaction only if it contains the expected number between spaces and
            ' ends in a plus or minus sign.
            tal = True
            If InStr(rivi, " " & Str(laskuri).Trim & " ") <= 0 Then tal = False
            If rivi.EndsWith("-") = False And rivi.EndsWith("+") = False Then tal = False

            ' tarkista vielä päivämäärä

            If Not (InStr(rivi, " JE ") > 0 Or InStr(rivi, " A ") > 0 Or InStr(rivi, " J ") > 0 Or InStr(rivi, " K ") > 0) And
                Not (InStr(rivi, " /A ") > 0 Or InStr(rivi, " /J ") > 0 Or InStr(rivi, " /K ") > 0) Then

                Dim d As String = fe_etsiSana(rivi, 2, " ")

                ' The row's second word is checked as a day and month, and the fixed leap year only
                ' completes it for IsDate, so 29.02 passes too.
                If IsDate(d + ".2024") Then
                Else
                    tal = False
                End If
            End If

            If tal Then
                viite = "" : laji = "" : kustp = "" : nro = ""
                kohde = ""
                If Not (InStr(rivi, " A ") > 0 Or InStr(rivi, " J ") > 0 Or InStr(rivi, " K ") > 0) Then
                    pankki_jtun = True
                End If

                ' With markers present, the earliest A, J or K position is the anchor. Without
                ' one, kohta sits five characters before the first dot, so kohta+2 is where the
                ' dd.mm date starts.
                If pankki_jtun Then
                    kohta = InStr(rivi, ".") - 5 ' pankin lisäämät kulut/tulot tulee pisteen eteen
                    v = 0 : p = 0
                Else
                    kohta = InStr(rivi, " A ")
                    v = InStr(rivi, " J ")
                    p = InStr(rivi, " K ")
                End If

                j = 40 ' ei näitä kulutapahtumia ole näin pienellä
                If kohta > 0 Then j = kohta ' A= kirjauksen pm, ei jää tilin pm eroa
                If v > 0 Then If v < j Then j = v
                If p > 0 Then If p < j Then j = p
                ' InStr is 1-based, so j+2 is the first character after the marker and the date
                ' runs from j+2 to j+6, with viite starting right after it. With " A " at position
                ' 20, the date is read from index 22 and viite from index 27.
                viite = rivi.Substring(j + 7)

                If kopio = False Then
                    kpäivä = rivi.Substring(j + 2)
                    kpäivä = kpäivä.Substring(0, 5)

                    ' The year comes from the third dot-separated part of the previous date, and
                    ' the result becomes the new date, so "01.03.2023" and row date "15.03" give
                    ' "15.03.2023".
                    kpäivä = kpäivä & "." & fe_etsiSana(alku_pvm, 3, ".")
                    alku_pvm = kpäivä
                End If

                ' r is the 1-based position of the space before the number. euro gets everything
                ' after the number and its trailing space, and ta gets the text before it; with
                ' number 12 at r 30, euro starts at index 33.
                r = InStr(viite, " " & Str(laskuri).Trim & " ")
                euro = viite.Substring(r + Len(Str(laskuri).Trim) + 1)
                ta = viite.Substring(0, r)
                ' Outside debug mode the text after the date is dropped as reference, though a
                ' following row can still supply one.
                If chkDebug.Checked = False Then viite = ""

                kohde = euro
                euro = euro.Trim
                ' The last four characters are the decimals and sign, and the last word before
                ' them starts the amount, so "1 234,50-" gives osa "1 234" and euro "234,50-".
                osa = euro.Substring(0, Len(euro) - 4)

                Dim va() As String
                va = osa.Split(" ")

                euro = va(UBound(va)) & euro.Substring(Len(euro) - 4)

                ' A three-character last group may be a thousands group. Earlier groups of one to
                ' three digits are therefore prepended while each following group has three
                ' characters, and "1" before "234" yields "1 234,50-".
                If Len(va(UBound(va))) = 3 Then
                    For kohta = UBound(va) - 1 To 0 Step -1
                        If Len(va(kohta + 1)) = 3 Then
                            If Len(va(kohta)) < 4 Then
                                If InStr("0123456789", va(kohta).Substring(0, 1)) = 0 Then Exit For
                                If Len(va(kohta)) > 1 Then
                                    If InStr("0123456789", va(kohta).Substring(1, 1)) = 0 Then Exit For
                                End If
                                If Len(va(kohta)) > 2 Then
                                    If InStr("0123456789", va(kohta).Substring(2, 1)) = 0 Then Exit For
                                End If

                                euro = va(kohta) & " " & euro
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    Next

                End If

                Dim etu As Boolean
                If tapa = 0 Or tapa = 2 Then
                    ' The counterpart is the text before the amount, with a trailing slash removed
                    ' and everything up to the first slash dropped.
                    kohde = kohde.Substring(0, Len(kohde) - Len(euro)).Trim()

                    If kohde.EndsWith("/") Then
                        kohde = kohde.Substring(0, Len(kohde) - 1).Trim
                    End If

                    If InStr(kohde, "/") > 0 Then
                        kohde = kohde.Substring(InStr(kohde, "/")).Trim
                    End If

                    nro = ""

                    If kohde <> "" Then
                        j = 40
                        Dim st As Integer = InStr(kohde, "-")
                        Dim e As Integer = InStr(kohde, "+")

                        If st > 0 Then j = st
                        If e > 0 Then
                            If st = 0 Then
                                j = e
                            Else
                                If e < st Then j = e
                            End If
                        End If
                        ' The counterpart ends at the first minus or plus sign, and the sign is
                        ' kept, so "12345-" stays unchanged.
                        If j < 40 Then
                            kohde = kohde.Substring(0, j)
                            If chkDebug.Checked Then
                                nro = kohde
                            End If
                        Else
                            kohde = ""
                            Dim e1, s1 As String

                            etu = True

                            ' Without a sign, the next row may hold the counterpart: the
                            ' fe_etsiSana field 1 before a plus or minus gets that sign appended,
                            ' and when both signs occur the shorter candidate wins.
                            If i < UBound(rivit) AndAlso (InStr(rivit(i + 1), "+") > 0 Or InStr(rivit(i + 1), "-") > 0) Then
                                ' onko seuraavalla rivillä vain osamaksut

                                If InStr(rivit(i + 1), "+") > 0 Then
                                    e1 = fe_etsiSana(rivit(i + 1), 1, "+") & "+"
                                Else
                                    e1 = ""
                                End If
                                If InStr(rivit(i + 1), "-") > 0 Then
                                    s1 = fe_etsiSana(rivit(i + 1), 1, "-") & "-"
                                Else
                                    s1 = ""
                                End If

                                If e1 = "" And s1 <> "" Then
                                    kohde = s1
                                End If
                                If s1 = "" And e1 <> "" Then
                                    kohde = e1
                                End If
                                If e1 <> "" And s1 <> "" Then
                                    If Len(e1) < Len(s1) Then
                                        kohde = e1
                                    Else
                                        kohde = s1
                                    End If
                                End If
                            End If

                            ' Candidates longer than five characters are discarded.
                            If Len(kohde) > 5 Then
                                kohde = ""
                            End If
                        End If
                    End If

                    If tapa = 2 Then
                        If Len(kohde) <> 5 Then
                            kohde = ""
                        End If
                    End If
                Else
                    kohde = ""
                End If

                ' Scans up to four following rows for code lines and stops at the next numbered
                ' transaction. Codes 721, 710 ATM and 720 fill an empty description, while 720,
                ' 710, 730 and 706 end the scan and take the reference from the row below.
                For j = i + 1 To Math.Min(i + 4, UBound(rivit))
                    ' tarkasta, onko seuraavaa taulukkoa varten
                    If InStr(rivit(j), " " & Str(laskuri + 1).Trim & " ") > 0 Then Exit For

                    If InStr(rivit(j), " 721 ") > 0 Then
                        If ta.Trim = "" Then
                            ta = rivit(j).Substring(InStr(rivit(j), " 721 ") + 4).Trim
                        End If
                    End If
                    If InStr(rivit(j), " 710 ATM") > 0 Then
                        If ta.Trim = "" Then
                            ta = rivit(j).Substring(InStr(rivit(j), " 710 ATM ") + 10).Trim
                            Exit For
                        End If
                    End If

                    If InStr(rivit(j), " 720 ") > 0 Then
                        If ta.Trim = "" Then
                            ' Offset 4 lands on the first character after " 720 ".
                            ta = rivit(j).Substring(InStr(rivit(j), " 720 ") + 4).Trim
                            Exit For
                        End If
                    End If

                    ' When ta was already set, a 720 row falls through to here and still takes the
                    ' reference from the next row.
                    If InStr(rivit(j), " 720 ") <> 0 Then
                        If j < UBound(rivit) Then viite = rivit(j + 1)
                        Exit For
                    End If

                    If InStr(rivit(j), " 710 ") <> 0 Then
                        If j < UBound(rivit) Then viite = rivit(j + 1)
                        Exit For
                    End If

                    If InStr(rivit(j), " 730 ") <> 0 Then
                        If ta.Trim = "" Then ta = "Pankin perimä palkkio"
                        If j < UBound(rivit) Then viite = rivit(j + 1)
                        Exit For
                    End If

                    If InStr(rivit(j), " 706 ") <> 0 Then
                        If j < UBound(rivit) Then viite = rivit(j + 1)
                        Exit For
                    End If
                Next

                If ta.EndsWith(" ))))") Then
                    ta = ta.Substring(0, Len(ta) - 5).TrimEnd
                End If

                If viite <> "" Then
                    ' A reference that fe_onkoviite accepts is replaced by the result of
                    ' fe_etunollatpois.
                    If fe_onkoviite(viite) Then viite = fe_etunollatpois(viite)
                End If

                If ta.Trim = "" And i < UBound(rivit) Then
                    If InStr(rivit(i + 1), "702 TILISIIRTO") > 0 Then ta = "TILISIIRTO"
                    If InStr(rivit(i + 1), "705 VIITESIIRTO") > 0 Then ta = "VIITESIIRTO"
                End If

                ' A trailing minus means money left the own account, so the counterpart without
                ' its sign becomes the target and txtTili the source. Otherwise the source is
                ' unknown and the own account is the target. In both cases the sign is dropped
                ' before Summana.
                If euro.EndsWith("-") Then
                    euro = euro.Substring(0, Len(euro) - 1)
                    If kohde <> "" Then
                        kohdetili = kohde.Substring(0, Len(kohde) - 1)
                    Else
                        kohdetili = "????"
                    End If
                    lahdetili = txtTili.Text
                Else
                    euro = euro.Substring(0, Len(euro) - 1)
                    lahdetili = "????"
                    kohdetili = txtTili.Text
                End If

                euro = Summana(euro)

                ' In debug mode the running balance and the transaction number replace the cost
                ' centre and type.
                If chkDebug.Checked Then
                    alkusaldo = alkusaldo + EuroYht.fe_yleisVal(euro)
                    kustp = Trim(CStr(alkusaldo))
                    laji = Str(laskuri).Trim
                End If

                alku_pvm = alku_pvm.Trim
                laji = laji.Trim
                kustp = kustp.Trim
                nro = nro.Trim
                ta = ta.Trim
                viite = viite.Trim
                kohdetili = kohdetili.Trim
                lahdetili = lahdetili.Trim

                ' Account values containing a slash keep only fe_etsiSana field 2.
                If InStr(kohdetili, "/") > 0 Then
                    kohdetili = fe_etsiSana(kohdetili, 2, "/").trim
                End If

                If InStr(lahdetili, "/") > 0 Then
                    lahdetili = fe_etsiSana(lahdetili, 2, "/").trim
                End If

                ' A trailing slashed marker letter is cut from the description.
                If LCase(ta).EndsWith(" /j") Or LCase(ta).EndsWith(" /k") Or LCase(ta).EndsWith(" /a") Then
                    ta = ta.Substring(0, Len(ta) - 3).Trim
                End If
                ' Empty type and cost centre fall back to the form's defaults, and every row is
                ' added with voucher number txtTosno.
                If laji = "" Then laji = EntryTypeBox.Text
                If kustp = "" Then kustp = txtKustP.Text
                ResultGrid.Rows.Add(txtTosno.Text, alku_pvm, laji, kustp, nro, ta, viite, kohdetili, lahdetili, euro)

                ' Advancing only here means a missing number stops all later rows from matching.
                laskuri = laskuri + 1
            End If
        Next

    End Sub

End Class
