' In single-instance mode, a second launch raises this event and brings the running instance's
' main form into view.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            MainForm.Show()
        End Sub

    End Class

End Namespace
