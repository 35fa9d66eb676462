''' <summary>
''' Lets the user edit a numeric filter of one or two comparisons, which is carried in and out
''' through Xpresn. The caller sets Xpresn before showing the form. Load splits it into operator and
''' value fields, and the Filter button rebuilds it from those fields before closing. Each
''' comparison is written operator^|^value, and a second one follows after ^and^. Close leaves
''' Xpresn as it was, while Filter with an incomplete first pair leaves it empty.
''' </summary>
Public Class frmFilterNumeric

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Xpresn As String

	
	Private Sub frmFilterNumeric_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ComboBox1.Items.Add("=")
		Me.ComboBox1.Items.Add("<")
		Me.ComboBox1.Items.Add("<=")
		Me.ComboBox1.Items.Add(">")
		Me.ComboBox1.Items.Add(">=")
		Me.ComboBox1.Items.Add("!=")


		Me.ComboBox2.Items.Add("=")
		Me.ComboBox2.Items.Add("<")
		Me.ComboBox2.Items.Add("<=")
		Me.ComboBox2.Items.Add(">")
		Me.ComboBox2.Items.Add(">=")
		Me.ComboBox2.Items.Add("!=")


		Dim auxstring As String

		If Xpresn <> "" Then

			' For "<=^|^5^and^>^|^1" the part before ^and^ is "<=^|^5", which gives operator "<="
			' and value "5". The text after the 5-character ^and^ fills the second pair with ">"
			' and "1".
			If InStr(Xpresn, "^and^") > 0 Then
				auxstring = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
			Else
				auxstring = Xpresn
			End If
			Me.ComboBox1.Text = Mid(auxstring, 1, InStr(auxstring, "^|^") - 1)
			Me.TextBox1.Text = Mid(auxstring, InStr(auxstring, "^|^") + 3)

            If InStr(Xpresn, "^and^") > 0 Then
                auxstring = Mid(Xpresn, InStr(Xpresn, "^and^") + 5)
                Me.ComboBox2.Text = Mid(auxstring, 1, InStr(auxstring, "^|^") - 1)
                Me.TextBox2.Text = Mid(auxstring, InStr(auxstring, "^|^") + 3)
            End If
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
					Me.ComboBox2.Text = ""
					Me.TextBox2.Text = ""
				Case "btnFilter"
					Xpresn = ""
					If Me.ComboBox1.Text <> "" AndAlso Me.TextBox1.Text <> "" Then
						Xpresn = Me.ComboBox1.Text & "^|^" & Me.TextBox1.Text
						If Me.ComboBox2.Text <> "" AndAlso Me.TextBox2.Text <> "" Then
                            Xpresn = Xpresn & "^and^" & Me.ComboBox2.Text & "^|^" & Me.TextBox2.Text
                        End If
					End If
					Me.Close()
			End Select
		Catch x As Exception
			Exit Sub
		End Try
    End Sub
End Class
