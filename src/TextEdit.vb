''' <summary>
''' A RichTextBox that stores the WParam of each key message it processes in PreProcessKey before
''' the base handling, and adds every new instance to a shared list as a weak reference.
''' </summary>
Public Class TextEdit
    Inherits System.Windows.Forms.RichTextBox

    Public PreProcessKey As Int32 = 0

    ''' <summary>
    ''' Shared by all instances; WeakReference entries do not keep a disposed control alive.
    ''' </summary>
    Private Shared ctrlInstances As New ArrayList()

    Public Sub New()
        MyBase.New()
        ctrlInstances.Add(New WeakReference(Me))
    End Sub


    Private isNotEmptyOnly As Boolean = False
    Public Property notEmptyOnly() As Boolean
        Get
            Return Me.isNotEmptyOnly
        End Get
        Set(ByVal value As Boolean)
            Me.isNotEmptyOnly = value
        End Set
    End Property


    ''' <summary>
    ''' Color.Empty means no problem color has been set.
    ''' </summary>
    Private problemColor_ As Color = Color.Empty
    Public Property ProblemColor() As Color
        Get
            Return Me.problemColor_
        End Get
        Set(ByVal value As Color)
            Me.problemColor_ = value
        End Set
    End Property


    Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
        Me.PreProcessKey = m.WParam.ToInt32
        Return MyBase.ProcessKeyMessage(m)
    End Function

End Class
