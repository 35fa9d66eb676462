Imports System.Windows.Forms
Imports PDFConverter

Public Class DialogFormsTests

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Turns a secure code part back into digits: a letter stands for its character code.</summary>
    Private Shared Function Digits(ByVal part As String) As String
        ' Letters become their character codes and every other character is kept, so "1c2" gives
        ' "1992" because c is 99.
        Return String.Concat(part.Select(Function(c) If(Char.IsLetter(c), CStr(AscW(c)), CStr(c))))
    End Function

    <Fact>
    Public Sub SecureCodeHoldsTheFirstFixedDrivesLetterSizeAndReversedSerial()
        ' Walks drive letters from A, one per drive the collection counts, and takes the first
        ' that is ready and fixed; the code the form builds is checked against that drive.
        Dim drives As Scripting.Drives = New Scripting.FileSystemObject().Drives
        Dim drive As Scripting.Drive = Enumerable.Range(0, drives.Count).Select(Function(i) drives.Item(Chr(65 + i))).First(Function(d) d.IsReady AndAlso d.DriveType = Scripting.DriveTypeConst.Fixed)
        ' frmNumber and curAppName are set before Show so the form has them when it builds the
        ' code on showing.
        Dim f As New frmSecureCode With {.curAppName = "PDF Converter", .frmNumber = "68072"}
        f.Show()
        Dim code As String = Find(f, "TextBox1").Text
        f.Close()
        ' The first character is the drive letter moved up by one, so drive C gives "D".
        Assert.Equal(Chr(Asc(drive.DriveLetter) + 1), code.Substring(0, 1))
        ' The rest of the code is two parts split at "d": the drive size first, then the serial
        ' number.
        Dim parts() As String = code.Substring(1).Split("d"c)
        Assert.Equal(CStr(drive.TotalSize), Digits(parts(0)))
        ' The serial is compared without sign and read backwards, so a serial of -1234 must appear
        ' as digits "4321".
        Assert.Equal(CStr(Math.Abs(drive.SerialNumber)), StrReverse(Digits(parts(1))))
    End Sub

    <Fact>
    Public Sub RegisterNagClosesWhenItsTimerRunsOut()
        Dim f As New frmRegister With {.curAppName = "PDF Converter", .frmNumber = "68072", .frmHeight = 1024}
        f.Show()
        Assert.False(Find(f, "btnSecureCode").Visible)
        ' The form's timer is reached through its private backing field, because the test must
        ' shorten the 90 second interval it checks first.
        Dim timer = CType(f.GetType().GetField("_Timer1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Timer)
        Assert.Equal(90000, timer.Interval)
        ' With a 10 ms interval the tick that closes the form comes almost at once, but ticks only
        ' arrive while messages are pumped, hence the DoEvents loop below with a 5 second limit.
        timer.Interval = 10
        Dim until As Date = Now.AddSeconds(5)
        While Not f.IsDisposed AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.True(f.IsDisposed)
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        ' The control is held as Object so PerformClick is late bound and works for any control
        ' that has it.
        Dim b As Object = Find(f, name)
        b.PerformClick()
    End Sub

    ''' <summary>Runs act with a recording hh.exe first on the PATH; returns the arguments it got.</summary>
    Private Shared Function HelpTopicsShownBy(ByVal count As Integer, ByVal act As Action) As String()
        ' A fresh directory per call, named with a GUID, so runs do not share the recorded topics
        ' file.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "hhtest" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' The fake hh.exe is a shell script that appends its first argument as one line to a
        ' topics file in the same directory.
        IO.File.WriteAllText(dir & "/hh.exe", "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & dir & "/topics""" & vbLf)
        ' The script must be executable before PATH lookup will run it.
        Process.Start("chmod", "+x " & dir & "/hh.exe").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' Prepending the directory with the ":" separator makes this hh.exe the one found first.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path)
        Try
            act()
            Dim until As Date = Now.AddSeconds(5)
            ' The viewer is started as a separate process, so the file is polled every 50 ms until
            ' it holds count lines or 5 seconds pass.
            While Now < until AndAlso (Not IO.File.Exists(dir & "/topics") OrElse IO.File.ReadAllLines(dir & "/topics").Length < count)
                Threading.Thread.Sleep(50)
            End While
            ' If the script never ran, an empty array is returned so the assertion fails with a
            ' comparison rather than an exception.
            Return If(IO.File.Exists(dir & "/topics"), IO.File.ReadAllLines(dir & "/topics"), New String() {})
        Finally
            ' PATH is put back even when act throws, so other tests run with the real search path.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Function

    <Fact>
    Public Sub HelpRunsTheHelpViewerWithTheTopic()
        Dim chm As String = AppDomain.CurrentDomain.BaseDirectory & "PDFConverterHelp.chm::"
        ' The named topic Options must open page 3.htm, and a topic given as a string opens the
        ' page of that name; both are prefixed with the help file path and "::".
        Assert.Equal({chm & "3.htm", chm & "FilterRecords.htm"}, HelpTopicsShownBy(2, Sub()
                                                                                        Call New HelpSystem().Activate(HelpSystem.HelpTopic.Options)
                                                                                        ' The pause lets the first viewer process write its
                                                                                        ' line before the second starts, keeping the order
                                                                                        ' the assertion expects.
                                                                                        Threading.Thread.Sleep(500)
                                                                                        Call New HelpSystem().Activate("FilterRecords")
                                                                                    End Sub))
    End Sub

    <Fact>
    Public Sub MicrosListIsSavedWithOneTickAndReadBack()
        Dim f As New frmMicros
        f.Show()
        Dim list = CType(Find(f, "chListBox"), CheckedListBox)
        ' Items use the "name | path" form, and a name may hold spaces.
        list.Items.Add("a.exe | /opt/a.exe")
        list.Items.Add("b c.exe | /opt/b c.exe")
        list.SetItemChecked(0, True)
        list.SelectedIndex = 1
        list.SetItemChecked(1, True)
        ' Button2 must open help page 22 and nothing else.
        Assert.Equal({chmTopic(22)}, HelpTopicsShownBy(1, Sub() Click(f, "Button2")))
        ' btnRun saves the list, which the new form reads back.
        Click(f, "btnRun")
        Try
            Dim again As New frmMicros
            again.Show()
            list = CType(Find(again, "chListBox"), CheckedListBox)
            ' Both items come back in their order, but only the item at index 1 is ticked, though
            ' both were ticked before saving.
            Assert.Equal({"a.exe | /opt/a.exe", "b c.exe | /opt/b c.exe"}, list.Items.Cast(Of String).ToArray())
            Assert.Equal({1}, list.CheckedIndices.Cast(Of Integer).ToArray())
            again.Close()
        Finally
            ' The saved section is removed even when an assertion fails, so the next run starts
            ' with an empty list.
            DeleteSetting("PDFConverter", "Micros")
        End Try
    End Sub

    ''' <summary>
    ''' For n = 22 this gives the base directory followed by "PDFConverterHelp.chm::22.htm".
    ''' </summary>
    Private Shared Function chmTopic(ByVal n As Integer) As String
        Return AppDomain.CurrentDomain.BaseDirectory & "PDFConverterHelp.chm::" & n & ".htm"
    End Function

    <Fact>
    Public Sub NewTableScriptIsReturnedAndOfferedAgain()
        ' The open database is an Oracle one.
        PDFConverter.ᙂ.ka = 0
        Dim f As New frmNewTable
        f.Show()
        Assert.Contains("Oracle", Find(f, "Label1").Text)
        Find(f, "rtxBox").Text = "CREATE TABLE T1 (ID INT)"
        ' OK sets frmReturn and hands the script back through NewTableScript.
        Click(f, "btnOk")
        Assert.True(f.frmReturn)
        Assert.Equal("CREATE TABLE T1 (ID INT)", f.NewTableScript)
        ' A new instance shows the last script again, so the script outlives the form that took
        ' it.
        Dim again As New frmNewTable
        again.Show()
        Assert.Equal("CREATE TABLE T1 (ID INT)", Find(again, "rtxBox").Text)
        again.Close()
    End Sub

    <Fact>
    Public Sub FilterDialogsBuildTheirExpressionFromTheFilterButton()
        Dim s As New frmFilterString
        s.Show()
        Find(s, "ComboBox1").Text = "contains"
        Find(s, "TextBox1").Text = "abc"
        Click(s, "btnFilter")
        ' A string filter is "#", a space, the operator, "^|^" and the value in single quotes.
        Assert.Equal("# contains^|^'abc'", s.Xpresn)
        ' The dialog hides on Filter rather than closing, so Xpresn is still readable.
        Assert.False(s.Visible)
        ' Reopened with a saved value, only the wrapping quotes are stripped.
        Dim again As New frmFilterString With {.Xpresn = "# =^|^'O'Brien'"}
        again.Show()
        Assert.Equal("O'Brien", Find(again, "TextBox1").Text)
        again.Close()

        Dim d As New frmFilterDate
        d.Show()
        Find(d, "ComboBox1").Text = ">="
        Find(d, "TextBox1").Text = "01/02/2024"
        ' Clear empties the operator box.
        Click(d, "btnClear")
        Assert.Equal("", Find(d, "ComboBox1").Text)
        Find(d, "ComboBox1").Text = ">="
        Find(d, "TextBox1").Text = "01/02/2024"
        Click(d, "btnFilter")
        ' A date filter has no "#" prefix but still quotes its value.
        Assert.Equal(">=^|^'01/02/2024'", d.Xpresn)

        Dim n As New frmFilterNumeric
        n.Show()
        Find(n, "ComboBox1").Text = ">"
        Find(n, "TextBox1").Text = "5"
        Find(n, "ComboBox2").Text = "<"
        Find(n, "TextBox2").Text = "9"
        Click(n, "btnFilter")
        ' Two numeric conditions are joined with "^and^", and numbers are not quoted.
        Assert.Equal(">^|^5^and^<^|^9", n.Xpresn)
    End Sub

    ''' <summary>A program-wide value of one of the program's modules.</summary>
    Private Shared Property Field(ByVal moduleName As String, ByVal name As String) As Object
        Get
            ' Module members are shared fields, so the value is read with Nothing as the instance;
            ' the module is looked up by name in the program's assembly.
            Return GetType(frmMicros).Assembly.GetType("PDFConverter." & moduleName).GetField(name).GetValue(Nothing)
        End Get
        Set(ByVal value As Object)
            GetType(frmMicros).Assembly.GetType("PDFConverter." & moduleName).GetField(name).SetValue(Nothing, value)
        End Set
    End Property

    <Fact>
    Public Sub XlsConvertModeSetsFastModeAndWhetherToAskAgain()
        Field("gbl", "fastMode") = False
        ' The start state is set explicitly because these fields are shared by every test in the
        ' process.
        Field("gbl", "showDialogOnXlsConvert") = True
        Dim f As New frmXlsConvertMode
        f.Show()
        CType(Find(f, "rbFastXls1"), RadioButton).Checked = True
        ' The label text changes as soon as the fast option is chosen.
        Assert.StartsWith("Fast conversion mode", Find(f, "lbl").Text)
        CType(Find(f, "chbDont"), CheckBox).Checked = True
        Click(f, "btnOk")
        ' OK writes both choices back to the shared fields.
        Assert.True(Field("gbl", "fastMode"))
        Assert.False(Field("gbl", "showDialogOnXlsConvert"))
        ' Cancel keeps the mode the dialog opened with.
        Field("gbl", "fastMode") = False
        Dim cancelled As New frmXlsConvertMode
        cancelled.Show()
        CType(Find(cancelled, "rbFastXls1"), RadioButton).Checked = True
        Click(cancelled, "btnCancel")
        Assert.False(Field("gbl", "fastMode"))
    End Sub

    ''' <summary>Closes the first modal window that opens; returns a function giving its caption.</summary>
    Private Shared Function CloseDialogWhenItOpens() As Func(Of String)
        Dim seen As String = Nothing
        ' The 50 ms timer ticks inside the modal dialog's own message loop, so it can close a
        ' dialog that blocks the click that opened it.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms
                                   ' Only the first modal window is handled: the timer stops
                                   ' before it is closed.
                                   If w.Modal Then t.Stop() : seen = w.Text : w.Close() : Return
                               Next
                           End Sub
        t.Start()
        ' The caption is read later through the closure, after the click that opened the dialog
        ' has returned.
        Return Function() seen
    End Function

    <Fact>
    Public Sub OpenDatabaseWithAWrongConnectionShowsTheErrorAndKeepsTheLastValues()
        Field("gbl", "SaveConn") = True
        Field("gbl", "DatabaseType") = 0
        Field("gbl", "LastUsername") = "SCOTT"
        Dim f As New frmOpenDB
        f.Show()
        ' With SaveConn on, the user name box starts with the last saved name.
        Assert.Equal("SCOTT", Find(f, "txbxUserName").Text)
        CType(Find(f, "rbSQLServer"), RadioButton).Checked = True
        ' Choosing SQL Server updates DatabaseType at once, before OK is pressed.
        Assert.Equal(1, Field("gbl", "DatabaseType"))
        Find(f, "txbxUserName").Text = "sa"
        Find(f, "txbxConnStr").Text = "no-such-server"
        Dim shown = CloseDialogWhenItOpens()
        Click(f, "btnOk")
        ' A server that cannot be reached makes OK show an error box with this caption.
        Assert.Equal("Connection Error", shown())
        Assert.False(f.ReturnCode)
        ' After the failed connection the user name box holds the last saved name again rather
        ' than what was typed.
        Assert.Equal("SCOTT", Find(f, "txbxUserName").Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub PrintDialogShowsRegisterWhenUnregisteredElseReturnsTheChosenButton()
        Dim f As New frmPrint With {.Title = "People"}
        f.Show()
        ' The closer is armed before the click because Preview opens its dialog modally.
        Dim shown = CloseDialogWhenItOpens()
        Click(f, "btnPreview")
        ' With the demo flag on, Preview shows the register box and leaves Result at 0.
        Assert.Equal("Please Register", shown())
        Assert.Equal(0, f.Result)

        Field("LicenseData", "usingDemo") = False
        Try
            f = New frmPrint With {.Title = "People"}
            f.Show()
            Assert.Equal("People", Find(f, "txbTitle").Text)
            CType(Find(f, "chbBlWh"), CheckBox).Checked = False
            Find(f, "txbTitle").Text = "All people"
            Click(f, "btnPreview")
            ' With the demo flag off, Preview returns 3 and the edited title comes back through
            ' Title.
            Assert.Equal(3, f.Result)
            Assert.Equal("All people", f.Title)
            ' An unticked black and white box is saved as "0".
            Assert.Equal("0", GetSetting("PDFConverter", "PrinterOptions", "bBlackWhite"))
        Finally
            Field("LicenseData", "usingDemo") = True
            DeleteSetting("PDFConverter", "PrinterOptions")
        End Try
    End Sub

    <Fact>
    Public Sub TransXTableSettingsReplaceTheTablesRowsInSets()
        ' The trailing separator is needed because the path is joined to file names by plain
        ' concatenation.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "transx" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(dir)
        ' The file shipped beside the tests is copied under the name TableSet.mdb and used as the
        ' database the form opens.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessXML.dll"), dir & "TableSet.mdb")
        ' The OleDb types are resolved by name through the program's assembly and built late bound
        ' with the given arguments.
        Dim stub = Function(name As String, args As Object()) Activator.CreateInstance(GetType(frmMicros).Assembly.GetType("System.Data.OleDb." & name), args)
        Dim cn As Object = stub("OleDbConnection", {"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "TableSet.mdb"})
        cn.Open()
        ' Sets holds one old row for src.mdb and People, TempSet holds the row the form edits, and
        ' DataTypes lists "number" then "string" for the type choice.
        For Each command As String In {"Create table Sets (fileName text, tableName text, ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)",
                         "Create table DataTypes (Type text)", "Insert into DataTypes values ('number')", "Insert into DataTypes values ('string')",
                         "Create table Virtual (Virtual text)", "Insert into Virtual values ('Yes')",
                         "Create table TempSet (ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)",
                         "Insert into TempSet values ('ID', 'number', '', '', '', 1, '')",
                         "Insert into Sets values ('src.mdb', 'People', 'Old', 'number', '', '', '', 2, '')"}
            stub("OleDbCommand", {command, cn}).ExecuteNonQuery()
        Next
        cn.Close()
        ' These globals point the form at the temporary database and at the file and table whose
        ' rows it edits.
        Field("gbl", "strPgPath") = dir
        Field("gbl", "strFileName") = "src.mdb"
        Field("gbl", "strTableName") = "People"

        Dim f As New frmTransXSetTbl
        f.Show()
        Dim grid = CType(Find(f, "DataGrid1"), DataGrid)
        grid.Focus()
        ' Row 0, column 1 is the Type cell, whose visible combo box lists the DataTypes rows, so
        ' index 1 is "string".
        grid.CurrentCell = New DataGridCell(0, 1)
        grid.Controls.OfType(Of ComboBox)().Single(Function(c) c.Visible).SelectedIndex = 1
        ' Moving to another cell commits the edit before OK.
        grid.CurrentCell = New DataGridCell(0, 0)
        Click(f, "btnOk")

        cn.Open()
        Dim rows As New DataTable
        stub("OleDbDataAdapter", {"Select fileName, tableName, ColumnName, Type, LookUpKey from Sets", cn}).Fill(rows)
        cn.Close()
        ' The old "Old" row is gone and only the edited row remains, so OK replaces the set for
        ' that file and table; the double 1 prints as "1".
        Assert.Equal({"src.mdb|People|ID|string|1"}, rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
    End Sub

End Class
