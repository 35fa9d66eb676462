' Dialog for choosing between fast and detailed spreadsheet conversion, writing the choice
' straight into the shared fastMode flag. Load records the starting flag and sets the radio
' buttons, and each radio change rewrites fastMode and refreshes the description label. OK keeps
' the current flag and updates showDialogOnXlsConvert, while Cancel restores the recorded value.
Option Strict On
Option Explicit On

Public Class frmXlsConvertMode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needed because the radio handlers change fastMode immediately, so Cancel can only undo them
    ''' by restoring this copy.
    ''' </summary>
    Private originalFastMode As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub frmXlsConvertMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        originalFastMode = fastMode
        ' Setting Checked here can raise CheckedChanged, which writes the same value back to
        ' fastMode and calls SetText.
        Me.rbFastXls1.Checked = fastMode
        Me.rbFastXls2.Checked = Not (fastMode)

        SetText()
    End Sub

    Private Sub SetText()
        If fastMode = True Then
            Me.lbl.Text = "Fast conversion mode" + vbLf + vbLf _
                + "MS Excel spreadsheets will be transformed much faster." _
                + " However this way is good if you have homogeneous (similar) data for each MS Excel sheet column." _
                + " If you have different data types stored in the same column please do not check this button."
        Else
            Me.lbl.Text = "Detailed conversion mode" + vbLf + vbLf _
                + "MS Excel spreadsheets will be transformed slowly." _
                + " However this way is good if you have heterogeneous (different) data types values " _
                + "(numbers, date or text) stored together in some MS Excel spreadsheets field." _
                + " PDF Converter will not lose this motley data."

        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        fastMode = rbFastXls1.Checked
        ' A checked box means the dialog should not be shown on later conversions.
        showDialogOnXlsConvert = Not (chbDont.Checked)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This undoes changes made by the radio handlers.
        fastMode = originalFastMode
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim help As New HelpSystem
            help.Activate(LocationHelp.XLSConvertMode)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub rbFastXls1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFastXls1.CheckedChanged
        fastMode = rbFastXls1.Checked
        SetText()
    End Sub

    Private Sub rbFastXls2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFastXls2.CheckedChanged
        ' Reads rbFastXls1 rather than rbFastXls2, so both handlers agree, and checking rbFastXls2
        ' sets fastMode to False.
        fastMode = rbFastXls1.Checked
        SetText()
    End Sub
End Class
