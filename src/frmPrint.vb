''' <summary>
''' Print options dialog that the caller fills with Title, shows, and then reads Result, Title,
''' bTitle and bBlackWhite from once it closes. Load reads the two flags from the "PDFConverter"
''' settings, shows them in the checkboxes and puts Title in the text box. The checkboxes keep the
''' flags current. One shared click handler stores the title, maps the button to Result, saves the
''' flags except on btnClose, and closes the form.
''' </summary>
Public Class frmPrint

    Public bTitle, bBlackWhite As Boolean
    Public Result As Integer
    Public Title As String

    Public Sub New()
        MyBase.New()

        ' Result stays 0 when the form closes by btnClose, the window frame or the demo branch, so
        ' the caller can tell no action was chosen.
        Result = 0

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Value As String
        Try
            Value = GetSetting("PDFConverter", "PrinterOptions", "bTitle")
            ' A missing setting comes back as an empty string, so it is set to "1" (on) and
            ' written back for later loads.
            If (Value = "") Then
                Value = "1"
                SaveSetting("PDFConverter", "PrinterOptions", "bTitle", Value)
            End If
            bTitle = (Value = "1")
            Value = GetSetting("PDFConverter", "PrinterOptions", "bBlackWhite")
            If (Value = "") Then
                Value = "1"
                SaveSetting("PDFConverter", "PrinterOptions", "bBlackWhite", Value)
            End If
            bBlackWhite = (Value = "1")

            chbTitle.Checked = bTitle
            chbBlWh.Checked = bBlackWhite
            txbTitle.Enabled = bTitle
            txbTitle.Text = Title
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click, btnClose.Click, btnPage.Click, btnPreview.Click
        ' When usingDemo is true, frmRegister is shown instead, and the form closes with Result
        ' still 0 and nothing saved.
        If (usingDemo) Then
            Dim frm As New frmRegister()

            Dim form As frmRegister = frm
            form.curAppName = "PDF Converter"
            form.frmNumber = "73567"
            form.frmHeight = 1024
            form.ShowDialog()
            form.Dispose()
            form = Nothing

            Me.Close()
            Return
        End If
        Try


            Dim btn As System.Windows.Forms.Button
            btn = CType(sender, System.Windows.Forms.Button)
            Title = txbTitle.Text
            ' Because one handler serves four buttons, the Name picks the result; btnClose matches
            ' no case and leaves Result at 0.
            Select Case btn.Name
                Case "btnPrint"
                    Result = 1
                Case "btnPage"
                    Result = 2
                Case "btnPreview"
                    Result = 3
            End Select
            If (btn.Name <> "btnClose") Then
                SaveSetting("PDFConverter", "PrinterOptions", "bTitle", IIf(bTitle, "1", "0"))
                SaveSetting("PDFConverter", "PrinterOptions", "bBlackWhite", IIf(bBlackWhite, "1", "0"))
            End If
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub chbTitle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbTitle.CheckedChanged
        bTitle = chbTitle.Checked
        txbTitle.Enabled = chbTitle.Checked
    End Sub

    Private Sub chbBlWh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbBlWh.CheckedChanged
        bBlackWhite = chbBlWh.Checked
    End Sub
End Class
