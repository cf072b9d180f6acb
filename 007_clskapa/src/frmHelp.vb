''' <summary>
''' Shows the file named by filename in RichTextBox1 when the form loads, and prints that same file
''' through Aspose.Words, so filename must be set before the form is shown.
''' </summary>
Public Class frmHelp
    Public filename As String = ""

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Dim doc As New Aspose.Words.Document(Me.filename)
        Dim renderer As New Aspose.Words.Viewer.DocumentRenderer(doc)

        renderer.Print()
    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(Me.filename) Then
            RichTextBox1.LoadFile(Me.filename)
        Else
            ' A missing file produces a message that names the path, shown in the text box instead
            ' of an error.
            RichTextBox1.Text = "Hjälpfilen " & Me.filename & " finns inte."
        End If
    End Sub

    Private Sub frmHelp_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres ButtonX1 horizontally on each resize, while ButtonX2 stays 25 pixels in from the
        ' right edge.
        Me.ButtonX1.Left = (Me.Width / 2) - (Me.ButtonX1.Width / 2)
        Me.ButtonX2.Left = Me.Width - Me.ButtonX2.Width - 25
    End Sub
End Class
