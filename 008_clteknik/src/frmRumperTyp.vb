' Keeps a template of rooms or equipment for each rental-unit type and adds what the template
' lists to the units of that type. Visa or Visautr sets the mode, which switches Typtabell and
' Idkolumn between the room and equipment tables, fills the list and ticks the stored rows through
' VisaTyp. Choosing another type ticks again. Spara rewrites the type's template rows, then adds
' the missing link rows unit by unit. It never removes links a unit already has.
Imports ADODB
''' <summary>
''' Rooms (Visa) or equipment (Visautr) per rental-unit type. The ticked rows of ListView2 are
''' stored for the type in ComboBox2 (Typrum / Typutrustning) by Spara (Button3), which also gives
''' every unit of that type, in the property chosen in ComboBox1 or in all ("[Alla]", ID -1), the
''' ticked rooms or equipment it lacks. uppdhocoll collects the ids of the units changed; Stäng
''' (Button1) closes with OK.
''' </summary>
Public Class frmRumperTyp
    Public Conn As ADODB.Connection = Nothing
    Public progsettings As cl_skapa.progsettings = Nothing
    Public rumcoll As RumsTypCollection = Nothing
    Public utrcoll As UtrustningsColl = Nothing
    Public typcoll As cl_skapa.TypCollection = Nothing
    ''' <summary>
    ''' Keyed by the unit id as a string, so a unit changed by several saves is counted once. Its
    ''' count is the total since the form was created.
    ''' </summary>
    Public uppdhocoll As New Collection
    ''' <summary>
    ''' False means rooms, True means equipment.
    ''' </summary>
    Private visarutrustning As Boolean = False

    Public Sub New()
        InitializeComponent()
        ListView2.CheckBoxes = True
        ListView2.Columns.Add("Namn", 300, HorizontalAlignment.Left)
        Button1.DialogResult = DialogResult.OK
        Button2.Visible = False
    End Sub

    ''' <summary>Shows the rooms to tick.</summary>
    Public Sub Visa()
        visarutrustning = False
        FyllTyper()
        ListView2.Items.Clear()
        If Not rumcoll Is Nothing Then
            For Each r As rum In rumcoll
                ' The Tag holds the id, which VisaTyp and Spara compare and store with CLng.
                ListView2.Items.Add(r.Namn).Tag = r.id
            Next
        End If
        VisaTyp()
    End Sub

    ''' <summary>Shows the equipment to tick.</summary>
    Public Sub Visautr()
        visarutrustning = True
        FyllTyper()
        ListView2.Items.Clear()
        If Not utrcoll Is Nothing Then
            For Each u As utrustning In utrcoll
                ListView2.Items.Add(u.Namn).Tag = u.id
            Next
        End If
        VisaTyp()
    End Sub

    Private Sub FyllTyper()
        ' Fills the types only once, so switching between Visa and Visautr keeps the chosen type.
        If ComboBox2.Items.Count > 0 Or typcoll Is Nothing Then Exit Sub
        For Each t As cl_skapa.Typ In typcoll
            ComboBox2.Items.Add(t)
        Next
        ' Setting SelectedIndex raises SelectedIndexChanged, which runs VisaTyp before the list is
        ' filled. The explicit VisaTyp call after filling does the ticking.
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
    End Sub

    Private ReadOnly Property Typtabell() As String
        Get
            Return If(visarutrustning, "Typutrustning", "Typrum")
        End Get
    End Property
    Private ReadOnly Property Idkolumn() As String
        Get
            Return If(visarutrustning, "Utrustning-ID", "Rum-ID")
        End Get
    End Property

    ''' <summary>Ticks what is stored for the chosen type.</summary>
    Private Sub VisaTyp()
        Dim t As cl_skapa.Typ = TryCast(ComboBox2.SelectedItem, cl_skapa.Typ)
        For Each itm As ListViewItem In ListView2.Items
            ' Everything is unticked first, so a type with no stored rows shows nothing ticked.
            itm.Checked = False
        Next
        If t Is Nothing Or Conn Is Nothing Then Exit Sub
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & Typtabell & " WHERE [HyresobjektTyp-ID] = " & t.TypID & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            For Each itm As ListViewItem In ListView2.Items
                If CLng(itm.Tag) = CLng(rs.Fields(Idkolumn).Value) Then itm.Checked = True
            Next
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        VisaTyp()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        For Each itm As ListViewItem In ListView2.Items
            itm.Checked = True
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim t As cl_skapa.Typ = TryCast(ComboBox2.SelectedItem, cl_skapa.Typ)
        Dim fast As cl_skapa.Fastighet = TryCast(ComboBox1.SelectedItem, cl_skapa.Fastighet)
        If t Is Nothing Then
            MsgBox("Välj en hyresobjekttyp.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' The type's template rows are deleted first and rebuilt from the ticks, so unticking an
        ' item removes it from the template.
        Conn.Execute("DELETE FROM " & Typtabell & " WHERE [HyresobjektTyp-ID] = " & t.TypID & ";")
        Dim valda As New List(Of Long)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & Typtabell & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        For Each itm As ListViewItem In ListView2.CheckedItems
            rs.AddNew()
            rs.Fields("HyresobjektTyp-ID").Value = t.TypID
            rs.Fields(Idkolumn).Value = CLng(itm.Tag)
            rs.Update()
            valda.Add(CLng(itm.Tag))
        Next
        rs.Close()
        ' The units of the type, in the chosen property or in all.
        Dim sql As String = "SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE [HyresobjektTyp-ID] = " & t.TypID
        ' "[Alla]" has ID -1, which fails the > 0 test, so units in every property are taken.
        If Not fast Is Nothing AndAlso fast.ID > 0 Then sql &= " AND [Fastighets-ID] = " & fast.ID
        Dim hoids As New List(Of Long)
        rs = New ADODB.Recordset
        rs.Open(sql & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            hoids.Add(rs.Fields("HyresObjekt-ID").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Dim tabell As String = If(visarutrustning, "Hyresobjektsutrustning", "Hyresobjektsrum")
        For Each hoid As Long In hoids
            Dim ändrad As Boolean = False
            For Each id As Long In valda
                rs = New ADODB.Recordset
                ' Each unit is checked once per ticked item. For example, 3 units and 2 items give
                ' 6 lookups, and a row is added only where none exists.
                rs.Open("SELECT * FROM " & tabell & " WHERE [Hyresobjekt-ID] = " & hoid & " AND [" & Idkolumn & "] = " & id & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    rs.AddNew()
                    rs.Fields("Hyresobjekt-ID").Value = hoid
                    rs.Fields(Idkolumn).Value = id
                    ' Only equipment link rows get the Tom placeholder.
                    If visarutrustning Then rs.Fields("Tom").Value = "____-__-__"
                    rs.Update()
                    ändrad = True
                End If
                rs.Close()
            Next
            If ändrad And Not uppdhocoll.Contains(CStr(hoid)) Then uppdhocoll.Add(hoid, CStr(hoid))
        Next
        MsgBox(uppdhocoll.Count & " hyresobjekt uppdaterade.", MsgBoxStyle.Information, Me.Text)
    End Sub
End Class
