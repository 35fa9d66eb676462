''' <summary>
''' Builds a registration code from the first ready fixed drive found among letters A onward, shows
''' it, and offers a purchase link and a prefilled mail link that carry the code. The load handler
''' runs the builder once and reads strString, which the builder only ever appends to, so the code
''' ends as drive letter plus one, encoded capacity digits, "d", then encoded reversed serial
''' digits. curAppName and frmNumber must be set before the form loads, since the label text and
''' links are built from them then.
''' </summary>
Public Class frmSecureCode
    Inherits System.Windows.Forms.Form

    Public curAppName As String
    Public frmNumber As String
    Private strString As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub secureCode()
        Dim s, Serial As String
        Dim iCode As String
        Dim SerialClear, Capacity As Int64
        Dim Found As Boolean

        Dim FSO As New Scripting.FileSystemObject
        Found = False

        FSO = CreateObject("Scripting.FileSystemObject")

        If FSO.Drives.Count < 1 Then
            MessageBox.Show("Your system has no any drive!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Gets serial number of the system hard drive
        For i = 65 To (FSO.Drives.Count + 65)
            Try
                With FSO.Drives.Item(Chr(i).ToString)
                    Serial = .DriveLetter
                    If FSO.Drives.Item(Serial).IsReady Then
                        ' Get size of hard drive
                        Capacity = FSO.Drives.Item(Serial).TotalSize
                        ' Abs keeps a minus sign out of the digit string that is later reversed.
                        SerialClear = Math.Abs(FSO.Drives.Item(Serial).SerialNumber)
                        If FSO.Drives.Item(Serial).DriveType = Scripting.DriveTypeConst.Fixed Then Found = True : Exit For
                    End If
                End With
            Catch ex As Exception
            End Try
        Next i

        If Not Found Then
            MessageBox.Show("Your system has no any HARD drive!" & Chr(10) & "(or your hard drive is not ready)", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' Shifts the drive letter up by one, e.g. "C" becomes "D".
            strString = Chr(Asc(Serial) + 1)

            s = Capacity
            ' Consumes decimal digits greedily: two digits that fall in 65–90 or 97–99 become one
            ' letter, otherwise three digits in 101–122 become one letter, otherwise one digit is
            ' copied as is. For example, "6512" gives "A", then "12" and "2" stay digits, giving
            ' "A12".
            Do While Len(s) > 0
                iCode = CInt(Mid(s, 1, 2))
                If ((iCode > 64 And iCode < 91) Or (iCode > 96 And iCode < (100 * DateAndTime.Month(Now) / DateAndTime.Month(Now)))) Then
                    s = Mid(s, 3)
                    strString += Chr(iCode)
                Else
                    iCode = CInt(Mid(s, 1, 3))
                    If (iCode > (100 * DateAndTime.Month(Now) / DateAndTime.Month(Now)) And iCode < (123 * DateAndTime.Month(Now) / DateAndTime.Month(Now))) Then
                        s = Mid(s, 4)
                        strString += Chr(iCode)
                    Else
                        strString += Mid(s, 1, 1)
                        s = Mid(s, 2)
                    End If
                End If
            Loop

            ' Month divided by itself is 1, so this appends Chr(100), "d", between the two encoded
            ' parts.
            strString += Chr(CInt(100 * DateAndTime.Month(Now) / DateAndTime.Month(Now)))

            s = ""
            ' Reverses the serial's digits, e.g. 12345 becomes "54321", before the same encoding
            ' runs.
            For i = 1 To Len(CStr(SerialClear))
                s += Mid(CStr(SerialClear), Len(CStr(SerialClear)) - i + 1, 1)
            Next i
            Do While Len(s) > 0
                iCode = CInt(Mid(s, 1, 2))
                If ((iCode > 64 And iCode < (91 * DateAndTime.Month(Now) / DateAndTime.Month(Now))) Or (iCode > 96 And iCode < 100)) Then
                    s = Mid(s, 3)
                    strString += Chr(iCode)
                Else
                    iCode = CInt(Mid(s, 1, 3))
                    If (iCode > 100 And iCode < (123 * DateAndTime.Month(Now) / DateAndTime.Month(Now))) Then
                        s = Mid(s, 4)
                        strString += Chr(iCode)
                    Else
                        strString += Mid(s, 1, 1)
                        s = Mid(s, 2)
                    End If
                End If
            Loop

        End If
    End Sub


    Private Sub frmSecureCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "If you wish to legalize the " & curAppName & ", during Registration  you have to insert this Secure Code into order page. Then we shall send you registration info."

        ' If no fixed drive is found, strString keeps whatever it held before, so the text box may
        ' be empty.
        secureCode()
        TextBox1.Text = strString

        ' for support purpose
        LinkLabel1.Links.Add(0, 12, "http://www.regsoft.net/purchase.php3?productid=" & frmNumber)
        ' The first 32 characters are clickable, and the mail body repeats the generated code.
        LinkLabel2.Links.Add(0, 32, "mailto:support@vendor.example?subject=My Secure Code&body=My Secure Code for " & curAppName & " registration is " & strString)
    End Sub

    ' for support purpose
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.Links(LinkLabel1.Links.IndexOf(e.Link)).Visited = True
        Try
            ' Opens the link data with the shell's default handler, and any failure is reported as
            ' a connection problem.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ' for support purpose
    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        LinkLabel2.Links(LinkLabel2.Links.IndexOf(e.Link)).Visited = True
        Try
            ' Same shell launch as the other link, for the mail link.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
