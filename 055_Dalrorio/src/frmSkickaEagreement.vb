''' <summary>
''' Sending a document for e-signing (Mina objekt > Dokument > E-avtal): subject and message, the
''' sender company, the file, the signer's names and the signing parties in ListView1. The caller
''' fills it and reads it back when it returns OK.
''' </summary>
Public Class frmSkickaEagreement
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents TextBox2 As New TextBox
    Friend WithEvents TextBox3 As New TextBox
    Friend WithEvents TextBox4 As New TextBox
    Friend WithEvents TextBox5 As New TextBox
    Friend WithEvents TextBox6 As New TextBox
    Friend WithEvents TextBox7 As New TextBox
    Friend WithEvents TextBox8 As New TextBox
    Friend WithEvents ListView1 As New ListView With {.View = View.Details, .FullRowSelect = True, .CheckBoxes = True}
    Friend WithEvents Button1 As New Button With {.Text = "Skicka", .DialogResult = DialogResult.OK}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Skicka e-avtal"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(520, 470)
        Dim y As Integer = 10
        Dim rubriker() As String = {"Rubrik:", "Meddelande:", "Företag:", "Org.nr:", "Fil:", "Filnamn:", "Efternamn:", "Förnamn:"}
        Dim rutor() As TextBox = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
        For i As Integer = 0 To rutor.Length - 1
            Controls.Add(New Label With {.Text = rubriker(i), .Location = New Point(10, y + 3), .AutoSize = True})
            rutor(i).SetBounds(110, y, 400, 22)
            Controls.Add(rutor(i))
            y += 28
        Next
        ListView1.Columns.Add("Namn", 180)
        ListView1.Columns.Add("E-post", 180)
        ListView1.Columns.Add("Personnummer", 120)
        ListView1.SetBounds(10, y, 500, 150)
        Button1.SetBounds(340, y + 160, 80, 25)
        Button2.SetBounds(430, y + 160, 80, 25)
        Controls.AddRange(New Control() {ListView1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub
End Class
