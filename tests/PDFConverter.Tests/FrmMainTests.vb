Imports System.Reflection
Imports System.Windows.Forms

Public Class FrmMainTests

    Private Shared Function Run(ByVal form As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    Private Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    <Fact>
    Public Sub SettingsSavedOnCloseReadBackAtTheNextStart()
        Dim keys As String(,) = {{"Positions", "frmWidth"}, {"Positions", "WindLeft"}, {"Options", "fontName"}, {"Options", "pdf_HeadersOnEachPage"}}
        Dim kept(3) As String
        For i As Integer = 0 To 3
            kept(i) = GetSetting("PDFConverter", keys(i, 0), keys(i, 1))
        Next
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
            For i As Integer = 0 To 3
                If kept(i) <> "" Then SaveSetting("PDFConverter", keys(i, 0), keys(i, 1), kept(i))
            Next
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

End Class
