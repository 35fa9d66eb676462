Imports System.Windows.Forms

Public Class EveryFormTests

    ''' <summary>Constructs, shows and closes every form of the program; a dialog a form opens on showing is closed.</summary>
    <Fact>
    Public Sub EveryFormOpensAndCloses()
        Dim kept = FrmMainTests.KeepSettings()
        Dim failed As New List(Of String)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If open.Modal Then open.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            For Each formType In GetType(PDFConverter.frmMain).Assembly.GetTypes().
                    Where(Function(t) t.IsSubclassOf(GetType(Form)) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing)
                Try
                    Dim form As Form = Activator.CreateInstance(formType)
                    ' The pick list is shown with the table of the combo box that opens it.
                    If TypeOf form Is PDFConverter.frmDG Then CType(form, PDFConverter.frmDG).Tbl = New DataTable
                    form.Show()
                    Application.DoEvents()
                    form.Close()
                    form.Dispose()
                Catch ex As Exception
                    failed.Add(formType.Name & ": " & If(ex.InnerException, ex).ToString())
                End Try
            Next
        Finally
            closer.Dispose()
            FrmMainTests.RestoreSettings(kept)
        End Try
        Assert.True(failed.Count = 0, String.Join(vbLf, failed))
    End Sub

End Class
