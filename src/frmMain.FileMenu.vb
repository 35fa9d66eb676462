' Connects the file menu and toolbar buttons to opening a source, loading a database and saving a
' PDF. Saving asks for a target path by dialog only when txbxOut is empty, then runs the PDF save
' command and, if pdf_OpenPDF is set, opens the result.
Imports System.IO


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "members"

    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog

#End Region

#Region "Methods - utility"

    Private Sub SaveFile()
        ' Nothing is saved until a source path is known, since the suggested file name is built
        ' from it.
        If IO_LeftPathAndFilename Is Nothing Then Exit Sub

        ' A path already in txbxOut is reused without prompting, so later saves write to the same
        ' file.
        If txbxOut.Text = String.Empty Then
            Try
                lblStatus.Text = "Save PDF file by dialog"
                StatusStrip1.Refresh()
                With dlgSave
                    .Title = "Save PDF file"
                    .FileName = IO_LeftPathAndFilename & ".pdf"
                    .Filter = "PDF Documets(*.pdf)|*.pdf"
                    If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                End With
                txbxOut.Text = dlgSave.FileName
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbLf & "File cannot be saved!", "Error")
            End Try
        End If

        mg_PDFSaveCMD()

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()

        If pdf_OpenPDF = True Then
            Try
                ' Opens the saved file with the application the system associates with it, and
                ' ignores any failure.
                System.Diagnostics.Process.Start(txbxOut.Text)
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "Handles"
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click, tlBtnFileOpen.Click
        ReadSource("")
    End Sub

    Private Sub ToolStripMenuItem30_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem30.Click, tlBtnDBOpen.Click
        Load_Database(False)

    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click, tlBtnSave.Click
        SaveFile()
    End Sub

#End Region

End Class
