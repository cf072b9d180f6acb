' Drives the panel-by-panel flow of the frmÖverlåtelse wizard and fills the lists each step needs.
' Setting CurrentPanel runs LoadPanelProperties, which hides every wizard panel, shows the chosen
' one and sets the Back/Next buttons, the heading in Label33 and the list contents for that step.
' Steps fill their lists on the first visit only; later visits keep the rows and just re-check
' whether Next may be enabled. The remaining methods load rows from DalrorioMDI's cached
' collections or from ADODB queries on DalrorioMDI.connobj into list views and a tree view, and
' tag each row with its object for the later steps.
Imports Dalrorio.Brf
Imports Dalrorio.Rapporter

Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Wraps MyCurrAvtal with no checks; nothing else in this file reads or writes it.
    ''' </summary>
    Public Property AktivtAvtal() As cl_skapa.avtal
        Get
            Return MyCurrAvtal
        End Get
        Set(ByVal Value As cl_skapa.avtal)
            MyCurrAvtal = Value
        End Set
    End Property
    ''' <summary>
    ''' Wraps MyCurrObj. LoadPanelProperties passes it to VisaAvtalsBrfObjekt, so the matching row
    ''' is preselected on the bostadsrätt selection step.
    ''' </summary>
    Public Property AktivtObjekt() As cl_skapa.hyresobjekt
        Get
            Return MyCurrObj
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            MyCurrObj = Value
        End Set
    End Property
    ''' <summary>
    ''' Wraps myconn. VisaAvtalsBrfObjekt overwrites this field with DalrorioMDI.connobj, so a value
    ''' set here is replaced once that method runs.
    ''' </summary>
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds ListView7 with one row per bostadsrätt object that has a usable contract, then
    ''' selects the row for currho if there is one. Each row is tagged with a MittObjekt that holds
    ''' the object, the chosen contract and its ID.
    ''' </summary>
    Public Sub VisaAvtalsBrfObjekt(ByVal currho As cl_skapa.hyresobjekt)
        Dim sql As String = ""
        Dim rs1 As ADODB.Recordset
        Dim avrensdel As String = ""
        Dim rs2 As ADODB.Recordset
        Dim lvitem As ListViewItem
        Dim nuvho As cl_skapa.hyresobjekt
        Dim ms As MittObjekt
        Dim currAvtal As cl_skapa.avtal
        Dim hgcoll As cl_skapa.HGCollection

        Dim hgnamnen As String = ""

        avrensdel = Date.Now.ToShortDateString
        myconn = DalrorioMDI.connobj

        Me.Cursor = Cursors.WaitCursor

        ' Cleared first so a repeat call does not add duplicate rows.
        ListView7.Items.Clear()

        For Each nuvho In DalrorioMDI.Database_hocoll
            currAvtal = Nothing
            If nuvho.Kategori.brf = True Then
                ' Objects with neither a current nor an upcoming contract are skipped. The
                ' contract is chosen as follows: a current one that is not terminated; otherwise
                ' the first upcoming one; otherwise a terminated current one whose Tom date has
                ' not yet passed. With no current contract, the first upcoming one is used.
                If nuvho.nuvarandeavtal IsNot Nothing Or (nuvho.nuvarandeavtal Is Nothing And nuvho.kommandeavtal.Count > 0) Then
                    If nuvho.nuvarandeavtal IsNot Nothing Then
                        If nuvho.nuvarandeavtal.Uppsagt = False Then
                            currAvtal = nuvho.nuvarandeavtal
                        Else
                            If nuvho.kommandeavtal.Count > 0 Then
                                currAvtal = nuvho.kommandeavtal(0)
                            Else
                                If nuvho.nuvarandeavtal.Tom >= Date.Now.ToShortDateString Then
                                    currAvtal = nuvho.nuvarandeavtal
                                End If
                            End If
                        End If
                    Else
                        currAvtal = nuvho.kommandeavtal(0)
                    End If
                    If currAvtal IsNot Nothing Then
                        ms = New MittObjekt
                        ms.AvtID = currAvtal.ID
                        lvitem = ListView7.Items.Add(nuvho.Namn)
                        lvitem.SubItems.Add(nuvho.Typ.Namn)
                        ' Reset for each row. Names are joined as "A, B, " and the trailing ", "
                        ' is cut to give "A, B". A contract with no tenants leaves the column
                        ' empty.
                        hgnamnen = ""
                        For Each hg As cl_skapa.hyresgäst In currAvtal.Hyresgäster
                            hgnamnen = hgnamnen & hg.Namn & ", "
                        Next
                        If Not hgnamnen = "" Then
                            hgnamnen = hgnamnen.Substring(0, hgnamnen.Length - 2)
                        End If
                        lvitem.SubItems.Add(hgnamnen)
                        ms.HoID = nuvho
                        ms.avtal = currAvtal
                        lvitem.Tag = ms
                    End If
                End If
            End If
        Next

        ' Matching is done by HyresobjektID rather than by reference, so an equal object from
        ' another collection still finds its row. Next is enabled only when a match is found.
        If currho IsNot Nothing Then
            For Each li As ListViewItem In ListView7.Items
                If (CType(li.Tag, MittObjekt).HoID.HyresobjektID = currho.HyresobjektID) Then
                    Me.Cursor = Cursors.Default
                    li.Selected = True
                    li.EnsureVisible()
                    Button_Nästa.Enabled = True
                    Exit For
                End If
            Next
        End If



        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Setting this property also runs LoadPanelProperties. That order matters, because
    ''' LoadPanelProperties compares CurrentPanel, which must already hold the new panel.
    ''' </summary>
    Public Property CurrentPanel() As Panel
        Get
            Return currpanel
        End Get
        Set(ByVal Value As Panel)
            currpanel = Value
            LoadPanelProperties(currpanel)
        End Set
    End Property
    ''' <summary>
    ''' When the wizard opens on a selection step, that step disables Back because there is no
    ''' earlier page to return to.
    ''' </summary>
    Public Property StartPanel() As Panel
        Get
            Return mystartpanel
        End Get
        Set(ByVal Value As Panel)
            mystartpanel = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets all shared controls first: the heading is cleared, Next gets its normal image and
    ''' tooltip, all fifteen wizard panels are hidden and Back is enabled. The branch for the
    ''' current panel then overrides these defaults. Image index 2 on Next marks the final page of a
    ''' sequence.
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        Dim foregatfrmp As Boolean
        Dim vbtxt As String = vbCrLf

        Label33.Text = ""
        Button_Nästa.ImageIndex = 1
        ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")
        Panel_infj.Visible = False
        Panel_infj1.Visible = False
        Panel_infj2.Visible = False
        Panel_ytfj.Visible = False
        Panel_ytfj1.Visible = False
        Panel_ytfj2.Visible = False
        Panel_brf.Visible = False
        Panel_brf1.Visible = False
        Panel_brf2.Visible = False
        Panel_brf3.Visible = False
        Panel_brf4.Visible = False
        Panel_nybrf.Visible = False
        Panel_nybrf1.Visible = False
        Panel_nybrf2.Visible = False
        Panel_nybrf3.Visible = False

        pan.Visible = True
        Button_Tillbaka.Enabled = True

        If CurrentPanel Is Panel_brf Then
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = False
            Label33.Text = ""
        ElseIf CurrentPanel Is Panel_brf1 Then
            If StartPanel Is Panel_brf1 Then
                Button_Tillbaka.Enabled = False
            End If
            Button_Nästa.Enabled = False
            Label33.Text = "Välj vilken bostadrätt överlåtelsen avser"
            ' The list is filled only while empty, so coming back to this step keeps the earlier
            ' selection. Next depends on whether a row is selected.
            If ListView7.Items.Count = 0 Then
                VisaAvtalsBrfObjekt(AktivtObjekt)
            End If
            If ListView7.SelectedItems.Count > 0 Then
                Button_Nästa.Enabled = True
            End If
        ElseIf CurrentPanel Is Panel_brf2 Then
            Label33.Text = "Markera säljare"

            Button_Nästa.Enabled = False
            ' Called with Nothing, so no seller is preselected. Next stays disabled until the
            ' selection handling enables it.
            Visaägare(Nothing)
        ElseIf CurrentPanel Is Panel_brf3 Then
            ' The first date is kept as a string and compared with the short date text of the
            ' chosen transfer date. The warning in Label6 appears only when that first date is
            ' later than the chosen date and the picker's MinDate lies after today. The label then
            ' shows the day before the first date.
            Dim förstadatum As String = nuvförsäljning.avt.Förstaavidatum(DalrorioMDI.connobj)
            Label6.Visible = False
            Label33.Text = "Ange uppgifter för överlåtelsen"

            DateTimePicker1.Value = nuvförsäljning.datum

            If förstadatum <> "" Then
                If förstadatum > DateTimePicker1.Value.ToShortDateString.ToString Then
                    If DateTimePicker1.MinDate > CDate(Now.ToShortDateString.ToString) Then
                        Label6.Text = "Nuvarande ägare har fått avgiftsavier t.o.m. " & CDate(förstadatum).AddDays(-1)
                        Label6.Visible = True
                    End If
                End If
            End If

            If tidigastdat <> "" Then
                If tidigastdat > DateTimePicker1.Value.ToShortDateString.ToString Then
                End If
            End If
            CheckBox1.Checked = nuvförsäljning.arv
            TextBox1.Text = nuvförsäljning.säljpris
            Visaägareochbelopp()
        ElseIf CurrentPanel Is Panel_brf4 Then
            Button_Nästa.Enabled = False
            Label11.Visible = False
            DateTimePicker2.Visible = False
            ' The extra date picker is shown only when the whole object (100%) is sold. Value is
            ' moved to MaxDate first so it stays valid whatever MinDate becomes. MinDate is then
            ' set before Value, so the final value is never below an older, higher minimum from an
            ' earlier visit.
            If nuvförsäljning.säljandel = 100 Then
                Label11.Visible = True
                DateTimePicker2.Visible = True
                DateTimePicker2.Value = DateTimePicker2.MaxDate
                DateTimePicker2.MinDate = DateTimePicker1.Value
                DateTimePicker2.Value = DateTimePicker1.Value
            End If
            Label33.Text = "Lägg till köpare"
            Label4.Text = nuvförsäljning.säljandel & "% säljs till priset " & Format(nuvförsäljning.säljpris, "##,##0") & " kr"
            ' Next is allowed only when the buyers' shares add up exactly to the share being sold.
            ' For example, with 50% sold, buyers of 30 and 20 give 50 and Next is enabled, while
            ' 30 alone keeps it disabled.
            Dim andeltotal As Double = 0
            For Each kö As cl_brf.köpare In nuvförsäljning.köpare
                andeltotal += kö.köperandel
            Next
            If andeltotal = nuvförsäljning.säljandel Then
                Button_Nästa.Enabled = True
            End If
            Button_Nästa.ImageIndex = 2
        ElseIf CurrentPanel Is Panel_nybrf Then
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf CurrentPanel Is Panel_nybrf1 Then
            Label33.Text = "Byt kategori"
            ' On the first visit, ListView9 gets every category and ListView10 gets only those
            ' flagged brf. On later visits, Next needs a checked item in ListView9 and a selected
            ' item in ListView10.
            If ListView9.Items.Count = 0 Then
                Button_Nästa.Enabled = False
                Dim katcoll As cl_skapa.KategoriCollection = DalrorioMDI.Database_kategorier
                For Each kat As cl_skapa.Kategori In katcoll
                    Dim lvi As ListViewItem = ListView9.Items.Add(kat.Namn)
                    lvi.Tag = kat
                    If kat.brf = True Then
                        lvi = ListView10.Items.Add(kat.Namn)
                        lvi.Tag = kat
                    End If
                Next
            Else
                Button_Nästa.Enabled = False
                If ListView9.CheckedItems.Count > 0 And ListView10.SelectedItems.Count > 0 Then
                    Button_Nästa.Enabled = True
                End If
            End If

            ' If no brf category exists, one named "Bostadsrätt" is created and saved. It is added
            ' to the list only when Save returns True, so a failed save leaves the list empty.
            If ListView10.Items.Count = 0 Then
                Dim kat As cl_skapa.Kategori

                kat = New cl_skapa.Kategori("Bostadsrätt", 0, "3011")
                kat.brf = True
                If kat.Save(DalrorioMDI.connobj) = True Then
                    Dim lvi As ListViewItem = ListView10.Items.Add(kat.Namn)
                    lvi.Tag = kat
                End If

            End If

        ElseIf CurrentPanel Is Panel_nybrf2 Then
            Label33.Text = "Ange de objekt som skall ändras till bostadsrätter"
            Visabrfobjekt(katcoll)
        ElseIf CurrentPanel Is Panel_nybrf3 Then
            ' Resets to the first object every time this step is entered; Visaaktivtobjekt takes a
            ' 1-based index.
            aktivtid = 1
            Label33.Text = "Ange ägare mm för resp. bostadsrätt"
            Label43.Text = "Nu visas objekt 1 av " & hocoll.Count
            Button_Nästa.ImageIndex = 2
            Visaaktivtobjekt(aktivtid)
        ElseIf CurrentPanel Is Panel_infj Then
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf CurrentPanel Is Panel_infj1 Then
            If StartPanel Is Panel_infj1 Then
                Button_Tillbaka.Enabled = False
            End If
            Button_Nästa.Enabled = False
            Label33.Text = "Välj vilken förening som Ni vill skapa journal och bokföringsunderlag för."

            ' Filled once. The first entry has ID -1 and stands for all associations, and
            ' Visaunderlag drops the owner filter for that ID. It is followed by every owner
            ' flagged brf.
            If ComboBox1.Items.Count = 0 Then
                Dim nyfast As New cl_skapa.Fastägare(-1, "[Alla föreningar]")
                ComboBox1.Items.Add(nyfast)
                For Each fast As cl_skapa.Fastägare In DalrorioMDI.Database_ägarecoll
                    If fast.brf = True Then
                        ComboBox1.Items.Add(fast)
                    End If
                Next

            End If
        ElseIf CurrentPanel Is Panel_infj2 Then
            Visaunderlag()
            ' Next is enabled only when the query returned at least one row.
            If ListView4.Items.Count > 0 Then
                Button_Nästa.ImageIndex = 2
                Button_Nästa.Enabled = True
            End If
        ElseIf CurrentPanel Is Panel_ytfj Then
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf CurrentPanel Is Panel_ytfj1 Then
            If StartPanel Is Panel_ytfj1 Then
                Button_Tillbaka.Enabled = False
            End If
            Button_Nästa.Enabled = False
            Label33.Text = "Välj vilken förening som Ni vill skapa journal och bokföringsunderlag för."

            ' Same fill as ComboBox1: an ID -1 entry for all associations, then every owner
            ' flagged brf.
            If ComboBox2.Items.Count = 0 Then
                Dim nyfast As New cl_skapa.Fastägare(-1, "[Alla föreningar]")
                ComboBox2.Items.Add(nyfast)
                For Each fast As cl_skapa.Fastägare In DalrorioMDI.Database_ägarecoll
                    If fast.brf = True Then
                        ComboBox2.Items.Add(fast)
                    End If
                Next

            End If
        ElseIf CurrentPanel Is Panel_ytfj2 Then
            Visaunderlag_yf()
            ' As on the other listing step, Next needs at least one row in the list.
            If ListView6.Items.Count > 0 Then
                Button_Nästa.ImageIndex = 2
                Button_Nästa.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows object i (1-based) of the conversion list. Button7 is disabled on the first object and
    ''' Button6 on the last, based on hocoll.Count. The data comes from uppcoll at index i - 1, so
    ''' uppcoll must have at least as many entries as hocoll.
    ''' </summary>
    Public Sub Visaaktivtobjekt(ByVal i As Integer)
        Button6.Enabled = True
        Button7.Enabled = True

        If (i - 1) = 0 Then
            Button7.Enabled = False
        End If
        If i = hocoll.Count Then
            Button6.Enabled = False
        End If

        Dim rad As cl_brf.konvuppl = uppcoll.Item(i - 1)
        Dim lvitem As ListViewItem
        Label43.Text = "Nu visas objekt " & i & " av " & hocoll.Count & " [" & rad.myho.Namn & ", " & rad.myho.Typ.Namn & "]"
        TextBox4.Text = rad.mybelopp
        TextBox15.Text = rad.upplavg
        DateTimePicker3.Value = rad.mydatum
        ' The owner list is rebuilt for each object, with each row tagged with its ägare and
        ' showing its share.
        ListView11.Items.Clear()
        For Each äg As cl_brf.ägare In rad.myägare
            lvitem = ListView11.Items.Add(äg.hg.Namn)
            lvitem.Tag = äg
            lvitem.SubItems.Add(äg.andel)
        Next
    End Sub
    ''' <summary>
    ''' Builds the tree once, with one node per property and one child per rental object. Only
    ''' objects owned by currägare whose category is in kcoll are included; each category adds an OR
    ''' clause to the WHERE.
    ''' </summary>
    Public Sub Visabrfobjekt(ByVal kcoll As ArrayList)
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim fastnode As TreeNode = Nothing
        Dim newnode As TreeNode
        Dim fastid As Long = 0
        If TreeView1.Nodes.Count = 0 Then
            sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.[Kategori-ID], HyresobjektTyper.TypNamn"
            sql = sql & " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
            sql = sql & " WHERE "
            For Each kat As cl_skapa.Kategori In kcoll
                sql = sql & "(((Fastighetsägare.[Fastighetsägare-ID])=" & currägare.ID & ") AND ((Hyresobjekt.[Kategori-ID])=" & kat.KategoriID & "))"
                sql = sql & " OR "
            Next
            ' Cuts the last three characters of the trailing " OR ", leaving a space before ORDER
            ' BY.
            sql = sql.Substring(0, sql.Length - 3) 'ta bort den sista OR
            sql = sql & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            rs = New ADODB.Recordset
            rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                ' A property node is started whenever the property ID differs from the previous
                ' row. This groups correctly because rows are sorted by property number and name
                ' first. fastid starts at 0, so the first row always opens a node.
                If rs.Fields("Fastighets-ID").Value <> fastid Then
                    fastnode = TreeView1.Nodes.Add(rs.Fields("Fastighetsnummer").Value & ", " & rs.Fields("Fastighetsnamn").Value)
                End If
                fastid = rs.Fields("Fastighets-ID").Value
                newnode = fastnode.Nodes.Add(rs.Fields("Namn").Value & ", " & rs.Fields("TypNamn").Value)
                ' The tag is the cached object looked up by ID, not a new object built from the
                ' row, so later steps work on the same instances as the rest of the program.
                newnode.Tag = DalrorioMDI.Database_hocoll.GetObjektFromID(rs.Fields("HyresObjekt-ID").Value)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Lists amounts not yet journaled (Journal &lt;= 0), summed per company, date, debit account
    ''' and credit account. The sum is shown in both the debit and the credit amount columns, and a
    ''' subtotal row follows each run of rows for the same company.
    ''' </summary>
    Public Sub Visaunderlag()
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim Bolag As String = ""
        Dim valdfast As cl_skapa.Fastägare
        Dim lvi As ListViewItem
        Dim summa As Double = 0

        Button_Nästa.Enabled = False
        ListView4.Items.Clear()
        If ComboBox1.SelectedItem IsNot Nothing Then
            valdfast = CType(ComboBox1.SelectedItem, cl_skapa.Fastägare)
        End If

        sql = "SELECT Fastighetsägare.Bolag, Inrefond.Datum, Sum(Inrefond.Belopp) AS SumOfBelopp, Inrefond.Debet, Inrefond.Kredit"
        sql = sql & " FROM ((Inrefond INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON (Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) AND (Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID])"
        ' The "[Alla föreningar]" entry has ID -1, so it skips the owner filter and lists every
        ' owner.
        If valdfast.ID > -1 Then
            sql = sql & " WHERE (((Inrefond.Journal)<=0) AND ((Inrefond.[Fastighetsägare-ID])=" & valdfast.ID & "))"
        Else
            sql = sql & " WHERE (((Inrefond.Journal)<=0))"
        End If
        sql = sql & " GROUP BY Fastighetsägare.Bolag, Inrefond.Datum, Inrefond.Debet, Inrefond.Kredit"
        sql = sql & " ORDER BY Inrefond.Datum;"
        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Because rows are ordered by date only, a company can appear in several separate
            ' runs, and each run gets its own subtotal. For example, A 100, A 50, B 30 gives rows
            ' A, A, subtotal 150, B, subtotal 30.
            If Bolag <> rs.Fields("Bolag").Value And Bolag <> "" Then
                lvi = ListView4.Items.Add("")
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                lvi.SubItems.Add(Format(summa, "##,##0"))
                lvi.SubItems.Add("")
                lvi.SubItems.Add(Format(summa, "##,##0"))
                summa = 0
            End If
            lvi = ListView4.Items.Add(rs.Fields("Bolag").Value)
            lvi.SubItems.Add(rs.Fields("Datum").Value)
            lvi.SubItems.Add(rs.Fields("debet").Value)
            lvi.SubItems.Add(Format(rs.Fields("SumOfBelopp").Value, "##,##0"))
            lvi.SubItems.Add(rs.Fields("kredit").Value)
            lvi.SubItems.Add(Format(rs.Fields("SumOfBelopp").Value, "##,##0"))
            summa += rs.Fields("SumOfBelopp").Value
            Bolag = rs.Fields("Bolag").Value
            rs.MoveNext()
        Loop
        ' Adds the subtotal for the last run. When the query returns no rows, Bolag stays empty
        ' and no subtotal row is added.
        If Bolag <> "" Then
            lvi = ListView4.Items.Add("")
            lvi.SubItems.Add("")
            lvi.SubItems.Add("")
            lvi.SubItems.Add(Format(summa, "##,##0"))
            lvi.SubItems.Add("")
            lvi.SubItems.Add(Format(summa, "##,##0"))
        End If
        rs.Close()
        rs = Nothing
    End Sub


End Class
