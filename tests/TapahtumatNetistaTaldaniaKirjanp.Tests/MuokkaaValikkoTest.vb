Imports TapahtumatNetistaTaldaniaKirjanpitoon.My

''' <summary>
''' frmMDI's Muokkaa menu edits the rows of frmVerkkotiliote's result grid.
''' </summary>
Public Class MuokkaaValikkoTest

    <Fact>
    Public Sub RivinLisaysJaPoisto()
        Dim f = Lomake.Avaa()
        f.ResultGrid.Rows.Add("1", "2.3.2026", "", "", "", "eka", "", "1910", "????", "10,00")
        f.ResultGrid.Rows.Add("2", "3.3.2026", "", "", "", "toka", "", "????", "1910", "5,00")
        Dim mdi = MyProject.Forms.frmMDI
        ' The menu items act on the row of the current cell, here row 1, which holds "toka" in
        ' column 5.
        f.ResultGrid.CurrentCell = f.ResultGrid.Rows(1).Cells(5)

        ' Inserting before the current row puts an empty row at index 1 and pushes "toka" down to
        ' index 2, giving three rows.
        mdi.LisääRiviEteenToolStripMenuItem.PerformClick()
        Assert.Equal(Nothing, f.ResultGrid.Rows(1).Cells(5).Value)
        Assert.Equal("toka", f.ResultGrid.Rows(2).Cells(5).Value)

        f.ResultGrid.CurrentCell = f.ResultGrid.Rows(0).Cells(5)
        ' From row 0, inserting after puts the empty row at index 1 and leaves "eka" on top,
        ' giving four rows.
        mdi.LisääRiviTaakseToolStripMenuItem.PerformClick()
        Assert.Equal("eka", f.ResultGrid.Rows(0).Cells(5).Value)
        Assert.Equal(Nothing, f.ResultGrid.Rows(1).Cells(5).Value)

        ' Adding to the end makes a fifth row whose column 5 reads "" rather than Nothing, unlike
        ' the inserted rows.
        mdi.LisääRiviLoppuunToolStripMenuItem.PerformClick()
        Dim viimeinen = f.ResultGrid.Rows(f.ResultGrid.Rows.Count - 1)
        Assert.Equal("", viimeinen.Cells(5).Value)
        Assert.Equal(5, f.ResultGrid.Rows.Count)

        f.ResultGrid.CurrentCell = f.ResultGrid.Rows(0).Cells(5)
        ' Deleting row 0 removes "eka", so the empty row inserted after it moves to the top.
        mdi.PoistaRiviToolStripMenuItem.PerformClick()
        Assert.Equal(Nothing, f.ResultGrid.Rows(0).Cells(5).Value)
        Assert.Equal(4, f.ResultGrid.Rows.Count)

        ' With no current cell the menu leaves the rows as they are.
        f.ResultGrid.CurrentCell = Nothing
        mdi.LisääRiviEteenToolStripMenuItem.PerformClick()
        mdi.LisääRiviTaakseToolStripMenuItem.PerformClick()
        mdi.PoistaRiviToolStripMenuItem.PerformClick()
        Assert.Equal(4, f.ResultGrid.Rows.Count)
    End Sub

End Class
