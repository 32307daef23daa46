<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TiedostoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LopetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuokkaaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LisääRiviEteenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LisääRiviTaakseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LisääRiviLoppuunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoistaRiviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OhjeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EtätukiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TukisivutNetissäToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PdfOhjekirjaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LuentovideoitaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YoutubeKanavaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YoutubeSoittolistatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TiedostoToolStripMenuItem, Me.MuokkaaToolStripMenuItem, Me.OhjeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(944, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TiedostoToolStripMenuItem
        '
        Me.TiedostoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem, Me.LopetaToolStripMenuItem})
        Me.TiedostoToolStripMenuItem.Name = "TiedostoToolStripMenuItem"
        Me.TiedostoToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.TiedostoToolStripMenuItem.Text = "Tiedosto"
        '
        'NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem
        '
        Me.NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem.Name = "NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem"
        Me.NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem.Text = "Näytä maa-asetukset (pvm ja klo erottimet)"
        '
        'LopetaToolStripMenuItem
        '
        Me.LopetaToolStripMenuItem.Name = "LopetaToolStripMenuItem"
        Me.LopetaToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.LopetaToolStripMenuItem.Text = "Lopeta"
        '
        'MuokkaaToolStripMenuItem
        '
        Me.MuokkaaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LisääRiviEteenToolStripMenuItem, Me.LisääRiviTaakseToolStripMenuItem, Me.LisääRiviLoppuunToolStripMenuItem, Me.PoistaRiviToolStripMenuItem})
        Me.MuokkaaToolStripMenuItem.Name = "MuokkaaToolStripMenuItem"
        Me.MuokkaaToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.MuokkaaToolStripMenuItem.Text = "Muokkaa"
        '
        'LisääRiviEteenToolStripMenuItem
        '
        Me.LisääRiviEteenToolStripMenuItem.Name = "LisääRiviEteenToolStripMenuItem"
        Me.LisääRiviEteenToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.LisääRiviEteenToolStripMenuItem.Text = "Lisää rivi eteen"
        '
        'LisääRiviTaakseToolStripMenuItem
        '
        Me.LisääRiviTaakseToolStripMenuItem.Name = "LisääRiviTaakseToolStripMenuItem"
        Me.LisääRiviTaakseToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.LisääRiviTaakseToolStripMenuItem.Text = "Lisää rivi taakse"
        '
        'LisääRiviLoppuunToolStripMenuItem
        '
        Me.LisääRiviLoppuunToolStripMenuItem.Name = "LisääRiviLoppuunToolStripMenuItem"
        Me.LisääRiviLoppuunToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.LisääRiviLoppuunToolStripMenuItem.Text = "Lisää rivi loppuun"
        '
        'PoistaRiviToolStripMenuItem
        '
        Me.PoistaRiviToolStripMenuItem.Name = "PoistaRiviToolStripMenuItem"
        Me.PoistaRiviToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.PoistaRiviToolStripMenuItem.Text = "Poista rivi"
        '
        'OhjeToolStripMenuItem
        '
        Me.OhjeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EtätukiToolStripMenuItem, Me.TukisivutNetissäToolStripMenuItem, Me.PdfOhjekirjaToolStripMenuItem, Me.LuentovideoitaToolStripMenuItem, Me.YoutubeKanavaToolStripMenuItem, Me.YoutubeSoittolistatToolStripMenuItem})
        Me.OhjeToolStripMenuItem.Name = "OhjeToolStripMenuItem"
        Me.OhjeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.OhjeToolStripMenuItem.Text = "Ohje"
        '
        'EtätukiToolStripMenuItem
        '
        Me.EtätukiToolStripMenuItem.Name = "EtätukiToolStripMenuItem"
        Me.EtätukiToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EtätukiToolStripMenuItem.Text = "Etätuki"
        '
        'TukisivutNetissäToolStripMenuItem
        '
        Me.TukisivutNetissäToolStripMenuItem.Name = "TukisivutNetissäToolStripMenuItem"
        Me.TukisivutNetissäToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TukisivutNetissäToolStripMenuItem.Text = "Tukisivut netissä"
        '
        'PdfOhjekirjaToolStripMenuItem
        '
        Me.PdfOhjekirjaToolStripMenuItem.Name = "PdfOhjekirjaToolStripMenuItem"
        Me.PdfOhjekirjaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PdfOhjekirjaToolStripMenuItem.Text = "pdf ohjekirja"
        '
        'LuentovideoitaToolStripMenuItem
        '
        Me.LuentovideoitaToolStripMenuItem.Name = "LuentovideoitaToolStripMenuItem"
        Me.LuentovideoitaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LuentovideoitaToolStripMenuItem.Text = "Luentovideoita"
        '
        'YoutubeKanavaToolStripMenuItem
        '
        Me.YoutubeKanavaToolStripMenuItem.Name = "YoutubeKanavaToolStripMenuItem"
        Me.YoutubeKanavaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.YoutubeKanavaToolStripMenuItem.Text = "YouTube kanava"
        '
        'YoutubeSoittolistatToolStripMenuItem
        '
        Me.YoutubeSoittolistatToolStripMenuItem.Name = "YoutubeSoittolistatToolStripMenuItem"
        Me.YoutubeSoittolistatToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.YoutubeSoittolistatToolStripMenuItem.Text = "YouTube soittolistat"
        '
        'frmMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 559)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmMDI"
        Me.Text = "Tapahtumat netistä Taldania Kirjanpitoon    (c) Lannenex Oy Synonor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TiedostoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LopetaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NäytäMaaasetuksetPvmJaKloErottimetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuokkaaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LisääRiviEteenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LisääRiviTaakseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LisääRiviLoppuunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoistaRiviToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OhjeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EtätukiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TukisivutNetissäToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PdfOhjekirjaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LuentovideoitaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YoutubeKanavaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YoutubeSoittolistatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
