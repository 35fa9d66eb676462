Imports System.Reflection
Imports System.Windows.Forms

Public Class SavePdfTests

    ''' <summary>
    ''' Reads a property of the form by name, public or not; the form's controls are fetched through
    ''' it.
    ''' </summary>
    Private Shared Function Member(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    Private Shared Sub Run(ByVal form As Object, ByVal name As String, ParamArray args() As Object)
        ' Invokes a non-public instance method of the form, such as an event handler, with the
        ' given arguments.
        form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Sub

    <Fact>
    Public Sub SavePdfWritesTheShownTableWithThePaneSettingsAndDefaultsRestoreThem()
        ' The form stores its options in the PDFConverter Options section, so the section is kept
        ' here and put back in Finally.
        Dim kept = GetAllSettings("PDFConverter", "Options")
        ' A GUID in the name gives each run its own output file.
        Dim pdf As String = IO.Path.Combine(IO.Path.GetTempPath(), "savepdf" & Guid.NewGuid().ToString("N") & ".pdf")
        Try
            Dim form As New PDFConverter.frmMain
            Run(form, "LoadGlobVars")
            ' In Courier the widest text of a column, "apple", once lost its last letter to rounding.
            form.fontName = "Courier"
            ' ShowPdfSettings fills the pane from the loaded values, so LoadGlobVars has to run
            ' first.
            Run(form, "ShowPdfSettings")
            ' The margin's arrows move the margin Save uses from the shown one.
            Dim iTop As Integer = form.pdf_pageMarginTop
            CType(Member(form, "nudTop"), NumericUpDown).UpButton()
            Assert.Equal(iTop + 1, form.pdf_pageMarginTop)
            Dim table As New DataTable("People")
            For Each c In {"Id", "Name", "City", "Amount"}
                table.Columns.Add(c)
            Next
            For i As Integer = 1 To 120
                table.Rows.Add(i, "Name " & i, "City " & i, If(i = 7, "apple", CStr(i)))
            Next
            CType(Member(form, "DataGridView1"), DataGridView).DataSource = table
            ' strFileName is a shared field of gbl, so Nothing is passed as the target object.
            form.GetType().Assembly.GetType("PDFConverter.gbl").GetField("strFileName").SetValue(Nothing, "/tmp/people.csv")
            CType(Member(form, "tbxTitle"), TextBox).Text = "People list"
            CType(Member(form, "chbLandscape"), CheckBox).Checked = True
            CType(Member(form, "chbOpenPDF"), CheckBox).Checked = False
            CType(Member(form, "txbxOut"), TextBox).Text = pdf
            ' This menu handler saves the shown table to the path in txbxOut with the pane's
            ' settings, including the title and landscape set above.
            Run(form, "ToolStripMenuItem8_Click", Nothing, EventArgs.Empty)

            Dim text As String = IO.File.ReadAllText(pdf, System.Text.Encoding.GetEncoding(1252))
            Assert.StartsWith("%PDF", text)
            Assert.Contains("(People list)", text)
            Assert.Contains("(Name 120)", text)
            Assert.Contains("(apple)", text)
            ' More than one page object shows that the 120 rows were split over pages.
            Assert.True(System.Text.RegularExpressions.Regex.Matches(text, "/Type\s*/Page\b").Count > 1)

            ' The defaults button has to reset both the stored setting and the pane's controls
            ' that show it.
            Run(form, "btnPDFdefault_Click", Nothing, EventArgs.Empty)
            Assert.False(form.pdf_Landscape)
            Assert.Equal("", CType(Member(form, "tbxTitle"), TextBox).Text)
            Assert.False(CType(Member(form, "chbLandscape"), CheckBox).Checked)
        Finally
            IO.File.Delete(pdf)
            FrmMainTests.RestoreSection("Options", kept)
        End Try
    End Sub

End Class
