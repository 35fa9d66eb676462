' Provides the text side of an XML and XSD editor control: text typed into ᣡᙂ is written to temp
' files under ᙂ.kh, parsed, and echoed into the other views. When តᙃ is 1 the text is read and
' compiled as a schema and redrawn in the tree and browser views; otherwise it is only checked for
' well-formed XML. Parse failures go to ᡊ, which shows the message under the editor, and to adi,
' which marks the failing character; adj collapses that panel again on success. On a tab change
' adm pushes whichever view is dirty (the text, the grid ᤇᙂ or azh's data) through a temp file
' into ᡖᙂ, then restores the tab saved in ᙂ.ឨ. The TextChanged and SelectionChanged handlers keep
' a one-step undo record, toolbar button states and the status labels.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports Microsoft.Office.Interop

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl
#Region " Variables and declarations "

    ''' <summary>
    ''' Schema last read from the text box or from a DataSet-written XSD; it is compiled with ᤒᙂ as
    ''' the validation callback.
    ''' </summary>
    Private ញᙃ As System.Xml.Schema.XmlSchema

    ''' <summary>
    ''' Editing mode: 1 treats the text as an XSD schema and any other value as XML; adp tests for 0
    ''' to mean XML.
    ''' </summary>
    Private តᙃ As Integer
    ''' <summary>
    ''' When False, ᢖᙂ returns False at once without validating anything.
    ''' </summary>
    Private ផᙃ As Boolean
    ''' <summary>
    ''' While True, adp records no undo snapshot for a text change.
    ''' </summary>
    Private ពᙃ As Boolean
    ''' <summary>
    ''' Marks the third view's data as edited; adm resets it when it writes that data out.
    ''' </summary>
    Private ភᙃ As Boolean

    ''' <summary>
    ''' Zero when no error mark is showing; adp tests it to decide whether to reset the background.
    ''' </summary>
    Private រᙃ As Integer
    ''' <summary>
    ''' Previous text snapshot: adp moves the current one from យᙃ here before storing the new text,
    ''' so only one step of history is kept.
    ''' </summary>
    Private លᙃ As String
    Private យᙃ As String
    ''' <summary>
    ''' Caret positions paired with the text snapshots in លᙃ and យᙃ.
    ''' </summary>
    Private ឞᙃ As Integer
    Private សᙃ As Integer
    ''' <summary>
    ''' True when the XML text contains the XML Schema namespace URI; adm then writes DataSet data
    ''' with its inline schema.
    ''' </summary>
    Private ឣᙃ As Boolean

    ''' <summary>
    ''' Supplies the enabled and greyed-out toolbar images used by ado and adp.
    ''' </summary>
    Private ឤᙃ As New PDFConverter.ImagingVariables
    ''' <summary>
    ''' Its SchemaChanged flag tells adm to recompile ញᙃ and write it back over the text.
    ''' </summary>
    Private ឥᙃ As New PDFConverter.frmProperties
#End Region

    ''' <summary>
    ''' Validates the editor text and returns True on success; showCorrect only decides whether a
    ''' success message box appears. Failures are reported through ᡊ and, when a position is known,
    ''' marked by adi.
    ''' </summary>
    Public Function ᢖᙂ(Optional ByVal showCorrect As Boolean = True) As Boolean
        If Not ផᙃ Then Return False
        If តᙃ = 1 Then
            Dim reader As StreamReader
            Try
                'check if is a valid XSD file
                Dim tempFile As String
                ' Removing the colons and dots from the time of day gives a name that changes
                ' between calls, e.g. 14:03:05.1234567 becomes Temp1403051234567.xsd.
                tempFile = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xsd"
                Try
                    ' Any older file of the same name is removed first; failure to delete is
                    ' ignored.
                    Kill(tempFile)
                Catch ex As Exception
                End Try
                Try
                    ' The utf-16 declaration is rewritten only within the first 200 characters,
                    ' where the XML declaration sits, so it agrees with the UTF-8 bytes written
                    ' next.
                    Dim schemaText As String = Replace(Mid(ᣡᙂ.Text, 1, IIf(Len(ᣡᙂ.Text) > 200, 200, Len(ᣡᙂ.Text))), " encoding=""utf-16""", " encoding=""utf-8""") _
                                    + IIf(Len(ᣡᙂ.Text) > 200, Mid(ᣡᙂ.Text, 201), "")
                    File.WriteAllText(tempFile, schemaText, System.Text.Encoding.UTF8)
                    reader = New StreamReader(tempFile, System.Text.Encoding.UTF8)
                    'Read validate and compile the schema
                    Dim handler As New System.Xml.Schema.ValidationEventHandler(AddressOf ᢗᙂ)
                    ញᙃ = System.Xml.Schema.XmlSchema.Read(reader, handler)
                    ញᙃ.Compile(AddressOf ᤒᙂ)
                    'Write xsd in rich text box
                    Dim writer As New System.IO.StringWriter
                    ញᙃ.Write(writer)
                    ᣡᙂ.Text = writer.ToString & vbLf : ᣡᙂ.Modified = False
                    'Patch xsd in tree
                    ᤓᙂ()
                    ᤔᙂ(ញᙃ, ᤅᙂ.Nodes.Item(0))
                    ᤅᙂ.ExpandAll()
                    reader.Close()
                    Try
                        ᥠ.Navigate(tempFile)
                    Catch ex As Exception
                        'we ignore error here, is better leave program flow for coments box
                    End Try
                    If showCorrect Then MessageBox.Show("Schema is correct!", _
                        "Schema Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    adj()
                    Return True
                Catch ex As System.Xml.XmlException
                    ' Only XmlException carries a line and position, so only this path highlights
                    ' the text; other failures reach the outer handler with the message alone.
                    reader.Close()
                    ᡊ(ex.Message, ex.LineNumber(), ex.LinePosition())
                    adi(ex.LineNumber(), ex.LinePosition())
                    Return False
                End Try
            Catch ex As Exception
                If reader IsNot Nothing Then reader.Close()
                ᡊ(ex.Message)
                Return False
            Finally
                ' The reader is closed again on every exit; a Nothing reader, left when the temp
                ' write failed, raises an error that is swallowed here.
                Try
                    reader.Close()
                    reader.Dispose()
                Catch ex As System.Exception
                End Try
            End Try
        Else
            Dim xmlFile As String = ""
            Dim textReader As XmlTextReader
            Dim validatingReader As XmlValidatingReader
            Try
                ' XML mode always reuses the fixed name TempXML1.xml, which is why that path can
                ' be replaced by "your XML" in the messages below.
                xmlFile = ᙂ.kh & "TempXML1.xml"
                ᣡᙂ.SaveFile(xmlFile, RichTextBoxStreamType.PlainText)

                'XML Schema Validation
                textReader = New XmlTextReader(xmlFile)
                validatingReader = New XmlValidatingReader(textReader)

                'load and validate  XML
                With validatingReader
                    ' With no validation type the read loop only checks that the XML is well
                    ' formed.
                    .ValidationType = ValidationType.None ' XmlValidationType.Schema - not used by defect in framework
                    Try
                        Do While .Read()
                        Loop
                    Catch MyXmlException As XmlException
                        .Close()
                        ᡊ(Replace(MyXmlException.Message, _
                            "file 'file:///" & Replace(ᙂ.kh, "\", "/") & "TempXML1.xml'", "your XML"), MyXmlException.LineNumber(), MyXmlException.LinePosition())
                        adi(MyXmlException.LineNumber(), MyXmlException.LinePosition())
                        Return False
                    End Try
                    .Close()
                End With
                'XML Validation ok
                If showCorrect Then MessageBox.Show("XML is correct!", "XML Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                adj()
                Return True
            Catch ex As Exception
                ' Either reader may still be Nothing if the failure came before it was created;
                ' those errors are swallowed.
                Try
                    validatingReader.Close()
                    textReader.Close()
                Catch ex1 As System.Exception
                End Try
                ᡊ(Replace(ex.Message, _
                    "file 'file:///" & Replace(ᙂ.kh, "\", "/") & "TempXML1.xml'", "your XML"))
                Return False
            Finally
                Try
                    validatingReader.Close()
                    textReader.Close()
                Catch ex1 As System.Exception
                End Try
            End Try
        End If
    End Function
    Private Sub adi(ByVal lineNumber As Integer, ByVal linePosition As Integer)
        Dim offset As Integer
        Dim i As Integer
        Dim pos As Integer
        With ᣡᙂ
            Dim rest As String = .Text
            For i = 0 To lineNumber - 1
                If i = lineNumber - 1 Then Exit For
                pos = InStr(rest, vbLf)
                If pos > 0 Then
                    rest = Mid(rest, pos + 1)
                    offset += pos
                End If
            Next
            .Refresh()
            .SelectionStart = offset + linePosition - 1
            .SelectionLength = 1
            ពᙃ = True
            ' ពᙃ is set around the recolouring so adp records no undo step for it; រᙃ then
            ' remembers the spot, counted from 1, so the next edit clears the red.
            .SelectionBackColor = Color.Red
            ពᙃ = False
            រᙃ = .SelectionStart + 1
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Shows one message in the list ᥔ under the editor and stores its position as "line|pos" in
    ''' the list's Tag for adk; a message without a position stores 0|0. Layout errors are
    ''' swallowed.
    ''' </summary>
    Public Sub ᡊ(ByVal Message As String, Optional ByVal LineNumber As Integer = 0, Optional ByVal LinePosition As Integer = 0)
        Try
            Dim progress As System.Windows.Forms.ProgressBar = Me.ᣝᙂ
            ' A collapsed panel reads 1 where the windowing system keeps every window at least 1 px high.
            ' The panel is resized only when collapsed, too short for the list plus a visible
            ' progress bar, or taller than the list while the bar is hidden.
            If ᡄ.Height <= 1 Or ( _
                ( _
                    progress.Visible And ᡄ.Height < ᥔ.Height + progress.Height _
                ) Or ( _
                    Not progress.Visible And ᡄ.Height > ᥔ.Height _
                ) _
            ) Then
                ᡄ.Height = ᥔ.Height + IIf(progress.Visible, progress.Height, 0)
                ᤄᙂ.Height = Me.Height - ᥔ.Height - IIf(progress.Visible, progress.Height, 0)
                ' Nudging the control height up and back makes the panel and editor lay out again
                ' with the new sizes.
                Me.Height += 1 : Me.Height -= 1
            End If
            ᥔ.Top = IIf(progress.Visible, progress.Height, 0)
            ᥔ.Visible = True
            ᥔ.Tag = LineNumber & "|" & LinePosition
            With ᥔ.Items
                .Clear()
                .Add(Message)
            End With
            ᥔ.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Switches the bottom panel to the progress bar: a collapsed panel is opened just tall enough
    ''' for the bar, and the message list is hidden.
    ''' </summary>
    Public Sub ᡏᙂ()
        Try
            If ᡄ.Height <= 1 Then
                ᡄ.Height = ᣝᙂ.Height + 2
                ᤄᙂ.Height = Me.Height - ᣝᙂ.Height - 2
                Me.Height += 1 : Me.Height -= 1
            End If
            ᣝᙂ.Visible = True
            ᥔ.Visible = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hides the progress bar and, unless the panel is already collapsed, gives the editor the full
    ''' height and clears old messages.
    ''' </summary>
    Private Sub adj()
        Try
            ᣝᙂ.Visible = False
            If ᡄ.Height <= 1 Then Exit Sub
            ᡄ.Height = 0 : ᤄᙂ.Height = Me.Height
            Me.Height += 1 : Me.Height -= 1
            ᥔ.Items.Clear()
        Catch ex As Exception

        End Try
    End Sub
#Region " Events on comments "
    ''' <summary>
    ''' Double-clicking the message re-highlights its stored position by splitting the Tag at "|";
    ''' parse or selection errors are swallowed.
    ''' </summary>
    Private Sub adk(ByVal sender As Object, ByVal e As EventArgs) Handles ᥔ.DoubleClick
        Try
            Dim line As Integer = Mid(ᥔ.Tag, 1, InStr(ᥔ.Tag, "|") - 1)
            Dim pos As Integer = Mid(ᥔ.Tag, InStr(ᥔ.Tag, "|") + 1)
            adi(line, pos)
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub adl(ByVal sender As Object, ByVal e As EventArgs) Handles ᤃᙂ.SelectedIndexChanged
        adm()
    End Sub
    ''' <summary>
    ''' Synchronises the views when the selected tab changes or when force is set. ᙂ.ឨ holds the tab
    ''' being entered and is assigned back to the tab control after each sync.
    ''' </summary>
    Private Sub adm(Optional ByVal force As Boolean = False)
        ᤇᙂ.TreeTextBox.Visible = False
        ᤇᙂ.TextBoxLabel.Visible = False
        Refresh()
        ᙂ.ឨ = ᤃᙂ.SelectedIndex
        'HERE if schema changed
        If តᙃ = 1 And ((ᣡᙂ.Modified Or ឥᙃ.SchemaChanged) _
            And (ᤃᙂ.SelectedIndex = 0 Or force) _
             Or _
            (ឥᙃ.SchemaChanged And (ᤃᙂ.SelectedIndex = 1 Or force))) Then
            ' A schema changed through ឥᙃ is recompiled and written over the text first, so the
            ' validation below parses that version.
            If ឥᙃ.SchemaChanged Then
                Try
                    ញᙃ.Compile(AddressOf ᤒᙂ)
                    Dim writer As New System.IO.StringWriter
                    ញᙃ.Write(writer)
                    ᣡᙂ.Text = writer.ToString : ᣡᙂ.Refresh()
                Catch ex As Exception
                End Try
                ឥᙃ.SchemaChanged = False
            End If
            ' Validation runs silently between adf(True) and adf(False), the same wrapping adq
            ' uses.
            adf(True)
            ᢖᙂ(False)
            adf(False)
            ᤃᙂ.SelectedIndex = ᙂ.ឨ
        Else
            ' XML mode: only the first dirty view found is pushed out, in the order text, grid,
            ' third view, and never the view for the tab being entered unless forced.
            Dim tempFile As String = ᙂ.kh
            ᤇᙂ.DBtrVw.Top = ᤇᙂ.TopPanel.Height
            ᤇᙂ.DBtrVw.Height = ᤇᙂ.Height - ᤇᙂ.TopPanel.Height - ᤇᙂ.BottomPanel.Height
            ᤇᙂ.DBtrVw.Width = ᤇᙂ.Width
            ' Text that fails ᢖᙂ is left where it is; only valid text is saved and reloaded.
            If ᣡᙂ.Modified And (ᤃᙂ.SelectedIndex <> 1 Or force) Then
                If ᢖᙂ(False) Then
                    'XML
                    tempFile &= "TempTemp1.xml"
                    Try
                        ' Kill raises an error when the file is missing or cannot be removed, so
                        ' the fixed name is kept only when an older copy existed and was deleted;
                        ' otherwise a time-stamped name is used.
                        Kill(tempFile)
                    Catch ex1 As Exception
                        tempFile = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
                    End Try
                    ᣡᙂ.SaveFile(tempFile, RichTextBoxStreamType.PlainText)
                    'XSD 
                    Dim ds As New DataSet : Dim filexsd As String
                    ' The DataSet reads the saved XML as its schema source and writes it out as an
                    ' XSD. Errors while reading that XSD back into ញᙃ are swallowed, leaving the
                    ' earlier schema.
                    filexsd = ᙂ.kh & "TempXSD.xsd"
                    'write to dataset as XSD schema and reload in richText
                    ds.ReadXmlSchema(tempFile)
                    Try
                        Kill(filexsd)
                    Catch ex1 As Exception
                        filexsd = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xsd"
                    End Try
                    ds.WriteXmlSchema(filexsd) : ds.Dispose()
                    Dim schemaReader As StreamReader = New StreamReader(filexsd, System.Text.Encoding.UTF8)
                    Try
                        'Read validate and compile the schema
                        Dim handler As New System.Xml.Schema.ValidationEventHandler(AddressOf ᢗᙂ)
                        ញᙃ = System.Xml.Schema.XmlSchema.Read(schemaReader, handler)
                    Catch ex As Exception
                    Finally
                        schemaReader.Close() : schemaReader.Dispose()
                    End Try
                    'END XSD
                    ᤑᙂ(False)
                    ᡖᙂ(tempFile, 1, "")
                    ᤃᙂ.SelectedIndex = ᙂ.ឨ
                End If
            ElseIf ᤇᙂ.Modified And (ᤃᙂ.SelectedIndex <> 2 Or force) Then
                tempFile &= "TempTemp2.xml"
                ᤇᙂ.Modified = False
                Try
                    Kill(tempFile)
                Catch ex As Exception
                    tempFile = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
                End Try
                ᤇᙂ.DataSet.WriteXml(tempFile, IIf(ឣᙃ, XmlWriteMode.WriteSchema, XmlWriteMode.IgnoreSchema))
                adn(tempFile)
                ᡖᙂ(tempFile, 2, "")
                ᤃᙂ.SelectedIndex = ᙂ.ឨ
            ElseIf ភᙃ And (ᤃᙂ.SelectedIndex <> 3 Or force) Then
                tempFile &= "TempTemp3.xml"
                ភᙃ = False
                Try
                    Kill(tempFile)
                Catch ex As Exception
                    tempFile = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
                End Try
                azh.DataSource.WriteXml(tempFile, _
                    IIf(ឣᙃ, XmlWriteMode.WriteSchema, XmlWriteMode.IgnoreSchema))
                adn(tempFile)
                ᡖᙂ(tempFile, 3, "")
                ᤃᙂ.SelectedIndex = ᙂ.ឨ
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rewrites a file written from a DataSet: everything up to the first line feed is dropped, and
    ''' the rows of column 0 of ᤇᙂ.TopStringsEdit are put in front, one per line. A file with no
    ''' line feed is left untouched, and all errors are swallowed.
    ''' </summary>
    Private Sub adn(ByVal fileName As String)

        Try
            'read and ref to the file
            Dim fileNum As Integer
            fileNum = FreeFile() : FileOpen(fileNum, fileName, OpenMode.Binary)
            'read all file
            Dim content As String
            ' FileGet fills a string up to its current length, so the buffer is first sized to the
            ' file.
            content = New String(" ", FileLen(fileName))
            FileGet(fileNum, content)
            FileClose(fileNum)
            'remove the guid
            If InStr(content, vbLf) > 0 Then
                content = Mid(content, InStr(content, vbLf) + 1)
                'add the begin strings
                Dim i As Integer
                ' Prepending from the last row back keeps the array order: rows A and B give A,
                ' then B, then the rest.
                For i = ᤇᙂ.TopStringsEdit.GetLength(0) - 1 To 0 Step -1
                    content = ᤇᙂ.TopStringsEdit(i, 0) & vbLf & content
                Next
                'save back at file
                Try
                    Kill(fileName)
                Catch ex As Exception
                End Try
                FileOpen(fileNum, fileName, OpenMode.Binary) : FilePut(fileNum, content)
                FileClose(fileNum)
            End If
            'end remove the guid
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the toolbar buttons and status labels on every caret move; a Tag of "1" marks a
    ''' button as enabled, and an empty Tag marks it as greyed out.
    ''' </summary>
    Private Sub ado(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ᣡᙂ.SelectionChanged
        Try
            ' Columns count from 0: in "ab", LF, "cd" with the caret before "c", the text up to
            ' the caret ends with the line feed at 3, giving Col 3 - 3 = 0. The ASCII label shows
            ' the character before the caret; at the very start Mid gets position 0 and throws,
            ' and the handler resets the label.
            With ᣡᙂ
                'paste button
                If Clipboard.ContainsText() Then
                    ᣂ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste)
                    ᣂ.Tag = "1"
                Else
                    ᣂ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
                    ᣂ.Tag = ""
                End If
                'cut copy buttons
                If .SelectionLength > 0 Then
                    ᡤ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut)
                    ᡤ.Tag = "1"
                    ᡞ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy)
                    ᡞ.Tag = "1"
                Else
                    ᡤ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
                    ᡤ.Tag = ""
                    ᡞ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
                    ᡞ.Tag = ""
                End If
                'integrated here for a lot of speed
                ᥲ.Text = "Ln " & (.GetLineFromCharIndex(.SelectionStart) + 1).ToString
                ᥬ.Text = "Col " & _
                    (.SelectionStart - InStrRev(Mid(.Text, 1, .SelectionStart), vbLf))
                ᥦ.Text = "ASCII " & _
                    Asc(Mid(.Text, .SelectionStart, 1))
            End With

        Catch ex As Exception
            ᥦ.Text = "ASCII"
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every text change: keeps the one-step undo record, clears any error mark, refreshes
    ''' ឣᙃ in XML mode and sets ᙂ.jz, which ᡛᙂ clears after saving.
    ''' </summary>
    Private Sub adp(ByVal sender As Object, ByVal e As EventArgs) Handles ᣡᙂ.TextChanged
        With ᣡᙂ
            If Not ពᙃ Then
                'xml undo and save text for compare
                azj.Image = ឤᙃ.StringImage(ឤᙃ.gifUndo)
                ' The current snapshot becomes the undo target, and the new text and caret become
                ' the current one.
                azj.Tag = "1"
                លᙃ = យᙃ
                ឞᙃ = សᙃ

                យᙃ = .Text
                សᙃ = .SelectionStart
            End If
            'HERE for unhighlight for bad expression
            If រᙃ > 0 Then
                ' Resetting the background moves the selection, so the caret is saved and put
                ' back.
                Dim caret As Integer = .SelectionStart
                .TextBackColorSet(SystemColors.Window)
                .SelectionStart = caret : .Focus()
                រᙃ = 0
            End If
            If តᙃ = 0 Then
                Dim pos As Integer = InStr(ᣡᙂ.Text, "http://www.w3.org/2001/XMLSchema")
                ឣᙃ = pos > 0
            End If
            ᙂ.jz = True
        End With
    End Sub
    ''' <summary>
    ''' Validate button: the same wrapping as in adm, but with the success message shown.
    ''' </summary>
    Private Sub adq(ByVal sender As Object, ByVal e As EventArgs) Handles azi.Click
        adf(True)
        ᢖᙂ()
        adf(False)
    End Sub
    ''' <summary>
    ''' Colours attribute values and element content by moving the selection along the text, for
    ''' texts of at most 5000 characters.
    ''' </summary>
    Private Sub adr()
        'highlight XML
        Try
            With ᣡᙂ
                If .Text.Length() > 5000 Then Exit Sub
                Dim selStart As Integer = .SelectionStart
                Dim selLength As Integer = .SelectionLength
                Dim inside As Boolean = False
                .Enabled = False
                ' After each ">" or opening quote, a run starts at the next character and grows
                ' while inside is True; "<" or a closing quote stops it growing. A run is coloured
                ' when the next ">" or opening quote is reached.
                For i As Integer = 0 To .Text.Length() - 1
                    If .Text.Substring(i, 1) = "<" Then
                        inside = False
                    End If
                    If .Text.Substring(i, 1) = ">" Or _
                        (Not inside And .Text.Substring(i, 1) = """") Then
                        inside = True
                        .SelectionColor = SystemColors.Highlight
                        .SelectionStart = i + 1 : .SelectionLength = 0 : Continue For
                    ElseIf inside And .Text.Substring(i, 1) = """" Then
                        inside = False
                    End If
                    If inside Then .SelectionLength += 1
                Next
                .Enabled = True
                .SelectionStart = selStart
                .SelectionLength = selLength
                ' Clearing Modified keeps the recolouring from counting as an edit in adm's
                ' checks.
                .Modified = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the editor text as plain text after adm(True) has synchronised the views regardless of
    ''' the selected tab; ᙂ.jz is cleared only if the save succeeds.
    ''' </summary>
    Public Sub ᡛᙂ(ByVal file As String)
        Try
            adm(True)
            ᣡᙂ.SaveFile(file, RichTextBoxStreamType.PlainText)
            ᙂ.jz = False
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Save", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
