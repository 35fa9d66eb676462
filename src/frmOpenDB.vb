' Collects connection details for one of three database kinds, coded in the shared DatabaseType as
' 0, 1 or 3. It lays out the form for the chosen kind and tests the connection when OK is pressed.
' Kinds 0 and 1 build an OleDb connection string, then open and close it as a test. Kind 3 runs a
' helper executable from the application folder with the chosen DSN and table or query, and counts
' as success only if TEMP.csv then exists there. On success the entered values go back into the
' shared Last* settings and ReturnCode becomes True before the form closes, so callers read
' ReturnCode afterwards.
Imports System.Data.OleDb

Public Class frmOpenDB
    ''' <summary>
    ''' Stays False unless btnOk_Click reaches its success path; Cancel, validation failures and
    ''' connection errors all leave it False.
    ''' </summary>
    Public ReturnCode As Boolean = False
    ''' <summary>
    ''' Set after the ODBC administrator is launched, so the next time the DSN list gets focus it is
    ''' re-read and picks up any DSN added meanwhile.
    ''' </summary>
    Private selectDSN As Boolean = False

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Setting the radio buttons here can fire their CheckedChanged handlers, which change the
    ''' layout as well; the explicit sizing at the end of this method runs last and decides the
    ''' final layout.
    ''' </summary>
    Private Sub frmOpenDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Connecting
        rbOracle.Checked = (DatabaseType = 0)
        rbSQLServer.Checked = (DatabaseType = 1)
        rbODBC.Checked = (DatabaseType = 3)
        txbxInitCtlg.Enabled = (DatabaseType > 0)
        Label5.Enabled = (DatabaseType > 0)
        txbxInitCtlg.Visible = (Not DatabaseType = 3)
        chbSaveInfo.Checked = SaveConn

        ' With saving off, every remembered value is blanked and LastSelectedTable becomes -1, so
        ' FillDSN will not preselect any DSN.
        If SaveConn = False Then
            LastUsername = ""
            LastPassword = ""
            LastConnectionString = ""
            LastInitialCatalog = ""
            LastSelectedTable = -1
            LastStrProperties = ""
            LastExtProperties = ""
        End If

        txbxUserName.Text = LastUsername
        txbxPassword.Text = LastPassword
        txbxConnStr.Text = LastConnectionString
        txbxInitCtlg.Text = LastInitialCatalog
        RichTextBox1.Text = LastStrProperties
        txbxExtProps.Text = LastExtProperties

        Button1.Enabled = (DatabaseType = 3)
        Label6.Visible = (DatabaseType = 3) Or (DatabaseType = 1)
        Label7.Visible = (DatabaseType = 3)


        RichTextBox1.Top = txbxInitCtlg.Top

        RichTextBox1.Visible = (DatabaseType = 3)
        txbxExtProps.Visible = (DatabaseType = 1)
        ListBox1.Visible = (DatabaseType = 3)

        Label4.Text = IIf(DatabaseType = 3, "Table Name", "Database")
        ' Panel2 starts 5 pixels below GroupBox1, plus the list box height in ODBC mode to leave
        ' room for ListBox1. Its height covers the query box (ODBC), the catalog box plus the
        ' extended-properties box and 5 spacing (kind 1), or just the catalog box (kind 0).
        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5 + IIf(DatabaseType = 3, ListBox1.Height, 0)
        Panel2.Height = txbxInitCtlg.Top + IIf(DatabaseType = 3, RichTextBox1.Height, txbxInitCtlg.Height + IIf(DatabaseType = 1, txbxExtProps.Height + 5, 0)) + 5
        ' The form height adds Panel2 and Panel1 to the border, frame, 3D border and caption
        ' heights from SystemInformation, so the window fits its panels; each radio handler
        ' repeats this formula.
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + System.Windows.Forms.SystemInformation.BorderSize.Height + _
        System.Windows.Forms.SystemInformation.FrameBorderSize.Height + System.Windows.Forms.SystemInformation.Border3DSize.Height + _
        System.Windows.Forms.SystemInformation.CaptionHeight
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim CurrentDirectory As String
        Dim versionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
        ' Removes the executable's file name, trying the original file name from version info as
        ' written and then upper-cased. The trailing backslash is kept, so file names can be
        ' appended directly; for example C:\App\Tool.exe becomes C:\App\.
        CurrentDirectory = Replace(Replace(Application.ExecutablePath, versionInfo.OriginalFilename, ""), UCase(versionInfo.OriginalFilename), "")
        Dim oraclefile1 As String
        Dim sqlserverfile1 As String
        sqlserverfile1 = CurrentDirectory & "TEMP.csv"
        oraclefile1 = CurrentDirectory & "SystemXML.exe"

        ' Stays Nothing in ODBC mode, where no OleDb connection is opened.
        Dim connectionstring As String = Nothing

        If DatabaseType = 0 Then
            ' Kind 0 uses the MSDAORA provider, with the connection field as Data Source; the
            ' initial catalog field plays no part.
            connectionstring = "Provider=MSDAORA; " & _
                "Data Source=" & txbxConnStr.Text & "; User ID=" & txbxUserName.Text & "; Password=" & txbxPassword.Text & ";"

        ElseIf DatabaseType = 1 Then
            ' Kind 1: the connection field is the server, the catalog field the database, and the
            ' extended properties are wrapped in single quotes inside the string.
            connectionstring = "Provider=SQLOLEDB.1;Password=" & txbxPassword.Text & _
                 ";Persist Security Info=True;User ID=" & _
                txbxUserName.Text & ";Initial Catalog=" & txbxInitCtlg.Text & _
                 ";Data Source=" & txbxConnStr.Text & ";Extended Properties='" & txbxExtProps.Text & "';"

        ElseIf DatabaseType = 3 Then
            ' ODBC checks run before the wait caption appears. The helper executable must exist,
            ' any old TEMP.csv is deleted so a leftover file cannot pass as success, a DSN must be
            ' selected, and a table name or a query must be given.
            Try
                If Not Dir(oraclefile1, FileAttribute.Normal) = "" Then
                    Try
                        ' Kill throws when the file is absent, and the empty catch lets the method
                        ' continue.
                        Kill(sqlserverfile1)
                    Catch ex As Exception
                    End Try
                    Dim odbcname As String
                    Try
                        ' With nothing selected, SelectedItem is Nothing and ToString throws,
                        ' which the catch turns into a prompt.
                        odbcname = ListBox1.SelectedItem.ToString()
                    Catch ex4 As Exception
                        MessageBox.Show("Please select a DSN (Data Source Name).", "ODBC Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End Try

                    If (txbxConnStr.Text = "" And RichTextBox1.Text = "") Then
                        MessageBox.Show("'Table Name' and 'Insert query' fields are empty both!" & vbLf & " Please insert Table Name or SQL SELECT statement.", "ODBC Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                Else
                    MessageBox.Show("Cannot run ODBC connection", "ODBC Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Catch ex1 As Exception
                MessageBox.Show("Cannot run ODBC connection", "ODBC Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If


        ' Keeps the original caption so the error path can put it back.
        Dim BufCaption As String = Label1.Text
        Label1.Text = "DATABASE OPENNING. PLEASE WAIT..."
        Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label1.BackColor = System.Drawing.SystemColors.ActiveCaption
        ' Forces a repaint before the blocking connection test or helper run; without it the
        ' message would only appear after the handler returns.
        Label1.Refresh()

        Try
            If DatabaseType = 3 Then
                DatabaseType = 3
                ' Each value becomes one space-separated argument on the helper's command line.
                ' Spaces are replaced by a token and empty values by a marker, so argument
                ' positions stay fixed: a DSN "My Data" is passed as My$@!Data and an empty user
                ' name as _$empty$_.
                Dim TempDSN As String = Replace(ListBox1.SelectedItem.ToString, " ", "$@!")
                Dim TempUS As String = IIf(txbxUserName.Text = "", "_$empty$_", Replace(txbxUserName.Text, " ", "$@!"))
                Dim TempPS As String = IIf(txbxPassword.Text = "", "_$empty$_", Replace(txbxPassword.Text, " ", "$@!"))
                Dim TempDB As String = IIf(txbxConnStr.Text = "", "_$empty$_", Replace(txbxConnStr.Text, " ", "$@!"))
                Dim TempTBLORQR As String = IIf(RichTextBox1.Text = "", "_$empty$_", Replace(RichTextBox1.Text, " ", "$@!"))
                ' Drops the trailing backslash and replaces spaces with * to make the folder the
                ' final argument.
                Dim CurrentDirectoryWithoutslash As String = Replace(Mid(CurrentDirectory, 1, Len(CurrentDirectory) - 1), " ", "*")
                ' Runs the helper hidden and waits for it to exit, for at most 1000000
                ' milliseconds.
                Shell(oraclefile1 & " " & TempDSN & " " & TempUS & " " & TempPS & " " & TempDB & " " & TempTBLORQR & " " & CurrentDirectoryWithoutslash, AppWinStyle.Hide, True, 1000000)

                ' The ODBC result is judged only by whether TEMP.csv now exists; the
                ' NotEnoughMemory flag picks which of the two messages is shown.
                If Dir(sqlserverfile1, FileAttribute.Normal) = "" Then
                    MessageBox.Show(IIf(NotEnoughMemory, "Memory is full. Please close PDF Converter and run again.", "You have inserted wrong ODBC info."), "ODBC Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub

                End If
            Else
                'Connecting
                Dim conn As OleDbConnection = New OleDbConnection(connectionstring)
                ' Opening and then closing at once serves as the test; any failure throws into the
                ' catch below.
                conn.Open()
                conn.Close()
                ' DatabaseType is set again from the radio buttons: 0 if Oracle is checked,
                ' otherwise 1.
                DatabaseType = IIf(rbOracle.Checked, 0, 1)
            End If
            SaveConn = chbSaveInfo.Checked

            ' Only for kind 0 is the user name stored upper-cased.
            LastUsername = IIf(DatabaseType = 0, UCase(txbxUserName.Text), txbxUserName.Text)
            LastPassword = txbxPassword.Text
            LastConnectionString = txbxConnStr.Text
            LastInitialCatalog = txbxInitCtlg.Text
            ' Stores the DSN list index, which FillDSN restores as the selection next time.
            LastSelectedTable = ListBox1.SelectedIndex
            LastStrProperties = RichTextBox1.Text
            LastExtProperties = Trim(txbxExtProps.Text)
            ' Set before Close so the caller sees True once the form has closed.
            ReturnCode = True
            Me.Close()
        Catch ex As Exception
            ' Restores the caption and colours and resets the main text fields to the last saved
            ' values, then shows the exception text with the empty BufStr appended.
            Dim BufStr As String = ""
            Label1.Text = BufCaption
            Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
            Label1.BackColor = System.Drawing.SystemColors.Control
            txbxUserName.Text = LastUsername
            txbxPassword.Text = LastPassword
            txbxConnStr.Text = LastConnectionString
            txbxInitCtlg.Text = LastInitialCatalog
            Me.Refresh()
            MessageBox.Show(ex.Message & BufStr, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens help topic 9.
        Dim iHelpSystem As New HelpSystem
        iHelpSystem.Activate(9)
    End Sub

    ''' <summary>
    ''' Enter, Escape and F1 press OK, Cancel and Help. The same mapping is repeated for each input
    ''' control below.
    ''' </summary>
    Private Sub rbOracle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbOracle.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub rbSQLServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbSQLServer.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxUserName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxUserName.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxPassword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxPassword.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxConnStr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxConnStr.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub txbxInitCtlg_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxInitCtlg.KeyDown
        If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub


    ''' <summary>
    ''' DatabaseType changes only when this button becomes checked, since CheckedChanged also fires
    ''' on uncheck. The catalog field is disabled, every ODBC and extended-properties control is
    ''' hidden, and the form shrinks to the catalog row.
    ''' </summary>
    Private Sub rbOracle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOracle.CheckedChanged
        DatabaseType = IIf(rbOracle.Checked, 0, DatabaseType)
        txbxInitCtlg.Enabled = Not rbOracle.Checked
        Label5.Enabled = Not rbOracle.Checked
        Label5.Text = "Initial Catalog"
        txbxConnStr.Enabled = True
        txbxInitCtlg.Visible = True
        Button1.Enabled = False
        Label6.Visible = False
        Label7.Visible = False
        RichTextBox1.Visible = False
        txbxExtProps.Visible = False
        ListBox1.Visible = False
        Label4.Text = "Database"
        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
        Panel2.Height = txbxInitCtlg.Top + txbxInitCtlg.Height + 5
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + System.Windows.Forms.SystemInformation.BorderSize.Height + _
         System.Windows.Forms.SystemInformation.FrameBorderSize.Height + System.Windows.Forms.SystemInformation.Border3DSize.Height + _
         System.Windows.Forms.SystemInformation.CaptionHeight

    End Sub

    ''' <summary>
    ''' DatabaseType is set to 1 only on check. Label6 becomes the caption for the visible
    ''' extended-properties box, and Panel2 ends 5 pixels below that box.
    ''' </summary>
    Private Sub rbSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSQLServer.CheckedChanged
        DatabaseType = IIf(rbSQLServer.Checked, 1, DatabaseType)
        txbxInitCtlg.Enabled = rbSQLServer.Checked
        Label5.Enabled = rbSQLServer.Checked
        Label5.Text = "Initial Catalog"
        txbxConnStr.Enabled = True
        txbxInitCtlg.Visible = True
        Button1.Enabled = False
        Label6.Visible = True
        Label7.Visible = False
        RichTextBox1.Visible = False
        txbxExtProps.Visible = True
        ListBox1.Visible = False
        Label4.Text = "Database"
        Label6.Text = "Extended Properties:"
        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
        Panel2.Height = txbxExtProps.Top + txbxExtProps.Height + 5
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + System.Windows.Forms.SystemInformation.BorderSize.Height + _
        System.Windows.Forms.SystemInformation.FrameBorderSize.Height + System.Windows.Forms.SystemInformation.Border3DSize.Height + _
        System.Windows.Forms.SystemInformation.CaptionHeight
    End Sub

    ''' <summary>
    ''' Starts odbcad32.exe from the system folder without waiting, then flags the DSN list for a
    ''' reload on its next focus; launch failures are ignored.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim ODBCpathFiles As String = Environment.GetFolderPath(Environment.SpecialFolder.System) + "\" + "odbcad32.exe"
            '1 Activates and displays a window. It is restored to its original size and position if it is minimized or maximized.
            Shell(ODBCpathFiles, AppWinStyle.NormalFocus, False, -1)
            selectDSN = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Label5 turns into an "OR" between the table name and the query box, the catalog box is
    ''' hidden, and the DSN list is refilled from ODBC.INI.
    ''' </summary>
    Private Sub rbODBC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbODBC.CheckedChanged
        Button1.Enabled = True
        Label6.Visible = True
        Label7.Visible = True
        RichTextBox1.Visible = True
        txbxExtProps.Visible = False
        ListBox1.Visible = True
        Label4.Text = "Table Name"
        Label6.Text = "Insert query:"

        Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5 + ListBox1.Height
        Panel2.Height = txbxInitCtlg.Top + RichTextBox1.Height + 5
        Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + System.Windows.Forms.SystemInformation.BorderSize.Height + _
        System.Windows.Forms.SystemInformation.FrameBorderSize.Height + System.Windows.Forms.SystemInformation.Border3DSize.Height + _
        System.Windows.Forms.SystemInformation.CaptionHeight
        DatabaseType = IIf(rbODBC.Checked, 3, DatabaseType)
        txbxInitCtlg.Visible = False
        Label5.Text = "OR"
        FillDSN()
    End Sub

    ''' <summary>
    ''' Keeps Panel2 flush left and as wide as the form minus two border widths.
    ''' </summary>
    Private Sub frmOpenDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Panel2.Left = 0
        Panel2.Width = Me.Width - System.Windows.Forms.SystemInformation.BorderSize.Width * 2
    End Sub

    ''' <summary>
    ''' Reads the whole ODBC.INI as one string and lists the name in every bracketed section header
    ''' except the first, which is skipped. For example, text with headers [A], [B] and [C] yields B
    ''' and C. Any error leaves the list as filled so far.
    ''' </summary>
    Private Sub FillDSN()
        Dim fPos As Integer
        Dim sPos As Integer
        Dim ePos As Integer
        Dim firstName As Boolean
        Dim fileN As Integer
        Dim IniFile As String
        Try
            ' Retrieve the Windows System directory.
            Dim systemDir As String = System.Environment.SystemDirectory
            ' Keeps everything up to and including the last backslash, so the file is looked up in
            ' the parent of the system directory, for example C:\Windows\System32 gives
            ' C:\Windows\ODBC.INI.
            fPos = InStrRev(systemDir, "\")
            systemDir = Mid(systemDir, 1, fPos) & "ODBC.INI"

            ListBox1.Items.Clear()
            If Dir$(systemDir) <> vbNullString Then
                fileN = FreeFile()
                ' open the first File for binary input.
                FileOpen(fileN, systemDir, OpenMode.Binary)

                ' get data into a string variable.
                IniFile = New String(" "c, CInt(FileLen(systemDir)))
                FileGet(fileN, IniFile)
                FileClose(fileN)

                firstName = False
                While True
                    sPos = InStr(IniFile, "[")
                    If sPos > 0 Then
                        ePos = InStr(IniFile, "]")
                        If ePos > 0 Then
                            If firstName = True Then ListBox1.Items.Add(Mid(IniFile, sPos + 1, ePos - sPos - 1))
                            ' Discards everything up to this header's closing bracket, so the next
                            ' search finds the following header; the loop ends once no "[" or "]"
                            ' is left.
                            IniFile = Trim(Mid(IniFile, ePos + 1))
                            firstName = True
                        Else
                            Exit While
                        End If
                    Else
                        Exit While
                    End If
                End While

                ' Restores the previous selection; an index past the end of the list raises an
                ' exception, which the empty catch absorbs.
                If LastSelectedTable > -1 Then ListBox1.SelectedIndex = LastSelectedTable
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reloads only once after the administrator has been launched, then clears the flag.
    ''' </summary>
    Private Sub ListBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Enter
        If selectDSN Then
            FillDSN()
            ListBox1.Refresh()
            selectDSN = False
        End If
    End Sub

    ''' <summary>
    ''' In ODBC mode the table name and query fields exclude each other: text in one disables the
    ''' other until it is emptied again.
    ''' </summary>
    Private Sub txbxConnStr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbxConnStr.TextChanged
        If DatabaseType = 3 Then
            RichTextBox1.Enabled = (txbxConnStr.Text = "")
        End If
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        If DatabaseType = 3 Then
            txbxConnStr.Enabled = (RichTextBox1.Text = "")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the current selection into LastDSN right away, whether or not OK is pressed later.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            LastDSN = ListBox1.SelectedItem
        Catch ex As Exception
        End Try
    End Sub
End Class
