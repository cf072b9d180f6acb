''' <summary>
''' The inspection dialog. ListView1 holds one row per judged room, room part or equipment (the
''' Tag is a besrum, besrumsdel or besutr); a row is added from ComboBox8 (the rooms in rc, or the
''' equipment list) with Button2, and a double-click steps its verdict (Saknas, Bra, Godkänt,
''' Dåligt). OK (Button1) or print (Button10, DialogResult Yes) sets the responsible on besiktning;
''' the caller reads the other controls and saves.
''' </summary>
Public Class frmBesiktning
    Public besiktning As besiktning = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public KoderColl As cl_skapa.KoderCollection = Nothing
    Public utrustning As UtrustningsColl = Nothing
    Public rumsdelar As rumsdelcollection = Nothing
    Public rc As RumsTypCollection = Nothing
    Public myanvändare As cl_skapa.userColl = Nothing
    Public myexterna As cl_skapa.extkontaktColl = Nothing
    ''' <summary>
    ''' Verdict texts, indexed by the verdict number 0 to 3 that besrum, besrumsdel and besutr keep
    ''' in nyttutlåtande.
    ''' </summary>
    Private Shared ReadOnly utlåtanden() As String = {"Saknas", "Bra", "Godkänt", "Dåligt"}

    Public Sub New()
        InitializeComponent()
        ListView1.Columns.Add("Rum", 120, HorizontalAlignment.Left)
        ListView1.Columns.Add("Del / utrustning", 140, HorizontalAlignment.Left)
        ListView1.Columns.Add("Utlåtande", 80, HorizontalAlignment.Left)
        ListView1.Columns.Add("Notering", 120, HorizontalAlignment.Left)
        ' Button10 (print) starts disabled.
        Button10.Enabled = False
    End Sub

    Private Sub frmBesiktning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ComboBox8 lists the rooms from rc first and then the equipment; Button2 tells them apart
        ' by type.
        If Not rc Is Nothing Then
            For Each r As rum In rc
                ComboBox8.Items.Add(r)
            Next
        End If
        If Not utrustning Is Nothing Then
            For Each u As utrustning In utrustning
                ComboBox8.Items.Add(u)
            Next
        End If
        ' Without besiktning only the pick list is filled.
        If besiktning Is Nothing Then Exit Sub
        ' With rc left out (Add_Besiktning), the rooms are the unit's own.
        If rc Is Nothing AndAlso Not besiktning.ho Is Nothing AndAlso Not besiktning.ho.rumcoll Is Nothing Then
            For Each hr As horum In besiktning.ho.rumcoll
                ' Each unit room contributes its rumstyp, appended after the equipment.
                ComboBox8.Items.Add(hr.rumstyp)
            Next
        End If
        Dim d As Date
        ' A date text that does not parse leaves its picker unchanged.
        If Date.TryParse(besiktning.datum, d) Then DateTimePicker1.Value = d
        MaxBox1.Text = besiktning.hg1
        MaxBox2.Text = besiktning.hg2
        CheckBox1.Checked = besiktning.hg1närvarande
        CheckBox2.Checked = besiktning.hg2närvarande
        CheckBox3.Checked = besiktning.möblerat
        CheckBox4.Checked = besiktning.städat
        CheckBox5.Checked = besiktning.Utförd
        If Date.TryParse(besiktning.utfördnär, d) Then DateTimePicker2.Value = d
        CheckBox7.Checked = besiktning.nycklaråterlämnade
        MaxBox3.Text = CStr(besiktning.antalnycklar)
        ' Matches on user ID or on external ID; the last matching item in ComboBox7 stays
        ' selected.
        For Each a As cl_skapa.ansvarig In ComboBox7.Items
            If Not besiktning.ansvarig_användare Is Nothing AndAlso Not a.användare Is Nothing AndAlso a.användare.ID = besiktning.ansvarig_användare.ID Then ComboBox7.SelectedItem = a
            If Not besiktning.ansvarig_extern Is Nothing AndAlso Not a.extern Is Nothing AndAlso a.extern.ID = besiktning.ansvarig_extern.ID Then ComboBox7.SelectedItem = a
        Next
        ' Rows appear in this order: rooms, room parts, then equipment. Each row keeps its judged
        ' object in Tag, so a double-click changes that object directly.
        If Not besiktning.besrum Is Nothing Then
            For Each b As besrum In besiktning.besrum
                VisaRad(b, b.rum, Nothing, b.nyttutlåtande, b.notering)
            Next
        End If
        If Not besiktning.besrumsdelar Is Nothing Then
            For Each b As besrumsdel In besiktning.besrumsdelar
                VisaRad(b, b.rum, b.rumsdel, b.nyttutlåtande, b.notering)
            Next
        End If
        If Not besiktning.besutrustning Is Nothing Then
            For Each b As besutr In besiktning.besutrustning
                VisaRad(b, b.rum, b.utrustning, b.nyttutlåtande, b.notering)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds one row: the room name, the part or equipment text, the verdict text and the note. The
    ''' judged object goes into Tag.
    ''' </summary>
    Private Sub VisaRad(ByVal tag As Object, ByVal r As rum, ByVal del As Object, ByVal utl As Integer, ByVal notering As String)
        Dim itm As ListViewItem = ListView1.Items.Add(If(r Is Nothing, "", r.Namn))
        itm.SubItems.Add(If(del Is Nothing, "", del.ToString))
        ' A verdict outside 0 to 3 gives an empty cell, e.g. 2 shows Godkänt while -1 or 4 shows
        ' nothing.
        itm.SubItems.Add(If(utl >= 0 And utl <= 3, utlåtanden(Math.Max(0, utl)), ""))
        itm.SubItems.Add(notering)
        itm.Tag = tag
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' A room becomes a besrum row and equipment becomes a besutr row; any other selection, or
        ' none, adds nothing.
        If TypeOf ComboBox8.SelectedItem Is rum Then
            Dim b As New besrum
            b.rum = ComboBox8.SelectedItem
            VisaRad(b, b.rum, Nothing, b.nyttutlåtande, "")
        ElseIf TypeOf ComboBox8.SelectedItem Is utrustning Then
            Dim b As New besutr
            b.utrustning = ComboBox8.SelectedItem
            ' The equipment is placed in the room of the row above, or in the first room.
            If ListView1.Items.Count > 0 Then
                Dim ovan As Object = ListView1.Items(ListView1.Items.Count - 1).Tag
                ' Only a besrum or besutr last row passes on its room. After a besrumsdel row, or
                ' in an empty list, b.rum keeps whatever New besutr gave it.
                If TypeOf ovan Is besrum Then b.rum = CType(ovan, besrum).rum
                If TypeOf ovan Is besutr Then b.rum = CType(ovan, besutr).rum
            End If
            VisaRad(b, b.rum, b.utrustning, b.nyttutlåtande, "")
        End If
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim itm As ListViewItem = ListView1.SelectedItems(0)
        Dim utl As Integer
        ' Reads the verdict from whichever of the three types the Tag holds.
        If TypeOf itm.Tag Is besrum Then utl = CType(itm.Tag, besrum).nyttutlåtande
        If TypeOf itm.Tag Is besrumsdel Then utl = CType(itm.Tag, besrumsdel).nyttutlåtande
        If TypeOf itm.Tag Is besutr Then utl = CType(itm.Tag, besutr).nyttutlåtande
        ' Steps the verdict one place and wraps around: 3 (Dåligt) becomes 0 (Saknas), and a
        ' negative value counts as 0, so -1 becomes 1 (Bra).
        utl = (Math.Max(utl, 0) + 1) Mod 4
        If TypeOf itm.Tag Is besrum Then CType(itm.Tag, besrum).nyttutlåtande = utl
        If TypeOf itm.Tag Is besrumsdel Then CType(itm.Tag, besrumsdel).nyttutlåtande = utl
        If TypeOf itm.Tag Is besutr Then CType(itm.Tag, besutr).nyttutlåtande = utl
        ' Sub-item 2 is the Utlåtande column added in the constructor.
        itm.SubItems(2).Text = utlåtanden(utl)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' OK and print share Spara; only the returned DialogResult differs, OK here and Yes for
        ' Button10.
        Spara(DialogResult.OK)
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Spara(DialogResult.Yes)
    End Sub

    Private Sub Spara(ByVal svar As DialogResult)
        ' An empty key count is allowed and stored as 0; any other text must be numeric, e.g. 3
        ' passes but 3 st stops the save.
        If MaxBox3.Text.Trim <> "" AndAlso Not IsNumeric(MaxBox3.Text.Trim) Then
            MsgBox("Antal nycklar skall vara ett tal.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If MaxBox3.Text.Trim = "" Then MaxBox3.Text = "0"
        If besiktning Is Nothing Then besiktning = New besiktning
        ' Both responsible fields are cleared first, so choosing nothing removes an earlier
        ' responsible. A chosen item then sets the user and the external contact it carries.
        besiktning.ansvarig_användare = Nothing
        besiktning.ansvarig_extern = Nothing
        Dim ans As cl_skapa.ansvarig = TryCast(ComboBox7.SelectedItem, cl_skapa.ansvarig)
        If Not ans Is Nothing Then
            besiktning.ansvarig_användare = ans.användare
            besiktning.ansvarig_extern = ans.extern
        End If
        ' The caller gets a picture collection even when no picture was added.
        If besiktning.bilder Is Nothing Then besiktning.bilder = New BildCollection
        Me.DialogResult = svar
        Me.Close()
    End Sub
End Class
