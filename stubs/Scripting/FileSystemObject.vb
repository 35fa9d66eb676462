' Stand-in for Windows' scripting runtime (scrrun, Scripting.FileSystemObject), which this machine
' lacks: it reports the machine's own file systems as drives, lettered from A in the order the
' system lists them, with only the members the program reads. CreateObject finds it by its ProgId.
Imports System.Runtime.InteropServices

Namespace Scripting

    Public Enum DriveTypeConst
        UnknownType
        Fixed
    End Enum

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public ReadOnly Property Drives As Drives
            Get
                Return New Drives
            End Get
        End Property
    End Class

    Public Class Drives
        Private ReadOnly list As IO.DriveInfo() = IO.DriveInfo.GetDrives()

        Public ReadOnly Property Count As Integer
            Get
                Return list.Length
            End Get
        End Property

        ''' <summary>The drive with the given letter; a letter with no drive throws.</summary>
        Default Public ReadOnly Property Item(ByVal letter As Object) As Drive
            Get
                Return New Drive(list(Asc(UCase(CStr(letter))) - 65), UCase(CStr(letter)))
            End Get
        End Property
    End Class

    Public Class Drive
        Private ReadOnly info As IO.DriveInfo
        Public ReadOnly Property DriveLetter As String

        Friend Sub New(ByVal info As IO.DriveInfo, ByVal letter As String)
            Me.info = info
            DriveLetter = letter
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return info.IsReady
            End Get
        End Property

        Public ReadOnly Property DriveType As DriveTypeConst
            Get
                Return If(info.DriveType = IO.DriveType.Fixed, DriveTypeConst.Fixed, DriveTypeConst.UnknownType)
            End Get
        End Property

        Public ReadOnly Property TotalSize As Long
            Get
                Return info.TotalSize
            End Get
        End Property

        ''' <summary>The low 32 bits of the file system's id (statvfs f_fsid), signed like a volume serial.</summary>
        Public ReadOnly Property SerialNumber As Integer
            Get
                Dim buf(15) As Long
                If statvfs(info.RootDirectory.FullName, buf) <> 0 Then Throw New IO.IOException("statvfs failed: " & info.Name)
                Return CInt((buf(8) << 32) >> 32)
            End Get
        End Property

        <DllImport("libc", SetLastError:=True)>
        Private Shared Function statvfs(ByVal path As String, <Out()> ByVal buf As Long()) As Integer
        End Function
    End Class

End Namespace
