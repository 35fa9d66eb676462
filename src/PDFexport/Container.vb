' Keeps child DocObj instances in a doubly linked list and enumerates them in order. b_1 points to
' the next object and b_2 to the previous one; Head and Tail bound the list. Add links an object
' in and sets its container before calling OnAdded. The enumerator walks from Head along b_1.
Imports PDFConverter
Namespace Global.PDFexport
Public MustInherit Class Container
    Inherits DocObj
    Implements System.Collections.IEnumerable

    Private Head, Tail As DocObj

    Protected Sub Add(ByVal docObj As DocObj)
        Add(docObj, Nothing)
    End Sub
    ''' <summary>
    ''' Inserts docObj before docObj_Pos, or appends it when docObj_Pos is Nothing. For a list A B,
    ''' Add(X, B) gives A X B. It throws if docObj already belongs to a container or if docObj_Pos
    ''' is not in this one.
    ''' </summary>
    Protected Sub Add(ByVal docObj As DocObj, ByVal docObj_Pos As DocObj)
        If docObj.container IsNot Nothing Then Throw New PdfException(
                    "Document objects cannot be added to more than one container")
        ' A fresh object has no links, and the container check above rules out reuse, so both
        ' links must be Nothing here.
        System.Diagnostics.Debug.Assert(docObj.b_1 Is Nothing)
        System.Diagnostics.Debug.Assert(docObj.b_2 Is Nothing)
        If Head Is Nothing Then
            System.Diagnostics.Debug.Assert(Tail Is Nothing)
            Head = docObj
            Tail = Head
        ElseIf docObj_Pos Is Nothing Then
            docObj.b_2 = Tail
            Tail.b_1 = docObj
            Tail = docObj
        Else
            If docObj_Pos.container IsNot Me Then
                Throw New PdfException("The document object indicating the position is not a member of the container")
            End If
            docObj.b_1 = docObj_Pos
            ' When the position object has no previous link it is Head, so the new object becomes
            ' Head.
            If docObj_Pos.b_2 Is Nothing Then
                System.Diagnostics.Debug.Assert(Head Is docObj_Pos)
                Head = docObj
            Else
                docObj_Pos.b_2.b_1 = docObj
            End If
            docObj.b_2 = docObj_Pos.b_2
            docObj_Pos.b_2 = docObj
        End If
        ' container is set before OnAdded, so overrides can climb to the page and reach PdfDoc.
        docObj.container = Me
        docObj.OnAdded()
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New DocObjEnumerator(Me)
    End Function
    Public Class DocObjEnumerator
        Implements System.Collections.IEnumerator
        Private ReadOnly Container As Container
        Private currentObj As DocObj
        Public Sub New(ByVal container As Container)
            Me.Container = container
        End Sub
        ''' <summary>
        ''' Clearing currentObj makes the next MoveNext start again at Head.
        ''' </summary>
        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            currentObj = Nothing
        End Sub
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            If currentObj Is Nothing Then
                currentObj = Container.Head
            Else
                ' After the last object currentObj becomes Nothing, so a further MoveNext starts
                ' over from Head.
                currentObj = currentObj.b_1
            End If
            Return Not (currentObj Is Nothing)
        End Function
        ''' <summary>
        ''' Private, but reachable through the IEnumerator interface, which For Each uses.
        ''' </summary>
        Private ReadOnly Property Current As Object Implements System.Collections.IEnumerator.Current
            Get
                Return currentObj
            End Get
        End Property
    End Class

End Class
End Namespace
