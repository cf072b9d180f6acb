Namespace My

    ' The start of the program: My.Application opens DalrorioMDI as its main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Dalrorio.DalrorioMDI
        End Sub

    End Class

End Namespace
