' Runs the first-run setup wizard, built from panels shown one at a time. Load picks the pages for
' the current program settings into sidor, and VisaSida shows the page at index sida, storing it
' in currpanel. KollaNästa reads currpanel to decide whether Next is enabled. Category, type,
' period and user edits go to the database as soon as they are made, and each Visa method redraws
' its list from the shared My* collections. Category accounts stay in the list rows until the save
' page runs SparaInställningar, which sets sparad. The last page creates an owner and closes the
' form with OK.
Imports cl_skapa

' The first-run wizard's pages and handlers: welcome, (SQL folder), (Visma), categories and types,
' accounts, notice and extension periods, (users), done ("Spara inställningar" saves), next step.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pages in wizard order, rebuilt on every Load. Because optional pages are left out, the same
    ''' panel can sit at different indexes from one run to the next.
    ''' </summary>
    Private sidor As New List(Of Panel)
    Private sida As Integer = 0
    ''' <summary>
    ''' Becomes True only when SparaInställningar succeeds. From then on Back stays disabled and
    ''' Close no longer asks before quitting.
    ''' </summary>
    Private sparad As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Sets the line break used to split the message-box texts of this form.
        NL = vbCrLf
    End Sub

    ''' <summary>
    ''' These setters only store the collection in the shared field. The lists change only when the
    ''' matching Visa method runs afterwards.
    ''' </summary>
    Public Property Database_kategorier() As KategoriCollection
        Get
            Return MyKategoriCollection
        End Get
        Set(ByVal value As KategoriCollection)
            MyKategoriCollection = value
        End Set
    End Property
    Public Property Database_typer() As TypCollection
        Get
            Return MyTypCollection
        End Get
        Set(ByVal value As TypCollection)
            MyTypCollection = value
        End Set
    End Property
    Public Property Database_upps() As UppsCollection
        Get
            Return MyUppsCollection
        End Get
        Set(ByVal value As UppsCollection)
            MyUppsCollection = value
        End Set
    End Property
    Public Property Database_förl() As FörlCollection
        Get
            Return MyFörlCollection
        End Get
        Set(ByVal value As FörlCollection)
            MyFörlCollection = value
        End Set
    End Property
    Public Property Database_bokfkonton() As BokfKto
        Get
            Return MyBokfkonton
        End Get
        Set(ByVal value As BokfKto)
            MyBokfkonton = value
            ' Nothing stores no accounts and leaves the text boxes as they were. Any other value
            ' overwrites all eleven boxes.
            If value Is Nothing Then Exit Property
            hf.Text = value.HF : mo.Text = value.MO : bg.Text = value.BG : pg.Text = value.PG
            ka.Text = value.KA : bgocr.Text = value.bgocr : pgocr.Text = value.pgocr
            inre.Text = value.IJ : yttre.Text = value.YJ : TextBox3.Text = value.FK : TextBox4.Text = value.PK
        End Set
    End Property

#Region "Listor"
    ''' <summary>
    ''' Fills two lists from the same collection: ListView3 on the categories page and ListView2 on
    ''' the accounts page, which has account and extension-account columns. The Kategori object goes
    ''' in each row's Tag, where the delete and save code read it back. markerad is matched by
    ''' reference, so only that exact instance ends up selected.
    ''' </summary>
    Public Sub VisaKategorier(ByVal markerad As Kategori)
        ListView3.Items.Clear()
        ListView2.Items.Clear()
        ' A missing collection is replaced by an empty one, so the Add handlers can always call
        ' into it.
        If MyKategoriCollection Is Nothing Then MyKategoriCollection = New KategoriCollection
        For Each k As Kategori In MyKategoriCollection
            Dim li As ListViewItem = ListView3.Items.Add(k.Namn)
            li.Tag = k
            li.Selected = k Is markerad
            Dim li2 As ListViewItem = ListView2.Items.Add(k.Namn)
            li2.SubItems.Add(k.Konto)
            ' Runs one database query per category row, so ListView2 shows the stored extension
            ' account, not one kept on the Kategori object.
            li2.SubItems.Add(Förlkonto(k))
            li2.Tag = k
        Next
        ' Clearing the list drops any earlier selection, so the delete button is set again from
        ' what was just selected.
        Del_Kategori.Enabled = ListView3.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Same pattern as VisaKategorier for the single types list. The row Tag holds the Typ that
    ''' Del_Typ_Click reads.
    ''' </summary>
    Public Sub VisaTyper(ByVal markerad As Typ)
        ListView1.Items.Clear()
        If MyTypCollection Is Nothing Then MyTypCollection = New TypCollection
        For Each t As Typ In MyTypCollection
            Dim li As ListViewItem = ListView1.Items.Add(t.Namn)
            li.Tag = t
            li.Selected = t Is markerad
        Next
        Del_Typ.Enabled = ListView1.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' The ListBox holds the Förl objects themselves, with DisplayMember showing Namn, so
    ''' SelectedItem can be cast straight back to Förl.
    ''' </summary>
    Public Sub VisaFörl(ByVal markerad As Förl)
        Förllista.Items.Clear()
        If MyFörlCollection Is Nothing Then MyFörlCollection = New FörlCollection
        For Each f As Förl In MyFörlCollection
            Förllista.DisplayMember = "Namn"
            Dim i As Integer = Förllista.Items.Add(f)
            If f Is markerad Then Förllista.SelectedIndex = i
        Next
        ' Click is not raised when SelectedIndex is set in code, so the handler is called
        ' directly. This keeps the edit and delete buttons in line with the selection, and both
        ' turn off when nothing was selected.
        Förllista_Click(Förllista, EventArgs.Empty)
    End Sub

    Public Sub VisaUpps(ByVal markerad As Upps)
        Uppslista.Items.Clear()
        If MyUppsCollection Is Nothing Then MyUppsCollection = New UppsCollection
        For Each u As Upps In MyUppsCollection
            Uppslista.DisplayMember = "Namn"
            Dim i As Integer = Uppslista.Items.Add(u)
            If u Is markerad Then Uppslista.SelectedIndex = i
        Next
        ' Brings the edit and delete buttons in line with the new selection, as VisaFörl does.
        Uppslista_Click(Uppslista, EventArgs.Empty)
    End Sub

    ''' <summary>A category's extension account (Kategorier.Förlkonto), kept on the list row.</summary>
    Private Function Förlkonto(ByVal k As Kategori) As String
        ' Looks up the category by its ID through a parameter, using the connection held by the
        ' main form.
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "SELECT Förlkonto FROM Kategorier WHERE [Kategori-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , k.KategoriID))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim f As String = ""
        ' A missing row and a null column both give an empty string, which shows as an empty
        ' account cell.
        If Not rs.EOF AndAlso rs.Fields("Förlkonto").Value IsNot System.DBNull.Value Then f = rs.Fields("Förlkonto").Value
        rs.Close()
        Return f
    End Function
#End Region

#Region "Sidor"
    ''' <summary>
    ''' Page order is fixed, and the optional pages depend on the settings. With SQL off, the
    ''' integration flag off and one user, the list holds 7 pages (indexes 0 to 6). With all three
    ''' turned on it holds 10.
    ''' </summary>
    Private Sub frmSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim prog As progsettings = DalrorioMDI.progsetting
        sidor.Clear()
        sidor.Add(Panel_Avt)
        sidor.Add(Panel_Avt1)
        If prog.SQL Then sidor.Add(Panel_Avt01)
        If prog.koppling_vismaadministration Then sidor.Add(Panel_Visma1)
        sidor.Add(Panel_Avt2)
        sidor.Add(Panel_Avt3)
        sidor.Add(Panel_Avt4)
        If prog.antalanvändare > 1 Then sidor.Add(Panel_Avt11)
        sidor.Add(Panel_Avt5)
        sidor.Add(Panel_Avt6)
        ' These two boxes can be typed in only when the brf flag is set, but SparaInställningar
        ' writes their text either way.
        inre.Enabled = prog.brf
        yttre.Enabled = prog.brf
        Panel1.BackColor = prog.col1
        Panel2.BackColor = prog.col1
        ' Always starts on the first page, so Back starts disabled.
        VisaSida(0)
    End Sub

    ''' <summary>
    ''' nr must be a valid index into sidor. Every other panel is hidden, and currpanel is stored
    ''' for KollaNästa and the Next handler.
    ''' </summary>
    Private Sub VisaSida(ByVal nr As Integer)
        sida = nr
        For Each p As Panel In sidor
            p.Visible = p Is sidor(nr)
        Next
        currpanel = sidor(nr)
        ' Both parts are needed. After a successful save, Back stays off on every later page, even
        ' ones with nr above 0.
        Button_Tillbaka.Enabled = nr > 0 And Not sparad
        ' The Next button's tooltip names what Next will do on this page: save, create an owner,
        ' or move on.
        If currpanel Is Panel_Avt5 Then
            ToolTip1.SetToolTip(Button_Nästa, "Spara inställningar")
        ElseIf currpanel Is Panel_Avt6 Then
            ToolTip1.SetToolTip(Button_Nästa, "Skapa fastighetsägare")
        Else
            ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")
        End If
        ' The user list is read again from the database each time its page is shown.
        If currpanel Is Panel_Avt11 Then Visaanvändare()
        ' Must come after currpanel is set, because the check depends on which page is showing.
        KollaNästa()
    End Sub

    ''' <summary>Nästa needs every category to have a booking account and the receivables account set.</summary>
    Private Sub KollaNästa()
        ' Pages with no rule leave ok True, so Next is allowed. On the accounts page every
        ' ListView2 row needs a non-blank account column. With three categories and one blank, ok
        ' is False even when hf is filled. A category list with no rows passes that loop, but Next
        ' from the categories page already needs at least one category.
        Dim ok As Boolean = True
        If currpanel Is Panel_Avt3 Then
            MyAllaKategoriKontonOK = True
            For Each li As ListViewItem In ListView2.Items
                If li.SubItems(1).Text.Trim = "" Then MyAllaKategoriKontonOK = False
            Next
            ok = MyAllaKategoriKontonOK And hf.Text.Trim <> ""
        ElseIf currpanel Is Panel_Avt2 Then
            ok = ListView3.Items.Count > 0 And ListView1.Items.Count > 0
        ElseIf currpanel Is Panel_Avt4 Then
            ok = Förllista.Items.Count > 0 And Uppslista.Items.Count > 0
        ElseIf currpanel Is Panel_Avt01 Then
            ' The folder page needs a folder chosen through Button4.
            ok = huvudkatalog <> ""
        End If
        Button_Nästa.Enabled = ok
    End Sub

    ''' <summary>
    ''' On the save page Next moves on only if saving succeeded. A failed save leaves the wizard on
    ''' that page so it can be tried again.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        If currpanel Is Panel_Avt5 Then
            If Not SparaInställningar() Then Exit Sub
        ElseIf currpanel Is Panel_Avt6 Then
            ' On the last page Next creates the owner instead of turning the page.
            Button2_Click(Button2, e)
            Exit Sub
        End If
        ' The guard stops the index from running past the last page.
        If sida < sidor.Count - 1 Then VisaSida(sida + 1)
    End Sub

    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If sida > 0 Then VisaSida(sida - 1)
    End Sub

    ''' <summary>
    ''' The question appears only before a save. Setting DialogResult closes the form when it was
    ''' opened with ShowDialog.
    ''' </summary>
    Private Sub Button_Stäng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Stäng.Click
        If Not sparad Then
            If MsgBox("Inställningarna är inte sparade." & NL & "Vill Ni avsluta ändå?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Inställningar") <> MsgBoxResult.Yes Then Exit Sub
        End If
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Saves the wizard's choices: the booking accounts, each category's accounts, the settings row
    ''' and the Mina objekt columns (MOfält).
    ''' </summary>
    Private Function SparaInställningar() As Boolean
        ' All steps share one Try. Any error shows its message and returns False with sparad still
        ' False, but steps that finished before the error stay written.
        Dim conn As ADODB.Connection = DalrorioMDI.connobj
        Try
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM Bokföringskonton;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The table is used as a single row: the first row is updated, or a new row is added
            ' when the table is empty.
            If rs.EOF Then rs.AddNew()
            ' fält and värden are paired by index. For example, index 7 writes inre.Text, trimmed,
            ' into IJ. A field that cannot be set is passed over so the rest are still saved.
            Dim fält() As String = {"HF", "MO", "BG", "PG", "KA", "BGOCR", "PGOCR", "IJ", "YJ", "FK", "PK"}
            Dim värden() As String = {hf.Text, mo.Text, bg.Text, pg.Text, ka.Text, bgocr.Text, pgocr.Text, inre.Text, yttre.Text, TextBox3.Text, TextBox4.Text}
            For i As Integer = 0 To fält.Length - 1
                Try
                    rs.Fields(fält(i)).Value = värden(i).Trim
                Catch ex As Exception
                End Try
            Next
            rs.Update()
            rs.Close()
            ' Creates the object with seven empty strings when none exists; all eleven values are
            ' then overwritten from the boxes.
            If MyBokfkonton Is Nothing Then MyBokfkonton = New BokfKto("", "", "", "", "", "", "")
            MyBokfkonton.HF = hf.Text.Trim : MyBokfkonton.MO = mo.Text.Trim : MyBokfkonton.BG = bg.Text.Trim
            MyBokfkonton.PG = pg.Text.Trim : MyBokfkonton.KA = ka.Text.Trim : MyBokfkonton.bgocr = bgocr.Text.Trim
            MyBokfkonton.pgocr = pgocr.Text.Trim : MyBokfkonton.IJ = inre.Text.Trim : MyBokfkonton.YJ = yttre.Text.Trim
            MyBokfkonton.FK = TextBox3.Text.Trim : MyBokfkonton.PK = TextBox4.Text.Trim
            ' Hands the updated accounts to the main form.
            DalrorioMDI.Database_bokfkonton = MyBokfkonton
            ' Writes each list row's two account columns to the database. Only Konto is also
            ' copied onto the Kategori object; the extension account goes only to the database.
            ' Both text parameters are sized 5.
            For Each li As ListViewItem In ListView2.Items
                Dim k As Kategori = li.Tag
                k.Konto = li.SubItems(1).Text
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = conn
                cmd.CommandText = "UPDATE Kategorier SET Konto = ?, Förlkonto = ? WHERE [Kategori-ID] = ?"
                cmd.Parameters.Append(cmd.CreateParameter("k", ADODB.DataTypeEnum.adVarWChar, , 5, k.Konto))
                cmd.Parameters.Append(cmd.CreateParameter("f", ADODB.DataTypeEnum.adVarWChar, , 5, li.SubItems(2).Text))
                cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , k.KategoriID))
                cmd.Execute()
            Next
            ' Done only when a folder was chosen. The folder goes to the registry through
            ' SaveSetting and into both path settings.
            If huvudkatalog <> "" Then
                SaveSetting("Dalrorio", "Databas", "huvudkatalog", huvudkatalog)
                DalrorioMDI.progsetting.huvudkatalog = huvudkatalog
                DalrorioMDI.progsetting.databaspath = huvudkatalog
            End If
            ' The flag is cleared before Save, so the stored settings carry the cleared value.
            DalrorioMDI.progsetting.visaguide = False
            DalrorioMDI.progsetting.Save(conn)
            ' Passes True only when the SQL flag is on and the main form has a SQL connection.
            FylliMOfält(DalrorioMDI.progsetting.SQL AndAlso DalrorioMDI.sqlconnobj IsNot Nothing)
            sparad = True
            Return True
        Catch ex As Exception
            MsgBox("Inställningarna kunde inte sparas." & NL & NL & ex.Message, MsgBoxStyle.Critical, "Inställningar")
            Return False
        End Try
    End Function

    ''' <summary>The next step: the first owner, then the program goes on with it.</summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' If Add_Ägare returns Nothing the wizard stays open. Otherwise the main form reloads its
        ' data and this form closes with OK.
        Dim ä As Fastägare = Klass().Add_Ägare()
        If ä IsNot Nothing Then
            DalrorioMDI.LäsBestånd()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Label15's visibility follows sparad each time the panel repaints.
    ''' </summary>
    Private Sub Panel_Avt5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel_Avt5.Paint
        Label15.Visible = Not sparad
    End Sub

    ''' <summary>
    ''' Runs the Next check again when focus moves into this group.
    ''' </summary>
    Private Sub GroupBox6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox6.Enter
        KollaNästa()
    End Sub
#End Region

#Region "Kategorier och typer"
    Private Sub Add_Kategori_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_Kategori.Click
        ' InputBox returns an empty string on Cancel, so Cancel and a blank name both end here.
        Dim namn As String = InputBox("Benämning:", "Lägg till kategori").Trim
        If namn = "" Then Exit Sub
        ' The duplicate test is by name, through GetObjektFromNamn.
        If MyKategoriCollection.GetObjektFromNamn(namn) IsNot Nothing Then
            MsgBox("Kategorin " & namn & " finns redan.", MsgBoxStyle.Exclamation, "Kategori")
            Exit Sub
        End If
        Dim k As New Kategori(namn, 0, "")
        k.brf = DalrorioMDI.progsetting.brf
        ' The category joins the collection and the lists only when saving to the database returns
        ' True.
        If k.Save(DalrorioMDI.connobj) Then
            MyKategoriCollection.Add(k)
            VisaKategorier(k)
        End If
        ' Runs whether or not a category was added, so Next always reflects the current list.
        KollaNästa()
    End Sub

    ''' <summary>
    ''' The database row is removed first, then the object. The lists are redrawn with nothing
    ''' selected, so the delete button turns off.
    ''' </summary>
    Private Sub Del_Kategori_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Del_Kategori.Click
        If ListView3.SelectedItems.Count = 0 Then Exit Sub
        Dim k As Kategori = ListView3.SelectedItems(0).Tag
        If MsgBox("Ta bort kategorin " & k.Namn & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Kategori") <> MsgBoxResult.Yes Then Exit Sub
        TaBort("Kategorier", "Kategori-ID", k.KategoriID)
        MyKategoriCollection.Remove(k)
        VisaKategorier(Nothing)
        KollaNästa()
    End Sub

    ''' <summary>
    ''' Same flow as Add_Kategori_Click, for types.
    ''' </summary>
    Private Sub Add_Typ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_Typ.Click
        Dim namn As String = InputBox("Benämning:", "Lägg till typ").Trim
        If namn = "" Then Exit Sub
        If MyTypCollection.GetObjektFromNamn(namn) IsNot Nothing Then
            MsgBox("Typen " & namn & " finns redan.", MsgBoxStyle.Exclamation, "Typ")
            Exit Sub
        End If
        Dim t As New Typ(namn, 0)
        If t.Save(DalrorioMDI.connobj) Then
            MyTypCollection.Add(t)
            VisaTyper(t)
        End If
        KollaNästa()
    End Sub

    ''' <summary>
    ''' Same flow as Del_Kategori_Click, against the types table.
    ''' </summary>
    Private Sub Del_Typ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Del_Typ.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim t As Typ = ListView1.SelectedItems(0).Tag
        If MsgBox("Ta bort typen " & t.Namn & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Typ") <> MsgBoxResult.Yes Then Exit Sub
        TaBort("HyresobjektTyper", "HyresobjektTyp-ID", t.TypID)
        MyTypCollection.Remove(t)
        VisaTyper(Nothing)
        KollaNästa()
    End Sub

    ''' <summary>
    ''' The table and column names are placed into the statement text, with the column in brackets
    ''' to allow the hyphenated names. Only the ID goes in as a parameter. Every caller here passes
    ''' fixed names.
    ''' </summary>
    Private Sub TaBort(ByVal tabell As String, ByVal idfält As String, ByVal id As Long)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "DELETE FROM " & tabell & " WHERE [" & idfält & "] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , id))
        cmd.Execute()
    End Sub

    Private Sub ListView3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        Del_Kategori.Enabled = ListView3.SelectedItems.Count > 0
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Del_Typ.Enabled = ListView1.SelectedItems.Count > 0
    End Sub
#End Region

#Region "Konton"
    ''' <summary>
    ''' Copies the selected row's two account columns into the edit boxes. With no selection the
    ''' boxes keep their last text while the three buttons turn off.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Dim vald As Boolean = ListView2.SelectedItems.Count > 0
        If vald Then
            TextBox2.Text = ListView2.SelectedItems(0).SubItems(1).Text
            TextBox1.Text = ListView2.SelectedItems(0).SubItems(2).Text
        End If
        Add_KategoriKonto.Enabled = vald
        Get_Bokfkonto.Enabled = vald
        Get_Förlkonto.Enabled = vald
    End Sub

    ''' <summary>Gives the selected category the accounts typed in (Bokf.konto, Förl.konto).</summary>
    Private Sub Add_KategoriKonto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_KategoriKonto.Click
        ' Changes only the list row. The database receives it when SparaInställningar runs on the
        ' save page.
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        ListView2.SelectedItems(0).SubItems(1).Text = TextBox2.Text.Trim
        ListView2.SelectedItems(0).SubItems(2).Text = TextBox1.Text.Trim
        KollaNästa()
    End Sub

    Private Sub Get_Bokfkonto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Get_Bokfkonto.Click
        ' An empty result leaves the box as it was.
        Dim k As String = Klass().HämtaKonto(DalrorioMDI.connobj)
        If k <> "" Then TextBox2.Text = k
    End Sub

    Private Sub Get_Förlkonto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Get_Förlkonto.Click
        Dim k As String = Klass().HämtaKonto(DalrorioMDI.connobj)
        If k <> "" Then TextBox1.Text = k
    End Sub

    ''' <summary>Picks the receivables account (Hyresfordringar) from the chart of accounts.</summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim k As String = Klass().HämtaKonto(DalrorioMDI.connobj)
        If k <> "" Then hf.Text = k
    End Sub

    ''' <summary>
    ''' Handles three boxes, but only hf's text is part of the check.
    ''' </summary>
    Private Sub hf_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hf.TextChanged, mo.TextChanged, pgocr.TextChanged
        KollaNästa()
    End Sub
#End Region

#Region "Uppsägnings- och förlängningstider"
    Private Sub Förllista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Förllista.Click
        Del_Förl.Enabled = Förllista.SelectedIndex >= 0
        Ändra_Förl.Enabled = Förllista.SelectedIndex >= 0
    End Sub

    Private Sub Uppslista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Uppslista.Click
        Del_Upps.Enabled = Uppslista.SelectedIndex >= 0
        Ändra_Upps.Enabled = Uppslista.SelectedIndex >= 0
    End Sub

    ''' <summary>
    ''' The returned object is added to the collection and shown selected. Nothing back means no
    ''' change.
    ''' </summary>
    Private Sub Add_Förl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_Förl.Click
        Dim f As Förl = Klass().AddFörltid()
        If f IsNot Nothing Then
            MyFörlCollection.Add(f)
            VisaFörl(f)
        End If
        KollaNästa()
    End Sub

    Private Sub Ändra_Förl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ändra_Förl.Click
        If Förllista.SelectedIndex < 0 Then Exit Sub
        Dim f As Förl = Klass().ChangeFörltid(CType(Förllista.SelectedItem, Förl))
        ' VisaFörl selects by reference, so the returned object is highlighted only if it is the
        ' same instance already in the collection.
        If f IsNot Nothing Then VisaFörl(f)
    End Sub

    ''' <summary>
    ''' Removes the database row, then the object, and redraws with no selection.
    ''' </summary>
    Private Sub Del_Förl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Del_Förl.Click
        If Förllista.SelectedIndex < 0 Then Exit Sub
        Dim f As Förl = CType(Förllista.SelectedItem, Förl)
        If MsgBox("Ta bort förlängningstiden " & f.Namn & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Förlängningstid") <> MsgBoxResult.Yes Then Exit Sub
        TaBort("Förlängning", "Förlängnings-ID", f.ID)
        MyFörlCollection.Remove(f)
        VisaFörl(Nothing)
        KollaNästa()
    End Sub

    ''' <summary>
    ''' Same flow as Add_Förl_Click, for notice periods.
    ''' </summary>
    Private Sub Add_Upps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_Upps.Click
        Dim u As Upps = Klass().AddUppstid()
        If u IsNot Nothing Then
            MyUppsCollection.Add(u)
            VisaUpps(u)
        End If
        KollaNästa()
    End Sub

    Private Sub Ändra_Upps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ändra_Upps.Click
        If Uppslista.SelectedIndex < 0 Then Exit Sub
        Dim u As Upps = Klass().ChangeUppstid(CType(Uppslista.SelectedItem, Upps))
        ' As with Ändra_Förl_Click, selection survives only if the same instance comes back.
        If u IsNot Nothing Then VisaUpps(u)
    End Sub

    ''' <summary>
    ''' Same flow as Del_Förl_Click, against the notice periods table.
    ''' </summary>
    Private Sub Del_Upps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Del_Upps.Click
        If Uppslista.SelectedIndex < 0 Then Exit Sub
        Dim u As Upps = CType(Uppslista.SelectedItem, Upps)
        If MsgBox("Ta bort uppsägningstiden " & u.Namn & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Uppsägningstid") <> MsgBoxResult.Yes Then Exit Sub
        TaBort("Uppsägning", "Uppsägnings-ID", u.ID)
        MyUppsCollection.Remove(u)
        VisaUpps(Nothing)
        KollaNästa()
    End Sub
#End Region

#Region "Användare"
    ''' <summary>
    ''' Reloads the users through the main form before listing them. The third column shows "Ja" for
    ''' administrators.
    ''' </summary>
    Private Sub Visaanvändare()
        DalrorioMDI.LäsUsers()
        ListView4.Items.Clear()
        For Each u As user In DalrorioMDI.Database_Usercol
            Dim li As ListViewItem = ListView4.Items.Add(u.Namn)
            li.SubItems.Add(u.Usernamn)
            li.SubItems.Add(If(u.admin, "Ja", ""))
            li.Tag = u
        Next
        ' Called directly so the change and delete buttons follow the cleared selection.
        ListView4_SelectedIndexChanged(ListView4, EventArgs.Empty)
    End Sub

    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        Button8.Enabled = ListView4.SelectedItems.Count > 0
        Button9.Enabled = ListView4.SelectedItems.Count > 0
    End Sub

    ''' <summary>A new user; the first one becomes administrator.</summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim u As user = Klass().AddUser()
        If u Is Nothing Then Exit Sub
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Användare;", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The table is empty exactly when this is the first user, who then gets the administrator
        ' value.
        Dim först As Boolean = rs.EOF
        rs.AddNew()
        rs.Fields("Namn").Value = u.Namn
        rs.Fields("User").Value = u.Usernamn
        rs.Fields("Password").Value = u.password
        ' -1 matches VB's True as stored; every later user gets 0.
        rs.Fields("Admin").Value = If(först, -1, 0)
        rs.Fields("inloggad").Value = 0
        ' If either of these two fields cannot be set, the row is still saved without the rest of
        ' this block.
        Try
            rs.Fields("epost").Value = u.epost
            rs.Fields("utloggningstid").Value = u.utloggningstid
        Catch ex As Exception
        End Try
        rs.Update()
        rs.Close()
        Visaanvändare()
    End Sub

    ''' <summary>
    ''' Updates only name, user name and password; the admin flag and the other fields keep their
    ''' stored values. The text parameters are sized 25.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        Dim u As user = Klass().ChangeUser(ListView4.SelectedItems(0).Tag)
        If u Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "UPDATE Användare SET Namn = ?, [User] = ?, [Password] = ? WHERE [Användar-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("n", ADODB.DataTypeEnum.adVarWChar, , 25, u.Namn))
        cmd.Parameters.Append(cmd.CreateParameter("u", ADODB.DataTypeEnum.adVarWChar, , 25, u.Usernamn))
        cmd.Parameters.Append(cmd.CreateParameter("p", ADODB.DataTypeEnum.adVarWChar, , 25, u.password))
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , u.ID))
        cmd.Execute()
        Visaanvändare()
    End Sub

    ''' <summary>
    ''' Deletes by ID, then reloads the list from the database.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        Dim u As user = ListView4.SelectedItems(0).Tag
        If MsgBox("Ta bort användaren " & u.Namn & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Användare") <> MsgBoxResult.Yes Then Exit Sub
        TaBort("Användare", "Användar-ID", u.ID)
        Visaanvändare()
    End Sub
#End Region

    ''' <summary>SQL version: the shared folder where documents, notices and backups are kept.</summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Cancel keeps any folder chosen earlier. The Next check runs either way.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            huvudkatalog = FolderBrowserDialog1.SelectedPath
            Label52.Text = huvudkatalog
        End If
        KollaNästa()
    End Sub
End Class
