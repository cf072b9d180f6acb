Namespace My

    ' The start of the program: My.Application opens Form1 as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.report_manager.Form1
        End Sub

    End Class

End Namespace
