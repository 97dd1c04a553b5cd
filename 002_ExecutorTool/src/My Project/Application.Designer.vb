Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ExecutorTool.My.Forms.ExecutorTool
        End Sub
    End Class
End Namespace
