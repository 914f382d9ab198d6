Namespace My

    Partial Friend Class MyApplication

        ' The main form is FormMain's default instance, the one FormOptions reads through My.Forms.FormMain.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Tracking.FormMain
        End Sub

    End Class

End Namespace
