Partial Class frmOpenDB
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents rbOracle As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents rbODBC As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOk As Button
    Friend WithEvents btnHelp As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents chbSaveInfo As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txbxInitCtlg As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txbxConnStr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txbxPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txbxUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txbxExtProps As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenDB))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button1 = New Button
        Me.rbODBC = New System.Windows.Forms.RadioButton
        Me.rbSQLServer = New System.Windows.Forms.RadioButton
        Me.rbOracle = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chbSaveInfo = New System.Windows.Forms.CheckBox
        Me.ProgressBar4 = New System.Windows.Forms.Panel
        Me.btnHelp = New Button
        Me.btnCancel = New Button
        Me.btnOk = New Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txbxExtProps = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.txbxInitCtlg = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txbxConnStr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txbxPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txbxUserName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.rbODBC)
        Me.GroupBox1.Controls.Add(Me.rbSQLServer)
        Me.GroupBox1.Controls.Add(Me.rbOracle)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(247, 104)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Database Type"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Window
        Me.Button1.ButtonTipText = ""
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.Image = Nothing
        Me.Button1.ImageAlign = Button.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(121, 73)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(121, 21)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "ODBC Administrator"
        '
        'rbODBC
        '
        Me.rbODBC.Location = New System.Drawing.Point(8, 74)
        Me.rbODBC.Name = "rbODBC"
        Me.rbODBC.Size = New System.Drawing.Size(112, 17)
        Me.rbODBC.TabIndex = 2
        Me.rbODBC.Text = "ODBC connection"
        '
        'rbSQLServer
        '
        Me.rbSQLServer.Location = New System.Drawing.Point(8, 47)
        Me.rbSQLServer.Name = "rbSQLServer"
        Me.rbSQLServer.Size = New System.Drawing.Size(189, 18)
        Me.rbSQLServer.TabIndex = 1
        Me.rbSQLServer.Text = "MS SQL Server"
        '
        'rbOracle
        '
        Me.rbOracle.Location = New System.Drawing.Point(8, 20)
        Me.rbOracle.Name = "rbOracle"
        Me.rbOracle.Size = New System.Drawing.Size(189, 17)
        Me.rbOracle.TabIndex = 0
        Me.rbOracle.Text = "Oracle"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.chbSaveInfo)
        Me.Panel1.Controls.Add(Me.ProgressBar4)
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 498)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(299, 97)
        Me.Panel1.TabIndex = 3
        '
        'chbSaveInfo
        '
        Me.chbSaveInfo.Location = New System.Drawing.Point(89, 3)
        Me.chbSaveInfo.Name = "chbSaveInfo"
        Me.chbSaveInfo.Size = New System.Drawing.Size(137, 16)
        Me.chbSaveInfo.TabIndex = 0
        Me.chbSaveInfo.Text = "Save connection info"
        Me.chbSaveInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar4
        '
        Me.ProgressBar4.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar4.Location = New System.Drawing.Point(3, 21)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(289, 1)
        Me.ProgressBar4.TabIndex = 18
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Button.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(203, 28)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(85, 25)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Button.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(105, 28)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Button.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(7, 28)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(85, 25)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "In order to connect you must specify the Database type, User name, Password and D" & _
            "atabase host string."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txbxExtProps)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.RichTextBox1)
        Me.Panel2.Controls.Add(Me.txbxInitCtlg)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.txbxConnStr)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txbxPassword)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txbxUserName)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(3, 192)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(292, 224)
        Me.Panel2.TabIndex = 2
        '
        'txbxExtProps
        '
        Me.txbxExtProps.Location = New System.Drawing.Point(87, 121)
        Me.txbxExtProps.Name = "txbxExtProps"
        Me.txbxExtProps.Size = New System.Drawing.Size(200, 20)
        Me.txbxExtProps.TabIndex = 32
        Me.txbxExtProps.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 39)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Insert query:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(87, 121)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(200, 96)
        Me.RichTextBox1.TabIndex = 4
        Me.RichTextBox1.Text = ""
        '
        'txbxInitCtlg
        '
        Me.txbxInitCtlg.Location = New System.Drawing.Point(87, 94)
        Me.txbxInitCtlg.Name = "txbxInitCtlg"
        Me.txbxInitCtlg.Size = New System.Drawing.Size(200, 20)
        Me.txbxInitCtlg.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 95)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 18)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Initial Catalog:"
        '
        'txbxConnStr
        '
        Me.txbxConnStr.Location = New System.Drawing.Point(87, 66)
        Me.txbxConnStr.Name = "txbxConnStr"
        Me.txbxConnStr.Size = New System.Drawing.Size(200, 20)
        Me.txbxConnStr.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 16)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Database:"
        '
        'txbxPassword
        '
        Me.txbxPassword.Location = New System.Drawing.Point(87, 38)
        Me.txbxPassword.Name = "txbxPassword"
        Me.txbxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txbxPassword.Size = New System.Drawing.Size(200, 20)
        Me.txbxPassword.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 17)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Password:"
        '
        'txbxUserName
        '
        Me.txbxUserName.Location = New System.Drawing.Point(87, 10)
        Me.txbxUserName.Name = "txbxUserName"
        Me.txbxUserName.Size = New System.Drawing.Size(200, 20)
        Me.txbxUserName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 17)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "User Name:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 17)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Select DSN:"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(86, 111)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(200, 69)
        Me.ListBox1.TabIndex = 1
        '
        'frmOpenDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(299, 595)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect to  Database"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
