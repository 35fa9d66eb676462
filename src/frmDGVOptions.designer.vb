<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDGVOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDGVOptions))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chb3 = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chb2 = New System.Windows.Forms.CheckBox
        Me.cbx6 = New System.Windows.Forms.ComboBox
        Me.chb1 = New System.Windows.Forms.CheckBox
        Me.cbx5 = New System.Windows.Forms.ComboBox
        Me.cbx3 = New System.Windows.Forms.ComboBox
        Me.cbx2 = New System.Windows.Forms.ComboBox
        Me.cbx1 = New System.Windows.Forms.ComboBox
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnFont = New System.Windows.Forms.Button
        Me.btnAltBackColor = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.chbAlter = New System.Windows.Forms.CheckBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.Location = New System.Drawing.Point(117, 301)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.Location = New System.Drawing.Point(26, 301)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 25)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.Location = New System.Drawing.Point(208, 301)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(70, 25)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chb3)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.chb2)
        Me.Panel2.Controls.Add(Me.cbx6)
        Me.Panel2.Controls.Add(Me.chb1)
        Me.Panel2.Controls.Add(Me.cbx5)
        Me.Panel2.Controls.Add(Me.cbx3)
        Me.Panel2.Controls.Add(Me.cbx2)
        Me.Panel2.Controls.Add(Me.cbx1)
        Me.Panel2.Controls.Add(Me.btnReset)
        Me.Panel2.Controls.Add(Me.btnFont)
        Me.Panel2.Controls.Add(Me.btnAltBackColor)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.chbAlter)
        Me.Panel2.Location = New System.Drawing.Point(5, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(292, 274)
        Me.Panel2.TabIndex = 5
        '
        'chb3
        '
        Me.chb3.AutoSize = True
        Me.chb3.Location = New System.Drawing.Point(12, 113)
        Me.chb3.Name = "chb3"
        Me.chb3.Size = New System.Drawing.Size(132, 17)
        Me.chb3.TabIndex = 41
        Me.chb3.Text = "Allow To Resize Rows"
        Me.chb3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 141)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(147, 17)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Grid Auto Size Columns Mode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 16)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Grid Selection Mode"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 16)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Grid Cell Border Style"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 16)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Grid Auto Size Rows Mode"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 16)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Grid Edit Mode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chb2
        '
        Me.chb2.AutoSize = True
        Me.chb2.Location = New System.Drawing.Point(12, 162)
        Me.chb2.Name = "chb2"
        Me.chb2.Size = New System.Drawing.Size(145, 17)
        Me.chb2.TabIndex = 34
        Me.chb2.Text = "Allow To Resize Columns"
        Me.chb2.UseVisualStyleBackColor = True
        '
        'cbx6
        '
        Me.cbx6.FormattingEnabled = True
        Me.cbx6.Location = New System.Drawing.Point(156, 140)
        Me.cbx6.Name = "cbx6"
        Me.cbx6.Size = New System.Drawing.Size(121, 21)
        Me.cbx6.TabIndex = 33
        '
        'chb1
        '
        Me.chb1.AutoSize = True
        Me.chb1.Location = New System.Drawing.Point(12, 189)
        Me.chb1.Name = "chb1"
        Me.chb1.Size = New System.Drawing.Size(137, 17)
        Me.chb1.TabIndex = 32
        Me.chb1.Text = "Wrap Text in Row Cells"
        Me.chb1.UseVisualStyleBackColor = True
        '
        'cbx5
        '
        Me.cbx5.FormattingEnabled = True
        Me.cbx5.Location = New System.Drawing.Point(156, 64)
        Me.cbx5.Name = "cbx5"
        Me.cbx5.Size = New System.Drawing.Size(121, 21)
        Me.cbx5.TabIndex = 31
        '
        'cbx3
        '
        Me.cbx3.FormattingEnabled = True
        Me.cbx3.Location = New System.Drawing.Point(156, 37)
        Me.cbx3.Name = "cbx3"
        Me.cbx3.Size = New System.Drawing.Size(121, 21)
        Me.cbx3.TabIndex = 29
        '
        'cbx2
        '
        Me.cbx2.FormattingEnabled = True
        Me.cbx2.Location = New System.Drawing.Point(156, 91)
        Me.cbx2.Name = "cbx2"
        Me.cbx2.Size = New System.Drawing.Size(121, 21)
        Me.cbx2.TabIndex = 28
        '
        'cbx1
        '
        Me.cbx1.FormattingEnabled = True
        Me.cbx1.Location = New System.Drawing.Point(156, 10)
        Me.cbx1.Name = "cbx1"
        Me.cbx1.Size = New System.Drawing.Size(121, 21)
        Me.cbx1.TabIndex = 27
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Window
        Me.btnReset.Location = New System.Drawing.Point(197, 228)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(80, 25)
        Me.btnReset.TabIndex = 25
        Me.btnReset.Text = "Reset default"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'btnFont
        '
        Me.btnFont.BackColor = System.Drawing.SystemColors.Window
        Me.btnFont.Location = New System.Drawing.Point(197, 186)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(80, 25)
        Me.btnFont.TabIndex = 24
        Me.btnFont.Text = "Font"
        Me.btnFont.UseVisualStyleBackColor = False
        '
        'btnAltBackColor
        '
        Me.btnAltBackColor.Location = New System.Drawing.Point(144, 237)
        Me.btnAltBackColor.Name = "btnAltBackColor"
        Me.btnAltBackColor.Size = New System.Drawing.Size(40, 16)
        Me.btnAltBackColor.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(12, 237)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(138, 16)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Alternating row Back color"
        '
        'chbAlter
        '
        Me.chbAlter.Location = New System.Drawing.Point(12, 217)
        Me.chbAlter.Name = "chbAlter"
        Me.chbAlter.Size = New System.Drawing.Size(168, 20)
        Me.chbAlter.TabIndex = 22
        Me.chbAlter.Text = "Use Alternating row Coloring"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        '
        'frmDGVOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 336)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDGVOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents btnAltBackColor As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chbAlter As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents cbx1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbx6 As System.Windows.Forms.ComboBox
    Friend WithEvents chb1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx5 As System.Windows.Forms.ComboBox
    Friend WithEvents cbx3 As System.Windows.Forms.ComboBox
    Friend WithEvents cbx2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chb2 As System.Windows.Forms.CheckBox
    Friend WithEvents chb3 As System.Windows.Forms.CheckBox
End Class
