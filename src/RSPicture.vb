' A PictureBox that records the WParam of each key message it receives, then lets the base class
' handle the message.
Imports System.Resources

Public Class RSPicture
    Inherits PictureBox

#Region " Members "
    ''' <summary>
    ''' Stays 0 until the first key message arrives, then keeps the latest WParam; nothing here
    ''' resets it.
    ''' </summary>
    Public PreProcessKey As Integer = 0
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
        PreProcessKey = m.WParam.ToInt32()
        Return MyBase.ProcessKeyMessage(m)
    End Function
End Class
