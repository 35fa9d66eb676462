' Lets the user pick an XSD file and merges its text with the XML of ᤇᙂ's DataSet into one
' document, wrapped in an element named by ᤆᙂ. The schema text goes right after the prologue lines
' of a temporary file that the DataSet writes. That file is then rewritten and passed to adn and
' then ᡖᙂ, after which the tab is switched and ᣡᙂ is flagged modified.
Option Strict Off
Option Explicit On

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Name of the wrapper element written around the schema and data, so changing it changes the
    ''' root tag of the merged file.
    ''' </summary>
    Public ᤆᙂ As String = "NewDataSet"

    Private Sub ជᙃ()
        Try
            ᣙᙂ.Title = "Assign XSD Schema From"
            ᣙᙂ.DefaultExt = "xsd"
            ᣙᙂ.CheckFileExists = True
            ᣙᙂ.Filter = "XSD Schema Files (*.xsd)|*.xsd"
            Dim answer As DialogResult = ᣙᙂ.ShowDialog
            ᣙᙂ.Dispose()
            If answer = DialogResult.OK Then
                Dim offset As Integer
                Dim position As Integer
                Dim firstLine As Integer
                Dim xmlText As String
                Dim schemaPath As String = ᣙᙂ.FileName
                Dim fileNumber As Integer = FreeFile()
                Dim newLinePos As Integer
                FileOpen(fileNumber, schemaPath, OpenMode.Binary)
                Dim schemaText As String
                Dim fileLength As Integer = FileLen(schemaPath)
                ' Space pre-sizes the string so that FileGet in Binary mode reads exactly
                ' fileLength characters.
                schemaText = Space(fileLength)
                FileGet(fileNumber, schemaText)
                FileClose(fileNumber)
                '
                newLinePos = InStr(schemaText, vbLf)
                ' A schema file with no line feed at all is not merged, and the method ends
                ' without any message.
                If newLinePos > 0 Then
                    ឣᙃ = True
                    ' Drops the first line when it holds an XML declaration, since a second
                    ' declaration inside the wrapper would not be valid XML.
                    If InStr(Mid(schemaText, 1, newLinePos), "<?xml ") > 0 Then schemaText = Mid(schemaText, newLinePos + 1)
                    Dim tempFile As String = ᙂ.kh & "TempTemp2" & ".xml"
                    '
                    ᤇᙂ.Modified = False
                    '
                    Try
                        ' Deleting fails if the file is locked or not there yet; a time-stamped
                        ' name such as Temp1403271234567.xml is then used instead.
                        Kill(tempFile)
                    Catch ex As Exception
                        tempFile = ᙂ.kh & "Temp" & _
                              Replace(Replace((Now().TimeOfDay.ToString), ":", ""), ".", "") & ".xml"
                    End Try
                    ᤇᙂ.DataSet.WriteXml(tempFile, XmlWriteMode.IgnoreSchema)
                    firstLine = 1
                    Dim reader As Xml.XmlTextReader = Nothing
                    Try
                        reader = New Xml.XmlTextReader(tempFile)
                        Do While reader.Read
                            Dim nodeType As Xml.XmlNodeType = reader.NodeType
                            If nodeType = Xml.XmlNodeType.Attribute Or _
                                nodeType = Xml.XmlNodeType.Element Or _
                                nodeType = Xml.XmlNodeType.Entity Then
                                firstLine = reader.LineNumber - 1
                                Exit Do
                            End If
                        Loop
                    Catch ex As Exception
                    Finally
                        ' Close is guarded because reader stays Nothing if the constructor threw.
                        Try
                            reader.Close()
                        Catch ex As Exception
                        End Try
                    End Try
                    '
                    FileOpen(fileNumber, tempFile, OpenMode.Binary)
                    xmlText = Space(FileLen(tempFile))
                    FileGet(fileNumber, xmlText)
                    FileClose(fileNumber)
                    Dim rest As String = xmlText
                    ' Adds up the lengths of the first firstLine lines, line feeds included,
                    ' giving the index where the first node's line starts. With firstLine 1 this
                    ' is the position of the first line feed; with 0 the loop does not run and
                    ' offset stays 0.
                    For newLinePos = 0 To firstLine - 1
                        If newLinePos = firstLine Then Exit For
                        position = InStr(rest, vbLf)
                        If position > 0 Then
                            rest = Mid(rest, position + 1)
                            offset = offset + position
                        End If
                    Next
                    '
                    xmlText = Mid(xmlText, 1, offset) & "<" & ᤆᙂ & ">" & vbLf & schemaText & Mid(xmlText, offset + 1) & vbLf & "</" & ᤆᙂ & ">"
                    '
                    Try
                        Kill(tempFile)
                    Catch ex As Exception
                        tempFile = ᙂ.kh & "Temp" & Replace(Replace((Now().TimeOfDay.ToString), ":", ""), ".", "") & ".xml"
                    End Try
                    '
                    FileOpen(fileNumber, tempFile, OpenMode.Binary)
                    FilePut(fileNumber, xmlText)
                    FileClose(fileNumber)
                    '
                    adn(tempFile)
                    Call ᡖᙂ(tempFile, 0, "")
                    ᤃᙂ.SelectedIndex = 1
                    ᣡᙂ.Modified = True
                    ᡒ.Image = ឤᙃ.StringImage(ឤᙃ.gifAssignTo)
                End If
            End If
        Catch ex As Exception
            ' Any failure, from reading the schema to writing the merged file, only shows this
            ' message, and the later steps such as selecting the tab are skipped.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Assign XSD Schema")
        End Try
    End Sub

End Class
