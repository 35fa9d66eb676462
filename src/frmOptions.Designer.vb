Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents rbFastXls2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbFastXls1 As System.Windows.Forms.RadioButton
    Friend WithEvents chbxOffice As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDateTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar3 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chbDelimit As System.Windows.Forms.CheckBox
    Friend WithEvents txbxDelimit As System.Windows.Forms.TextBox
    Friend WithEvents txbxWordWdth As System.Windows.Forms.TextBox
    Friend WithEvents lblWordWdth As System.Windows.Forms.Label
    Friend WithEvents chbAllowHdr As System.Windows.Forms.CheckBox
    Friend WithEvents chbMultiTables As System.Windows.Forms.CheckBox
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar4 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnHelp As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents ProgressBar8 As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.rbFastXls2 = New System.Windows.Forms.RadioButton
        Me.rbFastXls1 = New System.Windows.Forms.RadioButton
        Me.chbxOffice = New System.Windows.Forms.CheckBox
        Me.cbxDateTime = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ProgressBar3 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.chbDelimit = New System.Windows.Forms.CheckBox
        Me.txbxDelimit = New System.Windows.Forms.TextBox
        Me.txbxWordWdth = New System.Windows.Forms.TextBox
        Me.lblWordWdth = New System.Windows.Forms.Label
        Me.chbAllowHdr = New System.Windows.Forms.CheckBox
        Me.chbMultiTables = New System.Windows.Forms.CheckBox
        Me.ProgressBar8 = New System.Windows.Forms.Panel
        Me.btnHelp = New PDFConverter.Button
        Me.btnCancel = New PDFConverter.Button
        Me.btnOk = New PDFConverter.Button
        Me.ProgressBar4 = New System.Windows.Forms.Panel
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.ProgressBar8)
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.ProgressBar4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, True)
        Me.Panel1.Size = New System.Drawing.Size(412, 362)
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.chbxOffice)
        Me.Panel2.Controls.Add(Me.cbxDateTime)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Controls.Add(Me.Panel8)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.ProgressBar3)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.chbDelimit)
        Me.Panel2.Controls.Add(Me.txbxDelimit)
        Me.Panel2.Controls.Add(Me.txbxWordWdth)
        Me.Panel2.Controls.Add(Me.lblWordWdth)
        Me.Panel2.Controls.Add(Me.chbAllowHdr)
        Me.Panel2.Controls.Add(Me.chbMultiTables)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(408, 305)
        Me.Panel2.TabIndex = 32
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TextBox1)
        Me.Panel4.Controls.Add(Me.rbFastXls2)
        Me.Panel4.Controls.Add(Me.rbFastXls1)
        Me.Panel4.Location = New System.Drawing.Point(11, 4)
        Me.Panel4.Name = "Panel4"
        Me.HelpProvider1.SetShowHelp(Me.Panel4, True)
        Me.Panel4.Size = New System.Drawing.Size(364, 63)
        Me.Panel4.TabIndex = 116
        Me.Panel4.TabStop = False
        Me.Panel4.Text = " Conversion mode for Excel workbooks "
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.TextBox1.Location = New System.Drawing.Point(166, 15)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(190, 43)
        Me.TextBox1.TabIndex = 16
        '
        'rbFastXls2
        '
        Me.rbFastXls2.Location = New System.Drawing.Point(11, 38)
        Me.rbFastXls2.Name = "rbFastXls2"
        Me.rbFastXls2.Size = New System.Drawing.Size(194, 20)
        Me.rbFastXls2.TabIndex = 15
        Me.rbFastXls2.Text = "Detailed conversion mode"
        '
        'rbFastXls1
        '
        Me.rbFastXls1.Location = New System.Drawing.Point(11, 15)
        Me.rbFastXls1.Name = "rbFastXls1"
        Me.rbFastXls1.Size = New System.Drawing.Size(194, 20)
        Me.rbFastXls1.TabIndex = 14
        Me.rbFastXls1.Text = "Fast conversion mode"
        '
        'chbxOffice
        '
        Me.chbxOffice.Location = New System.Drawing.Point(11, 116)
        Me.chbxOffice.Name = "chbxOffice"
        Me.HelpProvider1.SetShowHelp(Me.chbxOffice, True)
        Me.chbxOffice.Size = New System.Drawing.Size(371, 35)
        Me.chbxOffice.TabIndex = 115
        Me.chbxOffice.Text = "Use MS Office Automation for Word documents (doc, docx) conversion. MS Office 2007" & _
            " must be installed."
        '
        'cbxDateTime
        '
        Me.cbxDateTime.FormattingEnabled = True
        Me.cbxDateTime.Items.AddRange(New Object() {"stored in data source", "Long date: 'Friday, May 26, 2000'", "Long time: '3:02:15 AM'", "Short date: '5/26/2000'", "Short time: '3:02 AM'"})
        Me.cbxDateTime.Location = New System.Drawing.Point(189, 244)
        Me.cbxDateTime.Name = "cbxDateTime"
        Me.cbxDateTime.Size = New System.Drawing.Size(193, 21)
        Me.cbxDateTime.TabIndex = 114
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 248)
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, True)
        Me.Label1.Size = New System.Drawing.Size(181, 17)
        Me.Label1.TabIndex = 113
        Me.Label1.Text = "Present DateTime values in PDF as:"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Silver
        Me.Panel7.Location = New System.Drawing.Point(5, 238)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(390, 1)
        Me.Panel7.TabIndex = 110
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Silver
        Me.Panel8.Location = New System.Drawing.Point(5, 271)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(390, 1)
        Me.Panel8.TabIndex = 118
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Silver
        Me.Panel6.Location = New System.Drawing.Point(5, 189)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(390, 1)
        Me.Panel6.TabIndex = 109
        '
        'ProgressBar3
        '
        Me.ProgressBar3.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar3.Location = New System.Drawing.Point(5, 110)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(390, 1)
        Me.ProgressBar3.TabIndex = 108
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(146, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(170, 31)
        Me.Label5.TabIndex = 107
        Me.Label5.Text = "Symbol(s)-delimiter (for Tab-delimited just insert ""Tab""):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'chbDelimit
        '
        Me.chbDelimit.Location = New System.Drawing.Point(11, 205)
        Me.chbDelimit.Name = "chbDelimit"
        Me.HelpProvider1.SetShowHelp(Me.chbDelimit, True)
        Me.chbDelimit.Size = New System.Drawing.Size(126, 17)
        Me.chbDelimit.TabIndex = 104
        Me.chbDelimit.Text = "Delimited source"
        '
        'txbxDelimit
        '
        Me.txbxDelimit.Location = New System.Drawing.Point(318, 202)
        Me.txbxDelimit.Name = "txbxDelimit"
        Me.HelpProvider1.SetShowHelp(Me.txbxDelimit, True)
        Me.txbxDelimit.Size = New System.Drawing.Size(37, 20)
        Me.txbxDelimit.TabIndex = 105
        '
        'txbxWordWdth
        '
        Me.txbxWordWdth.Location = New System.Drawing.Point(318, 157)
        Me.txbxWordWdth.Name = "txbxWordWdth"
        Me.HelpProvider1.SetShowHelp(Me.txbxWordWdth, True)
        Me.txbxWordWdth.Size = New System.Drawing.Size(37, 20)
        Me.txbxWordWdth.TabIndex = 103
        '
        'lblWordWdth
        '
        Me.lblWordWdth.Location = New System.Drawing.Point(9, 149)
        Me.lblWordWdth.Name = "lblWordWdth"
        Me.HelpProvider1.SetShowHelp(Me.lblWordWdth, True)
        Me.lblWordWdth.Size = New System.Drawing.Size(323, 31)
        Me.lblWordWdth.TabIndex = 106
        Me.lblWordWdth.Text = "Width  of  Word  document  or  text  file  in  characters for not delimited data " & _
            "source (txt,doc,csv...):"
        '
        'chbAllowHdr
        '
        Me.chbAllowHdr.Location = New System.Drawing.Point(11, 70)
        Me.chbAllowHdr.Name = "chbAllowHdr"
        Me.HelpProvider1.SetShowHelp(Me.chbAllowHdr, True)
        Me.chbAllowHdr.Size = New System.Drawing.Size(348, 37)
        Me.chbAllowHdr.TabIndex = 102
        Me.chbAllowHdr.Text = "With Excel workbooks or delimited source(txt,csv...), is the first row considered " & _
            "to be the header row for PDF?"
        '
        'chbMultiTables
        '
        Me.chbMultiTables.Location = New System.Drawing.Point(11, 276)
        Me.chbMultiTables.Name = "chbMultiTables"
        Me.HelpProvider1.SetShowHelp(Me.chbMultiTables, True)
        Me.chbMultiTables.Size = New System.Drawing.Size(371, 20)
        Me.chbMultiTables.TabIndex = 117
        Me.chbMultiTables.Text = "Multiple tables (check tables in the tree, edit rows in the grid)"
        '
        'ProgressBar8
        '
        Me.ProgressBar8.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar8.Location = New System.Drawing.Point(4, 355)
        Me.ProgressBar8.Name = "ProgressBar8"
        Me.ProgressBar8.Size = New System.Drawing.Size(400, 1)
        Me.ProgressBar8.TabIndex = 28
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(285, 318)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(94, 29)
        Me.btnHelp.TabIndex = 16
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(158, 318)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 29)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(30, 318)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(93, 29)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar4.Location = New System.Drawing.Point(4, 308)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(400, 1)
        Me.ProgressBar4.TabIndex = 8
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "PDFConverterHelp.chm")
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(412, 362)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
