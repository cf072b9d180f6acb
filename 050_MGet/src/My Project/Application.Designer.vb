Namespace My

    ' The start of the program: My.Application opens frmMain as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MGet.frmMain
        End Sub

    End Class

End Namespace
