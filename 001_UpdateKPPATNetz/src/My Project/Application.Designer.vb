Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.UpdateKPPAT_Netz.Setup
        End Sub
    End Class
End Namespace
