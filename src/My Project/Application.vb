Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' Assigning the form type gives Visual Basic's default instance, the same one that
            ' My.Forms.F_main returns.
            Me.MainForm = Global.ListenFLAC.F_main
        End Sub
    End Class
End Namespace
