Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chbHeadersOnEachPage As System.Windows.Forms.CheckBox
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents btnSettingsHide As System.Windows.Forms.Button
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chbPageNumbersOnEachPage As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonP As System.Windows.Forms.Button
    Friend WithEvents pnlPageNumbersFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxPageNumbersFClr As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbxPageNumbersFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudPageNumbersFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chbDateTimeOnEachPage As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonD As System.Windows.Forms.Button
    Friend WithEvents pnlDateTimeFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxDateTimeFClr As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxDateTimeFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudDateTimeFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ntbxPageHeight As System.Windows.Forms.TextBox
    Friend WithEvents ntbxPageWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents chbOpenPDF As System.Windows.Forms.CheckBox
    Private components As System.ComponentModel.IContainer
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel

End Class
