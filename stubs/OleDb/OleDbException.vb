' Stand-ins for System.Data.OleDb's OleDbException, OleDbSchemaGuid and OleDbType, which go with the
' OleDb classes of this folder: the error of a statement the engine refuses, the one schema rowset the
' program asks for (Tables), and the parameter types it names.
Namespace Global.System.Data.OleDb

    Public Class OleDbException
        Inherits Common.DbException

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("5f3a1c42-0b8e-4d6f-9a27-7c1e2d4b6a90")
    End Class

    Public Enum OleDbType
        VarChar = 200
        VarWChar = 202
    End Enum

End Namespace
