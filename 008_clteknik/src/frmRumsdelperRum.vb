' Finds every unit that has the chosen room, by joining Hyresobjektsrum with Hyresobjekt, and adds
' each ticked room part to that room wherever it is missing. Visa must run first to fill the room
' combo and the part list. Nothing here reads the parts a unit already has beyond the lookup, and
' nothing is ever removed.
Imports ADODB
''' <summary>
''' Room parts per room: the room parts ticked in ListView2 are given, by Spara (Button3), to every
''' rental unit that has the room chosen in ComboBox2 (in the property chosen in ComboBox1, or in
''' all: "[Alla]", ID -1) and lacks them. uppdhocoll collects the ids of the units changed; Stäng
''' (Button1) closes with OK.
''' </summary>
Public Class frmRumsdelperRum
    Public Conn As ADODB.Connection = Nothing
    Public prog As cl_skapa.progsettings = Nothing
    Public rumtypcoll As RumsTypCollection = Nothing
    Public rumsdelcoll As rumsdelcollection = Nothing
    Public uppdhocoll As New Collection

    Public Sub New()
        InitializeComponent()
        ListView2.CheckBoxes = True
        ListView2.Columns.Add("Rumsdel", 300, HorizontalAlignment.Left)
        Button1.DialogResult = DialogResult.OK
        Button2.Visible = False
    End Sub

    ''' <summary>Lists the rooms and the room parts to tick.</summary>
    Public Sub Visa()
        ' Visa refills the rooms on every call and selects the first one.
        ComboBox2.Items.Clear()
        If Not rumtypcoll Is Nothing Then
            For Each r As rum In rumtypcoll
                ComboBox2.Items.Add(r)
            Next
        End If
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
        ListView2.Items.Clear()
        If Not rumsdelcoll Is Nothing Then
            For Each d As rumsdel In rumsdelcoll
                ListView2.Items.Add(d.Namn).Tag = d.id
            Next
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        For Each itm As ListViewItem In ListView2.Items
            itm.Checked = True
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim r As rum = TryCast(ComboBox2.SelectedItem, rum)
        Dim fast As cl_skapa.Fastighet = TryCast(ComboBox1.SelectedItem, cl_skapa.Fastighet)
        If r Is Nothing Then
            MsgBox("Välj ett rum.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Dim sql As String = "SELECT Hyresobjektsrum.[Hyresobjekt-ID] FROM Hyresobjektsrum INNER JOIN Hyresobjekt ON Hyresobjektsrum.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID] WHERE Hyresobjektsrum.[Rum-ID] = " & r.id
        ' "[Alla]" has ID -1, so no property filter is added.
        If Not fast Is Nothing AndAlso fast.ID > 0 Then sql &= " AND Hyresobjekt.[Fastighets-ID] = " & fast.ID
        Dim hoids As New List(Of Long)
        Dim rs As New ADODB.Recordset
        rs.Open(sql & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            ' A unit linked to the room twice appears twice here. On its second pass every lookup
            ' finds the row just added, so nothing more is written.
            hoids.Add(rs.Fields("Hyresobjekt-ID").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        For Each hoid As Long In hoids
            Dim ändrad As Boolean = False
            For Each itm As ListViewItem In ListView2.CheckedItems
                rs = New ADODB.Recordset
                ' A part counts as present only for this unit, this room and this part together.
                rs.Open("SELECT * FROM Hyresobjektrumsdelar WHERE [Hyresobjekt-ID] = " & hoid & " AND [Rum-ID] = " & r.id & " AND [Rumsdel-ID] = " & CLng(itm.Tag) & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    rs.AddNew()
                    rs.Fields("Hyresobjekt-ID").Value = hoid
                    rs.Fields("Rum-ID").Value = r.id
                    rs.Fields("Rumsdel-ID").Value = CLng(itm.Tag)
                    rs.Fields("Tom").Value = "____-__-__"
                    rs.Fields("SkapadNär").Value = Now.ToString
                    ' Set to 0 first and replaced by the current user's ID when there is one.
                    rs.Fields("SkapadAv").Value = 0
                    If Not prog Is Nothing AndAlso Not prog.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = prog.CurrentUser.ID
                    rs.Update()
                    ändrad = True
                End If
                rs.Close()
            Next
            ' Each changed unit is added once, keyed by its id as a string.
            If ändrad And Not uppdhocoll.Contains(CStr(hoid)) Then uppdhocoll.Add(hoid, CStr(hoid))
        Next
        MsgBox(uppdhocoll.Count & " hyresobjekt uppdaterade.", MsgBoxStyle.Information, Me.Text)
    End Sub
End Class
