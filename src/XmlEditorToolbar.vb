' A user control holding a toolbar of image buttons that forward file commands to an ancestor
' control, drive cut, copy, paste and Enter on a tree of schema objects, and pass the current data
' set to other code. Each button has Click, MouseEnter and MouseLeave handlers that swap between a
' normal image and a hover image (the one whose name ends in 1) through
' ImagingVariables.ShowImage. The edit buttons act only when តᙃ equals 1 and the selected tree
' node's Tag casts to XmlSchemaObject. ឝᙃ gates paste and ឡᙃ gates focus. Option Strict Off is
' required because the parent walk and aez use late-bound calls on Object.
Option Strict Off
Option Explicit On
Partial Public Class ᡂ
    Inherits UserControl
    ''' <summary>
    ''' Paste acts only while this string holds at least one character, on both Click and
    ''' MouseEnter.
    ''' </summary>
    Private ឝᙃ As String
    ''' <summary>
    ''' While False, hovering over any edit button first moves focus to the tree ᤅᙂ.
    ''' </summary>
    Private ឡᙃ As Boolean

    ''' <summary>
    ''' Returns True only when item's late-bound Annotation property is Nothing. If item has no such
    ''' property, or the value is not an XmlSchemaAnnotation, the call or cast throws and the result
    ''' is False.
    ''' </summary>
    Private Function aez(ByVal item As Object) As Boolean
        Try
            Dim annotation As System.Xml.Schema.XmlSchemaAnnotation = CType(item.Annotation, System.Xml.Schema.XmlSchemaAnnotation)
            Return (annotation Is Nothing)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks up the Parent chain from the clicked button until some ancestor accepts
    ''' createNewFile(1). On ancestors without that member the late-bound call throws, and the empty
    ''' Catch moves the loop on to the next parent. The loop ends only when a call succeeds.
    ''' </summary>
    Private Sub afa(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢙ.Click
        Dim current As Object = sender
        Do
            current = current.parent
            Try
                current.createNewFile(1)
                Exit Do
            Catch ex As Exception
            End Try
        Loop
        ' Puts the normal image back after the command, replacing the hover image set on
        ' MouseEnter.
        ImagingVariables.ShowImage(ᢙ, ឤᙃ.StringImage(ឤᙃ.gifNewXML))
    End Sub
    Private Sub afb(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢙ.MouseEnter
        ImagingVariables.ShowImage(ᢙ, ឤᙃ.StringImage(ឤᙃ.gifNewXML1))
    End Sub
    Private Sub afc(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢙ.MouseLeave
        ImagingVariables.ShowImage(ᢙ, ឤᙃ.StringImage(ឤᙃ.gifNewXML))
    End Sub
    ''' <summary>
    ''' Same parent walk as the first button's Click, but passes 2 to createNewFile. The receiver
    ''' decides what each number creates.
    ''' </summary>
    Private Sub ᝀᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢢ.Click
        Dim current As Object = sender
        Do
            current = current.parent
            Try
                current.createNewFile(2)
                Exit Do
            Catch ex As Exception
            End Try
        Loop
        ImagingVariables.ShowImage(ᢢ, ឤᙃ.StringImage(ឤᙃ.gifNewXSD))
    End Sub
    Private Sub afd(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢢ.MouseEnter
        ImagingVariables.ShowImage(ᢢ, ឤᙃ.StringImage(ឤᙃ.gifNewXSD1))
    End Sub
    Private Sub afe(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢢ.MouseLeave
        ImagingVariables.ShowImage(ᢢ, ឤᙃ.StringImage(ឤᙃ.gifNewXSD))
    End Sub
    ''' <summary>
    ''' Same parent walk, calling OpenFile on the first ancestor that has it.
    ''' </summary>
    Private Sub aff(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢨ.Click
        Dim current As Object = sender
        Do
            current = current.parent
            Try
                current.OpenFile()
                Exit Do
            Catch ex As Exception
            End Try
        Loop
        ImagingVariables.ShowImage(ᢨ, ឤᙃ.StringImage(ឤᙃ.gifOpen))
    End Sub
    Private Sub afg(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢨ.MouseEnter
        ImagingVariables.ShowImage(ᢨ, ឤᙃ.StringImage(ឤᙃ.gifOpen1))
    End Sub
    Private Sub afh(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢨ.MouseLeave
        ImagingVariables.ShowImage(ᢨ, ឤᙃ.StringImage(ឤᙃ.gifOpen))
    End Sub
    ''' <summary>
    ''' Same parent walk, calling SaveFile.
    ''' </summary>
    Private Sub afi(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣔ.Click
        Dim current As Object = sender
        Do
            current = current.parent
            Try
                current.SaveFile()
                Exit Do
            Catch ex As Exception
            End Try
        Loop
        ImagingVariables.ShowImage(ᣔ, ឤᙃ.StringImage(ឤᙃ.gifSave))
    End Sub
    Private Sub afj(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣔ.MouseEnter
        ImagingVariables.ShowImage(ᣔ, ឤᙃ.StringImage(ឤᙃ.gifSave1))
    End Sub
    Private Sub ᝠᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣔ.MouseLeave
        ImagingVariables.ShowImage(ᣔ, ឤᙃ.StringImage(ឤᙃ.gifSave))
    End Sub
    ''' <summary>
    ''' Same parent walk, calling PrintDocument.
    ''' </summary>
    Private Sub ᝡᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣈ.Click
        Dim current As Object = sender
        Do
            current = current.parent
            Try
                current.PrintDocument()
                Exit Do
            Catch ex As Exception
            End Try
        Loop
        ImagingVariables.ShowImage(ᣈ, ឤᙃ.StringImage(ឤᙃ.gifPrint))
    End Sub
    Private Sub ᝢᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣈ.MouseEnter
        ImagingVariables.ShowImage(ᣈ, ឤᙃ.StringImage(ឤᙃ.gifPrint1))
    End Sub
    Private Sub ᝣᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣈ.MouseLeave
        ImagingVariables.ShowImage(ᣈ, ឤᙃ.StringImage(ឤᙃ.gifPrint))
    End Sub
    ''' <summary>
    ''' The cast acts only as a guard, and its result is not read afterwards. With no selected node,
    ''' or a Tag that is not an XmlSchemaObject, the cast throws. The empty Catch then skips both
    ''' the click forwarded to ᣀᙂ and the image reset.
    ''' </summary>
    Private Sub ᝤᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣠ.Click
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ᣀᙂ.PerformClick()
                ImagingVariables.ShowImage(ᣠ, ឤᙃ.StringImage(ឤᙃ.gifCut))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝥᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣠ.MouseEnter
        ' Focus moves before the guard runs, so hovering changes focus even when the hover image
        ' is not shown.
        If Not ឡᙃ Then ᤅᙂ.Focus()
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣠ, ឤᙃ.StringImage(ឤᙃ.gifCut1))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝦᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣠ.MouseLeave
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣠ, ឤᙃ.StringImage(ឤᙃ.gifCut))
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copy follows the same guard as cut and forwards the click to ᣗᙂ.
    ''' </summary>
    Private Sub ᝧᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣚ.Click
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ᣗᙂ.PerformClick()
                ImagingVariables.ShowImage(ᣚ, ឤᙃ.StringImage(ឤᙃ.gifCopy))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝨᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣚ.MouseEnter
        If Not ឡᙃ Then ᤅᙂ.Focus()
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣚ, ឤᙃ.StringImage(ឤᙃ.gifCopy1))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝩᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣚ.MouseLeave
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣚ, ឤᙃ.StringImage(ឤᙃ.gifCopy))
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Paste also needs ឝᙃ to be non-empty. When both tests pass and the tag cast succeeds, the
    ''' click is forwarded to ᣚᙂ.
    ''' </summary>
    Private Sub ᝪᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣦ.Click
        If តᙃ = 1 And ឝᙃ.Length > 0 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ᣚᙂ.PerformClick()
                ImagingVariables.ShowImage(ᣦ, ឤᙃ.StringImage(ឤᙃ.gifPaste))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝫᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣦ.MouseEnter
        If Not ឡᙃ Then ᤅᙂ.Focus()
        If តᙃ = 1 And ឝᙃ.Length > 0 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣦ, ឤᙃ.StringImage(ឤᙃ.gifPaste1))
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Unlike Click and MouseEnter, this tests only តᙃ, so the normal image is restored even while
    ''' ឝᙃ is empty.
    ''' </summary>
    Private Sub ᝬᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣦ.MouseLeave
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣦ, ឤᙃ.StringImage(ឤᙃ.gifPaste))
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends an Enter keystroke to whichever control has focus. Hovering over this button puts
    ''' focus on the tree unless ឡᙃ is True.
    ''' </summary>
    Private Sub afk(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣬ.Click
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                System.Windows.Forms.SendKeys.Send("{ENTER}")
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝮᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣬ.MouseEnter
        If Not ឡᙃ Then ᤅᙂ.Focus()
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ' This button's image pair is PrprtGif1 on hover and PrprtGif0 on leave.
                ImagingVariables.ShowImage(ᣬ, ឤᙃ.StringImage(ឤᙃ.PrprtGif1))
            Catch
            End Try
        End If
    End Sub
    Private Sub ᝯᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣬ.MouseLeave
        If តᙃ = 1 Then
            Try
                Dim schemaObject As System.Xml.Schema.XmlSchemaObject = CType(ᤅᙂ.SelectedNode.Tag, System.Xml.Schema.XmlSchemaObject)
                ImagingVariables.ShowImage(ᣬ, ឤᙃ.StringImage(ឤᙃ.PrprtGif0))
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Exports the data set's schema and opens it in an external editor whose path is read from the
    ''' registry. Nothing happens while ᣡᙂ.Text is empty. The outer Catch swallows any other
    ''' failure, such as the schema write.
    ''' </summary>
    Private Sub ᝰᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles azy.Click
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        Try
            ImagingVariables.ShowImage(azy, ឤᙃ.StringImage(ឤᙃ.gifOpenTo))
            Dim msg As String = "You can create valid well-formed XML documents and/or XSD Schemas by using DrareRen XMLFox editor." & vbLf & vbLf & _
                "XMLFox is an XML/XSD editing and validation tool." & vbLf & vbLf & _
                "Sorry, you do not have XMLFox installed on your computer. Click 'Ok' to open schemaeditor.example web site for more information."
            Dim rootDir As String
            Try
                Dim RegKey As Microsoft.Win32.RegistryKey
                Dim SubRegKey As Microsoft.Win32.RegistryKey
                Dim SubSubRegKey As Microsoft.Win32.RegistryKey
                ' The editor path is the rootDir value under a vendor subkey of
                ' HKEY_LOCAL_MACHINE\SOFTWARE. OpenSubKey returns Nothing for a missing subkey, so
                ' the next member access throws into the Catch below.
                RegKey = Microsoft.Win32.Registry.LocalMachine
                SubRegKey = RegKey.OpenSubKey("SOFTWARE")
                SubSubRegKey = SubRegKey.OpenSubKey("DrareRen")
                Dim subsubkey As Microsoft.Win32.RegistryKey = SubSubRegKey.OpenSubKey("XMLFox")
                rootDir = CStr(subsubkey.GetValue("rootDir"))
                subsubkey.Close() : SubSubRegKey.Close() : SubRegKey.Close()
            Catch ex As Exception
                ' Choosing OK opens the product web site in the default browser. A failure there
                ' is reported as a connection problem.
                If MessageBox.Show(msg, "XMLFox interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                    Try
                        System.Diagnostics.Process.Start("http://www.schemaeditor.example")
                    Catch exx As Exception
                        MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
                ' Leaves before anything is written or launched, because no editor path is known.
                Exit Sub
            End Try
            Dim vers As FileVersionInfo
            ' Gets the executable's folder by removing OriginalFilename, as given and in upper
            ' case, from the full path. For example, C:\App\Tool.exe with OriginalFilename
            ' Tool.exe yields C:\App\.
            vers = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
            Dim myExePath As String = Replace(Replace(Application.ExecutablePath, _
                vers.OriginalFilename, ""), UCase(vers.OriginalFilename), "")
            Dim sss As String = myExePath & "Temp\New1.xsd"
            Try
                ' Deletes any earlier export. The error raised when the file does not exist is
                ' ignored.
                Kill(sss)
            Catch ex As Exception
            End Try
            ᤇᙂ.DataSet.WriteXmlSchema(sss)
            Try
                ' Stores the window position in the per-user VB settings area. It then rewrites
                ' the stored Top 10 lower, clamped at 0, and the stored Left 10 higher. For
                ' example, Top 5 is stored as 0 and Left 200 as 210. "Windleft" reaches the same
                ' entry as "WindLeft" because registry value names ignore case.
                SaveSetting("XMLFox", "Positions", "WindTop", CStr(Me.Top))
                SaveSetting("XMLFox", "Positions", "WindLeft", CStr(Me.Left))
                Dim uuu, www As String
                Dim intNum As Integer
                uuu = GetSetting("XMLFox", "Positions", "WindTop", "")
                If uuu <> "" Then
                    intNum = CInt(uuu) - 10
                    If intNum < 0 Then
                        intNum = 0
                    End If
                    SaveSetting("XMLFox", "Positions", "WindTop", CStr(intNum))
                End If
                www = GetSetting("XMLFox", "Positions", "Windleft", "")
                If www <> "" Then
                    intNum = CInt(www) + 10
                    SaveSetting("XMLFox", "Positions", "Windleft", CStr(intNum))
                End If
                ' Runs the rootDir value as the command with the quoted schema path as its
                ' argument. A failure here shows the same message as a missing installation.
                Shell(rootDir & " """ & sss & """", AppWinStyle.NormalFocus)
            Catch exx As Exception
                If MessageBox.Show(msg, "XMLFox interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                    Try
                        System.Diagnostics.Process.Start("http://www.schemaeditor.example")
                    Catch exxx As Exception
                        MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
            End Try
        Catch generalEx As System.Exception
        End Try
    End Sub
    Private Sub afl(ByVal sender As Object, ByVal e As System.EventArgs) Handles azy.MouseEnter
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        ImagingVariables.ShowImage(azy, ឤᙃ.StringImage(ឤᙃ.gifOpenTo1))
    End Sub
    Private Sub afm(ByVal sender As Object, ByVal e As System.EventArgs) Handles azy.MouseLeave
        ImagingVariables.ShowImage(azy, ឤᙃ.StringImage(ឤᙃ.gifOpenTo))
    End Sub
    ''' <summary>
    ''' Writes the data set with its inline schema to a temporary XML file, then passes that path to
    ''' adn and ᡖᙂ and selects index 1 of ᤃᙂ. Nothing happens while ᣡᙂ.Text is empty.
    ''' </summary>
    Private Sub afn(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡒ.Click
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        Try
            Dim s As String = ᙂ.kh & "TempTemp2.xml"
            ᤇᙂ.Modified = False
            Try
                Kill(s)
            Catch ex As Exception
                ' Kill throws when the fixed file is missing or cannot be deleted, so a name from
                ' the time of day is used instead. For example, 14:03:07.1234567 gives
                ' Temp1403071234567.xml after the prefix ᙂ.kh.
                s = ᙂ.kh & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
            End Try
            ឣᙃ = True
            ᤇᙂ.DataSet.WriteXml(s, System.Data.XmlWriteMode.WriteSchema)
            ' adn and ᡖᙂ receive the path just written, so they see the current data and schema.
            adn(s)
            ᡖᙂ(s, 0, "")
            ᤃᙂ.SelectedIndex = 1
            ImagingVariables.ShowImage(ᡒ, ឤᙃ.StringImage(ឤᙃ.gifAssignTo))
        Catch generalEx As Exception
            ' Any failure in the export or the calls after it is shown in a message box instead of
            ' being raised.
            MsgBox(generalEx.Message, MsgBoxStyle.Exclamation, "Assign XSD Schema")
        End Try
    End Sub
    Private Sub គᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡒ.MouseEnter
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        ImagingVariables.ShowImage(ᡒ, ឤᙃ.StringImage(ឤᙃ.gifAssignTo1))
    End Sub
    Private Sub ឃᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡒ.MouseLeave
        ImagingVariables.ShowImage(ᡒ, ឤᙃ.StringImage(ឤᙃ.gifAssignTo))
    End Sub
    ''' <summary>
    ''' Shows the normal image, then hands the work to ជᙃ. Both steps are skipped while ᣡᙂ.Text is
    ''' empty.
    ''' </summary>
    Private Sub ងᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡘ.Click
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        ImagingVariables.ShowImage(ᡘ, ឤᙃ.StringImage(ឤᙃ.gifAssignFrom))
        ជᙃ()
    End Sub
    ''' <summary>
    ''' The hover image appears only when ᣡᙂ has text, but MouseLeave always restores the normal
    ''' image.
    ''' </summary>
    Private Sub ចᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡘ.MouseEnter
        If ᣡᙂ.Text = "" Then
            Exit Sub
        End If
        ImagingVariables.ShowImage(ᡘ, ឤᙃ.StringImage(ឤᙃ.gifAssignFrom1))
    End Sub
    Private Sub ឆᙃ(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᡘ.MouseLeave
        ImagingVariables.ShowImage(ᡘ, ឤᙃ.StringImage(ឤᙃ.gifAssignFrom))
    End Sub

End Class
