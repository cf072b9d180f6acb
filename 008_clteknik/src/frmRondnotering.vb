''' <summary>
''' A note for one round event, with documents attached: Button3 picks a file, stores it as a
''' Dokument row (through cl_skapa.dokument) and lists it. OK needs a note or a document; the
''' caller writes the note and the links.
''' </summary>
Public Class frmRondnotering
    Public prog As cl_skapa.progsettings = Nothing
    Public conn As ADODB.Connection = Nothing
    Public rond As rondhändelse = Nothing
    Public doktypcoll As cl_skapa.dokumenttypcoll = Nothing
    Public dokcoll As cl_skapa.DokumentColl = Nothing

    Public Sub New()
        InitializeComponent()
        TextBox1.Multiline = True
        ListView2.Columns.Add("Dokument", 300, HorizontalAlignment.Left)
    End Sub

    Private Sub frmRondnotering_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not rond Is Nothing Then Me.Text = "Notering " & rond.planerad
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim dlg As New OpenFileDialog
        If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
        Dim dok As New cl_skapa.dokument
        dok.fil = System.IO.Path.GetFileName(dlg.FileName)
        dok.path = System.IO.Path.GetDirectoryName(dlg.FileName) & System.IO.Path.DirectorySeparatorChar
        dok.beskrivning = dok.fil
        If Not doktypcoll Is Nothing AndAlso doktypcoll.Count > 0 Then dok.typ = doktypcoll(0)
        If Not conn Is Nothing Then dok.Save(conn)
        If dokcoll Is Nothing Then dokcoll = New cl_skapa.DokumentColl
        dokcoll.Add(dok)
        ListView2.Items.Add(dok.fil)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim = "" And (dokcoll Is Nothing OrElse dokcoll.Count = 0) Then
            MsgBox("Skriv en notering eller lägg till ett dokument.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
