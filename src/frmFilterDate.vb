''' <summary>
''' A dialog for building, editing or clearing a date filter of one or two comparisons, kept in the
''' public Xpresn string. The caller sets Xpresn before showing the form so Load can split it into
''' the combo boxes and text boxes. After the filter button closes the form, Xpresn holds the
''' rebuilt expression, or an empty string if the first comparison is incomplete.
''' </summary>
Public Class frmFilterDate

    ''' <summary>
    ''' Each new instance adds a weak reference to itself here, so this shared list does not by
    ''' itself keep a form alive.
    ''' </summary>
    Shared frmX As ArrayList = New ArrayList()
    Public Sub New()
        frmX.Add(New WeakReference(Me))

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Format is operator, "^|^", quoted value, optionally followed by "^and^" and a second pair,
    ''' e.g. "&gt;=^|^'A'^and^&lt;^|^'B'".
    ''' </summary>
    Public Xpresn As String

    Private Sub frmFilterCriteria_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Add("=")
        ComboBox1.Items.Add("<")
        ComboBox1.Items.Add("<=")
        ComboBox1.Items.Add(">")
        ComboBox1.Items.Add(">=")
        ComboBox1.Items.Add("!=")

        ComboBox2.Items.Add("=")
        ComboBox2.Items.Add("<")
        ComboBox2.Items.Add("<=")
        ComboBox2.Items.Add(">")
        ComboBox2.Items.Add(">=")
        ComboBox2.Items.Add("!=")

        If Xpresn <> "" Then
            Dim tmpXpresn As String
            If InStr(Xpresn, "^and^") > 0 Then
                tmpXpresn = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
            Else
                tmpXpresn = Xpresn
            End If
            ' Expects "^|^" in the part before "^and^"; the next line removes every single quote
            ' from the value it shows.
            ComboBox1.Text = Mid(tmpXpresn, 1, InStr(tmpXpresn, "^|^") - 1)
            TextBox1.Text = Replace(Mid(tmpXpresn, InStr(tmpXpresn, "^|^") + 3), "'", "")

            If InStr(Xpresn, "^and^") > 0 Then
                tmpXpresn = Mid(Xpresn, InStr(Xpresn, "^and^") + 5)
                ComboBox2.Text = Mid(tmpXpresn, 1, InStr(tmpXpresn, "^|^") - 1)
                TextBox2.Text = Replace(Mid(tmpXpresn, InStr(tmpXpresn, "^|^") + 3), "'", "")
            End If

        End If

    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click, btnClose.Click, btnClear.Click
        Try
            Dim objBtn As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
            Select Case objBtn.Name
                Case "btnClose"
                    Me.Close()
                Case "btnClear"
                    ComboBox1.Text = ""
                    TextBox1.Text = ""
                    ComboBox2.Text = ""
                    TextBox2.Text = ""
                Case "btnFilter"
                    ' Reset first so an incomplete first comparison gives an empty filter; the
                    ' second pair is appended only after a complete first one.
                    Me.Xpresn = ""
                    If ComboBox1.Text <> "" AndAlso TextBox1.Text <> "" Then
                        Me.Xpresn = ComboBox1.Text & "^|^" & "'" & TextBox1.Text & "'"
                        If ComboBox2.Text <> "" AndAlso TextBox2.Text <> "" Then
                            Me.Xpresn = Me.Xpresn & "^and^" & ComboBox2.Text & "^|^" & "'" & TextBox2.Text & "'"
                        End If
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
