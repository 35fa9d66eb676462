<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScenario
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents btnHelp As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents ProgressBar4 As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh As Button
    Friend WithEvents rtbx As System.Windows.Forms.RichTextBox
    Friend WithEvents ProgressBar6 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClear As Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmScenario))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.btnHelp = New Button
        Me.btnCancel = New Button
        Me.btnOk = New Button
        Me.ProgressBar4 = New System.Windows.Forms.Panel
        Me.btnRefresh = New Button
        Me.rtbx = New System.Windows.Forms.RichTextBox
        Me.ProgressBar6 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnClear = New Button
        Me.Panel2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Panel2
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGrid1})
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(572, 253)
        Me.Panel2.TabIndex = 4
        'DataGrid1
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.PreferredColumnWidth = 65
        Me.DataGrid1.PreferredRowHeight = 10
        Me.DataGrid1.RowHeaderWidth = 10
        Me.DataGrid1.Size = New System.Drawing.Size(568, 249)
        Me.DataGrid1.TabIndex = 1
        'btnHelp
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Button.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(455, 478)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(88, 28)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "Help"
        'btnCancel
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Button.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(347, 478)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        'btnOk
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Button.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(241, 478)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 28)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        'ProgressBar4
        Me.ProgressBar4.Location = New System.Drawing.Point(7, 469)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(559, 1)
        Me.ProgressBar4.BackColor = System.Drawing.Color.Silver
        'btnRefresh
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Window
        Me.btnRefresh.ButtonTipText = ""
        Me.btnRefresh.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnRefresh.Image = Nothing
        Me.btnRefresh.ImageAlign = Button.ImageAligns.Left
        Me.btnRefresh.Location = New System.Drawing.Point(28, 478)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(88, 28)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        'rtbx
        Me.rtbx.BackColor = System.Drawing.SystemColors.Info
        Me.rtbx.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbx.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.rtbx.Location = New System.Drawing.Point(5, 271)
        Me.rtbx.Name = "rtbx"
        Me.rtbx.ReadOnly = True
        Me.rtbx.Size = New System.Drawing.Size(559, 188)
        Me.rtbx.TabIndex = 2
        Me.rtbx.Text = ""
        'ProgressBar6
        Me.ProgressBar6.Location = New System.Drawing.Point(134, 261)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(430, 1)
        Me.ProgressBar6.BackColor = System.Drawing.Color.Silver
        'Label5
        Me.Label5.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label5.Location = New System.Drawing.Point(5, 253)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(181, 18)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "XML structure view"
        'btnClear
        Me.btnClear.BackColor = System.Drawing.SystemColors.Window
        Me.btnClear.ButtonTipText = ""
        Me.btnClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClear.Image = Nothing
        Me.btnClear.ImageAlign = Button.ImageAligns.Left
        Me.btnClear.Location = New System.Drawing.Point(134, 478)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(88, 28)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "Clear"
        'frmScenario
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(572, 512)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnClear, Me.rtbx, Me.ProgressBar6, Me.Label5, Me.btnRefresh, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar4, Me.Panel2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScenario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XML Transformation Scenario"
        Me.Panel2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
