' A dialog for editing one property's addresses and choosing an area. The caller assigns Conn,
' progsettings and fast, and then faadr; assigning faadr fills the address list through
' Visaadresser. visaområde loads the area tree from the Område and Områdestruktur tables. The add,
' change and delete buttons go through Class1 or direct ADODB calls and then redraw the list. One
' readiness check is repeated in many handlers: it enables Button1 (OK) only when MaxBox1 and
' MaxBox2 are non-blank, when stegversion > 1 at least one of MaxBox3/MaxBox4 is non-blank, and
' the list holds at least one address.
Imports System.Windows.Forms
Imports ADODB
Public Class FAInfo
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Backing field for faadr; the same collection object is added to or removed from by the add
    ''' and delete handlers, so the caller sees those changes.
    ''' </summary>
    Private myadr As FastAdrCollection
    ''' <summary>
    ''' Backing field for fast; Button3_Click stamps it onto each newly added address before saving.
    ''' </summary>
    Private myfast As Fastighet
    ''' <summary>
    ''' Backing field for Conn; every recordset and Class1 call here uses this connection, so it
    ''' must be set before any database action.
    ''' </summary>
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Backing field for progsettings; the readiness checks dereference it whenever MaxBox1 and
    ''' MaxBox2 are non-blank, so it must be assigned before the user can type in them.
    ''' </summary>
    Private myprog As progsettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub FAInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Rebuilds ComboTree1 with a "[Inget]" entry (Id 0) first, then each top-level area in name
    ''' order with its direct sub-areas beneath it, and finally selects the node whose Id equals
    ''' om.Id, if om is given. An area is top-level when no Områdestruktur row names it as
    ''' Område-ID2. Only two levels appear: a sub-area is shown only under its parent, so a
    ''' sub-area's own children are never added. Passing an område with Id 0 selects "[Inget]".
    ''' </summary>
    Public Sub visaområde(Optional ByVal om As område = Nothing)
        Dim SQL As String = ""

        ' Ta bort alla områden ur trädet
        ComboTree1.Nodes.Clear()

        ' Öppna en tom recordset
        Dim rs1, rs2 As ADODB.Recordset

        ' Lägg till ett tomt värde
        Dim t As New område
        Dim dnode, snode As DevComponents.AdvTree.Node

        t.Namn = "[Inget]" : t.ingåri = Nothing : t.Id = 0
        dnode = New DevComponents.AdvTree.Node
        dnode.Text = t.Namn
        dnode.Tag = t
        Me.ComboTree1.Nodes.Add(dnode)

        ' Läs in alla områden
        SQL = "SELECT * FROM Område ORDER BY Namn;"
        rs1 = New ADODB.Recordset
        rs1.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Each pass issues one query to test for a parent and, for top-level areas, a second query
        ' for children, so the number of queries grows with the number of areas.
        While Not rs1.EOF

            '  Kontrollera om det här området är ingår i ett annat område
            SQL = "SELECT * FROM Områdestruktur WHERE [Område-ID2] = " & rs1.Fields("Område-ID").Value & ";"
            rs2 = New ADODB.Recordset
            rs2.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' EOF means no structure row has this area as child, which is what makes it top-level.
            If rs2.EOF Then
                ' Lägg bara till detta område om det *INTE* ingår i ett annat område
                t = New område
                t.Namn = rs1.Fields("Namn").Value : t.ingåri = Nothing : t.Id = (rs1.Fields("Område-ID").Value)
                dnode = New DevComponents.AdvTree.Node
                dnode.Text = t.Namn
                dnode.Tag = t
                Me.ComboTree1.Nodes.Add(dnode)

                ' Stäng recordset
                rs2.Close()
                rs2 = Nothing

                ' Nu när vi har lagt till ett Huvudområde ska vi
                ' lägga till eventuella underområden under HO
                SQL = "SELECT Områdestruktur.[Område-ID1], Område_1.[Område-ID], Område_1.Namn"
                SQL = SQL & " FROM Områdestruktur LEFT JOIN Område AS Område_1 ON Områdestruktur.[Område-ID2] = Område_1.[Område-ID]"
                ' The ID comes from the database field and is concatenated into the SQL, so the
                ' WHERE compares against the area's own numeric key.
                SQL = SQL & " WHERE (((Områdestruktur.[Område-ID1])=" & rs1.Fields("Område-ID").Value & "))"
                SQL = SQL & " ORDER BY Område_1.Namn;"
                rs2 = New ADODB.Recordset
                rs2.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While Not rs2.EOF
                    t = New område
                    ' Sub-area nodes never set ingåri, unlike top-level nodes, which set it to
                    ' Nothing explicitly.
                    t.Namn = rs2.Fields("Namn").Value : t.Id = (rs2.Fields("Område-ID").Value)
                    snode = New DevComponents.AdvTree.Node
                    snode.Text = t.Namn
                    snode.Tag = t
                    dnode.Nodes.Add(snode)
                    rs2.MoveNext()
                End While

            End If

            ' Stäng recordset
            rs2.Close()
            rs2 = Nothing

            ' Expandera noden
            dnode.Expand()

            ' Hämta nästa post
            rs1.MoveNext()
        End While
        rs1.Close()
        rs1 = Nothing

        ' Om ett område är skickat med så ska vi söka upp det i trädet
        If om Is Nothing = False Then

            For Each dnode In ComboTree1.Nodes
                t = dnode.Tag
                If t.Id = om.Id Then
                    ComboTree1.SelectedNode = dnode
                    Exit For
                Else
                    ' A match among children sets the selection, but Exit For leaves only this
                    ' inner loop, so the outer loop keeps scanning later top-level nodes.
                    For Each snode In dnode.Nodes
                        t = snode.Tag
                        If t.Id = om.Id Then
                            ComboTree1.SelectedNode = snode
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refills ListView1 from myadr in collection order, one row per address, with columns for
    ''' address, postcode, town, municipality and a "Ja"/"Nej" lift flag. It then runs the readiness
    ''' check that sets Button1. With an empty collection the list ends up empty and Button1 stays
    ''' disabled.
    ''' </summary>
    Public Sub Visaadresser()
        ' Skriv ut alla adresser i listan (om inget är angivet ska alla vara med)
        Me.ListView1.Items.Clear()
        For Each fa As Fastighetsadress In myadr
            Dim i As ListViewItem = Me.ListView1.Items.Add(fa.Adress)
            ' If adding any sub-item throws, the remaining columns are skipped, but the row stays
            ' and still gets its Tag, so change and delete keep working on it.
            Try
                i.SubItems.Add(fa.Postnr)
                i.SubItems.Add(fa.Ort)
                i.SubItems.Add(fa.Kommun)
                If fa.harhiss Then
                    i.SubItems.Add("Ja")
                Else
                    i.SubItems.Add("Nej")
                End If
            Catch ex As Exception

            End Try
            ' The Tag carries the Fastighetsadress itself; the selection handler copies it to
            ' Button4/Button5 so they can act on the object.
            i.Tag = fa
        Next

        ' From here on is the readiness check repeated throughout the form. Example: stegversion
        ' 2, MaxBox1 "a", MaxBox2 "b", MaxBox3 blank, MaxBox4 "x" gives False for the And, so the
        ' check continues, and one list row enables Button1.
        Me.Button1.Enabled = False

        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Button1.Enabled = True

    End Sub

    Public Property faadr() As FastAdrCollection
        Get
            Return Me.myadr
        End Get
        Set(ByVal Value As FastAdrCollection)
            ' The field is stored before Visaadresser is called, because that method enumerates
            ' myadr.
            Me.myadr = Value
            Me.Visaadresser()
        End Set
    End Property

    Public Property fast() As Fastighet
        Get
            Return Me.myfast
        End Get
        Set(ByVal Value As Fastighet)
            Me.myfast = Value
        End Set
    End Property

    ''' <summary>
    ''' Button3 is enabled on any selection change. Button4 (delete) and Button5 (change) are first
    ''' reset to disabled with no Tag and re-armed only when a row is selected, so clearing the
    ''' selection leaves them unusable.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Me.Button3.Enabled = True

        Me.Button5.Enabled = False
        Me.Button4.Enabled = False
        Me.Button5.Tag = Nothing
        Me.Button4.Tag = Nothing

        If Me.ListView1.SelectedItems.Count > 0 Then
            If Me.ListView1.SelectedItems.Item(0) Is Nothing = False Then
                Dim i As ListViewItem = Me.ListView1.SelectedItems.Item(0)
                Me.Button5.Enabled = True
                Me.Button5.Tag = CType(i.Tag, Fastighetsadress)
                Me.Button4.Enabled = True
                Me.Button4.Tag = CType(i.Tag, Fastighetsadress)
            End If
        End If
    End Sub

    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks for confirmation, lets Class1 edit the selected address, and saves the result with
    ''' fa.Save. A Nothing result skips saving. The list is redrawn and Button1 re-checked only when
    ''' the save succeeds; a failed save only shows a message.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim c As New Class1
        Dim nl As String = Chr(13) & Chr(10)

        If Me.Button5.Tag Is Nothing = False Then
            Dim sv As MsgBoxResult = MsgBox("Ändrar Ni en fastighets adress ändras också adressen för de" & nl & "hyresobjekt som just nu innehar den adressen." & nl & nl & "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra adress")
            If sv = MsgBoxResult.Yes Then
                ' Class1 needs both the connection and settings before Change_Fastighetsadress is
                ' called.
                c.Conn = Me.Conn : c.progsetting = Me.progsettings
                Dim fa As Fastighetsadress = c.Change_Fastighetsadress(Me.Button5.Tag)
                If fa Is Nothing = False Then
                    If fa.Save(Me.Conn) = True Then
                        Me.Visaadresser()
                        Me.Button1.Enabled = False
                        If Me.MaxBox1.Text.Trim = "" Then
                            Exit Sub
                        End If
                        If Me.MaxBox2.Text.Trim = "" Then
                            Exit Sub
                        End If

                        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
                        If Me.progsettings.stegversion > 1 Then
                            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                                Exit Sub
                            End If
                        End If

                        If Me.ListView1.Items.Count = 0 Then
                            Exit Sub
                        End If
                        Me.Button1.Enabled = True
                    Else
                        MsgBox("Det gick inte spara adressen i databasen." & nl & nl & "Försök igen.", MsgBoxStyle.Exclamation, "Fel")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Double-clicking does the same confirm-and-edit as Button5, but it saves through
    ''' Class1.UppdateraFAAdress and treats a Nothing return as failure. It reads Button5.Tag, which
    ''' is set by the selection-change handler, instead of the clicked item. Unlike Button5, it
    ''' re-runs the readiness check even after a failed save.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If Me.ListView1.SelectedItems.Count > 0 Then
            If Me.ListView1.SelectedItems.Item(0) Is Nothing = False Then

                Dim c As New Class1
                Dim nl As String = Chr(13) & Chr(10)
                If Me.Button5.Tag Is Nothing = False Then
                    Dim sv As MsgBoxResult = MsgBox("Ändrar Ni en fastighets adress ändras också adressen för de" & nl & "hyresobjekt som just nu innehar den adressen." & nl & nl & "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra adress")
                    If sv = MsgBoxResult.Yes Then

                        c.Conn = Me.Conn : c.progsetting = Me.progsettings
                        Dim fa As Fastighetsadress = c.Change_Fastighetsadress(Me.Button5.Tag)
                        If Not fa Is Nothing Then
                            If c.UppdateraFAAdress(Me.Conn, fa) Is Nothing = False Then
                                Me.Visaadresser()
                            Else
                                MsgBox("Det gick inte spara adressen i databasen." & nl & nl & "Försök igen.", MsgBoxStyle.Exclamation, "Fel")
                            End If

                            Me.Button1.Enabled = False
                            If Me.MaxBox1.Text.Trim = "" Then
                                Exit Sub
                            End If
                            If Me.MaxBox2.Text.Trim = "" Then
                                Exit Sub
                            End If

                            ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
                            If Me.progsettings.stegversion > 1 Then
                                If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                                    Exit Sub
                                End If
                            End If

                            If Me.ListView1.Items.Count = 0 Then
                                Exit Sub
                            End If
                            Me.Button1.Enabled = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub MaxBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox2.TextChanged
        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Deletes the selected address. For an AdressID above 0, it refuses if Class1.HarHOAdressen
    ''' reports rental objects at the address, or if faadr holds only one address. Otherwise it
    ''' removes the address from faadr by ID and deletes its FastighetsAdresser row. For an AdressID
    ''' of 0 or less, only the list row is removed.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim c As New Class1
        Dim nl As String = Chr(13) & Chr(10)

        If Me.Button4.Tag Is Nothing = False Then
            Dim fa As Fastighetsadress = Me.Button4.Tag
            If fa.AdressID > 0 Then
                c.Conn = Me.Conn : c.progsetting = Me.progsettings
                ' This check runs before the collection is touched, so a refusal leaves both faadr
                ' and the database unchanged.
                If c.HarHOAdressen(fa) = True Then
                    MsgBox("Det går inte ta bort adressen då ett eller flera hyresobjekt är placerade där.", MsgBoxStyle.Information, "Ta bort adress")
                    Exit Sub
                End If
                ' A property must keep at least one address, so deleting the last one is refused.
                If Me.faadr.Count = 1 Then
                    MsgBox("En fastighet måste ha minst en adress. Det går därför inte ta bort denna adress." & nl & "Om adressen är fel, ändra den eller lägg till en ny för att sedan ta bort den.", MsgBoxStyle.Information, "Ta bort adress")
                    Exit Sub
                End If
                For Each fad As Fastighetsadress In Me.faadr
                    ' Matching is by AdressID, not by object identity, so a different
                    ' Fastighetsadress instance with the same ID is the one removed.
                    If fad.AdressID = fa.AdressID Then
                        Me.faadr.Remove(fad)
                        ' Leaves the loop right after Remove, so enumeration never continues over
                        ' the changed collection.
                        Exit For
                    End If
                Next

                ' Ta bort adressen i databasen
                Dim SQL As String = "SELECT * FROM FastighetsAdresser WHERE [Adress-ID]= " & fa.AdressID & ";"
                Dim rs1 As New ADODB.Recordset
                rs1.Open(SQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' Deletes the current row of the recordset opened on this AdressID, removing the
                ' address from the database.
                rs1.Delete()
                rs1.Close()
            End If
            ' Removes the row directly instead of calling Visaadresser, so the remaining rows keep
            ' their order and Tags.
            Me.ListView1.SelectedItems(0).Remove()
            Me.Button5.Enabled = False
            Me.Button4.Enabled = False
        End If

        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' Assigning to the property name inside Get returns myprog.
    ''' </summary>
    Public Property progsettings() As progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets Class1 create a new address, links it to fast, saves it, and only on success adds it to
    ''' faadr and redraws the list. The readiness check runs whatever the outcome.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim c As New Class1
        Dim nl As String = Chr(13) & Chr(10)

        c.progsetting = Me.progsettings
        ' Passing Nothing to Add_Fastighetsadress starts it without an existing address; a Nothing
        ' result means nothing is saved or added.
        Dim fa As Fastighetsadress = c.Add_Fastighetsadress(Nothing)
        If fa Is Nothing = False Then
            fa.Fastighet = Me.fast
            If fa.Save(Me.Conn) = True Then
                Me.faadr.Add(fa)
                Me.Visaadresser()
            Else
                MsgBox("Det gick inte spara adressen i databasen." & nl & nl & "Försök igen.", MsgBoxStyle.Exclamation, "Fel")
            End If
        End If
        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' OK is only reachable when the readiness check has enabled Button1; the caller reads
    ''' DialogResult to decide whether to use faadr and the field values.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Kst changes re-run the same readiness check, although Kst's own text takes no part in it.
    ''' </summary>
    Private Sub Kst_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kst.TextChanged
        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True
    End Sub

    Private Sub Button3_ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs) Handles Button3.ChangeUICues
    End Sub

    ''' <summary>
    ''' These two fields only take part in the check when stegversion &gt; 1; otherwise editing them
    ''' leaves Button1 in its current state.
    ''' </summary>
    Private Sub MaxBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox3.TextChanged
        If Me.progsettings.stegversion > 1 Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.MaxBox2.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.ListView1.Items.Count = 0 Then
                Exit Sub
            End If
            Me.Button1.Enabled = True
        End If
    End Sub

    Private Sub MaxBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox4.TextChanged
        If Me.progsettings.stegversion > 1 Then
            Me.Button1.Enabled = False
            If Me.MaxBox1.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.MaxBox2.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If

            If Me.ListView1.Items.Count = 0 Then
                Exit Sub
            End If
            Me.Button1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Creates a new area through Class1 and, if one is returned, rebuilds the tree with it
    ''' selected, so the new area is shown at once.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Dim c As New Class1
        c.Conn = Me.connobj
        c.progsetting = Me.progsettings
        Dim ny As område = c.Add_Område(Nothing)
        If ny Is Nothing = False Then
            visaområde(ny)
        End If
    End Sub

    ''' <summary>
    ''' Same readiness check as the other handlers; it reads nothing from the area selection itself.
    ''' </summary>
    Private Sub ComboOmråde_SelectedIndexChanged(sender As Object, e As EventArgs)
        Me.Button1.Enabled = False
        If Me.MaxBox1.Text.Trim = "" Then
            Exit Sub
        End If

        If Me.MaxBox2.Text.Trim = "" Then
            Exit Sub
        End If

        ' Om version 2 kontrollera om bankgiro & plusgiro är ifyllt
        If Me.progsettings.stegversion > 1 Then
            If Me.MaxBox3.Text.Trim = "" And Me.MaxBox4.Text.Trim = "" Then
                Exit Sub
            End If
        End If

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Centers the OK and Cancel buttons around the form's midpoint with 12 pixels between them.
    ''' Example: width 400 and Button1 width 75 give Button1.Left = 200 - 75 - 6 = 119 and
    ''' Button2.Left = 206. For width 401, 119.5 rounds to 120 under CInt's round-half-to-even.
    ''' </summary>
    Private Sub FAInfo_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Button1.Left = CInt(Me.Width / 2 - Me.Button1.Width - 6)
        Me.Button2.Left = CInt(Me.Width / 2 + 6)

    End Sub


End Class
