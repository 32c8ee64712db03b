Namespace My
    ' The program starts with the CYNEREN window, the MDI container of 人員名單入錄.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CYNEREN.CYNEREN
        End Sub
    End Class
End Namespace
