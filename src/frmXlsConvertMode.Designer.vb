<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXlsConvertMode
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rbFastXls2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbFastXls1 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar5 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents ProgressBar4 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar2 As System.Windows.Forms.Panel
    Friend WithEvents chbDont As System.Windows.Forms.CheckBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXlsConvertMode))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rbFastXls2 = New System.Windows.Forms.RadioButton
        Me.rbFastXls1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar5 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnHelp = New Button
        Me.btnCancel = New Button
        Me.btnOk = New Button
        Me.ProgressBar4 = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.Panel
        Me.ProgressBar2 = New System.Windows.Forms.Panel
        Me.chbDont = New System.Windows.Forms.CheckBox
        Me.lbl = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rbFastXls2)
        Me.Panel4.Controls.Add(Me.rbFastXls1)
        Me.Panel4.Location = New System.Drawing.Point(1, 16)
        Me.Panel4.Name = "Panel4"
        Me.HelpProvider1.SetShowHelp(Me.Panel4, True)
        Me.Panel4.Size = New System.Drawing.Size(184, 38)
        Me.Panel4.TabIndex = 19
        '
        'rbFastXls2
        '
        Me.rbFastXls2.Location = New System.Drawing.Point(9, 20)
        Me.rbFastXls2.Name = "rbFastXls2"
        Me.rbFastXls2.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls2.TabIndex = 22
        Me.rbFastXls2.Text = "Detailed conversion mode"
        '
        'rbFastXls1
        '
        Me.rbFastXls1.Location = New System.Drawing.Point(9, 1)
        Me.rbFastXls1.Name = "rbFastXls1"
        Me.rbFastXls1.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls1.TabIndex = 21
        Me.rbFastXls1.Text = "Fast conversion mode"
        '
        'ProgressBar5
        '
        Me.ProgressBar5.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar5.Location = New System.Drawing.Point(192, 8)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(108, 1)
        Me.ProgressBar5.TabIndex = 32
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label3.Location = New System.Drawing.Point(4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Converting mode for Excel workbooks"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Button.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(220, 199)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 23
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Button.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(114, 199)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Button.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(7, 199)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar4.Location = New System.Drawing.Point(4, 191)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(295, 1)
        Me.ProgressBar4.TabIndex = 33
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 56)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(295, 1)
        Me.ProgressBar1.TabIndex = 31
        '
        'ProgressBar2
        '
        Me.ProgressBar2.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar2.Location = New System.Drawing.Point(4, 161)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(295, 1)
        Me.ProgressBar2.TabIndex = 30
        '
        'chbDont
        '
        Me.chbDont.Location = New System.Drawing.Point(13, 167)
        Me.chbDont.Name = "chbDont"
        Me.HelpProvider1.SetShowHelp(Me.chbDont, True)
        Me.chbDont.Size = New System.Drawing.Size(241, 20)
        Me.chbDont.TabIndex = 28
        Me.chbDont.Text = "Please do not show the dialog in the future."
        '
        'lbl
        '
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbl.Location = New System.Drawing.Point(8, 62)
        Me.lbl.Name = "lbl"
        Me.HelpProvider1.SetShowHelp(Me.lbl, True)
        Me.lbl.Size = New System.Drawing.Size(292, 94)
        Me.lbl.TabIndex = 29
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PDFConverterHelp.chm")
        '
        'frmXlsConvertMode
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 228)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.chbDont)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.ProgressBar5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.ProgressBar4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXlsConvertMode"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel Converting Mode"
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
