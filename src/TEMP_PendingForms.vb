' TEMPORARY (start branch only): the members of dialogs that frmMain uses, copied from their own
' .vb files, until those files compile in the forms branch. Delete each part when its form's
' own file is in the build.
Partial Class frmFilter
    Public Title, tableName, strCondition, ColumnName As String
    Public tblGrid, tbl, tblXtra As New DataTable
    Public Filtered, bBtrDGV As Boolean
End Class
Partial Class DBTreeView
    Public Function FontValue(ByVal FontName As String) As FontStyle
        Return XmlViewControl.Utils.FontValue(FontName)
    End Function
End Class
Partial Class frmNewView
    Public frmReturn As Boolean
    Public NewViewName As String
End Class
Partial Class frmNewTable
    Public frmReturn As Boolean
    Public NewTableScript As String
End Class
Partial Class frmSecureCode
    Public curAppName, frmNumber As String
End Class
Partial Class frmRegister
    Public curAppName, frmNumber As String
    Public frmHeight As Integer
End Class
Partial Class frmPrint
    Public bTitle, bBlackWhite As Boolean
    Public Result As Integer
    Public Title As String
End Class
Public Class frmMicros : Inherits Form
End Class
Public Class frmOptions : Inherits Form
End Class
Public Class frmXlsConvertMode : Inherits Form
End Class
Public Class frmScenario : Inherits Form
    Public frmReturn As Boolean = True
End Class
Public Class frmOpenDB : Inherits Form
    Public ReturnCode As Boolean = False
End Class
Partial Class DataGridViewPrintPreview
    Public Sub New(ByVal pr As Object, ByVal dg As DataGridView)
        MyBase.New()
    End Sub
    Public Document As Printing.PrintDocument
End Class
Namespace Scripting
    Public Enum DriveTypeConst
        UnknownType
        Removable
        Fixed
    End Enum
    Public Class FileSystemObject
        Public ReadOnly Drives As New Dictionary(Of String, Drive)(StringComparer.OrdinalIgnoreCase)
    End Class
    Public Class Drive
        Public DriveLetter As String
        Public IsReady As Boolean
        Public DriveType As DriveTypeConst
        Public TotalSize As Long
        Public SerialNumber As Integer
    End Class
End Namespace
