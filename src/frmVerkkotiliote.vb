' Declares a Windows Forms form class whose designer-managed part holds text boxes, buttons, check
' boxes, a combo box and a status label, each bound with WithEvents, along with four private
' fields that keep state between the form's operations.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class attach to the control's events through Handles
    ''' clauses, and Friend exposes the control to other code in the same assembly.
    ''' </summary>
    Friend WithEvents txtAlkuSaldo As System.Windows.Forms.TextBox

    Friend WithEvents cmdKopioiVas As System.Windows.Forms.Button

    Friend WithEvents cmdLiitaVas As System.Windows.Forms.Button

    Friend WithEvents chkKysymysmerkkienTilalle As System.Windows.Forms.CheckBox

    Friend WithEvents txtKysymysmerkkienTilalle As System.Windows.Forms.TextBox

    Friend WithEvents cmdKysymysmerkkienTilalle As System.Windows.Forms.Button

    Friend WithEvents chkHaeVainKentasta As System.Windows.Forms.CheckBox

    Friend WithEvents cboHaeVainKentasta As System.Windows.Forms.ComboBox

    Friend WithEvents cmdLisaaKumuSaldo As System.Windows.Forms.Button

    Friend WithEvents cmdNumeroiUudelleen As System.Windows.Forms.Button

    Friend WithEvents cmdTyhjennaLajiJaKustP As System.Windows.Forms.Button

    Friend WithEvents cmdLaskePanotOtot As System.Windows.Forms.Button

    Friend WithEvents chkPoimiAlkusaldo As System.Windows.Forms.CheckBox

    Friend WithEvents chkAfKludge2 As System.Windows.Forms.CheckBox

    Friend WithEvents Button3 As System.Windows.Forms.Button

    Friend WithEvents chkKopioiHarmaaksi As System.Windows.Forms.CheckBox

    Friend WithEvents cmdEtsiSeuraavaEpasopivaRivi As System.Windows.Forms.Button

    Friend WithEvents lblStatus As System.Windows.Forms.Label

    ''' <summary>
    ''' A class-level Dim makes this field Private to the form, and a Boolean starts as False until
    ''' assigned.
    ''' </summary>
    Dim mTartteeTallentaaVastatilit As Boolean
    Dim mEtsitaanSopivaaTulkintaohjetta As Boolean 'Ajetaan toista kertaa samat tulkintaohjeet, kun ensimmäinen kierros ei antanut kelvollista tulkintaohjetta
    Dim mTulkintaTulos As String 'Jos saadaan tulos tulkitaessa tuloslippiinkin, niin talletetaan se tähän tulosmuuttujaan
    ''' <summary>
    ''' A String field starts as Nothing until assigned, so code reading it must allow for that
    ''' value.
    ''' </summary>
    Dim mTulkitaankoTITO As String
End Class
