''' <summary>
''' Lets the user edit a single text filter, which is carried in and out through Xpresn in the form
''' "# operator^|^'value'". Load splits an incoming Xpresn into the operator box and the unquoted
''' value. Filter rebuilds it and closes, while Close leaves it unchanged. An empty operator or
''' value yields an empty Xpresn.
''' </summary>
Public Class frmFilterString

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Xpresn As String


	Private Sub frmFilterString_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ComboBox1.Items.Add("=")
		Me.ComboBox1.Items.Add("begins with")
		Me.ComboBox1.Items.Add("ends with")
		Me.ComboBox1.Items.Add("contains")
		If Xpresn <> "" Then
			' Skips the leading "# ". For "# contains^|^'ab'" the separator starts at 11, so 8
			' characters from position 3 give "contains".
			Me.ComboBox1.Text = Mid(Xpresn, 3, InStr(Xpresn, "^|^") - 3)
			' Strips only the quotes that wrap the value.
			Dim v As String = Mid(Xpresn, InStr(Xpresn, "^|^") + 3)
			If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then v = v.Substring(1, v.Length - 2)
			Me.TextBox1.Text = v
		End If
	End Sub

	Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.click, btnClear.click, btnFilter.click
		Try
			Dim aux_str As String
			Dim b As System.Windows.Forms.Button


			b = sender

			aux_str = b.Name
			Select Case aux_str
				Case "btnClose"
					Me.Close()
				Case "btnClear"
					Me.ComboBox1.Text = ""
					Me.TextBox1.Text = ""
				Case "btnFilter"
					Xpresn = ""
					If Me.ComboBox1.Text <> "" AndAlso Me.TextBox1.Text <> "" Then
						Xpresn = "# " & Me.ComboBox1.Text & "^|^" & "'" & Me.TextBox1.Text & "'"
					End If
					Me.Close()
			End Select
		Catch x As Exception
			Exit Sub
		End Try
    End Sub
End Class
