''' <summary>
''' The table of parsing cases in tapaukset\*.txt. A case is a header line
''' "### source | format | copy method | routine(argument)", the pasted sample, a line "---",
''' then the rows it must give as "Pvm|Selite1|Debet|Kredit|Summa".
''' </summary>
Public Class TulkintaTaulukko

    Public Shared Function Tapaukset() As IEnumerable(Of Object())
        Dim kaikki As New List(Of Object())
        Dim kansio As String = Path.Combine(Path.GetDirectoryName(GetType(TulkintaTaulukko).Assembly.Location), "tapaukset")
        For Each tiedosto In Directory.GetFiles(kansio, "*.txt").OrderBy(Function(t) t)
            Dim osat = File.ReadAllText(tiedosto).Replace(vbCr, "").Split(New String() {"### "}, StringSplitOptions.RemoveEmptyEntries)
            For Each osa In osat
                Dim otsikko As String = osa.Substring(0, osa.IndexOf(vbLf))
                kaikki.Add(New Object() {Path.GetFileNameWithoutExtension(tiedosto) & ": " & otsikko, osa.Substring(otsikko.Length + 1)})
            Next
        Next
        Return kaikki
    End Function

    <Theory, MemberData(NameOf(Tapaukset))>
    Public Sub Tulkinta(otsikko As String, runko As String)
        Dim kentat = otsikko.Substring(otsikko.IndexOf(": ") + 2).Split("|"c).Select(Function(k) k.Trim).ToArray
        Dim kohta As Integer = runko.IndexOf(vbLf & "---" & vbLf)
        Dim nayte As String = runko.Substring(0, kohta)
        Dim odotetut = runko.Substring(kohta + 5).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

        Dim f = Lomake.Avaa()
        f.txtLahdeAineisto.Text = nayte.Replace(vbLf, vbCrLf)
        Dim rutiini As String = kentat(3)
        Dim nimi As String = rutiini.Substring(0, rutiini.IndexOf("("))
        Dim argumentti As String = rutiini.Substring(nimi.Length + 1, rutiini.Length - nimi.Length - 2)
        If argumentti = "" Then
            CallByName(f, nimi, CallType.Method)
        ElseIf argumentti.StartsWith("""") Then
            CallByName(f, nimi, CallType.Method, argumentti.Trim(""""c))
        Else
            CallByName(f, nimi, CallType.Method, CInt(argumentti))
        End If

        Dim saadut As New List(Of String)
        For Each r As DataGridViewRow In f.ResultGrid.Rows
            If Not r.IsNewRow Then
                saadut.Add(String.Join("|", {1, 5, 7, 8, 9}.Select(Function(c) CStr(r.Cells(c).Value))))
            End If
        Next
        Assert.Equal(String.Join(vbLf, odotetut), String.Join(vbLf, saadut))
    End Sub

End Class
