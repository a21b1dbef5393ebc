Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SelviRo.FormMain
        End Sub
    End Class
End Namespace
