''' <summary>
''' A service contract: the properties ticked in ComboTree1 (an owner's tick ticks its properties,
''' "[Alla]" ticks all), supplier (ComboBoxEx1), type, amount and amount type, dates, notice and
''' extension (ComboBoxEx2/3), termination and notes; Button4 adds pictures (names in Label8). OK
''' needs a supplier, notice and extension and fills choosenfast; the caller writes the row.
''' </summary>
Public Class frmAddServiceavtal
    Public progsetting As cl_skapa.progsettings = Nothing
    Public conn As ADODB.Connection = Nothing
    Public extcoll As cl_skapa.extkontaktColl = Nothing
    Public bilder As BildCollection = Nothing
    ''' <summary>
    ''' Rebuilt on each accepted OK, so it holds only the properties of the last valid choice.
    ''' </summary>
    Public choosenfast As New cl_skapa.FastCollection

    Public Sub New()
        InitializeComponent()
        MaxBox1.Multiline = True
        ' With no DialogResult on the button, a click does not close the dialog by itself, so
        ' Button1_Click can stop when choices are missing.
        Button1.DialogResult = DialogResult.None
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Ticking CheckBox1 locks the second date picker.
        DateTimePicker2.Enabled = Not CheckBox1.Checked
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Bilder|*.jpg;*.jpeg;*.png;*.bmp;*.gif|Alla filer|*.*"
        If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
        Dim b As New bild
        b.namn = System.IO.Path.GetFileNameWithoutExtension(dlg.FileName)
        b.bildnamn = System.IO.Path.GetFileName(dlg.FileName)
        ' For C:\a\b.jpg this gives namn b, bildnamn b.jpg and path C:\a\ with its trailing
        ' separator.
        b.path = System.IO.Path.GetDirectoryName(dlg.FileName) & System.IO.Path.DirectorySeparatorChar
        ' The collection is created on the first picture when the caller passed none.
        If bilder Is Nothing Then bilder = New BildCollection
        bilder.Add(b)
        If Label8.Text = "" Then
            Label8.Text = b.bildnamn
        Else
            Label8.Text = Label8.Text & ", " & b.bildnamn
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBoxEx1.SelectedItem Is Nothing Or ComboBoxEx2.SelectedItem Is Nothing Or ComboBoxEx3.SelectedItem Is Nothing Then
            MsgBox("Välj leverantör, uppsägningstid och förlängningstid.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        choosenfast = New cl_skapa.FastCollection
        Dim alla As Boolean = False
        For Each ägnod As DevComponents.AdvTree.Node In ComboTree1.Nodes
            Dim äg As cl_skapa.Fastägare = TryCast(ägnod.Tag, cl_skapa.Fastägare)
            ' An owner node whose Fastägare has ID -1 stands for every owner; ticking it selects
            ' every property in the tree.
            If Not äg Is Nothing AndAlso äg.ID = -1 AndAlso ägnod.Checked Then alla = True
        Next
        For Each ägnod As DevComponents.AdvTree.Node In ComboTree1.Nodes
            For Each fnod As DevComponents.AdvTree.Node In ägnod.Nodes
                ' Only owner nodes and their direct child nodes are walked. A property counts when
                ' everything is chosen, when its owner is ticked or when it is ticked itself. A
                ' property that choosenfast already reports through Contains is not added again.
                If alla Or ägnod.Checked Or fnod.Checked Then
                    Dim fast As cl_skapa.Fastighet = TryCast(fnod.Tag, cl_skapa.Fastighet)
                    If Not fast Is Nothing AndAlso Not choosenfast.Contains(fast) Then choosenfast.Add(fast)
                End If
            Next
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
