Partial Class frmTagSetup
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxDatabase1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnDatabase As Button
    Friend WithEvents cbxDatabase2 As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar5 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar6 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtbx As System.Windows.Forms.RichTextBox
    Friend WithEvents cbxTable2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnTable As Button
    Friend WithEvents cbxTable1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbxField2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnField As Button
    Friend WithEvents cbxField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbxRecord2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnRecord As Button
    Friend WithEvents cbxRecord1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar7 As System.Windows.Forms.Panel
    Friend WithEvents cbxField4 As System.Windows.Forms.ComboBox
    Friend WithEvents cbxField3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbxSchema As System.Windows.Forms.ComboBox
    Friend WithEvents chbRidDBtags As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTagSetup))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chbRidDBtags = New System.Windows.Forms.CheckBox
        Me.cbxSchema = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbxField4 = New System.Windows.Forms.ComboBox
        Me.cbxField3 = New System.Windows.Forms.ComboBox
        Me.ProgressBar7 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnRefresh = New Button
        Me.rtbx = New System.Windows.Forms.RichTextBox
        Me.ProgressBar6 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbxField2 = New System.Windows.Forms.ComboBox
        Me.btnField = New Button
        Me.cbxField1 = New System.Windows.Forms.ComboBox
        Me.ProgressBar3 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbxRecord2 = New System.Windows.Forms.ComboBox
        Me.btnRecord = New Button
        Me.cbxRecord1 = New System.Windows.Forms.ComboBox
        Me.ProgressBar5 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbxTable2 = New System.Windows.Forms.ComboBox
        Me.btnTable = New Button
        Me.cbxTable1 = New System.Windows.Forms.ComboBox
        Me.ProgressBar2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbxDatabase2 = New System.Windows.Forms.ComboBox
        Me.btnDatabase = New Button
        Me.cbxDatabase1 = New System.Windows.Forms.ComboBox
        Me.btnHelp = New Button
        Me.btnCancel = New Button
        Me.btnOk = New Button
        Me.ProgressBar1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chbRidDBtags, Me.cbxSchema, Me.Label12, Me.Label11, Me.Label10, Me.cbxField4, Me.cbxField3, Me.ProgressBar7, Me.Label9, Me.Label8, Me.Label7, Me.Label6, Me.btnRefresh, Me.rtbx, Me.ProgressBar6, Me.Label5, Me.cbxField2, Me.btnField, Me.cbxField1, Me.ProgressBar3, Me.Label3, Me.cbxRecord2, Me.btnRecord, Me.cbxRecord1, Me.ProgressBar5, Me.Label4, Me.cbxTable2, Me.btnTable, Me.cbxTable1, Me.ProgressBar2, Me.Label2, Me.cbxDatabase2, Me.btnDatabase, Me.cbxDatabase1, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar1, Me.Label1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(474, 439)
        Me.Panel1.TabIndex = 0
        '
        'chbRidDBtags
        '
        Me.chbRidDBtags.Location = New System.Drawing.Point(272, 72)
        Me.chbRidDBtags.Name = "chbRidDBtags"
        Me.chbRidDBtags.Size = New System.Drawing.Size(196, 16)
        Me.chbRidDBtags.TabIndex = 4
        Me.chbRidDBtags.Text = "Rid a single table of database tags"
        '
        'cbxSchema
        '
        Me.cbxSchema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSchema.Location = New System.Drawing.Point(188, 5)
        Me.cbxSchema.Name = "cbxSchema"
        Me.cbxSchema.Size = New System.Drawing.Size(276, 21)
        Me.cbxSchema.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label12.Location = New System.Drawing.Point(6, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(194, 16)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Choose an XML Tags Setup Schema:"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label11.Location = New System.Drawing.Point(390, 200)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "+"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label10.Location = New System.Drawing.Point(256, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "+"
        '
        'cbxField4
        '
        Me.cbxField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxField4.Location = New System.Drawing.Point(272, 224)
        Me.cbxField4.Name = "cbxField4"
        Me.cbxField4.Size = New System.Drawing.Size(120, 21)
        Me.cbxField4.TabIndex = 14
        '
        'cbxField3
        '
        Me.cbxField3.Location = New System.Drawing.Point(8, 224)
        Me.cbxField3.Name = "cbxField3"
        Me.cbxField3.Size = New System.Drawing.Size(250, 21)
        Me.cbxField3.TabIndex = 13
        '
        'ProgressBar7
        '
        Me.ProgressBar7.Location = New System.Drawing.Point(6, 397)
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Size = New System.Drawing.Size(458, 1)
        Me.ProgressBar7.BackColor = System.Drawing.Color.Silver
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label9.Location = New System.Drawing.Point(256, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 16)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "+"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label8.Location = New System.Drawing.Point(256, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 16)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "+"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(256, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 16)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "+"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(256, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "+"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(48, 405)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 24)
        Me.btnRefresh.TabIndex = 16
        Me.btnRefresh.Text = "Refresh"
        '
        'rtbx
        '
        Me.rtbx.BackColor = System.Drawing.SystemColors.Info
        Me.rtbx.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbx.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.rtbx.Location = New System.Drawing.Point(8, 272)
        Me.rtbx.Name = "rtbx"
        Me.rtbx.ReadOnly = True
        Me.rtbx.Size = New System.Drawing.Size(454, 120)
        Me.rtbx.TabIndex = 40
        Me.rtbx.Text = ""
        '
        'ProgressBar6
        '
        Me.ProgressBar6.Location = New System.Drawing.Point(126, 264)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(338, 1)
        Me.ProgressBar6.BackColor = System.Drawing.Color.Silver
        '
        'Label5
        '
        Me.Label5.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label5.Location = New System.Drawing.Point(6, 256)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 16)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Full XML structure view"
        '
        'cbxField2
        '
        Me.cbxField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxField2.Location = New System.Drawing.Point(272, 200)
        Me.cbxField2.Name = "cbxField2"
        Me.cbxField2.Size = New System.Drawing.Size(120, 21)
        Me.cbxField2.TabIndex = 12
        '
        'btnField
        '
        Me.btnField.Location = New System.Drawing.Point(400, 224)
        Me.btnField.Name = "btnField"
        Me.btnField.Size = New System.Drawing.Size(64, 21)
        Me.btnField.TabIndex = 15
        Me.btnField.Text = "Default"
        '
        'cbxField1
        '
        Me.cbxField1.Location = New System.Drawing.Point(8, 200)
        Me.cbxField1.Name = "cbxField1"
        Me.cbxField1.Size = New System.Drawing.Size(250, 21)
        Me.cbxField1.TabIndex = 11
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(100, 192)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(364, 1)
        Me.ProgressBar3.BackColor = System.Drawing.Color.Silver
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label3.Location = New System.Drawing.Point(6, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 16)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Field tag structure"
        '
        'cbxRecord2
        '
        Me.cbxRecord2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRecord2.Location = New System.Drawing.Point(272, 152)
        Me.cbxRecord2.Name = "cbxRecord2"
        Me.cbxRecord2.Size = New System.Drawing.Size(120, 21)
        Me.cbxRecord2.TabIndex = 9
        '
        'btnRecord
        '
        Me.btnRecord.Location = New System.Drawing.Point(400, 152)
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.Size = New System.Drawing.Size(64, 21)
        Me.btnRecord.TabIndex = 10
        Me.btnRecord.Text = "Default"
        '
        'cbxRecord1
        '
        Me.cbxRecord1.Location = New System.Drawing.Point(8, 152)
        Me.cbxRecord1.Name = "cbxRecord1"
        Me.cbxRecord1.Size = New System.Drawing.Size(250, 21)
        Me.cbxRecord1.TabIndex = 8
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Location = New System.Drawing.Point(114, 142)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(350, 1)
        Me.ProgressBar5.BackColor = System.Drawing.Color.Silver
        '
        'Label4
        '
        Me.Label4.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label4.Location = New System.Drawing.Point(6, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 16)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Record tag structure"
        '
        'cbxTable2
        '
        Me.cbxTable2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxTable2.Location = New System.Drawing.Point(272, 104)
        Me.cbxTable2.Name = "cbxTable2"
        Me.cbxTable2.Size = New System.Drawing.Size(120, 21)
        Me.cbxTable2.TabIndex = 6
        '
        'btnTable
        '
        Me.btnTable.Location = New System.Drawing.Point(400, 104)
        Me.btnTable.Name = "btnTable"
        Me.btnTable.Size = New System.Drawing.Size(64, 21)
        Me.btnTable.TabIndex = 7
        Me.btnTable.Text = "Default"
        '
        'cbxTable1
        '
        Me.cbxTable1.Location = New System.Drawing.Point(8, 104)
        Me.cbxTable1.Name = "cbxTable1"
        Me.cbxTable1.Size = New System.Drawing.Size(250, 21)
        Me.cbxTable1.TabIndex = 5
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(104, 94)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(360, 1)
        Me.ProgressBar2.BackColor = System.Drawing.Color.Silver
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label2.Location = New System.Drawing.Point(6, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Table tag structure"
        '
        'cbxDatabase2
        '
        Me.cbxDatabase2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDatabase2.Location = New System.Drawing.Point(272, 48)
        Me.cbxDatabase2.Name = "cbxDatabase2"
        Me.cbxDatabase2.Size = New System.Drawing.Size(120, 21)
        Me.cbxDatabase2.TabIndex = 2
        '
        'btnDatabase
        '
        Me.btnDatabase.Location = New System.Drawing.Point(400, 48)
        Me.btnDatabase.Name = "btnDatabase"
        Me.btnDatabase.Size = New System.Drawing.Size(64, 21)
        Me.btnDatabase.TabIndex = 3
        Me.btnDatabase.Text = "Default"
        '
        'cbxDatabase1
        '
        Me.cbxDatabase1.Location = New System.Drawing.Point(8, 48)
        Me.cbxDatabase1.Name = "cbxDatabase1"
        Me.cbxDatabase1.Size = New System.Drawing.Size(250, 21)
        Me.cbxDatabase1.TabIndex = 1
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(348, 405)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 24)
        Me.btnHelp.TabIndex = 19
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(248, 405)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(148, 405)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 24)
        Me.btnOk.TabIndex = 17
        Me.btnOk.Text = "OK"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(123, 40)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(341, 1)
        Me.ProgressBar1.BackColor = System.Drawing.Color.Silver
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Database tag structure"
        '
        'frmTagSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 439)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTagSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XML Tags Setup"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
