Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.複将軍.frmMain
        End Sub
    End Class
End Namespace
