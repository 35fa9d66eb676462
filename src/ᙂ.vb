Module ᙂ
    Public kh As String = IO.Path.GetTempPath()
    Public ឨ As Integer
    Public jz As Boolean
    Public ᙀ As Boolean = True
    Public ᙖ As Boolean
    Public ip As String
    Public ឪ As Integer
    Public ka As Integer
    Public ᙒ() As String
    Public jm, jn, jo, jp, jq, jr, js, jt, ju, jv, jw, jx, jy, ᠾ As String

    ' The commands behind frmMain's RunCommand/SetModeOn/OtherCommand/SetModeOff handlers, which no
    ' control raises and no file of the program defines: they do nothing.
    Public Sub ᥑᙂ()
    End Sub
    Public Sub ᥓᙂ(ByVal mode As Integer)
    End Sub
    Public Sub ᥔᙂ()
    End Sub
End Module
