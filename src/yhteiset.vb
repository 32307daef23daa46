' Shared helpers that parse bank statement text lines into dates, amounts and descriptions,
' validate IBANs and reference numbers, check date and time shapes, pad fixed-width fields and
' move grid contents to the clipboard or a tab-separated file. Most parsers build on the same
' primitives: fe_etsiSana and fe_etsiSanaOik to pick words, fe_KorvaaMerkki to replace text, and
' fe_isdate and IsDate to test dates. The fe_danske2408 extractors take fixed character positions
' and assume the layout that their matching taprivi check accepts, so that check comes first. A
' few functions write their result to a private module field before returning it, and those fields
' are overwritten on every call.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module yhteiset
    ''' <summary>
    ''' Each scratch field is written by one function just before it returns: pvmOk, parempiPvm and
    ''' siistittyPvm by fe_isdate, viimeinenPaikka by fe_cposr, oikTasattu by PadLeftOrTruncate,
    ''' nollillaTaytetty by ZeroPadLeft, oikTasattuMerkitty by PadLeftOrMarkOverflow and
    ''' skanditonTeksti by sepa_IlmanSkandeja. They are module-wide, so every caller shares them.
    ''' </summary>
    Private pvmOk As Boolean
    Private parempiPvm As String
    Private siistittyPvm As String
    Private viimeinenPaikka As Integer
    Private oikTasattu As String
    Private nollillaTaytetty As String
    Private oikTasattuMerkitty As String
    Private skanditonTeksti As String

    ''' <summary>
    ''' Returns True unless ApplicationDeployment reports a network (ClickOnce) deployment. If the
    ''' query throws, the empty Catch lets it fall through to True, so the function itself never
    ''' throws.
    ''' </summary>
    Public Function fe_standalone() As Boolean
        Try
            Return Not System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed
        Catch
        End Try
        Return True
    End Function


    Public Function fe_erotarahasumma(ByVal rivi As String) As String
        ' Matches an amount at the end of the line: an optional minus, one to three digits, any
        ' number of space-separated three-digit groups, a comma and exactly two decimals, then
        ' only whitespace before the end.
        Dim pattern As String = "([-]?\d{1,3}(?: \d{3})*,\d{2})\s*$"
        Dim osuma As Match = Regex.Match(rivi, pattern)

        If osuma.Success Then
            ' The group holds the amount without its trailing whitespace and the spaces are
            ' removed next, so "Maksu 1 234,56" gives "1234,56" and "-12 345,00 " gives
            ' "-12345,00".
            Dim rahasumma As String = osuma.Groups(1).Value
            ' Poistetaan välilyönnit rahasummasta
            rahasumma = rahasumma.Replace(" ", "")
            Return rahasumma
        Else
            ' Jos rahasumma ei löydy, palautetaan tyhjä merkkijono
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the first line of the file, or "" when the file is missing or reading fails.
    ''' </summary>
    Public Function fe_levylta(ByVal tiedosto As String) As String
        If Not File.Exists(tiedosto) Then
            Return ""
        End If
        Try
            Using reader As New StreamReader(tiedosto)
                ' ReadLine gives Nothing for an empty file, so a caller may get Nothing rather
                ' than "".
                Return reader.ReadLine()
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function fe_onkoIBAN(ByVal tili As String) As Boolean
        ' Spaces are removed first, so a grouped form such as "FI21 1234 5600 0785" is checked as
        ' one string; the length limits of 15 to 34 apply after that.
        tili = tili.Replace(" ", "")

        If tili.Length < 15 OrElse tili.Length > 34 Then
            Return False
        End If
        ' Two uppercase letters, two digits, then uppercase letters or digits only; a lowercase
        ' account fails here.
        If Not System.Text.RegularExpressions.Regex.IsMatch(tili, "^[A-Z]{2}\d{2}[A-Z0-9]+$") Then
            Return False
        End If
        ' Moves the first four characters (country code and check digits) to the end before
        ' turning the string into digits.
        Dim siirretty As String = tili.Substring(4) + tili.Substring(0, 4)
        Dim numerot As String = ""

        For Each merkki As Char In siirretty
            If Char.IsLetter(merkki) Then
                numerot += (Asc(merkki) - Asc("A") + 10).ToString()
            Else
                numerot += merkki
            End If
        Next
        Dim jakojaannos As Integer = 0

        ' The remainder is built one digit at a time, so the full number, which can exceed any
        ' integer type, is never needed; the intermediate value stays below 970.
        For i As Integer = 0 To numerot.Length - 1
            Dim numero As Integer = Integer.Parse(numerot(i).ToString())
            jakojaannos = (jakojaannos * 10 + numero) Mod 97
        Next
        ' The account is valid only when the whole digit string leaves a remainder of 1 when
        ' divided by 97.
        Return jakojaannos = 1
    End Function

    Public Function fe_onkoiban2(ByVal tili As String) As Boolean
        ' Checks only the "FI" prefix, with no length or checksum test.
        If tili.StartsWith("FI") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Accepts a line longer than 23 characters that ends in "+" or "-", has spaces at positions 7
    ''' and 14, and has two six-character dates before those spaces, as in "05.03. 05.03. PALKKA
    ''' 100,00 +".
    ''' </summary>
    Public Function fe_danske2408taprivi_fi(ByVal rivi As String) As Boolean
        Dim ok As Boolean = False

        If Len(rivi) > 23 Then
            If rivi.EndsWith("+") Or rivi.EndsWith("-") Then
                If Mid(rivi, 7, 1) = " " And Mid(rivi, 14, 1) = " " Then
                    ' Each six-character date such as "05.03." gets the fixed year 2024 appended
                    ' so that fe_isdate sees a full date "05.03.2024".
                    If fe_isdate(Mid(rivi, 1, 6) + "2024") And fe_isdate(Mid(rivi, 8, 6) + "2024") Then
                        ok = True
                    End If
                End If
            End If
        End If
        Return ok
    End Function

    Public Function fe_danske2408pvm_fi(ByVal rivi As String) As String
        ' The first of the two dates. This is meaningful only for lines that
        ' fe_danske2408taprivi_fi accepted.
        Return Mid(rivi, 1, 6)
    End Function

    Public Function fe_danske2408summa_fi(ByVal rivi As String) As String
        ' The last word of the line is the sign, so the amount is the second word from the right.
        ' For "... 100,00 -" this gives "100,00", and the sign turns it into "-100,00".
        Dim sum As String = fe_etsiSanaOik(rivi, 2, " ")
        If rivi.EndsWith("-") Then
            sum = "-" & sum
        End If
        Return sum
    End Function

    Public Function fe_danske2408selite_fi(ByVal rivi As String) As String
        Dim selite As String = Mid(rivi, 15).Trim
        selite = Mid(selite, 1, Len(rivi) - 1)
        ' The description starts after the second date at position 15, and the amount's length
        ' plus 2 is cut from its end. For "PALKKA 100,00 +" that is 15-8=7 characters, giving
        ' "PALKKA " before the Trim. For the "-" form the amount carries the sign, so 15-9=6
        ' characters give "PALKKA" directly.
        Return Mid(selite, 1, Len(selite) - Len(fe_danske2408summa_fi(rivi)) - 2).Trim
    End Function

    ''' <summary>
    ''' The short layout: five-character dates such as "05.03" with spaces at positions 6 and 12.
    ''' The line must be longer than 17 characters and end in "+" or "-". ".2024" is appended for
    ''' the date check.
    ''' </summary>
    Public Function fe_danske2408taprivi(ByVal rivi As String) As Boolean
        Dim ok As Boolean = False

        If Len(rivi) > 17 Then
            If rivi.EndsWith("+") Or rivi.EndsWith("-") Then
                If Mid(rivi, 6, 1) = " " And Mid(rivi, 12, 1) = " " Then
                    If fe_isdate(Mid(rivi, 1, 5) + ".2024") And fe_isdate(Mid(rivi, 7, 5) + ".2024") Then
                        ok = True
                    End If
                End If
            End If
        End If
        Return ok
    End Function

    Public Function fe_danske2408pvm(ByVal rivi As String) As String
        ' The first five-character date. This is meaningful only after fe_danske2408taprivi
        ' accepted the line.
        Return Mid(rivi, 1, 5)
    End Function

    Public Function fe_danske2408summa(ByVal rivi As String) As String
        Dim sum As String = fe_etsiSanaOik(rivi, 2, " ")
        If rivi.EndsWith("-") Then
            sum = "-" & sum
        End If
        Return sum
    End Function

    Public Function fe_danske2408selite(ByVal rivi As String) As String
        ' The description starts at position 13, after the second short date. The amount and sign
        ' are cut from its end in the same way as in fe_danske2408selite_fi.
        Dim selite As String = Mid(rivi, 13).Trim
        selite = Mid(selite, 1, Len(rivi) - 1)
        Return Mid(selite, 1, Len(selite) - Len(fe_danske2408summa(rivi)) - 2).Trim
    End Function

    ''' <summary>
    ''' True when every character is a digit, minus, comma, dot or space. An empty string gives True
    ''' because the loop never runs.
    ''' </summary>
    Public Function fe_vainnumeroita2(ByVal rivi As String) As Boolean
        Dim ok As Boolean = True

        For i As Integer = 1 To Len(rivi)
            If InStr("0123456789-,. ", Mid(rivi, i, 1)) = 0 Then
                ok = False
                Exit For
            End If
        Next

        Return ok
    End Function

    ''' <summary>
    ''' Splits a line into its text and its amount. With tapa 2 it returns the right-hand part with
    ''' all spaces removed; with any other tapa it returns the left-hand part untrimmed.
    ''' </summary>
    Public Function fe_ErotaRahasummaJaTeksti(ByVal rivi As String, ByVal tapa As Integer) As String
        'tapa = 1 palautetaan rahasumma
        'tapa = 2 palautetaan selite
        Dim rahasumma As String = ""
        Dim selite As String = ""
        Dim pos As Integer
        Dim i As Integer

        pos = fe_cposr(rivi, ",")
        ' Everything after the two characters that follow the last comma is dropped, so trailing
        ' text after the decimals is ignored.
        rivi = Mid(rivi, 1, pos + 2)


        ' The scan starts at the character just before the last comma and walks left. It stops at
        ' the first character that cannot belong to an amount, or at a space that is not followed
        ' by a three-digit group.
        For i = (Len(rivi) - 3) To 1 Step -1
            If InStr("0123456789-+ ", Mid(rivi, i, 1)) = 0 Then
                If Mid(rivi, i, 1) = "," Then
                    rahasumma = Mid(rivi, 1, i + 2)
                    selite = Mid(rivi, i + 3).Trim
                Else
                    rahasumma = Mid(rivi, 1, i)
                    selite = Mid(rivi, i + 2).Trim
                End If
                Exit For
            ElseIf Mid(rivi, i, 1) = " " Then
                ' A space followed by three digits is taken as a thousands separator and the scan
                ' goes on. For "PALKKA 1 234,56" the space at 9 is skipped and the split happens
                ' at the space at 7, giving "PALKKA " and "1 234,56".
                If InStr("0123456789", Mid(rivi, i + 1, 1)) = 0 Or InStr("0123456789", Mid(rivi, i + 2, 1)) = 0 Or InStr("0123456789", Mid(rivi, i + 3, 1)) = 0 Then
                    rahasumma = Mid(rivi, 1, i)
                    selite = Mid(rivi, i + 1).Trim
                    Exit For
                End If
            End If
        Next
        ' If the scan reaches the start without a split, as for a bare "1 234,56", both parts stay
        ' "", so a caller receives "".
        If tapa = 2 Then
            Return SisainenTrim(selite)
        Else
            Return rahasumma
        End If

    End Function

    ''' <summary>
    ''' Deletes the file if it exists. Any error from the delete is swallowed.
    ''' </summary>
    Sub se_poistatiedosto(ByVal td)
        If (File.Exists(td)) Then
            Try
                My.Computer.FileSystem.DeleteFile(td)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lowercases the text and capitalises each letter that follows a space or hyphen, so "ab-cd
    ''' ef" becomes "Ab-Cd Ef".
    ''' </summary>
    Public Function fe_isotAlkukirjaimet(ByVal sana)
        Dim p As Integer
        Dim m As String
        Dim mx As String
        Try
            ' The added leading space makes the first character count as following a space. The
            ' loop starts at 2 so that this space is never copied.
            m = " " & sana.ToLower
            For p = 2 To Len(m)
                If Mid(m, p - 1, 1) = " " Or Mid(m, p - 1, 1) = "-" Then
                    mx = mx & Mid(m, p, 1).ToUpper
                Else
                    mx = mx & Mid(m, p, 1)

                End If
            Next
        Catch ex As Exception
            ' On any exception, for example a Nothing argument, the input is returned unchanged.
            mx = sana
        End Try
        Return mx
    End Function


    ''' <summary>
    ''' Turns "5 September 2020" into "5.9.2020". Only full English month names as the second word
    ''' are recognised; otherwise "" is returned.
    ''' </summary>
    Public Function fe_september(ByVal rivi) As String
        'palauttaa p.p.v

        Dim kk As String
        Dim teksti As Object
        Dim pv As String
        Dim vv As String

        teksti = fe_etsiSana(rivi, 2, " ")

        Select Case teksti
            Case "January"
                kk = "1"
            Case "February"
                kk = "2"
            Case "March"
                kk = "3"
            Case "April"
                kk = "4"
            Case "May"
                kk = "5"
            Case "June"
                kk = "6"
            Case "July"
                kk = "7"
            Case "August"
                kk = "8"
            Case "September"
                kk = "9"
            Case "October"
                kk = "10"
            Case "November"
                kk = "11"
            Case "December"
                kk = "12"
            Case Else
                kk = ""
        End Select
        If kk <> "" Then
            pv = fe_etsiSana(rivi, 1, " ")
            vv = fe_etsiSana(rivi, 3, " ")
            kk = pv & "." & kk & "." & vv
        End If
        Return kk
    End Function

    ''' <summary>
    ''' Turns "Aug 13, 2020" into "13.8.2020": the comma is removed and the words become day, month
    ''' and year. An unknown month abbreviation gives "xx" in the month position, for example
    ''' "13.xx.2020".
    ''' </summary>
    Public Function fe_augtopvm(ByVal pvm) As String


        'muotoa Aug 13, 2020
        'otetaan pilkku pois:

        pvm = fe_KorvaaMerkki(pvm, ",", "")
        Dim p As String
        Dim v As String
        Dim k As String
        p = fe_etsiSana(pvm, 2, " ")
        k = fe_etsiSana(pvm, 1, " ")
        v = fe_etsiSana(pvm, 3, " ")
        Select Case k
            Case "Jan"
                k = "1"
            Case "Feb"
                k = "2"
            Case "Mar"
                k = "3"
            Case "Apr"
                k = "4"
            Case "May"
                k = "5"
            Case "Jun"
                k = "6"
            Case "Jul"
                k = "7"
            Case "Aug"
                k = "8"
            Case "Sep"
                k = "9"
            Case "Oct"
                k = "10"
            Case "Nov"
                k = "11"
            Case "Dec"
                k = "12"
            Case Else
                k = "xx"

        End Select

        Return p & "." & k & "." & v
    End Function

    ''' <summary>
    ''' True when IsDate accepts the text. Otherwise, a day.month.two-digit-year form is retried
    ''' with a four-digit year, but only when the current culture rejects the probe "27.7.20".
    ''' </summary>
    Public Function fe_isdate(ByVal vertpvm As String) As Boolean
        If IsDate(vertpvm) Then
            Return True
        Else
            If Not IsDate("27.7.20") Then
                'puhdistuksia
                siistittyPvm = vertpvm.Trim
                ' Carriage returns and line feeds are removed before the length and dot tests, so
                ' a value read with its line break still passes.
                siistittyPvm = fe_KorvaaMerkki(siistittyPvm, vbCr, "")
                siistittyPvm = fe_KorvaaMerkki(siistittyPvm, vbLf, "")
                pvmOk = False
                If Len(siistittyPvm) > 5 Then
                    'korjataan 18.3.20 ==> 18.3.2020
                    If Mid(siistittyPvm, Len(siistittyPvm) - 2, 1) = "." Then
                        ' "18.3.20" has a dot three characters from the end, so it is rebuilt as
                        ' "18.3." & "20" & "20" = "18.3.2020" and tested again.
                        parempiPvm = siistittyPvm.Substring(0, Len(siistittyPvm) - 2)
                        parempiPvm = parempiPvm & "20"
                        parempiPvm = parempiPvm & siistittyPvm.Substring(Len(siistittyPvm) - 2, 2)
                        pvmOk = IsDate(parempiPvm)
                    End If
                End If
                Return pvmOk
            End If
            ' When the culture already accepts "27.7.20", a text that IsDate rejected is not
            ' retried and gives False.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Places the grid at the left edge, below gScrollKorkeusVaaka, at the form's size. The height
    ''' is reduced by twice gScrollKorkeusVaaka when the form is taller than that, and the width is
    ''' reduced by gScrollLeveysPysty when the form's height exceeds gScrollLeveysPysty.
    ''' </summary>
    Public Sub formit_SovitaGridiFormiin(ByVal grd As DataGridView, ByVal f As Form)
        grd.Left = 0
        grd.Top = gScrollKorkeusVaaka
        grd.Width = f.Width
        grd.Height = f.Height
        If f.Height > 2 * gScrollKorkeusVaaka Then grd.Height = f.Height - 2 * gScrollKorkeusVaaka

        If f.Height > gScrollLeveysPysty Then grd.Width = f.Width - gScrollLeveysPysty
    End Sub

    Sub merkisto_LueANSItiedostoLeikepoydalle()
        'lukee ANSI tiedoston leikepöydalle
        Dim name As String = "c:\mirezo\roska.txt"
        Dim tavu As Integer
        Dim tst As String = ""
        ' Reads a fixed file path byte by byte and puts the resulting text on the clipboard.
        Using reader As New BinaryReader(File.Open(name, FileMode.Open))

            Do
                Try
                    ' ReadByte throws at the end of the stream, and that exception is what ends
                    ' the loop.
                    tavu = reader.ReadByte
                Catch
                    Exit Do
                End Try
                ' Chr maps each byte through the system ANSI code page, so the clipboard gets the
                ' characters that code page assigns.
                tst = tst & Chr(tavu)
            Loop
        End Using
        Clipboard.SetText(tst)
    End Sub

    ''' <summary>
    ''' Accepts only "dd/mm/yyyy" with slashes at positions 3 and 6. The slashes become dots before
    ''' IsDate, so "05/03/2024" is tested as "05.03.2024".
    ''' </summary>
    Public Function fe_onkopvmslash(ByVal pvm) As Boolean
        Dim ok As Boolean = False
        If Len(pvm) = 10 Then
            If Mid(pvm, 3, 1) = "/" Then
                If Mid(pvm, 6, 1) = "/" Then
                    If IsDate(fe_KorvaaMerkki(pvm, "/", ".")) Then ok = True
                End If
            End If
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Accepts hours and minutes separated by "." or ":", such as "9:05" or "23.59". "24.00", "7"
    ''' and "12.30.00" are rejected.
    ''' </summary>
    Function fe_IsTime(ByVal aika As String) As Boolean
        ' Korvataan kaksoispiste pisteellä, jos käyttäjä käyttää kaksoispistettä pisteen sijaan
        aika = aika.Replace(":", ".")

        ' Jaetaan aika tunteihin ja minuutteihin pisteen kohdalta
        Dim osat As String() = aika.Split("."c)

        ' Tarkistetaan, että aika on oikeassa muodossa ja koostuu kahdesta osasta
        If osat.Length <> 2 Then
            Return False
        End If

        ' Tarkistetaan, että tunnit ja minuutit ovat kokonaislukuja
        Dim tunnit, minuutit As Integer
        If Not Integer.TryParse(osat(0), tunnit) OrElse Not Integer.TryParse(osat(1), minuutit) Then
            Return False
        End If

        ' Tarkistetaan, että tunnit ja minuutit ovat kelvollisella välillä
        If tunnit < 0 OrElse tunnit > 23 OrElse minuutit < 0 OrElse minuutit > 59 Then
            Return False
        End If

        ' Jos kaikki tarkistukset menevät läpi, palautetaan True
        Return True
    End Function

    ''' <summary>
    ''' Shape check only: five characters with a dot in the middle. The digits are not checked, so
    ''' "ab.cd" passes.
    ''' </summary>
    Public Function fe_onkoklopiste(ByVal klo)
        Dim ok As Boolean = False
        If Len(klo) = 5 Then
            If Mid(klo, 3, 1) = "." Then ok = True
        End If

        Return ok
    End Function
    ''' <summary>
    ''' The same shape check with a colon, as in "12:30".
    ''' </summary>
    Public Function fe_onkoklo(ByVal klo)
        Dim ok As Boolean = False
        If Len(klo) = 5 Then
            If Mid(klo, 3, 1) = ":" Then ok = True
        End If

        Return ok
    End Function

    ''' <summary>
    ''' True when each of the last four space-separated words of the line passes
    ''' fe_onkosummapisteyhteen.
    ''' </summary>
    Public Function fe_paattyyko4summaan(ByVal rivi)
        Dim ok As Boolean = False
        If fe_onkosummapisteyhteen(fe_etsiSanaOik(rivi, 1, " ")) = True Then
            If fe_onkosummapisteyhteen(fe_etsiSanaOik(rivi, 2, " ")) = True Then
                If fe_onkosummapisteyhteen(fe_etsiSanaOik(rivi, 3, " ")) = True Then
                    If fe_onkosummapisteyhteen(fe_etsiSanaOik(rivi, 4, " ")) = True Then ok = True
                End If
            End If
        End If
        Return ok
    End Function

    ''' <summary>
    ''' A dot-decimal amount must survive a round trip through fe_yleisVal and fe_mk unchanged.
    ''' Texts shorter than four characters are rejected and "0.00" is accepted directly.
    ''' </summary>
    Public Function fe_onkosummapisteyhteen(ByVal summa) As Boolean
        Dim ok As Boolean = False
        If Len(summa) < 4 Then Return ok
        If summa = "0.00" Then
            ok = True
        ElseIf fe_KorvaaMerkki(fe_mk(fe_yleisVal(summa)), ",", ".") = summa Then
            ok = True

        End If

        Return ok

    End Function


    ''' <summary>
    ''' A one-based substring clamped to the end of the text. fe_mid("abcdef", 5, 10) gives "ef",
    ''' and a pos beyond the length gives "".
    ''' </summary>
    Public Function fe_mid(teksti As String, pos As Integer, pituus2 As Integer) As String
        Dim ret As String = ""
        Dim pituus As Integer = pituus2

        If pos <= Len(teksti) Then
            If Len(teksti) - pos < pituus Then pituus = Len(teksti) - pos + 1
            ret = teksti.Substring(pos - 1, pituus)
        End If
        Return ret
    End Function

    Public Function fe_onkoviite(viite2 As String) As Boolean
        Dim viite As String
        Dim ret As Boolean = False
        ' All spaces are removed first, so a grouped reference such as "12 344" is checked as
        ' "12344".
        viite = SisainenTrim(viite2)
        If Len(viite) > 6 Then
            If viite.Substring(0, 2) = "RF" Then
                ' For a longer RF reference, "RF" and the two characters after it are dropped and
                ' the rest is checked as a plain number.
                viite = viite.Substring(4)
            End If
        End If
        If Len(viite) < 3 Then
            ret = False
        ElseIf (viite.Substring(0, 2)) = "RF" Then
            ret = True
        ElseIf fe_vainNumeroita(viite) = False Then
            ret = False
        Else
            ' The last digit must equal the check digit computed from the others. "12344" passes
            ' because fe_viitteentarkiste("1234") gives 4.
            If fe_viitteentarkiste(viite.Substring(0, Len(viite) - 1)) = viite.Substring(Len(viite) - 1, 1) Then ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Weights the digits 7, 3, 1, 7, 3, 1... from the right. The check digit is the distance from
    ''' the sum up to the next multiple of ten, with 10 written as 0. The result is an Integer
    ''' returned as String.
    ''' </summary>
    Public Function fe_viitteentarkiste(viite As String) As String
        'palauttaa annetun viitteen tarkistenumeron
        Dim numero As Integer
        Dim luku As Integer
        Dim summa As Integer
        Dim kerroin As Integer
        Dim pyoristetty As Integer
        Dim tarkiste As Integer
        Dim monta As Integer = Len(viite)
        Dim i As Integer
        For i = monta To 1 Step -1
            numero = CInt(viite.Substring(i - 1, 1))

            ' For "1234": 4*7 + 3*3 + 2*1 + 1*7 = 46. Setting kerroin to -1 in case 2 makes the
            ' increment below restart the cycle at 0.
            Select Case kerroin
                Case 0
                    luku = numero * 7
                Case 1
                    luku = numero * 3
                Case 2
                    luku = numero * 1
                    kerroin = -1
            End Select
            summa = summa + luku
            kerroin = kerroin + 1
        Next
        ' 46 gives 10*(4+1) = 50 and a check digit of 4. A sum of exactly 50 gives 60-50 = 10,
        ' which becomes 0.
        pyoristetty = 10 * (Fix(summa / 10) + 1)
        tarkiste = pyoristetty - summa
        If (tarkiste = 10) Then tarkiste = 0
        Return tarkiste
    End Function

    ''' <summary>
    ''' "000120" gives "120". An empty or all-zero text gives "".
    ''' </summary>
    Public Function fe_etunollatpois(arvo As String) As Object
        Dim j As String = ""
        Dim i As Integer
        For i = 1 To Len(arvo)
            If arvo.Substring(i - 1, 1) <> "0" Then
                j = arvo.Substring(i - 1)
                Exit For
            End If
        Next

        Return j

    End Function

    Function fe_mk(ByVal summa As Double) As String
        ' Always two decimals. The decimal separator comes from the current culture, so it may be
        ' a comma.
        fe_mk = summa.ToString("0.00")
    End Function

    Public Function fe_numero(ByVal numero As String) As Double
        ' palauttaa merkkijonoon tulkittavissa olevan reaaliluvun
        Dim fe_numeroRet As Double
        fe_numeroRet = 0.0#
        'atk-merkkijonoa ei katsota luvuksi:
        If InStr(UCase(numero), "E") = 0 Then
            Try
                fe_numeroRet = Val(numero)
            Catch
                fe_numeroRet = 0
            End Try
        End If
        Return fe_numeroRet
    End Function

    Public Function merkisto_MerkkijonoUnicodestaANSIksi(ByVal m As String) As String
        Dim i As Integer
        Dim r As String = ""
        If Len(m) > 0 Then
            For i = 1 To Len(m)
                Try
                    ' The UTF-16 code of each character is passed to Chr. Where Chr throws for
                    ' that code, a space is put in its place, so the output has the same length as
                    ' the input.
                    r = r & Chr(AscW(Mid(m, i, 1)))
                Catch
                    r = r & " "
                End Try
            Next
        End If
        Return r
    End Function

    ''' <summary>
    ''' Reads the file byte by byte and writes the text to "~unicode.tmp" under gAppPath. A missing
    ''' file only shows a message and nothing is written.
    ''' </summary>
    Public Sub merkisto_LueANSItiedostoUnicodeTiedostoksi(ByVal tsto As String)
        'lukee ANSI tiedoston unicodeksi ja kirjoittaa sen tilapäistiedostoon
        Dim tavu As Integer = 0
        Dim st As String = ""
        Dim sty As String = ""
        Dim tmptsto As String = gAppPath & "~unicode.tmp"
        If Not File.Exists(tsto) Then
            MsgBox("Tiedostoa " & tsto & " ei löydy")
            Exit Sub
        End If

        Using reader As New BinaryReader(File.Open(tsto, FileMode.Open))
            Using writer1 As New BinaryWriter(File.Open(tmptsto, FileMode.Create))

                Do
                    Try
                        tavu = reader.ReadByte
                    Catch
                        Exit Do
                    End Try

                    st = Chr(tavu)
                    ' ChrW takes each byte value directly as a Unicode code point, so bytes 128 to
                    ' 255 become U+0080 to U+00FF whatever the system code page is.
                    sty = sty & ChrW(tavu)
                Loop
                ' BinaryWriter.Write(String) writes a length prefix followed by UTF-8, so the
                ' temporary file starts with that prefix rather than with the text.
                writer1.Write(sty)
                writer1.Close()
            End Using
            reader.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Writes each character as its own BinaryWriter string, so every character gets its own length
    ''' prefix. It then writes LF followed by CR as one more prefixed string, and an empty text
    ''' writes only that.
    ''' </summary>
    Public Sub merkisto_KirjoitaBinaaritiedostoon(ByVal sw As BinaryWriter, ByVal teksti As String)
        Dim i As Integer

        If teksti.Length > 0 Then
            For i = 1 To teksti.Length
                Dim merkki As String = teksti.Substring(i - 1, 1)

                sw.Write(merkki)

            Next
        End If
        sw.Write(vbLf & vbCr)

    End Sub

    Public Function fe_etsiSana(ByVal rivi As String, ByVal monesko As Integer, ByVal erotin As String)
        ' Any runtime error jumps to loppu, and the function then returns Nothing instead of a
        ' string.
        On Error GoTo loppu
        Dim paikka As Long
        Dim apu As String = ""
        Dim apu2 As String = ""
        Dim i As Long
        Dim i2 As Integer
        If monesko <= 0 Then
            Return ""
        End If
        ' Enough separators are appended for the loop below to always find one, so asking for a
        ' word past the end gives "".
        For i2 = 1 To monesko + 1
            apu2 = apu2 & erotin
        Next
        apu = erotin & rivi & apu2
        ' Each pass drops everything up to and including the first separator. For "5 September
        ' 2020" with monesko 2, the text becomes " 5 September 2020   ", then "5 September 2020
        ' ", then "September 2020   ", and the word before the next space, "September", is
        ' returned.
        For i = 1 To monesko
            paikka = InStr(apu, erotin)
            apu = Mid(apu, CInt(paikka) + 1)
        Next
        paikka = InStr(apu, erotin)
        apu = Left(apu, CInt(paikka - 1))
        Return apu
loppu:
    End Function

    Public Function fe_etsiSana2(ByVal rivi As String, ByVal monesko As Integer, ByVal erotin As String) As String
        Try
            ' Varmistetaan, ettei erotinta ole annettu tyhjä merkkijono
            If String.IsNullOrEmpty(rivi) Then Return ""
            If String.IsNullOrEmpty(erotin) Then Return ""
            If monesko < 1 Then Return ""

            ' Jaetaan merkkijono erottimen perusteella
            Dim osat() As String = rivi.Split(New String() {erotin}, StringSplitOptions.None)

            ' Varmistetaan, että haettava sana on olemassa
            Dim indeksi As Integer = monesko - 1 ' Lasketaan indeksi alkaen nollasta
            If indeksi >= 0 AndAlso indeksi < osat.Length Then
                Return osat(indeksi)
            Else
                Return ""
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Walks from the right and collects characters into t. Each separator resets t until the
    ''' monesko-th separator stops the walk, so monesko 1 gives the last word.
    ''' </summary>
    Public Function fe_etsiSanaOik(ByVal rivi As String, ByVal monesko As Integer, ByVal erotin As String)
        On Error GoTo loppu
        Dim i As Long
        Dim Mo As Long = 0
        Dim o As String
        Dim t As String = ""
        For i = Len(rivi) To 1 Step -1
            o = Mid(rivi, CInt(i), 1)
            If o = erotin Then
                Mo = Mo + 1
                ' If the line has fewer separators than requested, the walk runs to the start and
                ' returns the leftmost word. fe_etsiSanaOik("a b", 3, " ") gives "a".
                If Mo >= monesko Then Exit For
                o = ""
                t = ""
            End If
            t = o & t
        Next
        Return t

loppu:
    End Function

    Public Function fe_etsiSanaOik2(ByVal rivi As String, ByVal monesko As Integer, ByVal erotin As String) As String
        Try
            ' Varmistetaan, ettei erotinta ole annettu tyhjä merkkijono
            If String.IsNullOrEmpty(rivi) Then Return ""
            If String.IsNullOrEmpty(erotin) Then Return ""
            If monesko < 1 Then Return ""

            ' Jaetaan merkkijono erottimen perusteella
            Dim osat() As String = rivi.Split(New String() {erotin}, StringSplitOptions.None)

            ' Varmistetaan, että haettava sana on olemassa
            Dim indeksi As Integer = osat.Length - monesko ' Lasketaan indeksi alkaen lopusta
            If indeksi >= 0 AndAlso indeksi < osat.Length Then
                Return osat(indeksi)
            Else
                Return ""
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Copies the first riveja rows as tab-separated text to the clipboard. When otsikot is set, it
    ''' first adds gYrityksenNimi, gTilikaudenNimi and the column headers. riveja must not exceed
    ''' the grid's row count, because grd.Item would fail on a missing row.
    ''' </summary>
    Sub gridi_Leikepoydalle(ByVal grd As DataGridView, ByVal otsikot As Boolean, ByVal riveja As Integer)
        Dim i As Integer
        Dim cl As Integer

        Dim m As String = ""
        m = ""
        If otsikot Then
            m = m & gYrityksenNimi & vbTab
            m = m & vbCrLf

            m = m & gTilikaudenNimi & vbTab
            m = m & vbCrLf

            For cl = 0 To grd.Columns.Count - 1
                m = m & grd.Columns(cl).HeaderText & vbTab
            Next
            m = m & vbCrLf
        End If
        For i = 0 To riveja - 1
            ' All but the last column are followed by a tab, and the last is added separately, so
            ' data rows end without a trailing tab. The header lines do end with one.
            For cl = 0 To grd.Columns.Count - 2
                m = m & grd.Item(cl, i).Value & vbTab
            Next
            cl = grd.Columns.Count - 1
            m = m & grd.Item(cl, i).Value
            m = m & vbCrLf
        Next
        ' The clipboard is cleared and set only when there is text, so with no header and riveja 0
        ' it keeps its old content.
        If m <> "" Then
            Clipboard.Clear()
            Clipboard.SetText(m)
        End If

    End Sub

    Sub gridi_Exceliin(ByVal grd As DataGridView, ByVal tsto As String)
        Dim i As Integer
        Dim j As Integer
        Dim sw As StreamWriter
        ' Opens the file in append mode with UTF-16 encoding, so an existing file keeps its
        ' content and the grid is added after it.
        sw = My.Computer.FileSystem.OpenTextFileWriter(tsto, True, System.Text.Encoding.Unicode)

        Dim m As String = ""
        m = ""
        m = m & gYrityksenNimi & vbTab
        sw.WriteLine(m)

        m = ""
        m = m & gTilikaudenNimi & vbTab
        sw.WriteLine(m)

        m = ""
        For j = 0 To grd.Columns.Count - 1
            m = m & grd.Columns(j).HeaderText & vbTab
        Next
        sw.WriteLine(m)
        m = ""
        For i = 0 To grd.Rows.Count - 1
            For j = 0 To grd.Columns.Count - 1
                ' Every cell is followed by a tab, including the last one on each row.
                m = m & grd.Item(j, i).Value & vbTab
            Next
            sw.WriteLine(m)
            m = ""
        Next
        sw.Close()
        ' After closing, the file is opened with whatever program the shell associates with its
        ' extension.
        Process.Start(tsto)

    End Sub

    ''' <summary>
    ''' Strips signs, spaces and dots, reformats the rest with Summana and accepts the result if
    ''' only digits, separators, spaces and signs remain. The result is set through the function
    ''' name.
    ''' </summary>
    Public Function onsumma(ByVal alkupsumma As String) As Boolean
        'funktio onsumma
        'tulkitsee koneellapäin muunnetun rahasumman summaths
        Dim i As Long
        Dim s As String
        s = alkupsumma
        s = fe_KorvaaMerkki(s, "+", "")
        s = fe_KorvaaMerkki(s, "-", "")
        s = fe_KorvaaMerkki(s, " ", "")
        s = fe_KorvaaMerkki(s, ".", "")
        ' "1.234,56" becomes "1234,56" before Summana, which returns it unchanged.
        s = Summana(s)
        onsumma = True
        For i = 1 To Len(s)
            'kelvolliset merkit:
            If InStr("1234567890,. +-", Mid(s, CInt(i), 1)) = 0 Then
                onsumma = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Replaces every occurrence, starting each new search from the beginning of the already
    ''' changed text. fe_KorvaaMerkki("1.234.567", ".", "") gives "1234567".
    ''' </summary>
    Public Function fe_KorvaaMerkki(ByVal teksti As String, ByVal merkki As String, ByVal uusimerkki As String) As String

        'funktio merkkijonon kaikki esiintymät korvattuna
        Dim o As String
        o = teksti
        Dim pos As Long
        pos = InStr(o, merkki)
        Do While pos > 0
            o = Left(o, CInt(pos - 1)) & uusimerkki & Mid(o, CInt(pos + Len(merkki)))
            pos = InStr(o, merkki)
        Loop
        fe_KorvaaMerkki = o
    End Function


    ''' <summary>
    ''' Replaces only the first occurrence. It expects merkki to be present, because a position of 0
    ''' makes Left get -1 and raise an error.
    ''' </summary>
    Public Function fe_KorvaaVainEkaMerkki(ByVal teksti As String, ByVal merkki As String, ByVal uusimerkki As String) As String
        'funktio vain merkin ensimmäinen esiintymä korvattuna
        Dim o As String
        o = teksti
        Dim pos As Long
        pos = InStr(o, merkki)
        o = Left(o, CInt(pos - 1)) & uusimerkki & Mid(o, CInt(pos + Len(merkki)))
        fe_KorvaaVainEkaMerkki = o

    End Function

    Public Function fe_SisainenTrim(ByVal teksti As String) As String
        Return SisainenTrim(teksti)
    End Function


    ''' <summary>
    ''' Removes every space, not just leading and trailing ones, so "FI21 1234" becomes "FI211234".
    ''' A Nothing argument raises an error at .Length.
    ''' </summary>
    Public Function SisainenTrim(ByVal teksti As String) As String
        ' karsitaan välilyönnit
        Dim tunnus As String
        Dim p As String

        Dim i As Integer
        tunnus = ""
        p = ""
        If teksti.Length > 0 Then
            For i = 0 To teksti.Length - 1
                tunnus = teksti.Substring(i, 1)
                If tunnus <> " " Then
                    p = p & tunnus
                End If
            Next i
        End If
        Return p
    End Function
    Public Function SisainenTrim2(ByVal teksti As String) As String
        ' karsitaan välilyönnit
        Dim tunnus As String
        Dim p As String

        Dim i As Integer
        tunnus = ""
        p = ""
        If teksti.Length > 0 Then
            For i = 0 To teksti.Length - 1
                tunnus = teksti.Substring(i, 1)
                ' Also removes characters whose Asc code is 160, the no-break space in common
                ' single-byte code pages.
                If tunnus <> " " And Asc(tunnus) <> 160 Then
                    p = p & tunnus
                End If
            Next i
        End If
        Return p
    End Function

    ''' <summary>
    ''' Removes every carriage return and line feed. A Nothing argument gives "".
    ''' </summary>
    Public Function ilmanRivinvaihtoja(ByVal teksti As String) As String
        ' karsitaan ylimääräiset rivinvaihdot
        Dim tunnus As String
        Dim p As String

        Dim i As Integer
        tunnus = ""
        p = ""
        If Not teksti Is Nothing Then
            If teksti.Length > 0 Then
                For i = 0 To teksti.Length - 1
                    tunnus = teksti.Substring(i, 1)
                    If Asc(tunnus) <> 10 And Asc(tunnus) <> 13 Then
                        p = p & tunnus
                    End If
                Next i
            End If
        End If

        Return p
    End Function
    ''' <summary>
    ''' Returns the one-based position of the last occurrence, or 0 if there is none, by searching
    ''' again just after each hit. fe_cposr("1,2,3", ",") gives 4.
    ''' </summary>
    Public Function fe_cposr(ByVal teksti As String, ByVal etsittava As String) As Integer

        ' palautetaan etsittävän merkkijonon viimeinen esiintymäpaikka
        viimeinenPaikka = InStr(teksti, etsittava)

        If viimeinenPaikka > 0 Then
            Do While (InStr(viimeinenPaikka + 1, teksti, etsittava) > 0)
                viimeinenPaikka = InStr(viimeinenPaikka + 1, teksti, etsittava)
            Loop
        End If
        Return viimeinenPaikka
    End Function

    Public Function Summana(ByVal lahto As String) As String
        ' stringin luvun sinällään muunto euroksi
        Dim alku As String
        Dim paluu As String
        Dim merkki As String
        Dim i As Integer
        alku = lahto.Trim
        paluu = ""

        ' The last two characters are always taken as the decimals, whatever precedes them. "1234"
        ' becomes "1,34".
        paluu = Right(alku, 2)

        paluu = "," & paluu
        ' Starting at Length-4 skips the decimals and the character just before them, which is
        ' taken to be the separator. Commas, dots and spaces further left are dropped, so "1
        ' 234.56" becomes "1234,56".
        For i = alku.Length - 4 To 0 Step -1
            merkki = alku.Substring(i, 1)
            If merkki <> "," And merkki <> "." And merkki <> " " Then
                paluu = merkki & paluu
            End If
        Next i

        Summana = paluu
    End Function

    ''' <summary>
    ''' Right-aligns the text in pituus characters by padding with spaces on the left, so "42" with
    ''' pituus 5 gives "   42". A text that is too long keeps its leftmost pituus characters, so
    ''' "abcdef" with pituus 3 gives "abc".
    ''' </summary>
    Public Function PadLeftOrTruncate(ByVal teksti As String, ByVal pituus As Integer) As String
        ' oikeutettu, väljä on tarvittaessa
        ' tyhjiä merkkejä

        On Error GoTo loppu
        Dim apu As String
        apu = ""
        If Len(teksti) <= pituus Then apu = Space(pituus - Len(teksti))

        oikTasattu = Trim(oikTasattu)

        If Len(teksti) <= pituus Then
            oikTasattu = apu & teksti
        Else
            If pituus > 0 Then
                oikTasattu = Left(teksti, pituus)
            Else
                oikTasattu = ""
            End If
        End If
        Return oikTasattu
loppu:
    End Function

    ''' <summary>
    ''' Pads with zeros on the left, so "42" with pituus 5 gives "00042". A text that is too long
    ''' keeps its rightmost pituus characters, so "123456" with pituus 4 gives "3456". A pituus of 0
    ''' or less gives "".
    ''' </summary>
    Public Function ZeroPadLeft(ByVal teksti As String, ByVal pituus As Integer) As String
        ' normaalisti oikeutettu, väljä on tarvittaessa
        ' nollia

        On Error GoTo loppu
        Dim nollat As String
        Dim lkm As Integer


        lkm = pituus - teksti.Length
        If teksti.Length <= pituus Then nollat = New String("0", lkm)

        nollillaTaytetty = ""

        If teksti.Length <= pituus Then
            nollillaTaytetty = nollat & teksti
        Else
            If pituus > 0 Then
                nollillaTaytetty = Right(teksti, pituus)
            Else
                nollillaTaytetty = ""
            End If
        End If
        Return nollillaTaytetty
loppu:
    End Function

    ''' <summary>
    ''' Space-pads on the left like PadLeftOrTruncate. On overflow it keeps the rightmost characters
    ''' instead of the leftmost.
    ''' </summary>
    Public Function PadLeftOrMarkOverflow(ByVal teksti As String, ByVal pituus As Integer) As String
        ' oikeutettu, väljä on tarvittaessa
        ' tyhjiä merkkejä

        On Error GoTo loppu
        Dim apu As String
        If teksti.Length <= pituus Then apu = New String(" ", pituus - teksti.Length)

        oikTasattuMerkitty = Trim(oikTasattuMerkitty)

        If teksti.Length <= pituus Then
            oikTasattuMerkitty = apu & teksti
        Else
            If pituus > 0 Then
                ' When fe_yleisVal reads the text as nonzero, the first position becomes ">" to
                ' mark the cut. "1234567" with pituus 5 then gives ">4567".
                If fe_yleisVal(teksti) <> 0 Then
                    oikTasattuMerkitty = ">" & Right(teksti, pituus - 1)
                Else
                    oikTasattuMerkitty = Right(teksti, pituus)
                End If
            Else
                oikTasattuMerkitty = ""
            End If
        End If
        Return oikTasattuMerkitty
loppu:
    End Function

    ''' <summary>
    ''' Left-aligns the text and pads it with spaces or cuts it to exactly pituus characters, so
    ''' "ab" with pituus 4 gives "ab  ". A pituus of 0 or less leaves apu unassigned and returns
    ''' Nothing.
    ''' </summary>
    Public Function PadRightOrTruncate(ByVal teksti As String, ByVal pituus As Integer) As String
        ' vasemmalle tasattu teksti
        Dim apu As String
        On Error GoTo loppu
        If pituus > 0 Then
            apu = Left(teksti, pituus)
            If apu.Length < pituus Then
                apu = apu & New String(" ", pituus - apu.Length)
            End If
        End If
        Return apu
loppu:
    End Function

    ''' <summary>
    ''' Replaces Å, Ä, Ö and the listed accented vowels, plus ñ, ý and ÿ, with their base letters,
    ''' in both cases. Characters not listed pass through unchanged.
    ''' </summary>
    Public Function sepa_IlmanSkandeja(ByVal teksti As String) As String
        On Error GoTo loppu

        skanditonTeksti = teksti

        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "Å", "A")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "Ä", "A")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "Ö", "O")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "å", "a")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ä", "a")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ö", "o")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "á", "a")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "à", "a")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "é", "e")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "è", "e")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ë", "e")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ï", "i")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "í", "i")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ì", "i")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ó", "o")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ò", "o")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "õ", "o")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ü", "u")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ú", "u")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ù", "u")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ý", "y")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ÿ", "y")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ñ", "n")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "â", "a")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ê", "e")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "î", "i")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "ô", "o")
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, "û", "u")
        ' The uppercase forms of the remaining accented letters come from UCase of the lowercase
        ' ones, so each pair is replaced in both cases.
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("á"), UCase("a"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("à"), UCase("a"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("é"), UCase("e"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("è"), UCase("e"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ë"), UCase("e"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ï"), UCase("i"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("í"), UCase("i"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ì"), UCase("i"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ó"), UCase("o"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ò"), UCase("o"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("õ"), UCase("o"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ü"), UCase("u"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ú"), UCase("u"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ù"), UCase("u"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ý"), UCase("y"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ÿ"), UCase("y"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ñ"), UCase("n"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("â"), UCase("a"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ê"), UCase("e"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("î"), UCase("i"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("ô"), UCase("o"))
        skanditonTeksti = fe_KorvaaMerkki(skanditonTeksti, UCase("û"), UCase("u"))

        Return skanditonTeksti

loppu:

    End Function

    ''' <summary>
    ''' The first space-delimited four-digit token of a statement line, such as "0503" in
    ''' " 0503 0503 PALKKA 100,00". Whether it is ddmm or mmdd is the caller's business. A line
    ''' without one gives "".
    ''' </summary>
    Public Function tapahtumanPaivays(ByVal rivi As String) As String
        ' The lookarounds require a space on each side without including it in the match, so a
        ' four-digit token at the very start or end of the line is not found. A five-digit run
        ' does not match either.
        Dim osuma As Match = Regex.Match(rivi, "(?<= )[0-9]{4}(?= )")
        If osuma.Success Then Return osuma.Value
        Return ""
    End Function

    ''' <summary>
    ''' The same for Ålandsbanken lines, whose date token is always ddmm: only a token that is a
    ''' day 01-31 followed by a month 01-12 counts.
    ''' </summary>
    Public Function tapahtumanPaivays_alands(ByVal rivi As String) As String
        ' Because the day and month ranges are fixed, "3112" matches but "3213" and "0013" do not.
        Dim osuma As Match = Regex.Match(rivi, "(?<= )(0[1-9]|[12][0-9]|3[01])(0[1-9]|1[0-2])(?= )")
        If osuma.Success Then Return osuma.Value
        Return ""
    End Function

    ''' <summary>
    ''' The digits of the text alone: "FI12 3456-7" gives "1234567".
    ''' </summary>
    Public Function vainNumerot(ByVal teksti As String) As String
        Return Regex.Replace(teksti, "[^0-9]", "")
    End Function

    ''' <summary>
    ''' The text without its leading zeros, as fe_etunollatpois.
    ''' </summary>
    Public Function ilmanEtunollia(ByVal teksti As String) As String
        Return fe_etunollatpois(teksti)
    End Function

    ''' <summary>
    ''' True when the text is shaped like a date: d.m.yyyy, dd.mm.yy, d.m. or yyyy-mm-dd.
    ''' </summary>
    Public Function onkoPaivamaaraMuotoa(ByVal teksti As String) As Boolean
        ' Only the shape is checked after trimming, so "99.99.99" passes. The year is optional
        ' only in the dotted form.
        Return Regex.IsMatch(teksti.Trim, "^([0-9]{1,2}\.[0-9]{1,2}\.([0-9]{2}|[0-9]{4})?|[0-9]{4}-[0-9]{2}-[0-9]{2})$")
    End Function

    ''' <summary>
    ''' Ohje > Etätuki: starts the remote-support client when it lies in the program's folder,
    ''' else opens the page where it is downloaded from.
    ''' </summary>
    Public Sub sremo_KaynnistaAsenna()
        ' The client is looked for only in the startup folder. Otherwise Process.Start hands the
        ' web address to the shell, which opens it in the default browser.
        Dim asiakas As String = Path.Combine(Application.StartupPath, "sremo.exe")
        If File.Exists(asiakas) Then
            Process.Start(asiakas)
        Else
            Process.Start("https://tukisivut.example/etatuki/")
        End If
    End Sub

End Module
