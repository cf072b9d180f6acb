' A user control for picking a property, one of its addresses and a set of categories, all read
' through an ADODB connection. Populate must run first, after progsettings is set, because it
' stores the connection that the selection handler reuses. Selecting a property reloads its
' addresses. When egenkontoplan is true, selecting a property also reloads only that owner's
' categories; when it is false, Populate loads every category once. Closing the category popup
' rebuilds katcoll from the tree's check state.
Imports ADODB
Imports cl_skapa

Public Class SelKontroll

    Private mydate As String
    Private myfrom As String
    Private mytom As String

    Private myprog As cl_skapa.progsettings
    Private myconn As ADODB.Connection
    ''' <summary>
    ''' Nothing until the category popup first closes; after that it holds the chosen Kategori
    ''' objects and never the "[Alla]" entry.
    ''' </summary>
    Public katcoll As cl_skapa.KategoriCollection = Nothing

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' progsettings must already be set, since it is read unconditionally below. The connection is
    ''' kept in myconn for ComboBox2_SelectedIndexChanged.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection)
        myconn = conn
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        Dim sqlStmt As String
        ' With a logged-in user, only properties whose owner grants that user an access row with
        ' Åtkomst = -1 are listed; without a user every property is listed.
        If progsettings.CurrentUser IsNot Nothing Then
            sqlStmt = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*"
            sqlStmt = sqlStmt & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sqlStmt = sqlStmt & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sqlStmt = sqlStmt & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            sqlStmt = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If
        Dim fastrs As New ADODB.Recordset
        fastrs.Open(sqlStmt, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not fastrs.EOF
            ' Each row becomes a Fastighet whose owner carries only its ID and an empty name. That
            ' owner ID is what the per-owner category query filters on later.
            Dim nufast As New cl_skapa.Fastighet(fastrs.Fields("Fastighetsnummer").Value, fastrs.Fields("Fastighetsnamn").Value, Nothing)
            nufast.ID = fastrs.Fields("Fastighets-ID").Value
            nufast.Ägare = New cl_skapa.Fastägare(fastrs.Fields("Fastighetsägare-ID").Value, "")
            ComboBox2.Items.Add(nufast)
            fastrs.MoveNext()
        End While
        fastrs.Close()
        fastrs = Nothing
        ' The list was just cleared, so setting index 0 changes the selection and raises
        ' SelectedIndexChanged, which loads the first property's addresses straight away.
        If ComboBox2.Items.Count > 0 Then
            ComboBox2.SelectedIndex = 0
        End If
        ' Without egenkontoplan the categories are shared, so all of them load here once. With it
        ' they depend on the owner and are loaded on each property selection instead.
        If Not progsettings.egenkontoplan Then
            Dim tycknode As New DevComponents.AdvTree.Node
            ' "[Alla]" is always node 0 with Kategori ID -1; ComboTree2_PopupClose relies on that
            ' position to tell it apart from real categories.
            tycknode.Text = "[Alla]"
            tycknode.CheckBoxVisible = True
            tycknode.Checked = False
            Dim mykateg As cl_skapa.Kategori = New cl_skapa.Kategori("[Alla]", -1, "")
            tycknode.Tag = mykateg
            ComboTree2.Nodes.Clear()
            ComboTree2.Nodes.Add(tycknode)

            sqlStmt = "SELECT Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Kategorier.[Fastighetsägare-ID]"
            sqlStmt = sqlStmt & " FROM Kategorier ORDER BY Kategorier.KategoriNamn;"
            Dim katrs As New ADODB.Recordset
            katrs.Open(sqlStmt, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not katrs.EOF
                tycknode = New DevComponents.AdvTree.Node
                mykateg = New cl_skapa.Kategori(katrs.Fields("KategoriNamn").Value, katrs.Fields("Kategori-ID").Value, "")
                tycknode.Text = mykateg.Namn
                tycknode.CheckBoxVisible = True
                tycknode.Checked = False
                tycknode.Tag = mykateg
                ComboTree2.Nodes.Add(tycknode)
                katrs.MoveNext()
            End While
            katrs.Close()
            katrs = Nothing
        End If
    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both combo boxes 30 pixels narrower than the group box on every resize.
        ComboBox1.Width = GroupBox1.Width - 30
        ComboBox2.Width = GroupBox1.Width - 30
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim myfast As Fastighet
        Dim mysql As String
        Dim katrs As ADODB.Recordset
        Dim myadr As Fastighetsadress
        Dim mykateg As cl_skapa.Kategori = Nothing

        ' Cleared before the null check, so the address list stays empty when no property is
        ' selected.
        ComboBox1.Items.Clear()
        If Not ComboBox2.SelectedItem Is Nothing Then
            myfast = ComboBox2.SelectedItem
            ' The selected property's address collection is replaced on every selection, so it
            ' only mirrors the latest query.
            myfast.adresser = New FastAdrCollection
            ' "[Alla adresser]" with AdressID -1 is added first, so the final SelectedIndex = 0
            ' picks it rather than a real address.
            myadr = New Fastighetsadress("[Alla adresser]", "", "", "", False)
            myadr.AdressID = -1
            ComboBox1.Items.Add(myadr)
            mysql = "SELECT FastighetsAdresser.*"
            mysql = mysql & " FROM (FastighetsAdresser INNER JOIN Fastigheter ON FastighetsAdresser.[Fastighets-ID] = Fastigheter.[Fastighets-ID])"
            mysql = mysql & " WHERE (((FastighetsAdresser.[Fastighets-ID])=" & myfast.ID & "))"
            mysql = mysql & " ORDER BY FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Gata;"

            katrs = New ADODB.Recordset
            katrs.Open(mysql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not katrs.EOF
                myadr = New Fastighetsadress(katrs.Fields("Gata").Value, katrs.Fields("Postnr").Value, katrs.Fields("Ort").Value, "", False)
                ' Kommun can be NULL in the table and is only copied when a value is present.
                If Not katrs.Fields("Kommun").Value Is DBNull.Value Then
                    myadr.Kommun = katrs.Fields("Kommun").Value
                End If
                myadr.AdressID = katrs.Fields("Adress-ID").Value
                myfast.adresser.Add(myadr)
                ComboBox1.Items.Add(myadr)
                katrs.MoveNext()
            End While
            katrs.Close()
            katrs = Nothing
            ' Per-owner categories, filtered by the owner ID captured in Populate, replace the
            ' tree contents on every property change.
            If progsettings.egenkontoplan Then
                Dim tycknode As DevComponents.AdvTree.Node

                tycknode = New DevComponents.AdvTree.Node
                tycknode.Text = "[Alla]"
                tycknode.CheckBoxVisible = True
                tycknode.Checked = False
                mykateg = New cl_skapa.Kategori("[Alla]", -1, "")
                tycknode.Tag = mykateg
                ComboTree2.Nodes.Clear()
                ComboTree2.Nodes.Add(tycknode)
                mysql = "SELECT Kategorier.[Kategori-ID], Kategorier.KategoriNamn, Kategorier.[Fastighetsägare-ID]"
                mysql = mysql & " FROM Kategorier WHERE (((Kategorier.[Fastighetsägare-ID])=" & myfast.Ägare.ID & "))"
                mysql = mysql & " ORDER BY Kategorier.KategoriNamn;"
                katrs = New ADODB.Recordset
                katrs.Open(mysql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not katrs.EOF
                    tycknode = New DevComponents.AdvTree.Node
                    mykateg = New cl_skapa.Kategori(katrs.Fields("KategoriNamn").Value, katrs.Fields("Kategori-ID").Value, "")
                    tycknode.Text = mykateg.Namn
                    tycknode.CheckBoxVisible = True
                    tycknode.Checked = False
                    tycknode.Tag = mykateg
                    ComboTree2.Nodes.Add(tycknode)
                    katrs.MoveNext()
                End While
                katrs.Close()
                katrs = Nothing
            End If
        End If
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' If "[Alla]" is checked, every category node after index 0 is taken regardless of its own
    ''' check; otherwise only checked nodes after index 0 are taken. With nodes [Alla], A, B and
    ''' only B checked, katcoll becomes {B}; with [Alla] also checked it becomes {A, B}.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        katcoll = New KategoriCollection
        If ComboTree2.Nodes(0).Checked Then
            For Each nod As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If nod.Index > 0 Then
                    katcoll.Add(nod.Tag)
                End If

            Next
        Else

            For Each nod As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If nod.Checked And nod.Index > 0 Then
                    katcoll.Add(nod.Tag)
                End If
            Next

        End If

    End Sub
End Class
