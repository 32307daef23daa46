''' <summary>
''' Shared helpers: parse user-typed numbers whatever their decimal and thousands separators, round
''' to two decimals, drop the last folder from a path, check strings for digits, look up a key in an
''' INI-style text file, open a document through the Windows shell, and save and restore a form's
''' control values as "Name = value" lines. se_TallennaFormi writes the file that se_LueFormi reads
''' back, so both must keep the same line format, with single spaces around the first "=". The
''' private m-prefixed fields are scratch state shared by fe_yleisVal, fe_PaljasHakemisto and
''' ReadIniValue, and each call resets the fields it uses before reading them.
''' </summary>
Module EuroYht



    '                 ************************************
    '                 ** Yhteisiä funktioita kirjanpitoon **
    '                 ************************************
    'YleisVal() muuntaa merkkijonon lukuarvoksi
    'fe_yleisVal2desim(luku),
    '   sama mutta antaa vain kaksi desimaalia
    'fe_PaljasHakemisto() antaa polun ilman viimeistä hakemiston nimeä
    '
    Private mJaljella As String
    ''' <summary>
    ''' In fe_yleisVal, the count of "." and "," characters not yet passed while the number is
    ''' rebuilt; it reaches zero at the last separator, which becomes the decimal point.
    ''' </summary>
    Private mErottimia As Integer
    Private mMerkki As String
    Private mTulos As String
    Private mPaikka As Integer
    Private mPituus As Integer
    Private mSiirto As Integer
    ''' <summary>
    ''' Holds the input length in fe_yleisVal and a found-backslash flag (0 or -1) in
    ''' fe_PaljasHakemisto.
    ''' </summary>
    Private mApu As Integer
    ''' <summary>
    ''' The ANSI entry point, so the string arguments are passed as ANSI text.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, _
        ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, _
        ByVal lpDirectory As String, ByVal nShowCmd As Integer) As IntPtr
    Private Declare Function GetDesktopWindow Lib "user32" () As IntPtr
    Private mArvo As String
    Private mRivi As String
    Private mHakuavain As String
    ''' <summary>
    ''' Opens DocName with the shell "Open" verb, so Windows picks the program registered for the
    ''' file type; the desktop window is the owner.
    ''' </summary>
    Public Function StartExe(exeName As String, DocName As String) As Long

        Dim ikkuna As IntPtr, toiminto As String, parametrit As String, hakemisto As String
        ikkuna = GetDesktopWindow()
        toiminto = "Open"
        parametrit = ""
        ' The fixed working directory handed to the opened program.
        hakemisto = "c:\mik4\winkp\softa"
        ' The last argument 1 asks for a normally shown window; the shell's return code is widened
        ' to Long, and Windows reports success with a value above 32.
        StartExe = ShellExecute(ikkuna, toiminto, DocName, parametrit, hakemisto, 1).ToInt64()
    End Function
    ''' <summary>
    ''' Takes the last "." or "," as the decimal point and drops every earlier one and every space,
    ''' then parses with Val, which reads "." as decimal; for example "1.234,56" has two separators,
    ''' the "." is dropped and the "," becomes ".", giving "1234.56" and 1234.56.
    ''' </summary>
    Public Function fe_yleisVal(ByVal lukuMerkkijono As String) As Double
        'Kun halutaan selvittää, mikä desimaalimerkki
        'on voimassa ja antaa arvo haluttuna luku-
        'tapauksessa.
        'Mahdollistetaan lukujen kirjoituksen- valinta numeron sisällä
        '1000-tasoissa olevan tuhat-erottimen ja desimaalipilkun suhteen
        On Error GoTo L4
        ' The count must start from zero on each call because the field is shared module state.
        mErottimia = 0 'nollataan tällöin pilkku-pisteselvitykset
        mJaljella = lukuMerkkijono
        ' Counts every "." by repeatedly cutting the text after the last match; the "," loop below
        ' adds to the same total.
        mPaikka = InStr(mJaljella, ".", CompareMethod.Binary)
        While mPaikka > 0
            mErottimia = mErottimia + 1
            mJaljella = Right(mJaljella, Len(mJaljella) - mPaikka)
            mPaikka = InStr(mJaljella, ".", CompareMethod.Binary)
        End While
        mJaljella = lukuMerkkijono
        mPaikka = InStr(mJaljella, ",", CompareMethod.Binary)
        While mPaikka > 0
            mErottimia = mErottimia + 1
            mJaljella = Right(mJaljella, Len(mJaljella) - mPaikka)
            mPaikka = InStr(mJaljella, ",", CompareMethod.Binary)
        End While
        ' The rebuild walks the original string one character at a time; an empty input skips the
        ' loop and Val("") gives 0.
        mTulos = ""
        mApu = Len(lukuMerkkijono)
        For mPaikka = 1 To mApu
            mMerkki = Mid(lukuMerkkijono, mPaikka, 1)
            ' Code 45 is the ASCII minus sign, kept in place; the "-" case below is never reached.
            If Asc(mMerkki) = 45 Then
                mTulos = mTulos + "-"
            Else
                Select Case mMerkki
                    ' Spaces, such as in "1 000", are left out of the rebuilt text.
                    Case " "
                        mTulos = mTulos
                    ' Each separator lowers the count; only the one that brings it to 0, the last
                    ' in the string, is written as ".".
                    Case ".", ","
                        mErottimia = mErottimia - 1
                        If mErottimia = 0 Then mTulos = mTulos + "."
                    Case "-"
                        mTulos = mTulos + "-"
                    Case Else
                        mTulos = mTulos + mMerkki
                End Select
            End If
        Next mPaikka
        ' Val stops at the first character it cannot read, so letters left in the text end the
        ' number there rather than raising an error.
        Return (Val(mTulos))
L4:

        ' Any runtime error during parsing yields 0.
        Return (0)
    End Function
    ''' <summary>
    ''' Adds 0.005 and truncates with Int to two decimals, so halves round upward: 12.346 gives
    ''' Int(1235.1)/100 = 12.35, 12.344 gives 12.34, and -1.234 gives Int(-122.9)/100 = -1.23.
    ''' </summary>
    Public Function fe_yleisVal2desim(ByVal luku As String) As Double
        Return (Int((fe_yleisVal(luku) + 0.005) * 100) / 100)
    End Function

    ''' <summary>
    ''' Scans backward for the last backslash and returns everything before it; "c:\mik4\" loses
    ''' only its trailing backslash, and a path with no backslash or an empty one returns "".
    ''' </summary>
    Public Function fe_PaljasHakemisto(ByVal polku As String) As String
        'Poistaa viimeisimmän hakemiston nimen polusta.
        'Eli c:\mik4\winkp => c:\mik4
        On Error GoTo L0
        mApu = 0
        mPituus = Len(polku)
        mSiirto = 0
        ' Not on the Integer flag is bitwise: Not 0 is -1 and keeps looping, Not -1 is 0 and stops
        ' once a backslash is found.
        While mSiirto < mPituus And Not (mApu)
            ' Position mPituus - mSiirto moves from the last character toward the first.
            If Mid(polku, mPituus - mSiirto, 1) = "\" Then
                mApu = -1
            End If
            mSiirto = mSiirto + 1
        End While
        ' mSiirto has been incremented once past the backslash, so it is cut off too; for
        ' "c:\mik4\winkp" (13 characters) the backslash at 8 stops the loop with mSiirto 6, and
        ' Left(…, 7) gives "c:\mik4".
        Return (Left(polku, mPituus - mSiirto))
L0:
    End Function
    ''' <summary>
    ''' Writes three blocks in order: top-level TextBox, ComboBox, Label, RadioButton and CheckBox
    ''' values, then every ListBox item's selection state, then TextBox, ComboBox, Label and
    ''' RadioButton values inside each GroupBox, one level deep.
    ''' </summary>
    Public Sub se_TallennaFormi(ByVal td As String, ByVal f As Form)
        'Tallentaa vain tekstilaatikot,listaosat,liukupalkit ja painikkeet.
        'Raportti ja valmis tiedostoja ei laiteta Prefs-hakemistoon vaan Raportit-hakemistoon

        If System.IO.File.Exists(td) = True Then Kill(td)

        Dim mjono As String, kk As Integer, yk As Integer

        Dim sw = My.Computer.FileSystem.OpenTextFileWriter(td, False)
        For kk = 0 To f.Controls.Count - 1
            yk = -1
            If TypeOf f.Controls.Item(kk) Is TextBox Then
                yk = -1
            ElseIf TypeOf f.Controls.Item(kk) Is ComboBox Then
                yk = -1
            ElseIf TypeOf f.Controls.Item(kk) Is Label Then
                yk = -1
            ElseIf TypeOf f.Controls.Item(kk) Is RadioButton Then
                yk = -1
            ElseIf TypeOf f.Controls.Item(kk) Is CheckBox Then
                yk = -1
            Else
                yk = 0
            End If
            ' yk is -1 exactly for the five types tested above, so only they produce a line.
            If yk = -1 Then
                If TypeOf f.Controls.Item(kk) Is ComboBox Then
                    Dim t1 As ComboBox
                    t1 = f.Controls.Item(kk)
                    ' A ComboBox stores its SelectedIndex, so restoring depends on the items being
                    ' in the same order; -1 means no selection.
                    mjono = f.Controls.Item(kk).Name + " = " & t1.SelectedIndex
                    sw.WriteLine(mjono)
                ElseIf TypeOf f.Controls.Item(kk) Is CheckBox Then
                    Dim t1 As CheckBox
                    t1 = f.Controls.Item(kk)
                    ' Boolean concatenation writes "True" or "False", the exact strings
                    ' se_LueFormi compares against.
                    mjono = f.Controls.Item(kk).Name + " = " & t1.Checked
                    sw.WriteLine(mjono)
                ElseIf TypeOf f.Controls.Item(kk) Is TextBox Then
                    mjono = f.Controls.Item(kk).Name + " = " & f.Controls.Item(kk).Text
                    sw.WriteLine(mjono)
                ElseIf TypeOf f.Controls.Item(kk) Is Label Then
                    mjono = f.Controls.Item(kk).Name + " = " & f.Controls.Item(kk).Text
                    sw.WriteLine(mjono)
                ElseIf TypeOf f.Controls.Item(kk) Is RadioButton Then
                    Dim t1 As RadioButton
                    t1 = f.Controls.Item(kk)
                    mjono = f.Controls.Item(kk).Name + " = " & t1.Checked
                    sw.WriteLine(mjono)
                ElseIf TypeOf f.Controls.Item(kk) Is GroupBox Then
                    Continue For
                Else
                    mjono = ""
                    sw.WriteLine(mjono)
                End If
            End If
        Next kk
        'Tallennetaan kuittilaatikoista valinnat omaan kohtaansa
        Dim i As Integer
        ' ListBoxes are skipped by the first loop and get their own block here.
        For kk = 0 To f.Controls.Count - 1
            If TypeOf f.Controls.Item(kk) Is ListBox Then
                Dim lb As ListBox = f.Controls.Item(kk)
                If lb.Items.Count > 0 Then
                    For i = 0 To lb.Items.Count - 1
                        ' One line per item, for example "lstPaivakirjat.GetSelected(3) = True";
                        ' se_LueFormi cuts the item index out of that name.
                        mjono = lb.Name + ".GetSelected(" + CType(i, String) + ") = " & lb.GetSelected(i)
                        sw.WriteLine(mjono)
                    Next i
                End If
            End If
            yk = 0
        Next kk
        For kk = 0 To f.Controls.Count - 1
            If TypeOf f.Controls.Item(kk) Is GroupBox Then
                Dim gk As Integer
                For gk = 0 To f.Controls.Item(kk).Controls.Count - 1
                    ' CheckBoxes inside a group box fall to yk = 0 and are not written.
                    If TypeOf f.Controls.Item(kk).Controls.Item(gk) Is TextBox Then
                        yk = -1
                    ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is ComboBox Then
                        yk = -1
                    ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is Label Then
                        yk = -1
                    ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is RadioButton Then
                        yk = -1
                    Else
                        yk = 0
                    End If
                    If yk = -1 Then
                        If TypeOf f.Controls.Item(kk).Controls.Item(gk) Is ComboBox Then
                            Dim t1 As ComboBox
                            t1 = f.Controls.Item(kk).Controls.Item(gk)
                            mjono = f.Controls.Item(kk).Controls.Item(gk).Name + " = " & t1.SelectedIndex
                        ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is TextBox Then
                            mjono = f.Controls.Item(kk).Controls.Item(gk).Name + " = " & f.Controls.Item(kk).Controls.Item(gk).Text
                        ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is Label Then
                            mjono = f.Controls.Item(kk).Controls.Item(gk).Name + " = " & f.Controls.Item(kk).Controls.Item(gk).Text
                        ElseIf TypeOf f.Controls.Item(kk).Controls.Item(gk) Is RadioButton Then
                            Dim t1 As RadioButton
                            t1 = f.Controls.Item(kk).Controls.Item(gk)
                            mjono = f.Controls.Item(kk).Controls.Item(gk).Name + " = " & t1.Checked
                        Else
                            mjono = ""
                        End If
                        sw.WriteLine(mjono)
                        yk = 0
                    End If
                Next gk
                yk = 0
            End If
        Next kk
        sw.Close()
        sw = Nothing
    End Sub
    ''' <summary>
    ''' Reads the "Name = value" lines and applies each to the control of that name; kerta picks the
    ''' pass, where 1 restores texts, combos, labels, radio buttons, check boxes and lstPaivakirjat,
    ''' 2 only group-box combos and lstKustannuspaikat, and 3 only three named combos.
    ''' </summary>
    Public Sub se_LueFormi(ByVal td As String, ByVal f As Form, Optional ByVal kerta As Integer = 1)
        ' A missing file leaves the form unchanged.
        If Not (System.IO.File.Exists(td)) Then Exit Sub

        Dim vj As Integer
        Dim mjono As String, lm As String, kk As Integer, m2 As String

        Dim sr = New System.IO.StreamReader(td)
        Dim tk As Long
        tk = -1
        kk = 0
        Try
            While Not (sr.EndOfStream)
                kk = kk + 1
                m2 = sr.ReadLine
                vj = InStr(m2, "=")
                ' Lines without "=" are skipped; the first "=" splits the line, so a value may
                ' itself contain "=".
                If vj > 0 Then
                    ' Assumes one space each side of "=": for "txtNimi = Abc" the "=" is at 9, so
                    ' Left(…, 7) is "txtNimi" and Mid(…, 11) is "Abc".
                    lm = Left(m2, vj - 2)
                    mjono = Mid(m2, vj + 2)
                    If kerta = 1 Then
                        For kk = 0 To f.Controls.Count - 1
                            ' Only top-level controls are matched here; group-box children are
                            ' handled in the loop further down.
                            If f.Controls.Item(kk).Name = lm Then
                                If TypeOf f.Controls.Item(kk) Is TextBox Then
                                    Dim t1 As TextBox
                                    t1 = f.Controls.Item(kk)
                                    t1.Text = mjono
                                ElseIf TypeOf f.Controls.Item(kk) Is ComboBox Then
                                    Dim t1 As ComboBox
                                    t1 = f.Controls.Item(kk)
                                    ' An out-of-range stored index clears the selection instead
                                    ' of ending the read, as in the group boxes below.
                                    Try
                                        t1.SelectedIndex = Val(mjono)
                                    Catch
                                        t1.SelectedIndex = -1
                                    End Try
                                ElseIf TypeOf f.Controls.Item(kk) Is Label Then
                                    ' Labels whose names start with "Label" keep their designer
                                    ' text, and of the other top-level labels only these two named
                                    ' ones are restored.
                                    If f.Controls.Item(kk).Name.StartsWith("Label") Then
                                        'Älä muuta label-tekstejä !
                                    ElseIf f.Controls.Item(kk).Name = "lblVastatilitiedosto" Or f.Controls.Item(kk).Name = "lblTiedostonimi" Then
                                        Dim t1 As Label
                                        t1 = f.Controls.Item(kk)
                                        t1.Text = mjono
                                    End If

                                ElseIf TypeOf f.Controls.Item(kk) Is RadioButton Then
                                    Dim t1 As RadioButton
                                    t1 = f.Controls.Item(kk)
                                    If mjono = "True" Then
                                        t1.Checked = True
                                    Else
                                        t1.Checked = False
                                    End If
                                ElseIf TypeOf f.Controls.Item(kk) Is CheckBox Then
                                    Dim t1 As CheckBox
                                    t1 = f.Controls.Item(kk)
                                    ' Only the exact strings "True" and "False" change a CheckBox;
                                    ' any other value leaves it as it is, while a RadioButton is
                                    ' unchecked.
                                    If mjono = "True" Then
                                        t1.Checked = True
                                    ElseIf mjono = "False" Then
                                        t1.Checked = False
                                    End If
                                End If
                            End If
                        Next kk
                        'Kuittilaatikoille tehdään tässä?
                        For kk = 0 To f.Controls.Count - 1
                            If TypeOf f.Controls.Item(kk) Is ListBox Then
                                If f.Controls.Item(kk).Name = "lstPaivakirjat" Then
                                    'Jotta ei tule indeksi väärä -virhe.
                                    If lm.Length >= f.Controls.Item(kk).Name.Length Then
                                        If f.Controls.Item(kk).Name = lm.Substring(0, f.Controls.Item(kk).Name.Length) Then
                                            Dim lb As ListBox = f.Controls.Item(kk)
                                            If lb.Items.Count > 0 Then
                                                ' ".GetSelected(" is 13 characters, so for
                                                ' "lstPaivakirjat.GetSelected(3)" the substring is
                                                ' "3)" and Val reads 3, stopping at ")".
                                                Dim i As Integer = Val(lm.Substring(f.Controls.Item(kk).Name.Length + 13))
                                                Dim tx As Boolean
                                                If mjono = "True" Then
                                                    tx = True
                                                Else
                                                    tx = False
                                                End If
                                                ' An index beyond the list is skipped, as in pass 2.
                                                Try
                                                    lb.SetSelected(i, tx)
                                                Catch

                                                End Try
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next kk
                        'Käydään läpi ryhmäkehikkoa vastaavat objektit
                        For kk = 0 To f.Controls.Count - 1
                            ' Inside group boxes every label's text is restored, unlike at the top
                            ' level.
                            If TypeOf f.Controls.Item(kk) Is GroupBox Then
                                For Each kty As Control In f.Controls.Item(kk).Controls
                                    If kty.Name = lm Then
                                        If TypeOf kty Is TextBox Then
                                            Dim t1 As TextBox = kty
                                            t1.Text = mjono
                                        ElseIf TypeOf kty Is ComboBox Then
                                            Dim t1 As ComboBox = kty
                                            Try
                                                t1.SelectedIndex = Val(mjono)
                                            Catch
                                                t1.SelectedIndex = -1
                                            End Try
                                        ElseIf TypeOf kty Is Label Then
                                            Dim t1 As Label = kty
                                            t1.Text = mjono
                                        ElseIf TypeOf kty Is RadioButton Then
                                            Dim t1 As RadioButton = kty
                                            If mjono = "True" Then
                                                t1.Checked = True
                                            Else
                                                t1.Checked = False
                                            End If
                                        End If
                                    End If
                                Next kty
                            End If
                        Next kk
                    ElseIf kerta = 2 Then
                        'Tavallisesti haetaan alasvetolaatikot tässä vaiheessa.
                        For kk = 0 To f.Controls.Count - 1
                            If TypeOf f.Controls.Item(kk) Is GroupBox Then
                                For Each kty As Control In f.Controls.Item(kk).Controls
                                    If kty.Name = lm Then
                                        If TypeOf kty Is ComboBox Then
                                            Dim t1 As ComboBox = kty
                                            Try
                                                t1.SelectedIndex = Val(mjono)
                                            Catch
                                                t1.SelectedIndex = -1
                                            End Try
                                        End If
                                    End If
                                Next kty
                            End If
                        Next kk
                        'Kuittilaatikoille tehdään tässä?
                        For kk = 0 To f.Controls.Count - 1
                            If TypeOf f.Controls.Item(kk) Is ListBox Then
                                If f.Controls.Item(kk).Name = "lstKustannuspaikat" Then
                                    'Jotta ei tule indeksi väärä -virhe.
                                    If lm.Length >= f.Controls.Item(kk).Name.Length Then
                                        If f.Controls.Item(kk).Name = lm.Substring(0, f.Controls.Item(kk).Name.Length) Then
                                            Dim lb As ListBox = f.Controls.Item(kk)
                                            If lb.Items.Count > 0 Then
                                                Dim i As Integer = Val(lm.Substring(f.Controls.Item(kk).Name.Length + 13))
                                                Dim tx As Boolean
                                                If mjono = "True" Then
                                                    tx = True
                                                Else
                                                    tx = False
                                                End If
                                                Try
                                                    lb.SetSelected(i, tx)
                                                Catch

                                                End Try
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next kk
                    ElseIf kerta = 3 Then
                        ' Pass 3 sets only cboPankki, cboVerkkopankkimuoto and cboKopiointitapa
                        ' inside group boxes, each in its own scan.
                        For kk = 0 To f.Controls.Count - 1
                            If TypeOf f.Controls.Item(kk) Is GroupBox Then
                                For Each kty As Control In f.Controls.Item(kk).Controls
                                    If kty.Name = "cboPankki" And lm = "cboPankki" Then
                                        If TypeOf kty Is ComboBox Then
                                            Dim t1 As ComboBox = kty
                                            Try
                                                t1.SelectedIndex = Val(mjono)
                                            Catch

                                                t1.SelectedIndex = -1
                                            End Try
                                        End If
                                    End If
                                Next kty
                                For Each kty As Control In f.Controls.Item(kk).Controls
                                    If kty.Name = "cboVerkkopankkimuoto" And lm = "cboVerkkopankkimuoto" Then
                                        If TypeOf kty Is ComboBox Then
                                            Dim t1 As ComboBox = kty
                                            Try
                                                t1.SelectedIndex = Val(mjono)
                                            Catch

                                                t1.SelectedIndex = -1
                                            End Try
                                        End If
                                    End If
                                Next
                                For Each kty As Control In f.Controls.Item(kk).Controls
                                    If kty.Name = "cboKopiointitapa" And lm = "cboKopiointitapa" Then
                                        If TypeOf kty Is ComboBox Then
                                            Dim t1 As ComboBox = kty
                                            Try
                                                t1.SelectedIndex = Val(mjono)
                                            Catch

                                                t1.SelectedIndex = -1
                                            End Try
                                        End If
                                    End If
                                Next
                            End If
                        Next kk
                    End If
                End If
            End While
            sr.Close()
            sr = Nothing
        Catch
            ' Any exception not caught above ends the whole read; controls already set keep their
            ' new values.
            sr.Close()
            sr = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' True only when every character is a digit or "-", wherever the "-" stands, so "1-2" passes;
    ''' an empty string returns False.
    ''' </summary>
    Public Function fe_vainNumeroitaTaiMiinus(a As String) As Boolean
        Dim lp As Integer
        For lp = 0 To a.Length - 1
            Select Case a.Substring(lp, 1)
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "-"
                    fe_vainNumeroitaTaiMiinus = True
                Case Else
                    fe_vainNumeroitaTaiMiinus = False
                    Exit Function
            End Select
        Next
    End Function
    ''' <summary>
    ''' True only when every character is 0–9; an empty string returns False.
    ''' </summary>
    Public Function fe_vainNumeroita(a As String) As Boolean
        Dim lp As Integer
        For lp = 0 To a.Length - 1
            Select Case a.Substring(lp, 1)
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    fe_vainNumeroita = True
                Case Else
                    fe_vainNumeroita = False
                    Exit Function
            End Select
        Next
    End Function
    Function ReadIniValue(tiedosto As String, lohko As String, avain As String) As String
    'OHITETAAN LOHKO
    On Error GoTo L0
    ' The key is trimmed and given "=", so only lines that start with exactly "key=" match,
    ' case-sensitively.
    mHakuavain = Trim(avain) & "="
    mArvo = ""
    Dim t As String = ""
    Dim rivit() As String
    ' The whole file is read at once; an unreadable or missing file jumps to L0 and returns "".
    rivit = System.IO.File.ReadAllLines(tiedosto)
    Dim i As Integer

        For i = 0 To UBound(rivit)
            mRivi = SisainenTrim(rivit(i))
            ' Each line is first passed through SisainenTrim, and the first matching line in the
            ' file wins, whatever section it is in.
            If mRivi.StartsWith(mHakuavain) Then
                mArvo = mRivi.Substring(Len(mHakuavain))
                Exit For
            End If
        Next
        ' A key that is never found returns "".
        Return (mArvo)
L0:
    Return ("")
    End Function


End Module
