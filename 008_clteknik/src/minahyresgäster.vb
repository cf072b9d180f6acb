''' <summary>
''' A Windows Forms dialog that shows one register in ListView1 and lets the user add, edit and
''' delete its entries. The registers are equipment, room types, room parts, action codes and
''' round-event types, plus a list of users and external contacts. The caller picks the mode by
''' setting the form's Text, and every handler branches on that caption string. The caller must also
''' call the matching column method (the ...col subs) and fill method (the visa... subs), and first
''' supply Conn, progsetting and the collections through the public fields and properties. Adds and
''' edits go through Class1, after which the in-memory collection is updated and the list rebuilt
''' with the affected item reselected by id. Deletes run directly against the database through ADODB
''' recordsets, and each rights check is skipped when progsetting has no current user.
''' </summary>
Public Class minahyresgäster

	''' <summary>
	''' Backing value for ShowButtons; the setter also switches the visibility of the add, edit and
	''' delete buttons and Label1.
	''' </summary>
	Private myshowbuttons As Boolean
	Private myrumcoll As RumsTypCollection
	Private myutrcoll As UtrustningsColl
	''' <summary>
	''' Backing field for Conn; it is handed to every Class1 instance and opens the ADODB recordsets
	''' in Button4_Click.
	''' </summary>
	Private connobj As ADODB.Connection
	Private myprogsettings As cl_skapa.progsettings

	''' <summary>
	''' External contacts listed by visaansvariga; Button2_Click appends to it in Kontakter or
	''' Ansvarig mode.
	''' </summary>
	Public extcoll As cl_skapa.extkontaktColl
	''' <summary>
	''' Users listed by visaansvariga ahead of the external contacts.
	''' </summary>
	Public usercoll As cl_skapa.userColl
	Private myåtgkodcoll As cl_skapa.planåtgkodColl
	''' <summary>
	''' Room parts enumerated by visarumsdelar and changed by the Rumsdelar branches; it starts as
	''' Nothing, so it must be assigned before that mode is shown.
	''' </summary>
	Public rdc As rumsdelcollection = Nothing
	''' <summary>
	''' Round-event types enumerated by visaronderingshändelser and kept sorted by name when
	''' Button2_Click inserts into it.
	''' </summary>
	Public rondcoll As rondhändelsetypcollection
	''' <summary>
	''' Action-code collection shown in Åtgärdskoder mode; adds insert into it by name order and
	''' deletes remove from it.
	''' </summary>
	Public Property åtgkodcoll() As cl_skapa.planåtgkodColl
		Get
			åtgkodcoll = myåtgkodcoll
		End Get
		Set(ByVal Value As cl_skapa.planåtgkodColl)
			myåtgkodcoll = Value
		End Set
	End Property
	Public Property rumcoll() As RumsTypCollection
		Get
			rumcoll = myrumcoll
		End Get
		Set(ByVal Value As RumsTypCollection)
			myrumcoll = Value
		End Set
	End Property
	Public Property utrcoll() As UtrustningsColl
		Get
			utrcoll = myutrcoll
		End Get
		Set(ByVal Value As UtrustningsColl)
			myutrcoll = Value
		End Set
	End Property
	''' <summary>
	''' Sets the three columns that visaansvariga fills: name, a text saying whether the row is a
	''' user or an external contact, and e-mail.
	''' </summary>
	Public Sub ansvarigcol()
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Namn", 130, HorizontalAlignment.Left)
		ListView1.Columns.Add("Kontakt", 130, HorizontalAlignment.Left)
		ListView1.Columns.Add("e-post", 130, HorizontalAlignment.Left)
	End Sub
	''' <summary>
	''' Rebuilds the list from usercoll and then extcoll, in collection order with no sorting. Each
	''' row's Tag is a new ansvarig with only one of användare or extern set, so code reading the
	''' Tag can tell which kind of contact was picked.
	''' </summary>
	Public Sub visaansvariga()
		Dim lvitem As ListViewItem
		Dim lvansv As ansvarig = Nothing
		ListView1.Items.Clear()
		For Each anv As cl_skapa.user In usercoll
			lvansv = New ansvarig
			lvansv.användare = anv
			lvitem = ListView1.Items.Add(anv.Namn)
			lvitem.SubItems.Add("Användare")
			lvitem.SubItems.Add(anv.epost)
			lvitem.Tag = lvansv
		Next
		For Each ext As cl_skapa.extkontakt In extcoll
			lvansv = New ansvarig
			lvansv.extern = ext
			lvitem = ListView1.Items.Add(ext.Namn)
			lvitem.SubItems.Add("Extern kontakt")
			lvitem.SubItems.Add(ext.Epost)
			lvitem.Tag = lvansv
		Next
		' Button5 stays disabled until a row is selected; SelectedIndexChanged re-enables it when
		' the caption contains "Ansvarig".
		Button5.Enabled = False
	End Sub
	''' <summary>
	''' Columns for a key search result. It also makes Button5 visible, which changes how the Resize
	''' handler positions Button1 and Button5.
	''' </summary>
	Public Sub visanyckelcol()
		Button5.Visible = True
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Märkning 1", 130, HorizontalAlignment.Left)
		ListView1.Columns.Add("Märkning 2", 130, HorizontalAlignment.Left)
		ListView1.Columns.Add("Avser objekt", 150, HorizontalAlignment.Left)
		ListView1.Columns.Add("Utlämnad till", 150, HorizontalAlignment.Left)
	End Sub
	''' <summary>
	''' The add button follows the AnvändaTF right. With no current user it keeps whatever enabled
	''' state it already had.
	''' </summary>
	Public Sub visarumstypercol()
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Rumsnamn", 130, HorizontalAlignment.Left)
        If Not progsetting.CurrentUser Is Nothing Then
            Button2.Enabled = progsetting.CurrentUser.rights.AnvändaTF
        End If
	End Sub
	Public Sub visarumsdelarcol()
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Rumsdel", 130, HorizontalAlignment.Left)
		If Not progsetting.CurrentUser Is Nothing Then
			Button2.Enabled = progsetting.CurrentUser.rights.AnvändaTF
		End If
	End Sub
	''' <summary>
	''' Action codes are the one register gated by ChangeRegister instead of AnvändaTF, and the same
	''' right is used in SelectedIndexChanged and in the double-click handler.
	''' </summary>
	Public Sub visaåtgkodcol()
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Namn", 90, HorizontalAlignment.Left)
		ListView1.Columns.Add("Beskrivning", 160, HorizontalAlignment.Left)
		ListView1.Columns.Add("Regel", 70, HorizontalAlignment.Left)
		If Not progsetting.CurrentUser Is Nothing Then
			Button2.Enabled = progsetting.CurrentUser.rights.ChangeRegister
		End If
	End Sub
	''' <summary>
	''' Two columns for equipment: the name, and the description shown as designation or free text.
	''' </summary>
	Public Sub visautrustningcol()
		ListView1.Columns.Clear()
		ListView1.Columns.Add("Typ", 130, HorizontalAlignment.Left)
		ListView1.Columns.Add("Beteckning/Fritext", 250, HorizontalAlignment.Left)
		If Not progsetting.CurrentUser Is Nothing Then
			Button2.Enabled = progsetting.CurrentUser.rights.AnvändaTF
		End If
	End Sub
    ''' <summary>
    ''' One name column for round-event types; the add button follows AnvändaTF as in the other
    ''' register modes.
    ''' </summary>
    Public Sub visarondcol()
        ListView1.Columns.Clear()
        ListView1.Columns.Add("Namn", 160, HorizontalAlignment.Left)
        If Not progsetting.CurrentUser Is Nothing Then
            Button2.Enabled = progsetting.CurrentUser.rights.AnvändaTF
        End If
    End Sub
	''' <summary>
	''' The getter only returns the last value set; it does not read the controls. Setting True
	''' shows the three action buttons and hides Label1, and False does the reverse.
	''' </summary>
	Public Property ShowButtons() As Boolean
		Get
			ShowButtons = myshowbuttons
		End Get
		Set(ByVal Value As Boolean)
			myshowbuttons = Value
			If Value Then
				Button2.Visible = True
				Button3.Visible = True
				Button4.Visible = True
				Label1.Visible = False
			Else
				Button2.Visible = False
				Button3.Visible = False
				Button4.Visible = False
				Label1.Visible = True
			End If
		End Set
	End Property
	''' <summary>
	''' Rebuilds the room-type list from rumcoll. Edit and delete are disabled because clearing the
	''' items drops the selection. If rum is given, the row whose Tag has the same id is selected,
	''' so an object returned by Change_Rum that is a different instance still finds its row. For
	''' example, passing a room with id 7 selects the row tagged with id 7. That selection raises
	''' SelectedIndexChanged, which enables the buttons again.
	''' </summary>
	Public Sub visarumstyper(Optional ByVal rum As rum = Nothing)
		Dim rumman As rum
		Dim lvrum As ListViewItem
		ListView1.Items.Clear()
		Button3.Enabled = False
		Button4.Enabled = False
		For Each rumman In rumcoll
			lvrum = ListView1.Items.Add(rumman.Namn)
			lvrum.Tag = rumman
		Next
		' When no row has the requested id, the loop ends with nothing selected and the buttons
		' stay disabled.
		If Not rum Is Nothing Then
			For Each lvrum In ListView1.Items
				If CType(lvrum.Tag, rum).id = rum.id Then
					lvrum.Selected = True
					Exit For
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Same rebuild-and-reselect pattern as visarumstyper, reading from rdc; rdc must not be
	''' Nothing when this runs.
	''' </summary>
	Public Sub visarumsdelar(Optional ByVal rd As rumsdel = Nothing)
		Dim rumsdel As rumsdel
		Dim lvrumsdel As ListViewItem
		ListView1.Items.Clear()
		Button3.Enabled = False
		Button4.Enabled = False
		For Each rumsdel In rdc
			lvrumsdel = ListView1.Items.Add(rumsdel.Namn)
			lvrumsdel.Tag = rumsdel
		Next
		If Not rd Is Nothing Then
			For Each lvrumsdel In ListView1.Items
				If CType(lvrumsdel.Tag, rumsdel).id = rd.id Then
					lvrumsdel.Selected = True
					Exit For
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Fills name, description and a Ja/Nej column that shows whether the code has a regel object
	''' attached. It then reselects the optional code by id.
	''' </summary>
	Public Sub visaåtgkoder(Optional ByVal åt As cl_skapa.planåtgkod = Nothing)
		Dim kod As cl_skapa.planåtgkod
		Dim lvkod As ListViewItem
		ListView1.Items.Clear()
		Button3.Enabled = False
		Button4.Enabled = False
		For Each kod In åtgkodcoll
			lvkod = ListView1.Items.Add(kod.namn)
			lvkod.SubItems.Add(kod.beskrivning)
			' "Nej" means regel is Nothing. Any non-Nothing regel shows "Ja", whatever it
			' contains.
			If kod.regel Is Nothing Then
				lvkod.SubItems.Add("Nej")
			Else
				lvkod.SubItems.Add("Ja")
			End If
			lvkod.Tag = kod
		Next
		If Not åt Is Nothing Then
			For Each lvkod In ListView1.Items
				If CType(lvkod.Tag, cl_skapa.planåtgkod).id = åt.id Then
					lvkod.Selected = True
					Exit For
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Fills the name and description of each equipment item from utrcoll, then reselects the
	''' optional item by matching id.
	''' </summary>
	Public Sub visautrustning(Optional ByVal utr As utrustning = Nothing)
		Dim utrustning As utrustning
		Dim lvutr As ListViewItem
		ListView1.Items.Clear()
		Button3.Enabled = False
		Button4.Enabled = False
		For Each utrustning In utrcoll
			lvutr = ListView1.Items.Add(utrustning.Namn)
			lvutr.SubItems.Add(utrustning.beskrivning)
			lvutr.Tag = utrustning
		Next
		If Not utr Is Nothing Then
			For Each lvutr In ListView1.Items
				If CType(lvutr.Tag, utrustning).id = utr.id Then
					lvutr.Selected = True
					Exit For
				End If
			Next
		End If
	End Sub
    ''' <summary>
    ''' Rebuilds the round-event-type list. The optional parameter, here named utr, is the event
    ''' type to reselect by ID.
    ''' </summary>
    Public Sub visaronderingshändelser(Optional ByVal utr As rondhändelsetyp = Nothing)
        Dim ronderingshändelse As rondhändelsetyp
        Dim lvrohtyp As ListViewItem
        ListView1.Items.Clear()
        Button3.Enabled = False
        Button4.Enabled = False
        For Each ronderingshändelse In Me.rondcoll
            lvrohtyp = ListView1.Items.Add(ronderingshändelse.namn)
            lvrohtyp.Tag = ronderingshändelse
        Next
        If Not utr Is Nothing Then
            For Each lvrohtyp In ListView1.Items
                If CType(lvrohtyp.Tag, rondhändelsetyp).ID = utr.ID Then
                    lvrohtyp.Selected = True
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the form with DialogResult set to Cancel.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	''' <summary>
	''' With Button5 visible, the two buttons sit 8 pixels on either side of the centre. For a width
	''' of 400, Button1.Left becomes 208 and Button5 ends at 192. Otherwise Button1 alone is
	''' centred. The divisions give Doubles that VB converts to the integer Left.
	''' </summary>
	Private Sub minahyresgäster_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		If Button5.Visible Then
			Button1.Left = Me.Width / 2 + 8
			Button5.Left = Me.Width / 2 - Button5.Width - 8
		Else
			Button1.Left = Me.Width / 2 - Button1.Width / 2
		End If
	End Sub
	''' <summary>
	''' Used by every rights check. The ...col methods and SelectedIndexChanged read
	''' progsetting.CurrentUser directly, so this must be set before they run.
	''' </summary>
	Public Property progsetting() As cl_skapa.progsettings
		Get
			progsetting = myprogsettings
		End Get
		Set(ByVal Value As cl_skapa.progsettings)
			myprogsettings = Value
		End Set
	End Property

	''' <summary>
	''' ADODB connection shared by all database work in this form; it is passed on to Class1 for
	''' adds and edits.
	''' </summary>
	Public Property Conn() As ADODB.Connection
		Get
			Conn = connobj
		End Get
		Set(ByVal Value As ADODB.Connection)
			connobj = Value
		End Set
	End Property

	''' <summary>
	''' Edit button. It takes the selected row's Tag, gives a new Class1 the connection and
	''' settings, and calls the Change_ method for the current caption. A non-Nothing result
	''' triggers a rebuild that reselects that item by id. A Nothing result leaves the list
	''' untouched. It reads SelectedItems(0) and relies on SelectedIndexChanged enabling this button
	''' only while a row is selected.
	''' </summary>
	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Dim Klass As New Class1
		Dim utrustning As utrustning
		Dim rondfhändelsetyp As rondhändelsetyp
		Dim rum As rum
		Dim rumsdel As rumsdel
		Dim åtgkod As cl_skapa.planåtgkod
		Dim strmess As String = Chr(13) & Chr(10)

		' Captions are compared exactly; a caption that matches none of these branches, such as
		' Kontakter or Ansvarig, makes the click do nothing.
		If Me.Text = "Utrustning" Then
			utrustning = CType(ListView1.SelectedItems(0).Tag, utrustning)
			Klass.Conn = Conn
			Klass.progsetting = progsetting
			utrustning = Klass.Change_Utrustning(utrustning)
			If Not utrustning Is Nothing Then
				visautrustning(utrustning)
			End If
        ElseIf Me.Text = "Ronderingshändelser" Then
            rondfhändelsetyp = CType(Me.ListView1.SelectedItems(0).Tag, rondhändelsetyp)
            Klass.Conn = Me.Conn
            Klass.progsetting = Me.progsetting
            rondfhändelsetyp = Klass.Change_Rondhändelsetyp(rondfhändelsetyp)
            If Not rondfhändelsetyp Is Nothing Then
                visaronderingshändelser(rondfhändelsetyp)
            End If
        ElseIf Me.Text = "Rumstyper" Then
            rum = CType(Me.ListView1.SelectedItems(0).Tag, rum)
            Klass.Conn = Me.Conn
            Klass.progsetting = Me.progsetting
            rum = Klass.Change_Rum(rum)
            If Not rum Is Nothing Then
                visarumstyper(rum)
            End If
        ElseIf Me.Text = "Rumsdelar" Then
            rumsdel = CType(Me.ListView1.SelectedItems(0).Tag, rumsdel)
            Klass.Conn = Me.Conn
            Klass.progsetting = Me.progsetting
            rumsdel = Klass.Change_Rumsdel(rumsdel)
            If Not rumsdel Is Nothing Then
                visarumsdelar(rumsdel)
            End If
        ElseIf Me.Text = "Åtgärdskoder" Then
            åtgkod = CType(Me.ListView1.SelectedItems(0).Tag, cl_skapa.planåtgkod)
            Klass.Conn = Me.Conn
            Klass.progsetting = Me.progsetting
            åtgkod = Klass.Change_Åtgkod(åtgkod)
            If Not åtgkod Is Nothing Then
                visaåtgkoder(åtgkod)
            End If
        End If
	End Sub

	''' <summary>
	''' Double-click edit, mirroring Button3_Click. It repeats the rights checks itself because a
	''' double-click does not go through the button's enabled state. Ronderingshändelser has no
	''' branch here, so double-clicking in that mode does nothing.
	''' </summary>
	Private Sub ListView1_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
		Dim strSQL1 As String = ""
		Dim Rs1 As ADODB.Recordset = Nothing
		Dim aopclass As cl_skapa.hyresgäst = Nothing
		Dim bopadress As cl_skapa.Fastighetsadress = Nothing
		Dim typ As cl_skapa.Typ = Nothing
		Dim kategori As cl_skapa.Kategori = Nothing
		Dim ägare As cl_skapa.Fastägare = Nothing
		Dim upps As cl_skapa.Upps = Nothing
        Dim förl As cl_skapa.Förl = Nothing

        ' For equipment, room types, room parts and action codes, the edit is skipped when the
        ' current user lacks the right. With no current user it goes ahead.
        If ListView1.SelectedItems.Count > 0 Then
            If Me.Text = "Utrustning" Then
                If Not progsetting.CurrentUser Is Nothing Then
                    If progsetting.CurrentUser.rights.AnvändaTF = False Then
                        Exit Sub
                    End If
                End If
                Dim utrustning As utrustning
                Dim Klass As New Class1
                utrustning = CType(Me.ListView1.SelectedItems(0).Tag, utrustning)
                Klass.Conn = Me.Conn
                Klass.progsetting = Me.progsetting
                ' Change_Utrustning returns the edited item or Nothing; only a returned item
                ' triggers the rebuild and reselection.
                utrustning = Klass.Change_Utrustning(utrustning)
                If Not utrustning Is Nothing Then
                    visautrustning(utrustning)
                End If
            ElseIf Me.Text = "Rumstyper" Then
                If Not progsetting.CurrentUser Is Nothing Then
                    If progsetting.CurrentUser.rights.AnvändaTF = False Then
                        Exit Sub
                    End If
                End If
                Dim rum As rum
                Dim Klass As New Class1
                rum = CType(Me.ListView1.SelectedItems(0).Tag, rum)
                Klass.Conn = Me.Conn
                Klass.progsetting = Me.progsetting
                rum = Klass.Change_Rum(rum)
                If Not rum Is Nothing Then
                    visarumstyper(rum)
                End If
            ElseIf Me.Text = "Rumsdelar" Then
                If Not progsetting.CurrentUser Is Nothing Then
                    If progsetting.CurrentUser.rights.AnvändaTF = False Then
                        Exit Sub
                    End If
                End If
                Dim rumsdel As rumsdel
                Dim Klass As New Class1
                rumsdel = CType(Me.ListView1.SelectedItems(0).Tag, rumsdel)
                Klass.Conn = Me.Conn
                Klass.progsetting = Me.progsetting
                rumsdel = Klass.Change_Rumsdel(rumsdel)
                If Not rumsdel Is Nothing Then
                    visarumsdelar(rumsdel)
                End If
            ElseIf Me.Text = "Åtgärdskoder" Then
                If Not progsetting.CurrentUser Is Nothing Then
                    ' Action codes check ChangeRegister, matching how Button3 and Button4 are
                    ' enabled in that mode.
                    If progsetting.CurrentUser.rights.ChangeRegister = False Then
                        Exit Sub
                    End If
                End If
                Dim åtgkod As cl_skapa.planåtgkod
                Dim Klass As New Class1
                åtgkod = CType(Me.ListView1.SelectedItems(0).Tag, cl_skapa.planåtgkod)
                Klass.Conn = Me.Conn
                Klass.progsetting = Me.progsetting
                åtgkod = Klass.Change_Åtgkod(åtgkod)
                If Not åtgkod Is Nothing Then
                    visaåtgkoder(åtgkod)
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' Add button. Class1's Add_ methods return a new object or Nothing. A new object is inserted
	''' into the matching collection so that the collection stays ordered by name, and then the list
	''' is rebuilt. In contact modes a new external contact is appended instead.
	''' </summary>
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Dim Klass As New cl_skapa.Class1
		Dim strSQL1 As String = ""
		Dim Rs1 As ADODB.Recordset
		' i counts how many existing entries sort before the new one, which gives the insert
		' position.
		Dim i As Integer = 0
		Dim bool As Boolean = False

		If Me.Text = "Utrustning" Then
			Dim utrustning As utrustning
			Dim utrustning2 As utrustning
			Dim Klass10 As New Class1
			Klass10.Conn = Me.Conn
			Klass10.progsetting = Me.progsetting
			utrustning = Klass10.Add_Utrustning
			If Not utrustning Is Nothing Then
				' The first entry whose name sorts after the new name marks the insert point. For
				' names Bad and Kök with new Hall, Bad gives i = 1 and Kök stops the loop, so Hall
				' is inserted at 1. Equal names go after existing ones because the test is strict.
				' Exit For follows the Insert immediately, so the loop does not continue over the
				' changed collection.
				For Each utrustning2 In utrcoll
					If utrustning.Namn < utrustning2.Namn Then
						utrcoll.Insert(i, utrustning)
						bool = True
						Exit For
					Else
						i = i + 1
					End If
				Next

				' No larger name was found, including when the collection is empty, so the new
				' item goes at the end.
				If bool = False Then
					utrcoll.Add(utrustning)
				End If
				' Unlike the other branches, no item is passed here, so the new equipment is not
				' reselected.
				Me.visautrustning()
			End If
        ElseIf Me.Text = "Ronderingshändelser" Then
            Dim ronderingshändelse As rondhändelsetyp
            Dim ronderingshändelse2 As rondhändelsetyp
            Dim klass10 As New Class1
            klass10.Conn = Me.Conn
            klass10.progsetting = Me.progsetting
            ronderingshändelse = klass10.Add_Händelsetyp
            If Not ronderingshändelse Is Nothing Then
                For Each ronderingshändelse2 In Me.rondcoll
                    If ronderingshändelse.namn < ronderingshändelse2.namn Then
                        Me.rondcoll.Insert(i, ronderingshändelse)
                        bool = True
                        Exit For
                    Else
                        i = i + 1
                    End If
                Next
                If bool = False Then
                    Me.rondcoll.Add(ronderingshändelse)
                End If
                ' Passing the new event type reselects it after the rebuild.
                Me.visaronderingshändelser(ronderingshändelse)
            End If
        ElseIf Me.Text = "Rumstyper" Then
            Dim rum As rum
            Dim rum2 As rum
            Dim Klass10 As New Class1
            Klass10.Conn = Me.Conn
            Klass10.progsetting = Me.progsetting
            rum = Klass10.Add_Rum
            If Not rum Is Nothing Then
                For Each rum2 In rumcoll
                    If rum.Namn < rum2.Namn Then
                        rumcoll.Insert(i, rum)
                        bool = True
                        Exit For
                    Else
                        i = i + 1
                    End If
                Next
                If bool = False Then
                    rumcoll.Add(rum)
                End If
                ' Called without an argument, so the new room type is not selected after the
                ' rebuild.
                visarumstyper()
            End If
        ElseIf Me.Text = "Rumsdelar" Then
            Dim rumsdel As rumsdel
            Dim rumsdel2 As rumsdel
            Dim Klass10 As New Class1
            Klass10.Conn = Me.Conn
            Klass10.progsetting = Me.progsetting
            rumsdel = Klass10.Add_Rumsdel
            If Not rumsdel Is Nothing Then
                For Each rumsdel2 In rdc
                    If rumsdel.Namn < rumsdel2.Namn Then
                        rdc.Insert(i, rumsdel)
                        bool = True
                        Exit For
                    Else
                        i = i + 1
                    End If
                Next
                If bool = False Then
                    rdc.Add(rumsdel)
                End If
                ' The new room part is reselected by id after the list is rebuilt from rdc.
                visarumsdelar(rumsdel)
            End If
        ElseIf Me.Text = "Åtgärdskoder" Then
            Dim åtgkod1 As cl_skapa.planåtgkod
            Dim åtgkod As cl_skapa.planåtgkod
            Dim Klass10 As New Class1
            Klass10.Conn = Me.Conn
            Klass10.progsetting = Me.progsetting
            åtgkod = Klass10.Add_Åtgkod
            If Not åtgkod Is Nothing Then
                For Each åtgkod1 In åtgkodcoll
                    ' Same name-ordered insertion as above, comparing namn on the action codes.
                    If åtgkod.namn < åtgkod1.namn Then
                        åtgkodcoll.Insert(i, åtgkod)
                        bool = True
                        Exit For
                    Else
                        i = i + 1
                    End If
                Next
                If bool = False Then
                    åtgkodcoll.Add(åtgkod)
                End If
                visaåtgkoder(åtgkod)
            End If
        ElseIf Me.Text = "Kontakter" Or Me.Text = "Ansvarig" Then
			Klass.Conn = Me.Conn
			Klass.progsetting = Me.progsetting
			Dim extkontakt As cl_skapa.extkontakt
			extkontakt = Klass.SkapaExternkontakt()
			If Not extkontakt Is Nothing Then
				extcoll.Add(extkontakt)
				visaansvariga()
			End If
		End If
	End Sub

	''' <summary>
	''' Delete button. Equipment, room types and room parts first look for links in the two link
	''' tables and word the confirmation by what they find. On Yes, the links are removed or
	''' cleared, then the row itself is deleted. Round-event types and action codes are refused
	''' while anything references them and are deleted without a prompt otherwise. After a deletion
	''' the item is removed from the in-memory collection and the list rebuilt.
	''' </summary>
	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		Dim strSQL1 As String = ""
		Dim Rs1 As ADODB.Recordset
		Dim strmess As String = Chr(13) & Chr(10)
		Dim kollabort As Boolean = False

        If Me.Text = "Utrustning" Then
            Dim utrfinns As Boolean = False
            Dim utrfinns2 As Boolean = False
            Dim ok As Boolean = False
            Dim utrustning As utrustning = CType(ListView1.SelectedItems(0).Tag, utrustning)
            strSQL1 = "SELECT * FROM Hyresobjektsutrustning WHERE [Utrustning-ID] = " & utrustning.id & ";"
            Rs1 = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking gives an updatable recordset; the later
            ' Delete and Update calls in this handler use it.
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                utrfinns = True
            End If
            Rs1.Close()
            strSQL1 = "SELECT * FROM Fastighetutrustning WHERE [Utrustning-ID] = " & utrustning.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                utrfinns2 = True
            End If
            Rs1.Close()
            Rs1 = Nothing
            ' A link in either table triggers the longer warning that the item also disappears
            ' from rental objects and properties.
            If utrfinns Or utrfinns2 Then
                If MsgBox("Det finns hyresobjekt och/eller fastigheter som har denna utrustning." & strmess _
                 & "Tar Ni bort '" & utrustning.Namn & "' försvinner det även från alla hyresobjekt " _
                 & "och fastigheter." & strmess & strmess & "Vill Ni ändå ta bort utrustningen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            Else
                If MsgBox("Vill Ni verkligen ta bort utrustning: " & utrustning.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            End If
            If ok Then
                'Ta bort alla kopplingar till Hyresobjekt
                strSQL1 = "SELECT * FROM Hyresobjektsutrustning WHERE [Utrustning-ID] = " & utrustning.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Delete marks the current row and MoveNext steps past it, so each matching link
                ' row is removed once before EOF ends the loop.
                Do While Not Rs1.EOF
                    Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort alla kopplingar till Objekt
                strSQL1 = "SELECT * FROM Fastighetutrustning WHERE [Utrustning-ID] = " & utrustning.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While Not Rs1.EOF
                    Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort utrustningen
                strSQL1 = "SELECT * FROM Utrustning WHERE [Utrustning-ID] = " & utrustning.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' The item's own row is deleted only if the lookup found it; a missing row is
                ' skipped without a message.
                If Not Rs1.EOF Then Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                Rs1.Close()
                Rs1 = Nothing
                ' The match is by id, but the Tag object itself is passed to Remove. Exit For
                ' leaves the loop right after the collection changes.
                For Each utrustning2 As utrustning In utrcoll
                    If utrustning2.id = utrustning.id Then
                        utrcoll.Remove(utrustning)
                        Exit For
                    End If
                Next
                visautrustning()
                MsgBox("Utrustningen är borttaget.", MsgBoxStyle.Information, "Klart")
            End If
        ElseIf Me.Text = "Ronderingshändelser" Then
            ' bool becomes True only when no Rondering row uses this type; only then is the type
            ' deleted.
            Dim bool As Boolean = False
            Dim rondhändelsetyp As rondhändelsetyp = CType(Me.ListView1.SelectedItems(0).Tag, rondhändelsetyp)
            strSQL1 = "SELECT * FROM Rondering WHERE [Rondhändelsetyp-ID] = " & rondhändelsetyp.ID & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs1.EOF Then bool = True
            Rs1.Close()
            Rs1 = Nothing
            If bool Then
                strSQL1 = "SELECT * FROM Rondhändelsetyper WHERE [Rondhändelsetyp-ID] = " & rondhändelsetyp.ID & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not Rs1.EOF Then Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                Rs1.Close()
                Rs1 = Nothing
                For Each rondhändelsetyp2 As rondhändelsetyp In Me.rondcoll
                    If rondhändelsetyp2.ID = rondhändelsetyp.ID Then
                        Me.rondcoll.Remove(rondhändelsetyp)
                        Exit For
                    End If
                Next
            Else
                MsgBox("Det finns ronderingar av denna typ och den går därför inte att ta bort.", MsgBoxStyle.Exclamation, "Ta bort")
            End If
            ' The list is rebuilt whether or not the delete happened, so the selection is cleared
            ' and the edit and delete buttons are disabled in both cases.
            Me.visaronderingshändelser()
        ElseIf Me.Text = "Rumstyper" Then
            Dim rumfinns As Boolean = False
            Dim rumfinns2 As Boolean = False
            Dim ok As Boolean = False
            Dim rum As rum = CType(ListView1.SelectedItems(0).Tag, rum)
            strSQL1 = "SELECT * FROM Hyresobjektsrum WHERE [Rum-ID] = " & rum.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                rumfinns = True
            End If
            Rs1.Close()
            strSQL1 = "SELECT * FROM Fastighetrum WHERE [Rum-ID] = " & rum.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                rumfinns2 = True
            End If
            Rs1.Close()
            Rs1 = Nothing
            ' Same two-table probe as for equipment, using the room link tables and Rum-ID.
            If rumfinns Or rumfinns2 Then
                If MsgBox("Det finns hyresobjekt och/eller fastigheter som har detta rum." & strmess _
                 & "Tar Ni bort '" & rum.Namn & "' försvinner det även från alla hyresobjekt " _
                 & "och fastigheter." & strmess & strmess & "Vill Ni ändå ta bort rummet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            Else
                If MsgBox("Vill Ni verkligen ta bort rummet: " & rum.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            End If
            If ok Then
                'Ta bort alla kopplingar till Hyresobjekt
                strSQL1 = "SELECT * FROM Hyresobjektsrum WHERE [Rum-ID] = " & rum.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Each room link row is deleted in turn, then the cursor moves on to the next one.
                Do While Not Rs1.EOF
                    Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort alla kopplingar till Objekt
                strSQL1 = "SELECT * FROM Fastighetrum WHERE [Rum-ID] = " & rum.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While Not Rs1.EOF
                    Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort rummet
                strSQL1 = "SELECT * FROM Rum WHERE [Rum-ID] = " & rum.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not Rs1.EOF Then Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                Rs1.Close()
                Rs1 = Nothing
                For Each rum2 As rum In rumcoll
                    If rum2.id = rum.id Then
                        rumcoll.Remove(rum)
                        Exit For
                    End If
                Next
                visarumstyper()
                MsgBox("Rummet är borttaget.", MsgBoxStyle.Information, "Klart")
            End If
        ElseIf Me.Text = "Rumsdelar" Then
            Dim rumsdelfinns As Boolean = False
            Dim rumsdelfinns2 As Boolean = False
            Dim ok As Boolean = False
            Dim rumsdel As rumsdel = CType(ListView1.SelectedItems(0).Tag, rumsdel)
            strSQL1 = "SELECT * FROM Hyresobjektrumsdelar WHERE [Rumsdel-ID] = " & rumsdel.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                rumsdelfinns = True
            End If
            Rs1.Close()
            strSQL1 = "SELECT * FROM Fastighetrumsdelar WHERE [Rumsdel-ID] = " & rumsdel.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                rumsdelfinns2 = True
            End If
            Rs1.Close()
            Rs1 = Nothing
            ' Room-part links are found in Hyresobjektrumsdelar and Fastighetrumsdelar; either one
            ' triggers the extended warning.
            If rumsdelfinns Or rumsdelfinns2 Then
                If MsgBox("Det finns hyresobjekt och/eller fastigheter som har denna rumsdel/utrymmesdel i något rum/utrymme." & strmess _
                 & "Tar Ni bort '" & rumsdel.Namn & "' försvinner det även från alla rum/utrymmen i hyresobjekt " _
                 & "och fastigheter." & strmess & strmess & "Vill Ni ändå ta bort rumsdelen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            Else
                If MsgBox("Vill Ni verkligen ta bort rumsdelen: " & rumsdel.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then ok = True
            End If
            If ok Then
                'Ta bort alla kopplingar till Hyresobjekt
                strSQL1 = "SELECT * FROM Hyresobjektrumsdelar WHERE [Rumsdel-ID] = " & rumsdel.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While Not Rs1.EOF
                    ' Unlike equipment and rooms, room-part link rows are kept. Their Rumsdel-ID
                    ' is set to 0 and saved with Update before moving on, so the rooms lose only
                    ' the reference.
                    Rs1.Fields("Rumsdel-ID").Value = 0
                    Rs1.Update()
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort alla kopplingar till Objekt
                strSQL1 = "SELECT * FROM Fastighetrumsdelar WHERE [Rumsdel-ID] = " & rumsdel.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While Not Rs1.EOF
                    Rs1.Fields("Rumsdel-ID").Value = 0
                    Rs1.Update()
                    Rs1.MoveNext()
                Loop
                Rs1.Close()
                'Ta bort rumsdelen
                strSQL1 = "SELECT * FROM Rumsdelar WHERE [Rumsdel-ID] = " & rumsdel.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Only the Rumsdelar row itself is deleted; the link rows above remain, now
                ' holding 0.
                If Not Rs1.EOF Then Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                Rs1.Close()
                Rs1 = Nothing
                For Each rumsdel2 As rumsdel In rdc
                    If rumsdel2.id = rumsdel.id Then
                        rdc.Remove(rumsdel)
                        Exit For
                    End If
                Next
                visarumsdelar()
                MsgBox("Rumsdelen är borttagen.", MsgBoxStyle.Information, "Klart")
            End If
        ElseIf Me.Text = "Åtgärdskoder" Then
            Dim kod As Boolean = False
            Dim åtgkod As cl_skapa.planåtgkod = CType(Me.ListView1.SelectedItems(0).Tag, cl_skapa.planåtgkod)
            ' An action code used by any Åtgärder row is refused here, and PlaneradeÅtgärder is
            ' not queried.
            strSQL1 = "SELECT * FROM Åtgärder WHERE [Kod-ID] = " & åtgkod.id & ";"
            Rs1 = New ADODB.Recordset
            Rs1.Open(strSQL1, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not Rs1.EOF Then
                MsgBox("Åtgärdskoden Ni vill ta bort finns i en eller flera åtgärder och" & strmess & "går därför inte att ta bort.", MsgBoxStyle.Exclamation, "Ta bort")
                Rs1.Close()
                Rs1 = Nothing
            Else
                Rs1.Close()
                Rs1 = Nothing
                ' Second check: action codes used by planned actions are refused too. Only a code
                ' unused in both tables reaches the delete.
                strSQL1 = "SELECT * FROM PlaneradeÅtgärder WHERE [Kod-ID] = " & åtgkod.id & ";"
                Rs1 = New ADODB.Recordset
                Rs1.Open(strSQL1, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not Rs1.EOF Then
                    MsgBox("Åtgärdskoden Ni vill ta bort finns i en eller flera planerade åtgärder och" & strmess & "går därför inte att ta bort.", MsgBoxStyle.Exclamation, "Ta bort")
                    Rs1.Close()
                    Rs1 = Nothing
                Else
                    Rs1.Close()
                    Rs1 = Nothing
                    strSQL1 = "SELECT * FROM Åtgärdskoder WHERE [Kod-ID] = " & åtgkod.id & ";"
                    Rs1 = New ADODB.Recordset
                    Rs1.Open(strSQL1, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' The code is deleted with no confirmation prompt; the success message is the
                    ' only feedback.
                    If Not Rs1.EOF Then Rs1.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Rs1.Close()
                    Rs1 = Nothing
                    For Each åtgkod2 As cl_skapa.planåtgkod In åtgkodcoll
                        If åtgkod2.id = åtgkod.id Then
                            åtgkodcoll.Remove(åtgkod)
                            Exit For
                        End If
                    Next
                    visaåtgkoder()
                    MsgBox("Åtgärdskoden är borttaget.", MsgBoxStyle.Information, "Klart")
                End If
            End If
        End If
	End Sub

	''' <summary>
	''' Each selection change first disables edit, delete and Button5, then re-enables them by
	''' caption. Edit and delete are then narrowed to the user's right, while Button5 stays enabled
	''' regardless of rights. Ansvarig and Sökresultat nycklar match anywhere in the caption and
	''' enable only Button5. The register modes require an exact caption. When the selection becomes
	''' empty, all three stay disabled.
	''' </summary>
	Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
		Button3.Enabled = False
		Button4.Enabled = False
		Button5.Enabled = False
        If ListView1.SelectedItems.Count > 0 Then
            If Me.Text = "Rumstyper" Then
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                If Not progsetting.CurrentUser Is Nothing Then
                    If Not progsetting.CurrentUser Is Nothing Then
                        Button3.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                    End If
                End If
            ElseIf Me.Text.IndexOf("Ansvarig") > -1 Then
                Button5.Enabled = True
            ElseIf Me.Text.IndexOf("Sökresultat nycklar") > -1 Then
                Button5.Enabled = True
            ElseIf Me.Text = "Rumsdelar" Then
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                If Not progsetting.CurrentUser Is Nothing Then
                    If Not progsetting.CurrentUser Is Nothing Then
                        Button3.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                    End If
                End If
            ElseIf Me.Text = "Utrustning" Then
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                If Not progsetting.CurrentUser Is Nothing Then
                    If Not progsetting.CurrentUser Is Nothing Then
                        Button3.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = progsetting.CurrentUser.rights.AnvändaTF
                    End If
                End If
            ElseIf Me.Text = "Ronderingshändelser" Then
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                If Not Me.progsetting.CurrentUser Is Nothing Then
                    If Not Me.progsetting.CurrentUser Is Nothing Then
                        Button3.Enabled = Me.progsetting.CurrentUser.rights.AnvändaTF
                        Button4.Enabled = Me.progsetting.CurrentUser.rights.AnvändaTF
                    End If
                End If
            ElseIf Me.Text = "Åtgärdskoder" Then
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                If Not progsetting.CurrentUser Is Nothing Then
                    If Not progsetting.CurrentUser Is Nothing Then
                        ' In Åtgärdskoder mode, edit and delete follow ChangeRegister, the same
                        ' right that gates the add button and the double-click.
                        Button3.Enabled = progsetting.CurrentUser.rights.ChangeRegister
                        Button4.Enabled = progsetting.CurrentUser.rights.ChangeRegister
                    End If
                End If
            End If
		End If
	End Sub

	''' <summary>
	''' Closes the form without assigning DialogResult, unlike Button1, which sets Cancel first. The
	''' ListView selection is left as it is.
	''' </summary>
	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
		Me.Close()
	End Sub
End Class
