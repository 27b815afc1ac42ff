Namespace My

    ' The compiler's My template (MyType WindowsForms) supplies Sub Main, which runs
    ' My.Application; this part names the form it shows.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.StartupAdmin.frmMain
        End Sub

    End Class
End Namespace
