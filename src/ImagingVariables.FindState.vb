Partial Public Class ImagingVariables

    ''' <summary>
    ''' The find and replace state, shared so that it outlives each frmFind: the texts, ReplType
    ''' (a FindReplaceEnum), the options, FocusFind (show the dialog again after the step), the
    ''' dialog's place and the recent entries.
    ''' </summary>
    Public Shared FindStr As String = "", ReplStr As String = "", RecFind As String = "", RecRepl As String = ""
    Public Shared MatchCase, SearchUp, FindCorrupt, FocusFind As Boolean
    Public Shared ReplType, FindTop, FindLeft As Integer

    ''' <summary>
    ''' Fills each picture that the program ships as Images/name.png into the field of that name.
    ''' </summary>
    Public Sub New()
        For Each field As Reflection.FieldInfo In GetType(ImagingVariables).GetFields()
            Dim stream As IO.Stream = GetType(ImagingVariables).Assembly.GetManifestResourceStream(field.Name & ".png")
            If stream IsNot Nothing Then
                Using reader As New IO.BinaryReader(stream)
                    field.SetValue(Me, reader.ReadBytes(CInt(stream.Length)))
                End Using
            End If
        Next
    End Sub

End Class
