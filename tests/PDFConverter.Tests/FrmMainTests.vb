Imports System.Reflection
Imports System.Windows.Forms

Public Class FrmMainTests

    Private Shared Function Run(ByVal form As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    Private Shared ReadOnly sections() As String = {"Options", "Positions", "XSLSetup", "Find", "ConnectDB", "XMLtags"}

    ''' <summary>The user's settings, so that a test that saves its own can put them back.</summary>
    Friend Shared Function KeepSettings() As Object()
        Return sections.Select(Function(section) CObj(GetAllSettings("PDFConverter", section))).ToArray()
    End Function

    Friend Shared Sub RestoreSettings(ByVal kept As Object())
        For i As Integer = 0 To sections.Length - 1
            If kept(i) IsNot Nothing Then
                For row As Integer = 0 To kept(i).GetUpperBound(0)
                    SaveSetting("PDFConverter", sections(i), kept(i)(row, 0), kept(i)(row, 1))
                Next
            End If
        Next
    End Sub

    <Fact>
    Public Sub SettingsSavedOnCloseReadBackAtTheNextStart()
        Dim kept = KeepSettings()
        Try
            Dim first As New PDFConverter.frmMain
            Run(first, "LoadGlobVars")
            first.Width = 777
            first.Left = 123
            first.fontName = "Helvetica-Bold"
            first.pdf_HeadersOnEachPage = Not first.pdf_FirstRowIsHeaders
            Dim headers As Boolean = first.pdf_HeadersOnEachPage
            Run(first, "frmMain_FormClosing", first, New FormClosingEventArgs(CloseReason.UserClosing, False))

            Dim second As New PDFConverter.frmMain
            Run(second, "LoadGlobVars")
            Assert.Equal(777, Field(second, "savedWidth"))
            Assert.Equal(123, Field(second, "savedLeft"))
            Assert.Equal(PDFConverter.pdfFont.Helvetica_Bold, second.pdf_font)
            Assert.Equal(headers, second.pdf_HeadersOnEachPage)
        Finally
            RestoreSettings(kept)
        End Try
    End Sub

    <Fact>
    Public Sub WithNoInstallationKeyTheProgramRunsUnregistered()
        Assert.Equal("", GetSetting("PDFConverter", "Registration", "InstallKey"))
        Dim form As New PDFConverter.frmMain
        Run(form, "CheckLicence")
        Assert.True(Field(form, "blnNotRegistered"))
        Dim program As Assembly = form.GetType().Assembly
        Assert.True(program.GetType("PDFConverter.ᙂ").GetField("ᙀ").GetValue(Nothing))
        Assert.True(program.GetType("PDFConverter.LicenseData").GetField("gblnNotRegistered").GetValue(Nothing))
        Assert.False(program.GetType("PDFConverter.gbl").GetField("IsLicensed").GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub ExitOnTheFrontScreenClosesTheProgram()
        Dim kept = KeepSettings()
        Dim form As New PDFConverter.frmMain
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim front = Application.OpenForms.OfType(Of PDFConverter.frmFront)().FirstOrDefault()
                                    If front IsNot Nothing Then
                                        answer.Stop()
                                        front.Controls.OfType(Of Button)().First(Function(b) b.Text = "E&xit").PerformClick()
                                    End If
                                End Sub
        Try
            answer.Start()
            form.Show()
            Assert.True(form.IsDisposed)
        Finally
            answer.Dispose()
            RestoreSettings(kept)
        End Try
    End Sub

End Class
