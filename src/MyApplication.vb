Namespace My
    ' The start: the application framework shows frmMian as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BulkDE.frmMian
        End Sub
    End Class
End Namespace
