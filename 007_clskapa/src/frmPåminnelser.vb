''' <summary>
''' Shows reminders and demand notices tied to rent notices in two list views, selected by contract,
''' by tenant or by a free-text search. The caller sets Conn and progsettings before the form is
''' used: Load colours the form from progsettings, and Visapåminnelser and Visakrav run their
''' queries through Conn. Each listed row carries a påm object in its Tag that holds the record ID
''' and the file. The selection handlers copy that object into the Tag of Button2 and Button3 and
''' enable the buttons. Button3 also depends on the current user's rights, and Button1 closes the
''' form.
''' </summary>
Public Class frmPåminnelser
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Used by both listing methods. It is set only through the Conn property, so it stays Nothing
    ''' until the caller assigns it.
    ''' </summary>
    Dim connobj As ADODB.Connection
    Dim myprog As progsettings
    Public Sub New()
        InitializeComponent()
        ' Both buttons get their Click handlers here. The selection handlers below put the chosen
        ' row's påm in their Tag and decide whether each button is enabled.
        AddHandler Button2.Click, AddressOf Button2_Click
        AddHandler Button3.Click, AddressOf Button3_Click
    End Sub
    Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills ListView1 with reminders using one filter, chosen in this order: a non-Nothing avt,
    ''' then hg, then a non-blank sökstr. When none applies, the list is left empty. sökstr must not
    ''' be Nothing when avt and hg are both Nothing, because Trim is called on it.
    ''' </summary>
    Sub Visapåminnelser(ByVal avt As avtal, ByVal hg As hyresgäst, ByVal sökstr As String)
        Dim strsql As String = ""
        Dim rs As ADODB.Recordset
        Dim objlistitem As ListViewItem
        Dim påm As New påm
        ListView1.Items.Clear()
        If Not avt Is Nothing Then
            strsql = "SELECT Avtal.[Avtals-ID], Avier.[Avi-ID], Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.Period, Avier.[From], Påminnelser.[Påminnelse-ID], Påminnelser.SkapadNär, Påminnelser.fil"
            strsql += " FROM ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Påminnelser ON Avier.[Avi-ID] = Påminnelser.[Avi-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            ' Keeps only reminders for notices of this contract. Rows are sorted by notice start
            ' date, then by reminder creation time.
            strsql &= " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & "))"
            strsql &= " ORDER BY Avier.[From], Påminnelser.SkapadNär;"
        ElseIf Not hg Is Nothing Then
            strsql = "SELECT Medboende.[Hyresgäst-ID], Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Påminnelser.[Påminnelse-ID], Påminnelser.SkapadNär, Påminnelser.fil"
            strsql += " FROM (Medboende INNER JOIN ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Påminnelser ON Avier.[Avi-ID] = Påminnelser.[Avi-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            ' The tenant is matched through Medboende, so reminders appear for every contract the
            ' tenant is linked to there.
            strsql &= " WHERE (((Medboende.[Hyresgäst-ID])=" & hg.HyresgästID & "))"
            strsql &= " ORDER BY Avier.[From], Påminnelser.SkapadNär;"
        ElseIf Not sökstr.Trim = "" Then
            ' A pattern without its own % is wrapped for a contains match, so Berg becomes %Berg%.
            ' Text that already holds % is used as typed.
            If sökstr.IndexOf("%") = -1 Then sökstr = "%" & sökstr & "%"
            ' Single quotes are doubled so the text stays inside the SQL literal, so O'Hara
            ' becomes %O''Hara%.
            sökstr = sökstr.Replace("'", "''")
            strsql = "SELECT Medboende.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Påminnelser.[Påminnelse-ID], Påminnelser.SkapadNär, Påminnelser.fil"
            strsql += " FROM ((Medboende INNER JOIN ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Påminnelser ON Avier.[Avi-ID] = Påminnelser.[Avi-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
            ' The three Like tests are joined with Or, so a row is listed when the tenant
            ' name, the object name or the notice number matches the pattern.
            strsql &= " WHERE(((Hyresgäster.Namn) Like '" & sökstr & "') Or ((hyresobjekt.Namn) Like '" & sökstr & "') Or ((Avier.Avinummer) Like '" & sökstr & "'))"
            strsql &= " ORDER BY Avier.[From], Påminnelser.SkapadNär;"

        Else
            Exit Sub
        End If
        rs = New ADODB.Recordset
        rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            påm = New påm
            påm.id = rs.Fields("Påminnelse-ID").Value
            ' In the search query the tenant name is aliased HGNamn, so Namn here is the
            ' Hyresobjekt name in all three queries.
            objlistitem = ListView1.Items.Add(rs.Fields("Namn").Value)
            objlistitem.SubItems.Add(rs.Fields("Avinummer").Value)
            ' A missing creation date is shown as ? so every row still gets its third column.
            If rs.Fields("SkapadNär").Value Is System.DBNull.Value = False Then
                objlistitem.SubItems.Add(rs.Fields("SkapadNär").Value)
            Else
                objlistitem.SubItems.Add("?")
            End If
            ' fil is copied only when present; otherwise the påm keeps whatever fil value it
            ' starts with.
            If rs.Fields("fil").Value Is System.DBNull.Value = False Then påm.fil = rs.Fields("fil").Value
            ' The Tag carries the påm to the selection handler, which passes it on to the buttons.
            objlistitem.Tag = påm
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Works like Visapåminnelser but reads the Krav table into ListView2. The Krav-ID goes into
    ''' påm.id, so both lists hand the buttons the same kind of object.
    ''' </summary>
    Sub Visakrav(ByVal avt As avtal, ByVal hg As hyresgäst, ByVal sökstr As String)
        Dim strsql As String = ""
        ListView2.Items.Clear()
        If Not avt Is Nothing Then
            strsql = "SELECT Avtal.[Avtals-ID], Avier.[Avi-ID], Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.Period, Avier.[From], Krav.[Krav-ID], Krav.SkapadNär, Krav.fil"
            strsql += " FROM ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Krav ON Avier.[Avi-ID] = Krav.[Avi-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            strsql &= " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & "))"
            strsql &= " ORDER BY Avier.[From], Krav.SkapadNär;"
        ElseIf Not hg Is Nothing Then
            strsql = "SELECT Medboende.[Hyresgäst-ID], Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Krav.[Krav-ID], Krav.SkapadNär, Krav.fil"
            strsql += " FROM (Medboende INNER JOIN ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Krav ON Avier.[Avi-ID] = Krav.[Avi-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            strsql &= " WHERE (((Medboende.[Hyresgäst-ID])=" & hg.HyresgästID & "))"
            strsql &= " ORDER BY Avier.[From], Krav.SkapadNär;"
        ElseIf Not sökstr.Trim = "" Then
            If sökstr.IndexOf("%") = -1 Then sökstr = "%" & sökstr & "%"
            sökstr = sökstr.Replace("'", "''")
            strsql = "SELECT Medboende.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Krav.[Krav-ID], Krav.SkapadNär, Krav.fil"
            strsql += " FROM ((Medboende INNER JOIN ((Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Krav ON Avier.[Avi-ID] = Krav.[Avi-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
            strsql &= " WHERE(((Hyresgäster.Namn) Like '" & sökstr & "') Or ((hyresobjekt.Namn) Like '" & sökstr & "') Or ((Avier.Avinummer) Like '" & sökstr & "'))"
            strsql &= " ORDER BY Avier.[From], Krav.SkapadNär;"
        Else
            Exit Sub
        End If
        Dim rs As New ADODB.Recordset
        rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' A new påm is created for each row so every item's Tag is a separate object.
            Dim påm As New påm
            påm.id = rs.Fields("Krav-ID").Value
            Dim objlistitem As ListViewItem = ListView2.Items.Add(rs.Fields("Namn").Value)
            objlistitem.SubItems.Add(rs.Fields("Avinummer").Value)
            If rs.Fields("SkapadNär").Value Is System.DBNull.Value = False Then
                objlistitem.SubItems.Add(rs.Fields("SkapadNär").Value)
            Else
                objlistitem.SubItems.Add("?")
            End If
            If rs.Fields("fil").Value Is System.DBNull.Value = False Then påm.fil = rs.Fields("fil").Value
            objlistitem.Tag = påm
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Reads progsettings without a Nothing check, so the property must be assigned before the form
    ''' loads.
    ''' </summary>
    Private Sub frmPåminnelser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Panel1.BackColor = Me.progsettings.col1
        Panel3.BackColor = Me.progsettings.col1
        TabControl1.BackColor = Me.progsettings.col1
        TabControl1.TabPages(0).BackColor = Me.progsettings.col1
        ' The second tab page is coloured only when stegversion is above 1.
        If Me.progsettings.stegversion > 1 Then TabControl1.TabPages(1).BackColor = Me.progsettings.col1
        Panel2.BackColor = Me.progsettings.col2
        Button1.BackColor = Me.progsettings.col2
        Button2.BackColor = Me.progsettings.col2
        Button3.BackColor = Me.progsettings.col2
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ListView1_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Both buttons are reset first, so clearing the selection leaves them disabled with no
        ' Tag.
        Button2.Enabled = False
        Button3.Enabled = False
        Button2.Tag = Nothing
        Button3.Tag = Nothing
        If ListView1.SelectedItems.Count > 0 Then
            Dim objlistitem As ListViewItem = ListView1.SelectedItems(0)
            Button2.Enabled = True
            Button2.Tag = objlistitem.Tag
            ' When a user is logged in, Button3 follows that user's UtföraAvisering right. With no
            ' current user, it is enabled.
            If Not Me.progsettings.CurrentUser Is Nothing Then
                Button3.Enabled = Me.progsettings.CurrentUser.rights.UtföraAvisering
            Else
                Button3.Enabled = True
            End If
            Button3.Tag = objlistitem.Tag
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the ListView1 handler. Both lists share Button2 and Button3, so the list that raised
    ''' its event last decides their state and Tag.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Button2.Enabled = False
        Button3.Enabled = False
        Button2.Tag = Nothing
        Button3.Tag = Nothing
        If ListView2.SelectedItems.Count > 0 Then
            Dim objlistitem As ListViewItem = ListView2.SelectedItems(0)
            Button2.Enabled = True
            Button2.Tag = objlistitem.Tag
            If Not Me.progsettings.CurrentUser Is Nothing Then
                Button3.Enabled = Me.progsettings.CurrentUser.rights.UtföraAvisering
            Else
                Button3.Enabled = True
            End If
            Button3.Tag = objlistitem.Tag
        End If
    End Sub
End Class
