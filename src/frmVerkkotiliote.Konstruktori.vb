' Builds the form by running designer initialization and holds form-level data sets, tables, a
' file name and a flag, then releases designer components on disposal.
Imports System.ComponentModel

Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim dsVastatilit As New DataSet("dsVastatilit")
    Dim dtVastatilit As New DataTable("dtVastatilit")
    Dim dsViimeisimmatVastatilitiedostot As New DataSet("dsViimeisimmatVastatilitiedostot")
    Dim dtViimeisimmatVastatilitiedostot As New DataTable("dtViimeisimmatVastatilitiedostot")
    Dim filename As String = ""
    Dim merkkimuunnosmenossa As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs base disposal even if releasing the components throws.
        Try
            ' Components are released only on an explicit Dispose call and only when a component
            ' container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
