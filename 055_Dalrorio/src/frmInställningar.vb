' Connects a check-box change, a label click and two button-item clicks to this form's handlers
' through Handles clauses, with DevComponents.DotNetBar imported.
Imports DevComponents.DotNetBar

Public Class frmInställningar


    ''' <summary>
    ''' Handles clauses require each named control to be a WithEvents field of this class.
    ''' </summary>
    Private Sub CheckBoxX3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX3.CheckedChanged

    End Sub

    Private Sub LabelX2_Click(sender As Object, e As EventArgs) Handles LabelX2.Click

    End Sub

    Private Sub ButtonItem4_Click(sender As Object, e As EventArgs) Handles ButtonItem4.Click

    End Sub

    Private Sub ButtonItem3_Click(sender As Object, e As EventArgs) Handles ButtonItem3.Click

    End Sub
End Class
