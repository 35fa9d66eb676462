Imports System.Drawing.Printing

Partial Class DataGridViewPrintPreview
    Inherits PrintPreviewDialog

    '================================================
    'Service variables
    '================================================

    Private WithEvents btnPrint As New Button   'Printing button
    Private WithEvents btnSave As New Button    'Saving to the image button
    Private WithEvents printDocument1 As New PrintDocument
    Private WithEvents dlgSave As SaveFileDialog

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dispose resources
    ''' </summary>
    ''' <param name="disposing">Dispose or not</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
