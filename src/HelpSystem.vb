Public Class HelpSystem

    ''' <summary>Help pages named by the dialogs that open them.</summary>
    Public Enum HelpTopic
        Options = 3
    End Enum

    Public Sub Activate(ByVal htm As Integer)
        Try
            Me.Close()
            ' This assumes strAssemblyPath ends with a separator. For htm = 12 the viewer opens
            ' page 12.htm inside PDFConverterHelp.chm.
            Process.Start("hh.exe", gbl.strAssemblyPath & "PDFConverterHelp.chm::" & htm & ".htm")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Opens the help page named by topic, e.g. "FilterRecords" opens FilterRecords.htm.</summary>
    Public Sub Activate(ByVal topic As String)
        Try
            Me.Close()
            Process.Start("hh.exe", gbl.strAssemblyPath & "PDFConverterHelp.chm::" & topic & ".htm")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Close()
        Try
            ' This matches every running hh.exe, including viewers this program did not start.
            Dim myProcesses() As Process = Process.GetProcessesByName("hh")
            For Each myProcess As Process In myProcesses
                myProcess.CloseMainWindow()
                If myProcess.HasExited Then
                    myProcess.Close()
                Else
                    myProcess.Kill()
                End If
            Next myProcess
        Catch ex As Exception

        End Try
    End Sub

End Class

''' <summary>Help pages of the dialogs that name their page by where they stand.</summary>
Public Enum LocationHelp
    XLSConvertMode = 4
End Enum
