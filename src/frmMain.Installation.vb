' Checks that the program runs on the machine its install key was made for. It reads a drive
' letter, a size and a serial number from LicenseData.InstallKey and compares them with that drive
' as Scripting.FileSystemObject reports it. IsInstallationValid shows an error and returns False
' at the first failed step, and ShowSecureCodeForm opens a frmSecureCode window.
Option Strict Off
Option Explicit On
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	Private btnSecureCode As System.Windows.Forms.Button
	
	Private Function IsInstallationValid() As Boolean
		Dim e As Boolean
		Dim fso As New Scripting.FileSystemObject
		
		' Each early Exit Function leaves this False as the result, since the function value is
		' never assigned on those paths.
		e = False
		fso = CreateObject("Scripting.FileSystemObject")
		Dim serial As String = ""
        Dim strDrive As String = ""
		
		Try
			' The key's first character, one code lower, names the drive, so a key starting with
			' "D" gives "C". An empty key or an absent drive throws and lands in the Catch.
			strDrive = fso.Drives(Chr(Asc(Mid(LicenseData.InstallKey, 1, 1)) - 1).ToString).DriveLetter
		Catch ex As Exception
			MessageBox.Show("This software is not valid for your computer!" & vbLf & "Probably, you have changed configuration of your computer.", "PDF Converter: NOT AUTHORIZED INSTALLATION!", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Function
		End Try
        If fso.Drives.Item(strDrive).IsReady = False Then
            MessageBox.Show(chr(89)+chr(111)+chr(117)+chr(114)+chr(32)+chr(115)+chr(121)+chr(115)+chr(116)+chr(101)+chr(109)+chr(32)+chr(105)+chr(115)+chr(32)+chr(110)+chr(111)+chr(116)+chr(32)+chr(114)+chr(101)+chr(97)+chr(100)+chr(121)+chr(33), chr(80)+chr(68)+chr(70)+chr(32)+chr(67)+chr(111)+chr(110)+chr(118)+chr(101)+chr(114)+chr(116)+chr(101)+chr(114)+chr(58)+chr(32)+chr(78)+chr(79)+chr(84)+chr(32)+chr(65)+chr(85)+chr(84)+chr(72)+chr(79)+chr(82)+chr(73)+chr(90)+chr(69)+chr(68)+chr(32)+chr(73)+chr(78)+chr(83)+chr(84)+chr(65)+chr(76)+chr(76)+chr(65)+chr(84)+chr(73)+chr(79)+chr(78)+chr(33), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If
        ' Only fixed drives pass this check.
        If fso.Drives.Item(strDrive).DriveType <> Scripting.DriveTypeConst.Fixed Then
            MessageBox.Show(chr(89)+chr(111)+chr(117)+chr(114)+chr(32)+chr(115)+chr(121)+chr(115)+chr(116)+chr(101)+chr(109)+chr(32)+chr(105)+chr(115)+chr(32)+chr(110)+chr(111)+chr(116)+chr(32)+chr(114)+chr(101)+chr(97)+chr(100)+chr(121)+chr(33)+chr(32)+chr(84)+chr(104)+chr(101)+chr(114)+chr(101)+chr(32)+chr(105)+chr(115)+chr(32)+chr(110)+chr(111)+chr(116)+chr(32)+chr(72)+chr(65)+chr(82)+chr(68)+chr(32)+chr(100)+chr(114)+chr(105)+chr(118)+chr(101)+chr(33), chr(80)+chr(68)+chr(70)+chr(32)+chr(67)+chr(111)+chr(110)+chr(118)+chr(101)+chr(114)+chr(116)+chr(101)+chr(114)+chr(58)+chr(32)+chr(78)+chr(79)+chr(84)+chr(32)+chr(65)+chr(85)+chr(84)+chr(72)+chr(79)+chr(82)+chr(73)+chr(90)+chr(69)+chr(68)+chr(32)+chr(73)+chr(78)+chr(83)+chr(84)+chr(65)+chr(76)+chr(76)+chr(65)+chr(84)+chr(73)+chr(79)+chr(78)+chr(33), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If
		
        ' Drop the drive character. The rest holds two fields, each ended by "d" (code 100) or by
        ' the end of the key.
        Dim s2 As String = Mid(LicenseData.InstallKey, 2)
		
		Dim t, t2, t3 As String
		
		Dim i As Integer
		
		
		t2 = ""
        While Len(s2) > 0
            t = Asc(Mid(s2, 1, 1))
            s2 = Mid(s2, 2)
            If t = 100 Then Exit While
            ' t holds the code as text, so a letter adds its decimal code and any other character
            ' adds itself: "5A0d" gives "5650".
            If (t > 64 And t < 91) Or (t > 96 And t < 123) Then
                t2 = t2 + t
            Else
                t2 = t2 & Chr(t)
            End If
        End While
		
		serial = ""
		While Len(s2) > 0
			t = Asc(Mid(s2, 1, 1))
			s2 = Mid(s2, 2)
			If t = 100 Then Exit While
			If (t > 64 And t < 91) Or (t > 96 And t < 123) Then
				serial = serial + t
			Else
				serial = serial & Chr(t)
			End If
		End While
		t3 = ""
		
		' Reverses the second field, so "321" becomes "123".
		For i = 1 To Len(serial)
            t3 = t3 + Mid(serial, Len(serial) - i + 1, 1)
        Next i
		
        ' Both the total size and the reversed serial must match. A first field that is not a
        ' whole number makes CLng throw here, outside the Try.
        e = CLng(t2) = fso.Drives.Item(strDrive).TotalSize And (t3 = CStr(Math.Abs(fso.Drives.Item(strDrive).SerialNumber)))
		IsInstallationValid = e
	End Function
	
	Private Sub ShowSecureCodeForm(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim f As New frmSecureCode
        ' Both fields are set before Show, so the form has them when it opens.
        f.curAppName = chr(80)+chr(68)+chr(70)+chr(32)+chr(67)+chr(111)+chr(110)+chr(118)+chr(101)+chr(114)+chr(116)+chr(101)+chr(114)
        f.frmNumber = chr(54)+chr(56)+chr(48)+chr(55)+chr(50)
		
        f.Show()

	End Sub
End Class
