Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlTitleFClrT As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClrT As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cbxTitleFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudTitleFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents pnlTitleFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClr As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cbxFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents nudRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents nudBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chbLandscape As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btnPDFdefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonH As System.Windows.Forms.Button
    Friend WithEvents pnlTitleFClrH As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClrH As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxHeadersFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudHeadersFontSize As System.Windows.Forms.NumericUpDown
End Class
