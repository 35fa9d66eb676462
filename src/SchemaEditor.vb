Imports System.Xml
Imports System.IO
Imports System.Xml.Schema

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    Private បᙃ As Boolean  ' This is set to true when the left mouse button is pressed while on the splitter
    Private កᙃ As Integer
    Private ឳᙃ As Integer     'Set to store the width of the treeview when it is resized

    Private Sub ads(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.Visible Then

            Me.ᤄᙂ.Height = Me.Height - Me.ᡄ.Height
            Me.ᣰᙂ.Top = 0
            Me.ᤅᙂ.Top = 25
            Me.ᤅᙂ.Left = 0
            ' For example, a container 400 high gives a tree 347 high, with ᣟᙂ placed at 372 below
            ' it.
            Me.ᤅᙂ.Height = Me.ᤄᙂ.Height - 53
            ' Uses the tree width saved on the last splitter drop, so resizing keeps the user's
            ' split.
            Me.ᤅᙂ.Width = ឳᙃ
            Me.ᤃᙂ.Top = 0
            Me.ᤃᙂ.Height = Me.ᤄᙂ.Height
            Me.ᣡᙂ.Height = Me.ᤄᙂ.Height - 70
            Me.ᣡᙂ.Top = 25
            Me.ᤃᙂ.Width = Me.Width - Me.ᤅᙂ.Width - 5
            Me.ᣠᙂ.Width = Me.ᤃᙂ.Width
            ᣟᙂ.Width = Me.ᤅᙂ.Width
            ᣟᙂ.Height = 23
            ᣟᙂ.Top = Me.ᤅᙂ.Height + 25
            Me.ᣡᙂ.Width = Me.ᤃᙂ.Width - 7
            Me.ᤃᙂ.Left = Me.ᤅᙂ.Width + 3
            Me.ᣰᙂ.Height = Me.ᤄᙂ.Height
            Me.ᣰᙂ.Left = Me.ᤃᙂ.Left - 2
            Me.ᤃᙂ.Height = Me.ᤄᙂ.Height
            Me.ᣠᙂ.Top = Me.ᤄᙂ.Height - Me.ᣠᙂ.Height
            Me.ᣩᙂ.Left = Me.ᥦ.Left - 2
            Me.ᣪᙂ.Left = Me.ᥬ.Left - 2
            Me.ᣫᙂ.Left = Me.ᙆᙂ.Left - 2
            Me.ᙒᙂ.Visible = False
            Me.ᥔ.Width = Me.ᡄ.Width
            ' Size the control and position the topPanel and Bottom Panel
            Me.ᤇᙂ.DBtrVw.Top = Me.ᤇᙂ.TopPanel.Height
            Me.ᤇᙂ.DBtrVw.Height = Me.ᤇᙂ.Height - Me.ᤇᙂ.TopPanel.Height - Me.ᤇᙂ.BottomPanel.Height
            Me.ᤇᙂ.DBtrVw.Width = Me.ᤇᙂ.Width

        End If
    End Sub

    Private Sub adt(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ᣰᙂ.MouseDown
        'This is for resizing the treeview containing the xml elements
        បᙃ = True
    End Sub

    Private Sub adu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ᣰᙂ.MouseMove
        'This is for resizing the treeview containing the xml elements
        If បᙃ Then
            ' e.X is relative to the splitter, so adding it moves the splitter by the pointer's
            ' offset while the button is held.
            Me.ᣰᙂ.Left = Me.ᣰᙂ.Left + e.X
        End If
    End Sub

    Private Sub adv(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ᣰᙂ.MouseUp
        'This is for resizing the treeview containing the xml elements
        បᙃ = False

        ' Keep the splitter at least 20 px from either edge. For example, with a width of 600, a
        ' drop at 590 moves it to 580, and a drop at 10 moves it to 20.
        If Me.ᣰᙂ.Left + 20 > Me.Width Then Me.ᣰᙂ.Left = Me.Width - 20
        If Me.ᣰᙂ.Left - 20 < 0 Then Me.ᣰᙂ.Left = 20
        Me.ᤅᙂ.Width = Me.ᣰᙂ.Left - 1
        Me.ᣟᙂ.Width = Me.ᤅᙂ.Width
        ' The code pane takes the width left over after the tree, less a 5 px gap. For example,
        ' width 600 and tree 200 give a pane 395 wide starting at 203.
        Me.ᤃᙂ.Width = Me.Width - Me.ᤅᙂ.Width - 5
        Me.ᤃᙂ.Left = Me.ᤅᙂ.Width + 3
        Me.ᣡᙂ.Width = Me.ᤃᙂ.Width - 7
        Me.ᙒᙂ.Visible = False
        កᙃ = Me.Width
        ឳᙃ = Me.ᤅᙂ.Width
        ' Size the control and position the topPanel and Bottom Panel
        Me.ᤇᙂ.DBtrVw.Width = Me.ᤇᙂ.Width
    End Sub

    Private Sub adw(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.VScroll
        Me.ᙒᙂ.Visible = False
    End Sub

    Private Sub adx(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.HScroll
        Me.ᙒᙂ.Visible = False
    End Sub

    Private Sub ady(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ᣡᙂ.MouseDown
        Me.ᙒᙂ.Visible = False
        If ᙂ.ᙀ Then
            ' The text box holds the mouse from this press; it lets go so the dialog gets it.
            ᣡᙂ.Capture = False
            Dim registerForm As New PDFConverter.frmRegister
            With registerForm
                .curAppName = "PDF Converter"
                .frmNumber = "68072"
                .frmHeight = 1024
                .ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                .Dispose()
            End With
        Else
            ' The schema is rebuilt only when it is marked changed and the code mode is on. The
            ' flag is cleared even if Compile throws, so a broken schema is not retried on every
            ' click.
            If ឥᙃ.SchemaChanged And តᙃ = 1 Then

                Try
                    'This can throw a compile error if the schema is in error
                    ញᙃ.Compile(AddressOf Me.ᤒᙂ)
                    Dim writer As New StringWriter
                    ញᙃ.Write(CType(writer, TextWriter))
                    'Set the rich textbox Contents
                    Me.ᣡᙂ.Text = writer.ToString
                    Me.ᣡᙂ.Refresh()
                Catch ex As Exception
                    'swallow the error
                End Try
                ឥᙃ.SchemaChanged = False
                adf(True)
                ᢖᙂ(False)
                adf(False)

            End If
        End If
    End Sub

    Private Sub adz(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.MouseEnter
        If (តᙃ = 1) And ឡᙃ Then
            'We are in schema code mode and the mouse has just been moved over the rtf box
            'Highlight the object corresponding to the selected node
            Try
                Dim schemaObject As XmlSchemaObject
                Try
                    ' SelectedNode can be Nothing or carry no schema object. The cast then fails
                    ' and nothing is highlighted.
                    schemaObject = CType(Me.ᤅᙂ.SelectedNode.Tag, XmlSchemaObject)
                Catch ex As Exception
                    'No tag to read.  This can happen if the schema is in error
                    Return
                End Try

                'Get the xmlschemaobjectAsString Object
                Dim objectText As New PDFConverter.XmlSchemaObjectAsString(schemaObject, Me.ᣡᙂ)
                objectText.Highlight(True)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub aea(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.ModifiedChanged
        ᙂ.jz = True
    End Sub

    Private Sub aeb(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.GotFocus
        អᙃ = True
    End Sub

    Private Sub aec(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣡᙂ.LostFocus
        អᙃ = False
    End Sub

End Class
