Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' The default instance of frmBusinessMaintForm becomes the form shown at startup.
            Me.MainForm = Global.Test2_VB.frmBusinessMaintForm
        End Sub
    End Class
End Namespace
