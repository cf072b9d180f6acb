''' <summary>
''' Asks for the file name a report gets in the owners' portal. frmRapporter.Button7_Click creates it
''' beside frmportal, whose TextBoxX1 carries the name that is used.
''' </summary>
Public Class frmAngeportalfilnamn
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button

    Public Sub New()
        MyBase.New()
        Label1.Text = "Filnamn i portalen:"
        Label1.AutoSize = True
        Label1.Location = New Point(12, 15)
        TextBox1.Location = New Point(12, 35)
        TextBox1.Width = 300
        Button1.Text = "OK"
        Button1.DialogResult = DialogResult.OK
        Button1.Location = New Point(156, 70)
        Button2.Text = "Avbryt"
        Button2.DialogResult = DialogResult.Cancel
        Button2.Location = New Point(237, 70)
        Me.Controls.AddRange(New Control() {Label1, TextBox1, Button1, Button2})
        Me.AcceptButton = Button1
        Me.CancelButton = Button2
        Me.ClientSize = New Size(326, 105)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Ange filnamn"
    End Sub
End Class
