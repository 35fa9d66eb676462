''' <summary>
''' A window that hosts the XML editor control and does the host's part: the control's New, Open,
''' Save and Print buttons look for these public methods on the control's parents.
''' </summary>
Public Class HostForm
    Inherits Form

    Private ReadOnly pages As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly editor As PDFConverter.ᡂ
    Private fileName As String = ""

    Public Sub New(ByVal args() As String)
        Text = "XML Editor Example"
        ClientSize = New Size(1000, 640)
        ' The control gives its schema tree the width saved under this setting; the first time,
        ' one wide enough for the schema toolbar.
        If GetSetting("XMLView", "Positions", "pnlLWidth") = "" Then SaveSetting("XMLView", "Positions", "pnlLWidth", "320")
        editor = New PDFConverter.ᡂ With {.Dock = DockStyle.Fill}
        pages.TabPages.Add("XML Editor")
        pages.TabPages(0).Controls.Add(editor)
        pages.TabPages.Add("Controls") : pages.TabPages(1).Controls.Add(New ControlsPage With {.Dock = DockStyle.Fill})
        Controls.Add(pages)
        If args.Length > 0 Then fileName = args(0) : editor.ᡖᙂ(fileName)
    End Sub

    Public Sub createNewFile(ByVal kind As Integer)
        fileName = ""
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), If(kind = 1, "New.xml", "New.xsd"))
        IO.File.WriteAllText(path, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & If(kind = 1, "<Root>" & vbLf & "</Root>" & vbLf,
            "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"">" & vbLf & "  <xs:element name=""Root"" />" & vbLf & "</xs:schema>" & vbLf))
        editor.ᡖᙂ(path)
    End Sub

    Public Sub OpenFile()
        Using dialog As New OpenFileDialog With {.Filter = "XML and XSD files (*.xml;*.xsd)|*.xml;*.xsd|All files (*.*)|*.*"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then fileName = dialog.FileName : editor.ᡖᙂ(fileName)
        End Using
    End Sub

    Public Sub SaveFile()
        If fileName = "" Then
            Using dialog As New SaveFileDialog With {.Filter = "XML and XSD files (*.xml;*.xsd)|*.xml;*.xsd|All files (*.*)|*.*"}
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                fileName = dialog.FileName
            End Using
        End If
        editor.ᡛᙂ(fileName)
    End Sub

    ''' <summary>
    ''' Prints the file as last saved on the default printer. (Mono's preview does not print.)
    ''' </summary>
    Public Sub PrintDocument()
        If fileName = "" Then Exit Sub
        Dim lines() As String = IO.File.ReadAllLines(fileName), lineIndex As Integer = 0
        Dim document As New Printing.PrintDocument With {.DocumentName = fileName}
        AddHandler document.PrintPage, Sub(sender As Object, e As Printing.PrintPageEventArgs)
                                           Dim y As Single = e.MarginBounds.Top
                                           While lineIndex < lines.Length AndAlso y < e.MarginBounds.Bottom
                                               e.Graphics.DrawString(lines(lineIndex), Font, Brushes.Black, e.MarginBounds.Left, y)
                                               y += Font.GetHeight(e.Graphics) : lineIndex += 1
                                           End While
                                           e.HasMorePages = lineIndex < lines.Length
                                       End Sub
        ' With no printer Print throws; the control would then look for another host up the parents and fail.
        Try
            document.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.Run(New HostForm(args))
    End Sub

End Class
