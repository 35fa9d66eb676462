''' <summary>Program-wide state: the licence flags and the program's folder.</summary>
Module gbl
    Public IsLicensed As Boolean
    Public IsActivated As Boolean
    Public strAssemblyPath As String = AppDomain.CurrentDomain.BaseDirectory
End Module
