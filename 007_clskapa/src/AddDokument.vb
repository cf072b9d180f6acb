''' <summary>
''' Document dialog (Class1.Add_Dokument / Change_Dokument). Button1 picks the file(s): when
''' adding (dtcol set) TextBox1.Tag becomes a Collection of full paths, one document each; when
''' changing it is the one path. Button4 adds a document type. On OK the entries go into dok.
''' </summary>
Partial Public Class AddDokument

    Public Conn As ADODB.Connection
    Public progsetting As progsettings
    ''' <summary>
    ''' Set only when adding. It turns on multi-select in Button1 and receives new document types
    ''' from Button4.
    ''' </summary>
    Public dtcol As dokumenttypcoll

    Private mydok As dokument

    Public Property dok As dokument
        Get
            Return mydok
        End Get
        Set(value As dokument)
            mydok = value
            ' Nothing leaves the controls as they are.
            If value Is Nothing Then Return
            If value.typ IsNot Nothing Then
                For Each d As dokumenttyp In ComboBox1.Items
                    ' Matched by id because the document's type may be a different object from the
                    ' listed ones.
                    If d.id = value.typ.id Then ComboBox1.SelectedItem = d
                Next
            End If
            If ComboBox2.SelectedIndex < 0 AndAlso ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
            ' The OR keeps a tick already set, so assigning a document never clears the attest
            ' box.
            CheckBox2.Checked = value.förattest OrElse CheckBox2.Checked
        End Set
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using ofd As New OpenFileDialog
            ofd.Multiselect = dtcol IsNot Nothing
            ofd.Title = "Välj dokument"
            ' Cancelling keeps the earlier file choice in TextBox1.
            If ofd.ShowDialog(Me) <> DialogResult.OK Then Return
            If dtcol IsNot Nothing Then
                Dim filer As New Collection
                Dim namn As New List(Of String)
                For Each f As String In ofd.FileNames
                    filer.Add(f)
                    namn.Add(IO.Path.GetFileName(f))
                Next
                ' In add mode the Tag is a Collection of full paths, while the text shows only the
                ' file names joined with "; ".
                TextBox1.Tag = filer
                TextBox1.Text = String.Join("; ", namn)
            Else
                TextBox1.Tag = ofd.FileName
                TextBox1.Text = IO.Path.GetFileName(ofd.FileName)
            End If
        End Using
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim c As New Class1
        c.Conn = Conn
        c.progsetting = progsetting
        Dim ny As dokumenttyp = c.Add_Dokumenttyp()
        If ny IsNot Nothing Then
            ' Also added to dtcol, so the new type stays known after this dialog closes.
            If dtcol IsNot Nothing Then dtcol.Add(ny)
            ComboBox1.Items.Add(ny)
            ComboBox1.SelectedItem = ny
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Only a document sent for attest can be marked as attested.
        CheckBox3.Enabled = CheckBox2.Checked And CheckBox2.Enabled
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim fel As String = ""
        ' A Tag of Nothing means no file was picked, whatever the text box shows.
        If TextBox1.Tag Is Nothing OrElse TextBox1.Text.Trim = "" Then
            fel = "Välj en fil."
        ElseIf ComboBox1.SelectedItem Is Nothing Then
            fel = "Välj en dokumenttyp."
        ElseIf ComboBox2.SelectedItem Is Nothing Then
            fel = "Välj vad dokumentet skall kopplas till."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Return
        End If
        ' Adding without a given document creates a new one here.
        If mydok Is Nothing Then mydok = New dokument
        mydok.typ = ComboBox1.SelectedItem
        mydok.beskrivning = TextBox2.Text.Trim
        ' Only a single path, as in change mode, is copied. A Collection from add mode stays in
        ' TextBox1.Tag, and path and fil are left untouched.
        If TypeOf TextBox1.Tag Is String Then
            mydok.path = TextBox1.Tag
            mydok.fil = TextBox1.Text.Trim
        End If
        mydok.exportera = CheckBox1.Checked
        mydok.förattest = CheckBox2.Checked
        mydok.attesterad = CheckBox3.Checked
        mydok.portalmapp = ComboBox3.Text
        mydok.portalnamn = TextBox3.Text.Trim
        ' Setting DialogResult closes the modal form with OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
