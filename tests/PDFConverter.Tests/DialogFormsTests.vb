Imports System.Windows.Forms
Imports PDFConverter

Public Class DialogFormsTests

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub FileSystemObjectFromCreateObjectReportsThisMachinesFirstDrive()
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")
        Dim first As IO.DriveInfo = IO.DriveInfo.GetDrives()(0)
        Assert.Equal(IO.DriveInfo.GetDrives().Length, fso.Drives.Count)
        Dim d As Object = fso.Drives.Item("A")
        Assert.Equal("A", d.DriveLetter)
        Assert.Equal(first.IsReady, d.IsReady)
        Assert.Equal(first.TotalSize, d.TotalSize)
        Assert.Equal(first.DriveType = IO.DriveType.Fixed, d.DriveType = Scripting.DriveTypeConst.Fixed)
        Assert.NotEqual(0, d.SerialNumber)
        Assert.ThrowsAny(Of Exception)(Function() fso.Drives.Item(Chr(65 + fso.Drives.Count)))
    End Sub

    ''' <summary>Turns a secure code part back into digits: a letter stands for its character code.</summary>
    Private Shared Function Digits(ByVal part As String) As String
        Return String.Concat(part.Select(Function(c) If(Char.IsLetter(c), CStr(AscW(c)), CStr(c))))
    End Function

    <Fact>
    Public Sub SecureCodeHoldsTheFirstFixedDrivesLetterSizeAndReversedSerial()
        Dim drive As Object = New Scripting.FileSystemObject().Drives.Item("A")
        Dim f As New frmSecureCode With {.curAppName = "PDF Converter", .frmNumber = "68072"}
        f.Show()
        Dim code As String = Find(f, "TextBox1").Text
        f.Close()
        Assert.Equal("B", code.Substring(0, 1))
        Dim parts() As String = code.Substring(1).Split("d"c)
        Assert.Equal(CStr(drive.TotalSize), Digits(parts(0)))
        Assert.Equal(CStr(Math.Abs(drive.SerialNumber)), StrReverse(Digits(parts(1))))
    End Sub

    <Fact>
    Public Sub RegisterNagClosesWhenItsTimerRunsOut()
        Dim f As New frmRegister With {.curAppName = "PDF Converter", .frmNumber = "68072", .frmHeight = 1024}
        f.Show()
        Assert.False(Find(f, "btnSecureCode").Visible)
        Dim timer = CType(f.GetType().GetField("_Timer1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Timer)
        Assert.Equal(90000, timer.Interval)
        timer.Interval = 10
        Dim until As Date = Now.AddSeconds(5)
        While Not f.IsDisposed AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.True(f.IsDisposed)
    End Sub

End Class
