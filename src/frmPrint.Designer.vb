Partial Class frmPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPage As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txbTitle As System.Windows.Forms.TextBox
    Friend WithEvents chbBlWh As System.Windows.Forms.CheckBox
    Friend WithEvents chbTitle As System.Windows.Forms.CheckBox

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrint))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txbTitle = New System.Windows.Forms.TextBox
        Me.chbBlWh = New System.Windows.Forms.CheckBox
        Me.chbTitle = New System.Windows.Forms.CheckBox
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPage = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        'Panel1
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txbTitle)
        Me.Panel1.Controls.Add(Me.chbBlWh)
        Me.Panel1.Controls.Add(Me.chbTitle)
        Me.Panel1.Controls.Add(Me.btnPrint)
        Me.Panel1.Controls.Add(Me.btnPage)
        Me.Panel1.Controls.Add(Me.btnPreview)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(274, 128)
        Me.Panel1.TabIndex = 8
        'Label1
        Me.Label1.Location = New System.Drawing.Point(5, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Title:"
        'txbTitle
        Me.txbTitle.Location = New System.Drawing.Point(40, 30)
        Me.txbTitle.Name = "txbTitle"
        Me.txbTitle.Size = New System.Drawing.Size(224, 20)
        Me.txbTitle.TabIndex = 1
        'chbBlWh
        Me.chbBlWh.Location = New System.Drawing.Point(8, 60)
        Me.chbBlWh.Name = "chbBlWh"
        Me.chbBlWh.Size = New System.Drawing.Size(192, 16)
        Me.chbBlWh.TabIndex = 2
        Me.chbBlWh.Text = "Use 'Black and White' printing"
        'chbTitle
        Me.chbTitle.Location = New System.Drawing.Point(8, 5)
        Me.chbTitle.Name = "chbTitle"
        Me.chbTitle.Size = New System.Drawing.Size(160, 19)
        Me.chbTitle.TabIndex = 0
        Me.chbTitle.Text = "Print Title"
        'btnPrint
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Window
        Me.btnPrint.Location = New System.Drawing.Point(8, 85)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(60, 30)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = False
        'btnPage
        Me.btnPage.BackColor = System.Drawing.SystemColors.Window
        Me.btnPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPage.Location = New System.Drawing.Point(70, 85)
        Me.btnPage.Name = "btnPage"
        Me.btnPage.Size = New System.Drawing.Size(70, 30)
        Me.btnPage.TabIndex = 4
        Me.btnPage.Text = "Page Setup"
        Me.btnPage.UseVisualStyleBackColor = False
        'btnPreview
        Me.btnPreview.BackColor = System.Drawing.SystemColors.Window
        Me.btnPreview.Location = New System.Drawing.Point(142, 85)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(60, 30)
        Me.btnPreview.TabIndex = 5
        Me.btnPreview.Text = "Preview"
        Me.btnPreview.UseVisualStyleBackColor = False
        'btnClose
        Me.btnClose.BackColor = System.Drawing.SystemColors.Window
        Me.btnClose.Location = New System.Drawing.Point(204, 85)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(60, 30)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = False
        'frmPrint
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(274, 128)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
