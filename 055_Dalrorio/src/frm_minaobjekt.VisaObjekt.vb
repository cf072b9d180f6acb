Imports ADODB
Imports cl_skapa
Imports Avisering

''' <summary>
''' Mina objekt's start (Sub New, Load), the grid refresh
''' VisaObjekt with its filters, the selection of a row (owner, property, unit, contracts, notices,
''' documents, actions), the column set-up from MOfält and the selection box.
''' </summary>
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Avtal_Changed() As Boolean
        Get
            Return myAvtal_Changed
        End Get
        Set(ByVal value As Boolean)
            myAvtal_Changed = value
        End Set
    End Property

    Public Property CurrentHOID() As Long
        Get
            Return myhoid
        End Get
        Set(ByVal value As Long)
            myhoid = value
        End Set
    End Property

    ''' <summary>True while the list shows a search (text in the search box) rather than a selection.</summary>
    Public Property Söker() As Boolean
        Get
            Return mySöker
        End Get
        Set(ByVal value As Boolean)
            mySöker = value
        End Set
    End Property

    Private Sub frm_minaobjekt_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DalrorioMDI.frmMinaObjekt = Me
        Angekolumner()
        FyllSelekteringsBox(True)
        ' The notice list's year box (VisaAvier): all years, or one year to keep the list short.
        ComboBox1.Items.Add("[Alla]")
        For år As Integer = Today.Year + 1 To Today.Year - 5 Step -1
            ComboBox1.Items.Add(CStr(år))
        Next
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        VisaObjekt(Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid: searchstr "uthyrt", "outhyrt" or "INAKTUELLA" picks the let, vacant or
    ''' inactive objects, any other text is a search; item limits the list to one owner or property.
    ''' The row of ho is selected afterwards.
    ''' </summary>
    Public Sub VisaObjekt(ByVal ho As hyresobjekt, Optional ByVal searchstr As String = "", Optional ByVal item As cb_item = Nothing)
        Dim antal As Integer = 1
        Söker = searchstr <> ""
        Grid1.Rows = 2
        For Each f As Fastighet In Database_fastcoll
            If item IsNot Nothing Then
                If item.fa IsNot Nothing AndAlso item.fa.ID <> f.ID Then Continue For
                If item.fa Is Nothing And item.äg IsNot Nothing AndAlso item.äg.ID <> f.Ägare.ID Then Continue For
            End If
            If f.hocoll Is Nothing Then Continue For
            If searchstr = "uthyrt" Then
                antal = visabarauthyrtobjekt(antal, "", f)
            ElseIf searchstr = "outhyrt" Then
                antal = visabaraouthyrtobjekt(antal, "", f)
            ElseIf searchstr = "INAKTUELLA" Then
                antal = visabarainaktuellaobjekt(antal, "", f)
            Else
                antal = visaALLAobjekt(antal, searchstr, f)
            End If
        Next
        If ho IsNot Nothing Then Visaangivetobjekt(ho)
    End Sub

    ''' <summary>Selects and shows ho's row; False when the list doesn't hold it.</summary>
    Public Function Visaangivetobjekt(ByVal ho As hyresobjekt) As Boolean
        For r As Integer = 2 To Grid1.Rows - 1
            If ("," & Grid1.Cell(r, 1).Tag & ",").IndexOf(",H" & ho.HyresobjektID & ",") >= 0 Then
                CType(Grid1, DataGridView).CurrentCell = CType(Grid1, DataGridView).Rows(r).Cells(1)
                VisaValtObjekt(ho)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>The program's colours: the form in col2, its buttons in col1.</summary>
    Public Sub Sättfärg()
        BackColor = progsetting.col2
        Dim kö As New Queue(Of Control)
        kö.Enqueue(Me)
        While kö.Count > 0
            For Each c As Control In kö.Dequeue.Controls
                If TypeOf c Is Button Then c.BackColor = progsetting.col1
                kö.Enqueue(c)
            Next
        End While
    End Sub

    ''' <summary>The object of a grid row, from the "H&lt;id&gt;" in its first cell's tag.</summary>
    Private Function RadensObjekt(ByVal rad As Integer) As hyresobjekt
        If rad < 2 Or rad >= Grid1.Rows Then Return Nothing
        For Each del As String In CStr(Grid1.Cell(rad, 1).Tag).Split(","c)
            If del.StartsWith("H") AndAlso IsNumeric(del.Substring(1)) Then Return Database_hocoll.GetObjektFromID(CLng(del.Substring(1)))
        Next
        Return Nothing
    End Function

    Private Sub Grid1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid1.CellClick
        Dim ho As hyresobjekt = RadensObjekt(e.RowIndex)
        If ho IsNot Nothing Then VisaValtObjekt(ho)
    End Sub

    ''' <summary>Shows the selected object: owner/property/unit in ListView7, its contracts, notices and documents; its buttons become usable.</summary>
    Public Sub VisaValtObjekt(ByVal ho As hyresobjekt)
        Markerathyresobjekt = ho
        CurrentHOID = ho.HyresobjektID
        CurrentFast = ho.Fastighet
        CurrentAVTID = 0
        ListView7.Items(0).Tag = ho.Fastighet.Ägare
        ListView7.Items(0).SubItems(1).Text = ho.Fastighet.Ägare.Namn
        ListView7.Items(1).Tag = ho.Fastighet
        ListView7.Items(1).SubItems(1).Text = ho.Fastighet.Nr & ", " & ho.Fastighet.Namn
        ListView7.Items(2).Tag = ho
        ListView7.Items(2).SubItems(1).Text = ho.Namn
        ' A row left selected raises no SelectedIndexChanged: its info and buttons follow the new tags here.
        ListView7_SelectedIndexChanged(ListView7, EventArgs.Empty)
        VisaHyresgäster(ho.HyresobjektID)
        If ho.nuvarandeavtal IsNot Nothing Then
            VisaAvtal(ho.nuvarandeavtal.ID)
            Button8.Tag = ho.nuvarandeavtal.ID
        ElseIf ho.kommandeavtal IsNot Nothing AndAlso ho.kommandeavtal.Count > 0 Then
            VisaAvtal(ho.kommandeavtal(0).ID)
            Button8.Tag = ho.kommandeavtal(0).ID
        End If
        For Each b As Button In New Button() {Button8, Butt_Uppsägning, Button13, Button16, TillAvisering1, Butt_Överlåtelse, Ny_Rad}
            b.Enabled = CurrentAVTID > 0
        Next
        Skriv_Kontrakt.Enabled = CurrentAVTID > 0
        Button20.Enabled = CurrentAVTID > 0
        For Each b As Button In New Button() {Nyckelhantering, Btn_Pantbrev, Button21, Button32, Button33, Add_Dokument}
            b.Enabled = True
        Next
        VisaAvier(ho.HyresobjektID)
        Visadokument(ho, If(CurrentAVTID > 0, Database_avtalcoll.GetObjektFromID(CurrentAVTID), Nothing), Nothing, Nothing)
    End Sub

    ''' <summary>A contract picked in the tenants list (tag "hoid,hgid,avtid") is shown.</summary>
    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView4.SelectedIndexChanged
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        Dim delar() As String = CStr(ListView4.SelectedItems(0).Tag).Split(","c)
        If delar.Length < 3 OrElse Not IsNumeric(delar(2)) Then Exit Sub
        VisaAvtal(CLng(delar(2)))
        Button8.Tag = CLng(delar(2))
    End Sub

    ''' <summary>The documents (Dokument) of a contract, object, property or owner in ListView10.</summary>
    Public Sub Visadokument(ByVal ho As hyresobjekt, ByVal avt As avtal, ByVal fa As Fastighet, ByVal äg As Fastägare)
        ListView10.Items.Clear()
        If ListView10.Columns.Count < 3 Then
            ListView10.Columns.Clear()
            ListView10.Columns.Add("Dokument", 200)
            ListView10.Columns.Add("Beskrivning", 200)
            ListView10.Columns.Add("Skapad", 120)
        End If
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        If avt IsNot Nothing Then
            cmd.CommandText = "SELECT * FROM Dokument WHERE [Avtals-ID] = ? OR [Hyresobjekt-ID] = ? ORDER BY [Dokument-ID]"
            cmd.Parameters.Append(cmd.CreateParameter("avt", DataTypeEnum.adInteger, , , avt.ID))
            cmd.Parameters.Append(cmd.CreateParameter("ho", DataTypeEnum.adInteger, , , If(ho Is Nothing, -1, ho.HyresobjektID)))
        ElseIf ho IsNot Nothing Then
            cmd.CommandText = "SELECT * FROM Dokument WHERE [Hyresobjekt-ID] = ? ORDER BY [Dokument-ID]"
            cmd.Parameters.Append(cmd.CreateParameter("ho", DataTypeEnum.adInteger, , , ho.HyresobjektID))
        ElseIf fa IsNot Nothing Then
            cmd.CommandText = "SELECT * FROM Dokument WHERE [Fastighets-ID] = ? ORDER BY [Dokument-ID]"
            cmd.Parameters.Append(cmd.CreateParameter("fa", DataTypeEnum.adInteger, , , fa.ID))
        ElseIf äg IsNot Nothing Then
            cmd.CommandText = "SELECT * FROM Dokument WHERE [Fastighetsägare-ID] = ? ORDER BY [Dokument-ID]"
            cmd.Parameters.Append(cmd.CreateParameter("äg", DataTypeEnum.adInteger, , , äg.ID))
        Else
            Exit Sub
        End If
        Dim rs As Recordset = cmd.Execute()
        While Not rs.EOF
            Dim d As New dokument
            d.id = rs.Fields("Dokument-ID").Value
            d.fil = rs.Fields("filnamn").Value & ""
            d.path = rs.Fields("filpath").Value & ""
            d.beskrivning = rs.Fields("Beskrivning").Value & ""
            d.typ = Nothing
            If Database_Dokumenttypcoll IsNot Nothing Then d.typ = Database_Dokumenttypcoll.GetObjektFromID(CLng(rs.Fields("Dokumenttyp-ID").Value))
            If d.typ Is Nothing Then d.typ = New dokumenttyp("", CLng(rs.Fields("Dokumenttyp-ID").Value))
            d.ho = ho
            d.avtal = avt
            d.fa = fa
            d.ägare = äg
            Dim lvi As ListViewItem = ListView10.Items.Add(d.fil)
            lvi.SubItems.Add(d.beskrivning)
            lvi.SubItems.Add(rs.Fields("SkapadNär").Value & "")
            lvi.Tag = d
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Public Sub VisaHOÅtgärder(ByVal ho As hyresobjekt)
        VisaÅtgärder(ho, Nothing)
    End Sub

    Public Sub VisaFAÅtgärder(ByVal fa As Fastighet)
        VisaÅtgärder(Nothing, fa)
    End Sub

    ''' <summary>The actions (Åtgärder) of an object or a property as nodes of AdvTree1.</summary>
    Private Sub VisaÅtgärder(ByVal ho As hyresobjekt, ByVal fa As Fastighet)
        AdvTree1.Nodes.Clear()
        If Database_åtgärdscoll Is Nothing Then Exit Sub
        For Each å As cl_teknik.Åtg In Database_åtgärdscoll
            If ho IsNot Nothing AndAlso (å.HO Is Nothing OrElse å.HO.HyresobjektID <> ho.HyresobjektID) Then Continue For
            If fa IsNot Nothing AndAlso (å.FA Is Nothing OrElse å.FA.ID <> fa.ID) Then Continue For
            Dim n As New DevComponents.AdvTree.Node(å.datum & " " & å.beskrivning)
            n.Tag = å
            AdvTree1.Nodes.Add(n)
        Next
    End Sub

    ''' <summary>The actions and fault reports of one object (the object form of VisawebfelÅtgärder).</summary>
    Public Sub VisawebfelÅtgärder(ByVal ho As hyresobjekt)
        VisaÅtgärder(ho, Nothing)
        If Database_felcoll Is Nothing Then Exit Sub
        For Each fel As cl_teknik.fel In Database_felcoll
            If fel.hyresobjekt Is Nothing OrElse fel.hyresobjekt.HyresobjektID <> ho.HyresobjektID Then Continue For
            Dim n As New DevComponents.AdvTree.Node(fel.skapad & " " & fel.beskrivning)
            n.Tag = fel
            AdvTree1.Nodes.Add(n)
        Next
    End Sub

    ''' <summary>An external contact, made through cl_skapa's contact dialog.</summary>
    Private Function HämtaExternkontakt() As extkontakt
        Dim c As New cl_skapa.Class1
        c.Conn = connobj
        c.progsetting = progsetting
        Dim kt As extkontakt = c.SkapaExternkontakt()
        If kt IsNot Nothing And Database_extkontcoll IsNot Nothing Then Database_extkontcoll.Add(kt)
        Return kt
    End Function

    ''' <summary>
    ''' The grid's columns from the user's MOfält rows (the shared ones, user 0, when the user has
    ''' none); a database without any gets the program's default set first.
    ''' </summary>
    Public Sub Angekolumner()
        Dim uid As Long = 0
        If progsetting.CurrentUser IsNot Nothing Then uid = progsetting.CurrentUser.ID
        Dim rs As New Recordset
        rs.Open("SELECT * FROM MOfält ORDER BY Sortering", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            Dim sort As Integer = 0
            For Each namn As String In New String() {"Hyresobjekt", "Nuv. hyresgäst", "Adress", "Kategori", "Typ", "Storlek", "Hyra/månad", "Fr.o.m.", "T.o.m."}
                rs.AddNew()
                rs.Fields("Användar-ID").Value = 0
                rs.Fields("Namn").Value = namn
                rs.Fields("Visa").Value = -1
                rs.Fields("Beskrivning").Value = namn
                rs.Fields("Sortering").Value = sort
                rs.Update()
                sort += 1
            Next
        End If
        rs.Close()
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM MOfält WHERE [Användar-ID] = ? AND Visa <> 0 ORDER BY Sortering"
        cmd.Parameters.Append(cmd.CreateParameter("uid", DataTypeEnum.adInteger, , , uid))
        rs = cmd.Execute()
        If rs.EOF And uid <> 0 Then
            rs.Close()
            cmd = New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 AND Visa <> 0 ORDER BY Sortering"
            rs = cmd.Execute()
        End If
        Dim kol As Integer = 1
        Grid1.Cols = 1
        While Not rs.EOF
            Grid1.Cols = kol + 1
            Grid1.Cell(0, kol).Text = rs.Fields("Namn").Value & ""
            kol += 1
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>The owners and properties to pick in ComboBoxEx1 ([Alla] first); alla = False keeps the current pick.</summary>
    Public Sub FyllSelekteringsBox(ByVal alla As Boolean)
        Dim vald As Object = ComboBoxEx1.SelectedItem
        ComboBoxEx1.Items.Clear()
        ComboBoxEx1.Items.Add(New cb_item(Nothing, Nothing))
        For Each ä As Fastägare In Database_ägarecoll
            ComboBoxEx1.Items.Add(New cb_item(Nothing, ä))
            For Each f As Fastighet In Database_fastcoll
                If f.Ägare IsNot Nothing AndAlso f.Ägare.ID = ä.ID Then ComboBoxEx1.Items.Add(New cb_item(f, ä))
            Next
        Next
        If Not alla And vald IsNot Nothing Then
            For Each i As cb_item In ComboBoxEx1.Items
                If i.ToString = vald.ToString Then ComboBoxEx1.SelectedItem = i : Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' A supplementary notice for the contract: one notice row per supplement, saved with its
    ''' journal through the notice engine. -1 when made, 0 when not.
    ''' </summary>
    Public Function TilläggsaviserAvtal(ByVal avt As avtal, ByVal tillcoll As TilläggCollection, ByVal skrivut As Boolean, ByVal text As String) As Integer
        Try
            Dim ns As New Avisering.Class1
            ns.conn = connobj
            ns.progsetting = progsetting
            ns.kontoplan = Database_kontoplan
            Dim a As New avi
            a.avtal = avt
            a.from = Today.ToShortDateString
            a.tom = Today.ToShortDateString
            ' The number as Avisera makes it: the next number, then the year and month (yyMM), the four
            ' characters LastAvinr cuts off.
            a.nr = CStr(Val(ns.LastAvinr(0)) + 1) & Today.ToString("yyMM")
            a.Betsätt = avt.Betsätt
            a.ocr = ""
            If a.Betsätt = "bgocr" Or a.Betsätt = "pgocr" Or a.Betsätt = "ag" Then a.ocr = ns.SkapaOCRnr(a.nr)
            Dim ho As hyresobjekt = avt.Hyresobjekt
            a.hyresgäst = avt.Hyresgäster(0)
            a.hyresobjekt = ho
            a.Adress = New HG_Adress(ho.Adress.Adress, ho.Adress.Postnr, ho.Adress.Ort, a.hyresgäst)
            a.period = text
            a.ffdatum = Today.AddDays(30).ToShortDateString
            a.anståndsdatum = a.ffdatum
            a.avirader = New aviradColl
            Dim ordning As Integer = 0
            For Each t As tillägg In tillcoll
                Dim r As New avirad
                r.aviseringsrad = True
                r.ordning = ordning
                r.hoid = ho.HyresobjektID
                r.belopp = t.Belopp
                r.text = t.Text
                r.konto = If(t.Kod Is Nothing, t.Konto, t.Kod.konto)
                r.from = Today
                r.tom = Today
                r.månad = text
                a.avirader.Add(r)
                ordning += 1
            Next
            Dim batch As New Avibatch
            batch.avier = New AviCollection
            batch.avier.Add(a)
            If Not ns.SkapaAvisering(batch, Database_bokfkonton) Then Return 0
            LäsAvier(avt, Nothing)
            Return -1
        Catch ex As Exception
            MsgBox("Tilläggsavin gick inte att skapa." & vbCrLf & ex.Message, MsgBoxStyle.Critical, text)
            Return 0
        End Try
    End Function
End Class
