' Declares the main form's controls as WithEvents fields, so that methods elsewhere in the partial
' frmMain class can handle their events through Handles clauses and reach the controls by name.
Imports System.IO.Path
Imports System.Drawing.Imaging
Imports System.Object
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The six column menu items are separate fields, so each can carry its own Handles clause.
    ''' </summary>
    Friend WithEvents menuColumn1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuColumn2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuColumn3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuColumn4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuColumn5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuColumn6 As System.Windows.Forms.ToolStripMenuItem


    ''' <summary>
    ''' Unlike the Friend controls, XMLVw is Private, so only frmMain's own code can reach it,
    ''' though its events can still be handled there.
    ''' </summary>
    Private WithEvents XMLVw As ᡂ

    Friend WithEvents lblDGVTitle As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblOpenTable As System.Windows.Forms.Label
    Friend WithEvents btnOut As System.Windows.Forms.Button
    Friend WithEvents txbxOut As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ntbxGridWidth As System.Windows.Forms.TextBox
    Friend WithEvents pnlTitleFClr1 As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClr1 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents chbGrid As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The footer controls are grouped from ButtonF down to nudFooterFontSize, and the title
    ''' controls follow.
    ''' </summary>
    Friend WithEvents ButtonF As System.Windows.Forms.Button
    Friend WithEvents tbxFooter As System.Windows.Forms.TextBox
    Friend WithEvents pnlTitleFClrF As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClrF As System.Windows.Forms.TextBox
    Friend WithEvents cbxFooterFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudFooterFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonT As System.Windows.Forms.Button
    Friend WithEvents tbxTitle As System.Windows.Forms.TextBox
End Class
