Namespace My

    ' The start of the program: My.Application opens Form1 as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.export_mobilinfo.Form1
        End Sub

    End Class

End Namespace
