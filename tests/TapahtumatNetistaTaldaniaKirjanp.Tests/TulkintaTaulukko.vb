''' <summary>
''' The table of parsing cases in tapaukset\*.txt. A case is a header line
''' "### source | format | copy method | routine(argument)" (the routine that .7.vb calls for the
''' three combo texts), the pasted sample, a line "---", then the rows that cmdTulkitse must give
''' as "Pvm|Selite1|Debet|Kredit|Summa".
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
        ' The three combo texts, as the user picks them; each list is filled from the choice before.
        f.cboPankki.SelectedItem = kentat(0)
        f.cboVerkkopankkimuoto.SelectedItem = kentat(1)
        f.cboKopiointitapa.SelectedItem = kentat(2)
        Assert.Equal(String.Join(" | ", kentat.Take(3)), f.cboPankki.Text & " | " & f.cboVerkkopankkimuoto.Text & " | " & f.cboKopiointitapa.Text)
        ' A parse that throws ends in cmdTulkitse's message box: it is closed and the case fails.
        Assert.Equal("", Lomake.Viestit(Sub() f.cmdTulkitse.PerformClick()))

        Dim saadut As New List(Of String)
        For Each r As DataGridViewRow In f.ResultGrid.Rows
            If Not r.IsNewRow Then
                saadut.Add(String.Join("|", {1, 5, 7, 8, 9}.Select(Function(c) CStr(r.Cells(c).Value))))
            End If
        Next
        Assert.Equal(String.Join(vbLf, odotetut), String.Join(vbLf, saadut))
    End Sub

End Class
