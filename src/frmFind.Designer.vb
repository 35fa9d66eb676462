<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFind))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbxFind = New System.Windows.Forms.ComboBox
        Me.cbxReplace = New System.Windows.Forms.ComboBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnReplaceAll = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.chbMatch = New System.Windows.Forms.CheckBox
        Me.chbUp = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Find what:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Replace with:"
        '
        'cbxFind
        '
        Me.cbxFind.Location = New System.Drawing.Point(93, 6)
        Me.cbxFind.Name = "cbxFind"
        Me.cbxFind.Size = New System.Drawing.Size(365, 21)
        Me.cbxFind.TabIndex = 2
        '
        'cbxReplace
        '
        Me.cbxReplace.Location = New System.Drawing.Point(93, 37)
        Me.cbxReplace.Name = "cbxReplace"
        Me.cbxReplace.Size = New System.Drawing.Size(365, 21)
        Me.cbxReplace.TabIndex = 3
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.SystemColors.Window
        Me.btnFind.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFind.Image = Nothing
        Me.btnFind.Location = New System.Drawing.Point(471, 5)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(92, 25)
        Me.btnFind.TabIndex = 4
        Me.btnFind.Text = "Find Next"
        '
        'btnReplace
        '
        Me.btnReplace.BackColor = System.Drawing.SystemColors.Window
        Me.btnReplace.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReplace.Image = Nothing
        Me.btnReplace.Location = New System.Drawing.Point(471, 37)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(92, 25)
        Me.btnReplace.TabIndex = 5
        Me.btnReplace.Text = "Replace"
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.BackColor = System.Drawing.SystemColors.Window
        Me.btnReplaceAll.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReplaceAll.Image = Nothing
        Me.btnReplaceAll.Location = New System.Drawing.Point(471, 69)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(92, 26)
        Me.btnReplaceAll.TabIndex = 6
        Me.btnReplaceAll.Text = "Replace All"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Window
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.Image = Nothing
        Me.btnClose.Location = New System.Drawing.Point(471, 101)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(92, 26)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        '
        'chbMatch
        '
        Me.chbMatch.Location = New System.Drawing.Point(93, 75)
        Me.chbMatch.Name = "chbMatch"
        Me.chbMatch.Size = New System.Drawing.Size(103, 19)
        Me.chbMatch.TabIndex = 9
        Me.chbMatch.Text = "Match Case"
        '
        'chbUp
        '
        Me.chbUp.Location = New System.Drawing.Point(234, 75)
        Me.chbUp.Name = "chbUp"
        Me.chbUp.Size = New System.Drawing.Size(103, 19)
        Me.chbUp.TabIndex = 10
        Me.chbUp.Text = "Search Up"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PDFConverterHelp.chm")
        '
        'frmFind
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(572, 133)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chbUp, Me.chbMatch, Me.btnClose, Me.btnReplaceAll, Me.btnReplace, Me.btnFind, Me.cbxReplace, Me.cbxFind, Me.Label2, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Find"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxFind As System.Windows.Forms.ComboBox
    Friend WithEvents cbxReplace As System.Windows.Forms.ComboBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chbMatch As System.Windows.Forms.CheckBox
    Friend WithEvents chbUp As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
