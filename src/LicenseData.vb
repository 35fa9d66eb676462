''' <summary>
''' The licence state: the installation key that IsInstallationValid checks (stored by the
''' registration under the program's settings; none is made here) and the flags that the gated
''' actions of the dialogs read. Until the check at start says otherwise, the program is unregistered.
''' </summary>
Module LicenseData
    Public ReadOnly Property InstallKey As String
        Get
            Return GetSetting("PDFConverter", "Registration", "InstallKey")
        End Get
    End Property
    Public gblnNotRegistered As Boolean = True
    Public usingDemo As Boolean = True
End Module
