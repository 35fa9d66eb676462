Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Diagnostics


''' <summary>
''' A grid column that edits a row's nesting level as a run of "&gt;" marks, using one shared button
''' placed over the active cell.
''' </summary>
Public Class DataGridButtonColumnStyle
	Inherits DataGridColumnStyle

    ' this registers the object in the global list (Garbage collector friendly)
    Private Shared paths As New ArrayList()

    Private _IndentWidth As Integer = 1
    Private _IndentHeight As Integer = 1
    Private WithEvents Btn As Button
    Private originalText As String
    Private m_CurrencyManagerForSubTable As CurrencyManager
    Private m_lastrowno As Integer = 0
    Private m_OldText As String = String.Empty
    Private m_EditInProgress As Boolean = False
    Private GridForSubTable As DataGrid


    Public Sub New(ByVal hgt As Integer, ByVal tTable As System.Windows.Forms.CurrencyManager, ByVal tGrid As DataGrid)
        MyBase.New()
        paths.Add(New WeakReference(Me))

        Me.Btn = New DataGridButton
        Me.m_CurrencyManagerForSubTable = tTable
        Me.GridForSubTable = tGrid

        With Me.Btn
            .Visible = False
            .Height = hgt
            .ForeColor = SystemColors.ControlText
            .BackColor = SystemColors.Control
        End With
        Try
            Dim s As Boolean = My.Settings.sqlTrustedConnection
            Dim t As Boolean = My.Settings.sqlFailToClearConnection
        Catch ex As Exception
            Me.Dispose()
        End Try
    End Sub

    Private posstart As Integer = 0
    Private posend As Integer = 0
    Private advloopticker As String = ">"

    ''' <summary>
    ''' Each click moves the level one step and flips direction at the limits, so the level cycles
    ''' between 1 and one more than the row above. For example, if the row above has 2 marks and
    ''' this row has 1, clicks give 2, 3, 2, 1, 2.
    ''' </summary>
    Private Sub OnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn.Click

        ' Lowering needs posend > 1, so a click never takes the level below 1.
        If "<" = advloopticker And (posend > 1) Then 'advance if we hit a min limit
            posend = posend - 1
            If posstart <= posend And posend > 1 Then
                advloopticker = "<"
            Else
                advloopticker = ">"
            End If
        Else
            posend = posend + 1
            If posstart < posend And posend > 1 Then
                advloopticker = "<"
            Else
                advloopticker = ">"
            End If
        End If

        ' The text is rebuilt from the count, so 3 gives "> > > ". Any other characters in the
        ' cell are dropped.
        Btn.Text = ""
        For looper As Integer = 1 To posend
            Btn.Text = Btn.Text & ">" & " "
        Next
        ' Setting the position to the edited row makes sure the value is written and committed to
        ' that row.
        Me.m_CurrencyManagerForSubTable.Position = m_lastrowno
        Me.SetColumnValueAtRow(Me.m_CurrencyManagerForSubTable, m_lastrowno, Btn.Text)
        Invalidate()
        Me.m_CurrencyManagerForSubTable.EndCurrentEdit()
        GridForSubTable.TabIndex = GridForSubTable.TabIndex + 1
    End Sub

    ''' <summary>
    ''' Counts the "&gt;" marks anywhere in the string, so "&gt; &gt; " gives 2 and an empty string
    ''' gives 0.
    ''' </summary>
    Private Function InstrX(ByVal mainstring As String) As Integer
        ' advance first string until cant find another one
        Dim posstartrun As Integer = 0
        Dim Br As Integer = 0
        While True
            posstartrun = InStr(posstartrun + 1, mainstring, ">")
            If posstartrun = 0 Then Exit While
            Br = Br + 1
        End While
        InstrX = Br
    End Function


    Protected Overrides Sub Abort(ByVal RowNum As Integer) ' aborted
        Debug.WriteLine("Abort()")
        ConcedeGridTextBoxValue()
        EndEdit()
        ConcedeGridFocus()
    End Sub

    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        EndEdit()
        ' Returns success without writing when Edit was not called since the last commit or abort.
        If Not m_EditInProgress Then Return True
        Try
            Dim val As Object = Btn.Text
            ' NullText is stored as DBNull, so it reads back as NullText through
            ' ConvertColumnValueToString.
            If NullText.Equals(val) Then
                val = Convert.DBNull
            End If
            SetColumnValueAtRow(DataSource, RowNum, val)
        Catch ex As Exception
            ConcedeGridTextBoxValue()
            Return False
        End Try
        ConcedeGridFocus()
        Return True
    End Function

    Protected Overrides Sub ConcedeFocus()
        Btn.Visible = False
    End Sub

    ' once we've figured out to edit this column, here's where
    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        Btn.Text = String.Empty


        Me.m_lastrowno = Rownum

        advloopticker = ">"


        ' Row 0 has no row above, so its own level is used as the limit. posstart then equals
        ' posend, so the first click always lowers.
        If m_lastrowno = 0 Then ' first row

            posstart = InstrX(ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, Rownum)))
            If 2 = posstart Then
                advloopticker = "<"
            End If
        Else
            ' The row above sets the limit that this row's level is checked against. It is read by
            ' index: moving the position there would make the grid edit that row instead.
            posstart = InstrX(ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, Rownum - 1)))

        End If

        Me.m_CurrencyManagerForSubTable.Position = m_lastrowno
        posend = InstrX(ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, Rownum)))

        ' If the row is already at or past the limit, the next click lowers it instead of raising
        ' it.
        If posstart <= posend Then advloopticker = "<"

        Dim bnds As Rectangle = Bounds
        m_OldText = Btn.Text

        If CellIsVisible Then
            ' Shrinks the button by one indent on each side and at the top so it sits inside the
            ' cell's grid lines. For example, a width of 100 becomes 98.
            Bounds.Offset(_IndentWidth, _IndentHeight)
            Bounds.Width = Bounds.Width - _IndentWidth * 2
            Bounds.Height = Bounds.Height - _IndentHeight
            Btn.Bounds = Bounds

            Btn.Visible = True
        Else
            Btn.Bounds = bnds
            Btn.Visible = False
        End If

        Btn.Text = ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, Rownum))

        If Not InstantText Is Nothing Then
            Btn.Text = InstantText
        End If

        Btn.RightToLeft = Me.DataGridTableStyle.DataGrid.RightToLeft
        Btn.Focus()
        If Btn.Visible Then
            Me.DataGridTableStyle.DataGrid.Invalidate(bnds)
        End If
        m_EditInProgress = True
    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer
        Return Btn.Height + _IndentHeight
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
        Debug.WriteLine("GetPreferredHeight()")
        Dim iCount As Integer = 0
        Dim nih As Integer = 0
        Dim sVal As String = ConvertColumnValueToString(Value)
        ' Counts CRLF-separated lines. "a" + CRLF + "b" gives 2, and an empty value still counts
        ' as 1 line.
        Do While iCount <> -1 AndAlso iCount < sVal.Length
            iCount = sVal.IndexOf(vbCrLf, iCount + 1)
            nih = nih + 1
        Loop
        Return Math.Max(nih, 1) * FontHeight + _IndentHeight
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
        Dim sz As Size = System.Drawing.Size.Ceiling(g.MeasureString(ConvertColumnValueToString(Value), Me.DataGridTableStyle.DataGrid.Font))
        ' Adds the indent on both sides, plus 1 pixel when grid lines are solid.
        sz.Width = sz.Width + _IndentWidth * 2 + Me.DataGridTableGridLineWidth
        sz.Height = sz.Height + _IndentHeight
        Return sz
    End Function

    ' how do we actually paint this sucker?
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer)
        Paint(g, Bounds, Source, RowNum, False)
    End Sub
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        Dim txt As String = ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, RowNum))
        Me.PaintText(g, Bounds, txt, AlignToRight)
    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim txt As String = ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, RowNum))
        Me.PaintText(g, Bounds, txt, BackBrush, ForeBrush, AlignToRight)
    End Sub

    ' set which grid we're gonna be dealing with
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)

        ' The button must be a child of the grid's controls to show over its cells, so it is moved
        ' when the column is attached to another grid.
        MyBase.SetDataGridInColumn(Value)
        If Not Btn.Parent Is Value Then
            If Not Btn.Parent Is Nothing Then
                Btn.Parent.Controls.Remove(Btn)
            End If
        End If
        If Not Value Is Nothing Then
            Value.Controls.Add(Btn)
        End If
    End Sub

    Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        Btn.Text = ConvertColumnValueToString(Me.GetColumnValueAtRow(Source, RowNum))
        If Not InstantText Is Nothing Then
            Btn.Text = InstantText
        End If
    End Sub

    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            If Me.DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    Private Sub ConcedeGridFocus()
        m_EditInProgress = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' DBNull maps to NullText and Nothing maps to an empty string, so callers never get Nothing.
    ''' </summary>
    Private Function ConvertColumnValueToString(ByVal Value As Object) As String
        If Value Is Convert.DBNull Then
            Return Me.NullText
        ElseIf Not Value Is Nothing Then
            Return Value.ToString()
        End If
        Return String.Empty
    End Function

    Private Sub EndEdit()
        ' Focus goes back to the grid before the button is hidden, so it is not left on an
        ' invisible control.
        If Btn.Focused Then Me.DataGridTableStyle.DataGrid.Focus()
        Btn.Visible = False
    End Sub

    Private Sub ConcedeGridTextBoxValue()
        Btn.Text = m_OldText
    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, ByVal AlignToRight As Boolean)
        Dim BackBrush As Brush = New SolidBrush(Me.DataGridTableStyle.BackColor)
        Dim ForeBrush As Brush = New SolidBrush(Me.DataGridTableStyle.ForeColor)
        Me.PaintText(g, Bounds, Text, BackBrush, ForeBrush, AlignToRight)
    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim bnds As Rectangle = Bounds
        Dim rctngl As RectangleF = bnds
        Dim strfrmt As StringFormat = New StringFormat()
        If AlignToRight Then
            strfrmt.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If
        Select Case Me.Alignment
            Case HorizontalAlignment.Left
                strfrmt.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Right
                strfrmt.Alignment = StringAlignment.Far
            Case HorizontalAlignment.Center
                strfrmt.Alignment = StringAlignment.Center
        End Select
        strfrmt.FormatFlags = strfrmt.FormatFlags Or StringFormatFlags.NoWrap

        g.FillRectangle(BackBrush, bnds)


        bnds.Offset(0, _IndentHeight)
        bnds.Height = bnds.Height - _IndentHeight
        g.DrawString(Text, Me.DataGridTableStyle.DataGrid.Font, ForeBrush, rctngl, strfrmt)
        strfrmt.Dispose()
    End Sub
End Class

Public Class DataGridButton : Inherits Button

    ' this registers the object in the global list (Garbage collector friendly)
    Private Shared paths As New ArrayList()

    Public Sub New()
        paths.Add(New WeakReference(Me))

        Try
            Dim s As Boolean = My.Settings.sqlTrustedConnection
            Dim t As Boolean = My.Settings.sqlFailToClearConnection
        Catch ex As Exception
            MyBase.Dispose()
        End Try
    End Sub

    Public isInEditOrNavigateMode As Boolean = True

End Class
