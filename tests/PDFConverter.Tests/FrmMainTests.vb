Imports System.Reflection
Imports System.Windows.Forms

Public Class FrmMainTests

    Private Shared Function Run(ByVal form As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' Invokes a non-public instance method by name, so handlers can be run without the form
        ' being shown.
        Return form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    ''' <summary>
    ''' The setting sections a test may write, kept and put back in this order.
    ''' </summary>
    Private Shared ReadOnly sections() As String = {"Options", "Positions", "XSLSetup", "Find", "ConnectDB", "XMLtags"}

    ''' <summary>The user's settings, so that a test that saves its own can put them back.</summary>
    Friend Shared Function KeepSettings() As Object()
        ' The result lines up with sections by index; a section with no settings is kept as
        ' Nothing.
        Return sections.Select(Function(section) CObj(GetAllSettings("PDFConverter", section))).ToArray()
    End Function

    Friend Shared Sub RestoreSettings(ByVal kept As Object())
        For i As Integer = 0 To sections.Length - 1
            RestoreSection(sections(i), kept(i))
        Next
    End Sub

    ''' <summary>Puts a section back as kept: settings the test wrote and the user did not have go too.</summary>
    Friend Shared Sub RestoreSection(ByVal section As String, ByVal kept As String(,))
        ' The whole section is deleted first so keys written by the test go too; it is checked
        ' before deleting because DeleteSetting raises an error for a section that does not exist.
        If GetAllSettings("PDFConverter", section) IsNot Nothing Then DeleteSetting("PDFConverter", section)
        ' A section kept as Nothing gives an upper bound of -1, so nothing is written back.
        For row As Integer = 0 To If(kept Is Nothing, -1, kept.GetUpperBound(0))
            SaveSetting("PDFConverter", section, kept(row, 0), kept(row, 1))
        Next
    End Sub

    <Fact>
    Public Sub SettingsSavedOnCloseReadBackAtTheNextStart()
        Dim kept = KeepSettings()
        Try
            Dim first As New PDFConverter.frmMain
            ' LoadGlobVars reads the saved settings into the form before they are changed.
            Run(first, "LoadGlobVars")
            first.Width = 777
            first.Left = 123
            first.fontName = "Helvetica-Bold"
            ' The opposite of the first-row setting is used so the value differs from what was
            ' loaded.
            first.pdf_HeadersOnEachPage = Not first.pdf_FirstRowIsHeaders
            Dim headers As Boolean = first.pdf_HeadersOnEachPage
            ' The closing handler is called directly so the settings are saved without the form
            ' being shown or closed.
            Run(first, "frmMain_FormClosing", first, New FormClosingEventArgs(CloseReason.UserClosing, False))

            Dim second As New PDFConverter.frmMain
            Run(second, "LoadGlobVars")
            Assert.Equal(777, Field(second, "savedWidth"))
            Assert.Equal(123, Field(second, "savedLeft"))
            ' The saved font name "Helvetica-Bold" comes back as the enum value Helvetica_Bold.
            Assert.Equal(PDFConverter.pdfFont.Helvetica_Bold, second.pdf_font)
            Assert.Equal(headers, second.pdf_HeadersOnEachPage)
        Finally
            RestoreSettings(kept)
        End Try
    End Sub

    <Fact>
    Public Sub WithNoInstallationKeyTheProgramRunsUnregistered()
        ' The test needs a machine with no installation key saved.
        Assert.Equal("", GetSetting("PDFConverter", "Registration", "InstallKey"))
        Dim form As New PDFConverter.frmMain
        Run(form, "CheckLicence")
        Assert.True(Field(form, "blnNotRegistered"))
        Dim program As Assembly = form.GetType().Assembly
        Assert.True(program.GetType("PDFConverter.ᙂ").GetField("ᙀ").GetValue(Nothing))
        ' The LicenseData and gbl modules also carry the unregistered state after the check.
        Assert.True(program.GetType("PDFConverter.LicenseData").GetField("gblnNotRegistered").GetValue(Nothing))
        Assert.False(program.GetType("PDFConverter.gbl").GetField("IsLicensed").GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub AboutOpensFromTheHelpMenuAndOkClosesIt()
        Dim form As New PDFConverter.frmMain
        ' The menu item is a non-public property of the form, reached through reflection.
        CType(form.GetType().GetProperty("ToolStripMenuItem6", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form), ToolStripMenuItem).PerformClick()
        ' The About form is found among the open forms after the click returns, so it is shown
        ' without blocking.
        Dim about = Application.OpenForms.OfType(Of PDFConverter.frmAbout)().Single()
        about.Controls.OfType(Of Button)().Single().PerformClick()
        Assert.True(about.IsDisposed)
        form.Dispose()
    End Sub

    ''' <summary>Exit on the front screen closes the program, keeping the saved window position; the unregistered version shows the advert on the way out below second 45.</summary>
    <Fact>
    Public Sub ExitOnTheFrontScreenClosesTheProgram()
        Dim kept = KeepSettings()
        Dim form As New PDFConverter.frmMain
        ' The timer answers the front screen while Show blocks in it.
        Dim answer As New Timer With {.Interval = 100}
        Dim exitSecond As Integer = -1, advert As PDFConverter.frmAd = Nothing
        AddHandler answer.Tick, Sub()
                                    Dim front = Application.OpenForms.OfType(Of PDFConverter.frmFront)().FirstOrDefault()
                                    If front IsNot Nothing AndAlso exitSecond < 0 Then
                                        ' The second at which Exit is pressed decides whether the
                                        ' advert is expected.
                                        exitSecond = Now.Second
                                        front.Controls.OfType(Of Button)().First(Function(b) b.Text = "Exit").PerformClick()
                                    End If
                                    ' Any advert is closed and kept so its own seconds value can
                                    ' be checked.
                                    For Each ad In Application.OpenForms.OfType(Of PDFConverter.frmAd)().ToArray()
                                        advert = ad
                                        ad.Close()
                                    Next
                                End Sub
        Try
            ' A known position is saved so the test can see that exit leaves it alone.
            SaveSetting("PDFConverter", "Positions", "WindLeft", "100")
            answer.Start()
            form.Show()
            ' Show returns only after the program has closed, because the front screen runs inside
            ' it.
            Assert.True(form.IsDisposed)
            Assert.Equal("100", GetSetting("PDFConverter", "Positions", "WindLeft"))
            ' Exit pressed at second 30 must bring the advert, with Scnds between 0 and 44; with
            ' no advert, Exit must have been pressed from second 44 on.
            If advert Is Nothing Then Assert.InRange(exitSecond, 44, 59) Else Assert.InRange(advert.Scnds, 0, 44)
        Finally
            answer.Dispose()
            RestoreSettings(kept)
        End Try
    End Sub

End Class
