' An exception carrying only a message, raised for document model errors such as bad container
' use.
Imports PDFConverter
Imports System

Namespace Global.PDFexport
Public Class PdfException
    Inherits Exception
    Public Sub New(ByVal sMsg As String)
        MyBase.New(sMsg)
    End Sub
End Class
End Namespace
