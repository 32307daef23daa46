Imports TapahtumatNetistaTaldaniaKirjanpitoon.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's own default instance of frmVerkkotiliote, shown once in demo mode with its
''' folders pointed at a temporary folder, as frmMDI's Load leaves it after the key prompt.
''' </summary>
Module Lomake
    Private mLomake As frmVerkkotiliote

    Function Avaa() As frmVerkkotiliote
        If mLomake Is Nothing Then
            Dim kansio As String = Path.Combine(Path.GetTempPath(), "tnt-testi-" & Process.GetCurrentProcess().Id) & Path.DirectorySeparatorChar
            Directory.CreateDirectory(kansio)
            ' The recent rules-files list that Load reads: PainikkeetTest.Vastatilit opens testi.vas from it.
            File.WriteAllText(kansio & "viimvast.xml", "<NewDataSet><dtViimeisimmatVastatilitiedostot><Tiedostonimi>" & kansio & "testi.vas</Tiedostonimi></dtViimeisimmatVastatilitiedostot></NewDataSet>")
            gJuurenPolku = kansio
            gSoftanPolku = kansio
            gDemoversio = True
            mLomake = MyProject.Forms.frmVerkkotiliote
            mLomake.Show()
        End If
        ' A named rules file: cmdTulkitse saves the rules there without a dialog.
        mLomake.lblVastatilitiedosto.Text = gJuurenPolku & "perus.vas"
        mLomake.ResultGrid.Rows.Clear()
        ' cmdTulkitse gives the grid its ten columns before it calls a routine.
        mLomake.ResultGrid.ColumnCount = 10
        mLomake.txtTili.Text = "1910"
        mLomake.txtVuosi.Text = "2026"
        mLomake.txtAlkuSaldo.Text = ""
        gTulkinnanTyyppi = ""
        Return mLomake
    End Function

    ''' <summary>
    ''' Runs the action, closing any message box that it opens (one waits forever under Xvfb);
    ''' returns "message box " and the caption of the last one closed, or "".
    ''' </summary>
    Function Viestit(toiminto As Action) As String
        Dim viesti As String = ""
        Dim sulkija As New Timer With {.Interval = 200}
        AddHandler sulkija.Tick, Sub()
                                     For Each ikkuna As Form In Application.OpenForms.Cast(Of Form).ToArray
                                         If ikkuna.Modal AndAlso ikkuna IsNot mLomake Then
                                             viesti = "message box " & ikkuna.Text
                                             ikkuna.Close()
                                         End If
                                     Next
                                 End Sub
        sulkija.Start()
        toiminto()
        sulkija.Stop()
        Return viesti
    End Function
End Module
