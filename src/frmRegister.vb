' Shows an expired-evaluation notice for the product named in curAppName and offers ways out: a
' purchase page keyed by frmNumber, other web pages, a secure-code dialog and a close button. The
' caller must set curAppName, frmNumber and frmHeight before the form loads, because the Load
' handler reads them to build the message and size the window. Every web link hands its address to
' the shell and then closes the form, or shows a warning if starting it throws. A 90-second timer
' started on load closes the form by itself.
Partial Public Class frmRegister

    ''' <summary>
    ''' Product name used in the message and as the caption of every warning box.
    ''' </summary>
    Public curAppName As String
    ''' <summary>
    ''' Product number appended to the purchase address and passed on to the secure-code dialog.
    ''' </summary>
    Public frmNumber As String
    ''' <summary>
    ''' A value of 1024 hides the secure-code button and trims the window to end above it; any other
    ''' value keeps the button.
    ''' </summary>
    Public frmHeight As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Sorry, your evaluation version of DrareRen " & curAppName & " is expired. Please note that " & curAppName & " is shareware. This software has become a Demo. You can either register it or browse the Demo version. If you like to use " & curAppName & " please buy genuine version."
        ' 90000 milliseconds is the 90 seconds after which the tick handler closes the form.
        Timer1.Interval = 90000
        Timer1.Enabled = True
        ' The secure code row shows only when the caller leaves room for it.
        btnSecureCode.Visible = (frmHeight <> 1024)

        ' Height runs to the button's top, plus the button height and a 2-pixel gap when it is
        ' shown, plus border and caption sizes; a 23-pixel button adds 25.
        Me.Height = btnSecureCode.Top + IIf(frmHeight = 1024, 0, btnSecureCode.Height + 2) + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.regsoft.net/purchase.php3?productid=" + frmNumber)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.drareren.com")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.drareren.com/support.asp")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnSecureCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSecureCode.Click
        ' The dialog is modal, so this handler waits until it closes and then disposes it, because
        ' ShowDialog leaves the closed form undisposed.
        Dim frm As New frmSecureCode
        With frm
            .curAppName = curAppName
            .frmNumber = frmNumber
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>The nag closes itself when its 90 seconds are up.</summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so no further tick fires while the form is closing.
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves the panel and four labels, so a click on any of them opens the same page.
    ''' </summary>
    Private Sub Panel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Click, Label2.Click, Label4.Click, Label3.Click, Label5.Click
        Try
            System.Diagnostics.Process.Start("https://solutionfinder.microsoft.com/Partners/PartnerDetailsView.aspx?partnerid=PARTNER_ID")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
