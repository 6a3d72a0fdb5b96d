Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WinHound.My.Forms.formMain
        End Sub
    End Class
End Namespace
