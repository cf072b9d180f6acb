' Fills the form's tree and list controls from the shared in-memory collections and from the
' database connection connobj. One part shows a tree of fault reports and actions for a property,
' and another shows tenant and contract rows for a rental object, grouped as current, upcoming and
' former. A third lists today's owner shares, and two functions compute index-linked or
' percentage-based rent supplements row by row. VisawebfelÅtgärder first merges both kinds of
' entry into one collection and sorts it by date before building nodes. VisaHyresgäster reads rows
' ordered by start date and ends by selecting a row and running ListView4's selection handler. The
' two supplement functions return collections of ListViewItems and leave placing them to the
' caller.
Option Strict Off
Option Explicit On

Imports ADODB
Imports DevComponents.AdvTree

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ' denna del av klassen innehåller funktioner för att visa och ändra "dyna delarna"

    ''' <summary>
    ''' funktion som visar felanmäningar/felåtgärder
    ''' </summary>
    ''' <param name="fa">Aktuellt objekt</param>
    Public Sub VisawebfelÅtgärder(ByVal fa As cl_skapa.Fastighet)

        ' Each webfelåtg wraps either a standalone action (åtg) or a fault report (fel), so both
        ' kinds can be sorted together on the shared datum field.
        Dim felåtg As cl_teknik.webfelåtg
        Dim webfelåtgcoll As New Collection
        'visa klass av felmeddelanden
        Dim huvudnod As Node
        Dim subnode As Node
        Dim nycell As Cell

        ' Every call rebuilds the tree from scratch, so nothing from an earlier property remains.
        AdvTree1.Nodes.Clear()

        ' A redraw resets the buttons, so Button7 and Button5 start disabled whatever was selected
        ' before.
        Button6.Enabled = True
        Button7.Enabled = False
        Button5.Enabled = False

        ' Only actions tied to a property and belonging to neither a fault nor an inspection
        ' become top-level entries. Actions that belong to a fault are shown as child nodes under
        ' that fault further down.
        For Each åtgärd As cl_teknik.Åtg In Database_åtgärdscoll
            If Not åtgärd.FA Is Nothing And åtgärd.fel Is Nothing And åtgärd.besiktning Is Nothing Then
                ' Matching is by ID, not by object reference, so a different Fastighet instance
                ' with the same ID also matches.
                If åtgärd.FA.ID = fa.ID Then
                    felåtg = New cl_teknik.webfelåtg
                    felåtg.åtg = åtgärd
                    felåtg.datum = åtgärd.datum
                    felåtg.utförd = åtgärd.utförd
                    webfelåtgcoll.Add(felåtg)
                End If
            End If
        Next

        ' For faults, the creation date fills datum, so a fault sorts among actions by when it was
        ' reported.
        For Each fel As cl_teknik.fel In Database_felcoll
            If Not fel.fast Is Nothing Then
                If fel.fast.ID = fa.ID Then
                    felåtg = New cl_teknik.webfelåtg
                    felåtg.fel = fel
                    felåtg.datum = fel.skapad
                    ' A fault counts as done as soon as its utförd text is non-empty; its content
                    ' is not inspected.
                    If fel.utförd <> "" Then
                        'om anmälan kapats av pssa som utfört åtgärden...
                        felåtg.utförd = True
                    End If
                    webfelåtgcoll.Add(felåtg)
                End If
            End If
        Next
        ' SortCollection reorders the merged entries on their datum property, so the tree lists
        ' faults and actions in date order rather than grouped by kind.
        Dim sortclass As New cl_skapa.Class1
        ' visa is reset for each entry. It ends up true if the entry itself or any of its child
        ' actions is unfinished, or if CheckBox4 is checked, so a finished fault with one open
        ' action is still shown.
        Dim visa As Boolean 'används för att bestämma om node och subnodes visas (om de utförda åtgärderna ska visas)

        visa = False
        webfelåtgcoll = sortclass.SortCollection(webfelåtgcoll, "datum", True, "")
            For Each felåtg In webfelåtgcoll
                visa = False
                huvudnod = New Node
                ' Which branch runs depends on whether the wrapper holds a fault or a standalone
                ' action. An entry with neither gets an empty node that is never added, because
                ' visa stays false.
                If Not felåtg.fel Is Nothing Then
                    huvudnod.Text = "Felanmälan"
                    huvudnod.Tag = felåtg
                ' Image index 15 marks unfinished items and 14 marks finished ones, here and in
                ' every branch below.
                If felåtg.fel.utförd = "" Then
                    huvudnod.ImageIndex = 15
                    visa = True

                Else
                    'åtgärd utförd
                    huvudnod.ImageIndex = 14
                    If CheckBox4.Checked Then
                        visa = True

                    End If
                End If

                ' Fault nodes get two cells, date and description. Action nodes get five: date,
                ' description, performer, code and cost.
                nycell = New Cell
                nycell.Text = felåtg.datum
                huvudnod.Cells.Add(nycell)

                nycell = New Cell
                nycell.Text = felåtg.fel.beskrivning
                huvudnod.Cells.Add(nycell)

                    ' Each action registered on the fault becomes a child node. An unfinished
                    ' child makes visa true even when the fault itself is finished.
                    For Each p As cl_teknik.Åtg In felåtg.fel.åtgärder
                        subnode = New Node
                        subnode.Text = "Åtgärd"
                        subnode.Tag = p
                        If Not p.utförd Then
                            subnode.ImageIndex = 15
                            visa = True 'om anmälan ska visas
                        Else
                            subnode.ImageIndex = 14
                            If CheckBox4.Checked Then
                                visa = True 'om anmälan ska visas
                            End If
                        End If
                        nycell = New Cell
                        nycell.Text = p.datum
                        subnode.Cells.Add(nycell)
                        nycell = New Cell
                        nycell.Text = p.beskrivning
                        subnode.Cells.Add(nycell)
                        nycell = New Cell
                        ' The external party's name takes precedence over the user's. If neither
                        ' is set, the cell is added with no text so the later columns stay
                        ' aligned.
                        If Not p.Extern Is Nothing Then
                            nycell.Text = p.Extern.Namn
                        ElseIf Not p.användare Is Nothing Then
                            nycell.Text = p.användare.Namn
                        End If
                        subnode.Cells.Add(nycell)
                        nycell = New Cell
                        ' An empty code cell is still added so the cost lands in the same column
                        ' on every row.
                        If Not p.kod Is Nothing Then
                            nycell.Text = p.kod.namn
                        Else
                            nycell.Text = ""
                        End If
                        subnode.Cells.Add(nycell)

                        nycell = New Cell
                        Try
                            ' The three costs are summed and formatted with group separators and
                            ' no decimals, so 1200 + 350 + 0 shows as 1,550 under the culture's
                            ' separator. If the sum or the format throws, only this cell shows the
                            ' error text instead of the whole tree failing.
                            nycell.Text = Format(p.Arbetskostnad + p.Materialkostnad + p.Resekostnad, "##,##0")
                        Catch ex As Exception
                            nycell.Text = "Fel i beräkning"
                        End Try
                        subnode.Cells.Add(nycell)

                        huvudnod.Nodes.Add(subnode)

                    Next

                ElseIf Not felåtg.åtg Is Nothing Then
                    ' Standalone actions get the same five columns as fault child nodes, but on a
                    ' top-level node with no children.
                    If felåtg.åtg.fel Is Nothing Then
                        'detta är en återkommande åtgärd (eller att vi även hanterar åtgärder kan vara ett misstag?)
                        huvudnod.Text = "Åtgärd"
                        huvudnod.Tag = felåtg
                        If Not felåtg.åtg.utförd Then
                            huvudnod.ImageIndex = 15
                            visa = True 'åtgärden ska visas
                        Else
                            huvudnod.ImageIndex = 14
                            If CheckBox4.Checked Then
                                visa = True 'åtgärden ska visas
                            End If

                        End If
                        nycell = New Cell
                        nycell.Text = felåtg.datum
                        huvudnod.Cells.Add(nycell)

                        nycell = New Cell
                        nycell.Text = felåtg.åtg.beskrivning
                        huvudnod.Cells.Add(nycell)

                        nycell = New Cell
                        ' The performer is chosen in the same order as for child actions: external
                        ' party first, then user, otherwise blank.
                        If Not felåtg.åtg.Extern Is Nothing Then
                            nycell.Text = felåtg.åtg.Extern.Namn
                        ElseIf Not felåtg.åtg.användare Is Nothing Then
                            nycell.Text = felåtg.åtg.användare.Namn
                        End If
                        huvudnod.Cells.Add(nycell)
                        nycell = New Cell
                        If Not felåtg.åtg.kod Is Nothing Then
                            nycell.Text = felåtg.åtg.kod.namn
                        Else
                            nycell.Text = ""
                        End If
                        huvudnod.Cells.Add(nycell)
                        nycell = New Cell
                        Try
                            ' Same cost sum and error fallback as for child actions.
                            nycell.Text = Format(felåtg.åtg.Arbetskostnad + felåtg.åtg.Materialkostnad + felåtg.åtg.Resekostnad, "##,##0")
                        Catch ex As Exception
                            nycell.Text = "Fel i beräkning"
                        End Try
                        huvudnod.Cells.Add(nycell)
                    End If
                End If
                'visa noden om det finns åtgärder som ska visas.
                If visa Then
                    ' Nodes whose visa stayed false are built and then dropped, which is how
                    ' finished items are hidden when CheckBox4 is unchecked.
                    AdvTree1.Nodes.Add(huvudnod)
                End If

            Next

    End Sub


    ''' <summary>
    ''' hoid is looked up in Database_hocoll, and the code below uses the result without a Nothing
    ''' check.
    ''' </summary>
    Public Sub VisaHyresgäster(ByVal hoid As Long)
        ' visar relaterade kontrakt m.m.  till objektet
        Dim ho As cl_skapa.hyresobjekt

        Dim vad As String
        Dim myrecordset As ADODB.Recordset
        Dim frandatum As String
        Dim kontraktcollection As New Collection
        Dim bortflyttatvisat As Boolean = False
        Dim clclass As New cl_skapa.Class1
        Dim kön As String = ""

        ' Today's date as a short-date string. The period checks below compare it with the
        ' database's Fromdatum and Tomdatum text, so the ordering holds only when both use the
        ' same sortable date format.
        frandatum = Now.ToShortDateString.ToString

        ho = Database_hocoll.GetObjektFromID(hoid)

        ' When no user is logged in, Button1 keeps its previous enabled state.
        If Not progsetting.CurrentUser Is Nothing Then Button1.Enabled = progsetting.CurrentUser.rights.ChangeHG

        Button14.Enabled = False
        Button15.Enabled = False


        Dim bortflyttat As Boolean = False

        ' Italic marks upcoming contracts, and italic bold marks the group heading rows.
        Dim kursiv As New Font(ListView4.Font, FontStyle.Italic)
        Dim kursivfet As New Font(kursiv, FontStyle.Bold)
        Dim nyInnehavare As ListViewItem
        ' The wording for a housing-cooperative object is used only when both the object's
        ' category and the program setting say brf.
        If ho.Kategori.brf And progsetting.brf Then
            Label16.Text = "Boende för objekt " & ho.Namn & ":"
        Else
            Label16.Text = "Hyresgäster för objekt " & ho.Namn & ":"
        End If

        ListView4.Items.Clear()
        'kolla in aktuell hyresgast
        vad = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresgäster_1.[Hyresgäst-ID], Hyresgäster_1.Namn, Hyresgäster_1.Personnummer, Medboende.Huvudperson, Medboende.Procent, Medboende.PåAvi, Medboende.Huvudperson, Hyresgäster.[Hyresgäst-ID] AS Medbhgid, Hyresgäster.Namn AS Medbnamn, Hyresgäster.Personnummer AS Persnr"
        vad = vad & " FROM ((Avtal LEFT JOIN Medboende ON Avtal.[Avtals-ID] = Medboende.[Avtals-ID]) LEFT JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresgäster AS Hyresgäster_1 ON Avtal.[Hyresgäst-ID] = Hyresgäster_1.[Hyresgäst-ID]"
        vad = vad & " WHERE (((Avtal.[Hyresobjekt-ID])=" & ho.HyresobjektID & "))"
        ' Rows come ordered by start date, with the main person first within each contract. The
        ' grouping and the final selection below depend on this order.
        vad = vad & " ORDER BY Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Medboende.Huvudperson DESC;"

        myrecordset = New ADODB.Recordset
        myrecordset.Open(vad, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


        Dim newitem As ListViewItem
        Dim callvw As ListViewItem
        ' Try/Finally closes the recordset even if a row conversion throws partway through the
        ' loop.
        Try
        Do While myrecordset.EOF = False
            newitem = New ListViewItem
            newitem.Checked = False
            newitem.Tag = ""
            ' Without a co-resident row, the contract holder's name is shown instead.
            If myrecordset.Fields("Medbnamn").Value Is System.DBNull.Value Then
                newitem.Text = myrecordset.Fields("Namn").Value
            Else
                newitem.Text = myrecordset.Fields("Medbnamn").Value
            End If

            'namn + kön
            If Not myrecordset.Fields("Persnr").Value Is System.DBNull.Value And DalrorioMDI.progsetting.visakön = True Then
                kön = clclass.Vilketkön(myrecordset.Fields("Persnr").Value)
                If kön <> "" Then newitem.Text = newitem.Text & " (" & kön & ")"
            End If

            ' Tag holds object ID, co-resident ID and contract ID separated by commas. Heading and
            ' blank rows get an empty Tag, which tells them apart from data rows.
            newitem.Tag = ho.HyresobjektID & "," & myrecordset.Fields("Medbhgid").Value & "," & myrecordset.Fields("Avtals-ID").Value
            ' A row is current when it started on or before today and either ends today or later
            ' or has the open-ended placeholder "____-__-__" as its end date.
            If (frandatum >= myrecordset.Fields("Fromdatum").Value And (frandatum <= myrecordset.Fields("Tomdatum").Value Or myrecordset.Fields("Tomdatum").Value = "____-__-__")) Then

                newitem.SubItems.Add("NU")

                ' The invoice column says Ja for the main person, or when there is no co-resident
                ' row at all. Otherwise it says Ja only when PåAvi is 1, and a null PåAvi counts
                ' as Nej.
                If myrecordset.Fields("Huvudperson").Value Is System.DBNull.Value OrElse myrecordset.Fields("Huvudperson").Value = 1 Then
                    newitem.SubItems.Add("Ja")
                Else
                    If Not myrecordset.Fields("PåAvi").Value Is System.DBNull.Value Then
                        If myrecordset.Fields("PåAvi").Value = 1 Then
                            newitem.SubItems.Add("Ja")
                        Else
                            newitem.SubItems.Add("Nej")
                        End If
                    Else
                        newitem.SubItems.Add("Nej")
                    End If
                End If

                ListView4.Items.Add(newitem)
                ' callvw remembers the most recent current row so it can be selected after the
                ' list is built.
                callvw = newitem

            ElseIf (frandatum > myrecordset.Fields("Tomdatum").Value And (myrecordset.Fields("Tomdatum").Value <> "____-__-__")) Then
                'ett äldre kontrakt. Visa senare
                newitem.SubItems.Add("T.o.m: " & myrecordset.Fields("Tomdatum").Value)
                kontraktcollection.Add(newitem)

            Else
                ' Any remaining row starts after today. bortflyttat makes sure the blank separator
                ' and the "upcoming" heading are inserted only once, before the first such row.
                If Not bortflyttat Then

                    Dim dellis As ListViewItem

                    nyInnehavare = New ListViewItem("")
                    nyInnehavare.Tag = ""
                    ListView4.Items.Add(nyInnehavare)

                    If ho.kategori.brf And progsetting.brf Then
                        dellis = New ListViewItem("Kommande bostadsrättsinnehavara")
                    Else
                        dellis = New ListViewItem("Kommande hyresgäster")
                    End If
                    dellis.Tag = ""
                    dellis.Font = kursivfet
                    ListView4.Items.Add(dellis)
                    ' Upcoming rows show their start date in the status column instead of "NU".
                    newitem.SubItems.Add(myrecordset.Fields("Fromdatum").Value)
                    newitem.Font = kursiv

                    If myrecordset.Fields("Huvudperson").Value Is System.DBNull.Value OrElse myrecordset.Fields("Huvudperson").Value = 1 Then
                        newitem.SubItems.Add("Ja")
                    Else
                        If Not myrecordset.Fields("PåAvi").Value Is System.DBNull.Value Then
                            If myrecordset.Fields("PåAvi").Value = 1 Then
                                newitem.SubItems.Add("Ja")
                            Else
                                newitem.SubItems.Add("Nej")
                            End If
                        Else
                            newitem.SubItems.Add("Nej")
                        End If
                    End If
                    ListView4.Items.Add(newitem)
                    ' Because rows arrive ordered by start date, the first upcoming row replaces
                    ' any current row as the one selected at the end. Later upcoming rows do not
                    ' change it.
                    callvw = newitem

                    If (callvw Is Nothing) Then callvw = newitem

                    bortflyttat = True
                Else
                    newitem.SubItems.Add(myrecordset.Fields("Fromdatum").Value)
                    newitem.Font = kursiv

                    If myrecordset.Fields("Huvudperson").Value Is System.DBNull.Value OrElse myrecordset.Fields("Huvudperson").Value = 1 Then
                        newitem.SubItems.Add("Ja")
                    Else
                        If Not myrecordset.Fields("PåAvi").Value Is System.DBNull.Value Then
                            If myrecordset.Fields("PåAvi").Value = 1 Then
                                newitem.SubItems.Add("Ja")
                            Else
                                newitem.SubItems.Add("Nej")
                            End If
                        Else
                            newitem.SubItems.Add("Nej")
                        End If

                    End If
                    ListView4.Items.Add(newitem)
                End If
            End If
            ' Without this the loop would never reach EOF.
            myrecordset.MoveNext()
        Loop
        Finally
        myrecordset.Close()
        End Try
        myrecordset = Nothing

        ' The "former tenants" section, with its blank separator and heading, is added only when
        ' at least one ended contract was found.
        If kontraktcollection.Count > 0 Then
            Dim dellis As ListViewItem

            'sätt en tom rad
            nyInnehavare = New ListViewItem("")
            nyInnehavare.Tag = ""
            ListView4.Items.Add(nyInnehavare)

            dellis = New ListViewItem("Tidigare hyresgäster")
            dellis.Tag = ""
            dellis.Font = kursivfet
            ListView4.Items.Add(dellis)


            For Each lv As ListViewItem In kontraktcollection
                ListView4.Items.Add(lv)
            Next

        End If

        ' The remembered row is selected and the selection handler is called directly, so the
        ' dependent controls show that row's details. When the list has no current or upcoming
        ' rows, nothing is selected.
        If Not callvw Is Nothing Then
            ListView4.Items(callvw.Index).Selected = True
            ListView4_SelectedIndexChanged(ListView4, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Lists the owners whose ownership period covers today, each with their share.
    ''' </summary>
    Public Sub VisaÄgarfördelning(ByVal hoid As Long)
        Dim ho As cl_skapa.hyresobjekt

        Dim lvw As ListViewItem


        ho = Database_hocoll.GetObjektFromID(hoid)

        ListView11.Items.Clear()

        If Not ho.ägare Is Nothing Then
            For Each ägare As cl_brf.ägare In ho.ägare
                ' Uses the same string comparison against today and the same open-ended
                ' "____-__-__" end marker as the tenant list.
                If ägare.from <= Now.ToShortDateString.ToString And (ägare.tom >= Now.ToShortDateString.ToString Or ägare.tom = "____-__-__") Then
                    lvw = ListView11.Items.Add(ägare.hg.Namn)
                    ' The share is shown with a percent sign appended, so 50 shows as "50%".
                    lvw.SubItems.Add(ägare.andel & "%")
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Typ 0 produces one row per year from the year-end index (index10). Any other Typ produces
    ''' quarterly rows, starting from the contract month picked in ComboBox1. Calculation stops at
    ''' the first year or quarter whose index is 0 and returns the rows built so far.
    ''' </summary>
    Private Function VisaIndextillägg(ByVal idx As cl_skapa.indexuppräkning) As Collection

        Dim tecknadeår As String = ""

        Dim indexstart As Double
        Dim indexslut As Double
        Dim lvi As ListViewItem
        Dim kontrmånad As Integer = 0
        Dim eindex As Double
        Dim icollection As New Collection
        Dim senastetecknadeåroch As String = ""
        Dim finnsug As Boolean = False 'sant om en post för aktuell månad redan tagits fram.

        Dim skillnad As Double
        Dim nyaHyresdel As Double
        Dim ackumuleradHyresdel As Double
        Dim index As Double
        Dim månad As Integer

        If idx.Typ = 1 Then
            ' The selected item's first four characters are the start year. The month is found by
            ' name, and if no name matches, kontrmånad stays 0.
            tecknadeår = CStr(ComboBox1.SelectedItem).Substring(0, 4)

            If CStr(ComboBox1.SelectedItem).IndexOf("Jan") > 0 Then
                kontrmånad = 1
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("April") > 0 Then
                kontrmånad = 4
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Juli") > 0 Then
                kontrmånad = 7
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Okt") > 0 Then
                kontrmånad = 10
            End If

        End If

        ' The base supplement is bashyra times procent, rounded half up with Fix(x + 0.5). For
        ' example, 60000 at 2.5 gives 1500, and 4999 at 10 gives Fix(499.9 + 0.5) = 500.
        nyaHyresdel = Fix(idx.bashyra * (idx.procent / 100) + 0.5)


        ' indexslut carries over from one KPI row to the next, so the result is meaningful only
        ' when Database_Kpi is held in ascending year order.
        For Each I As cl_skapa.kpital In Database_Kpi
            If idx.Typ = 0 Then
                If I.år >= idx.basår Then
                    'denna indextillämpning sker på basdatumen. Dvs. basmånaden (t.ex. 2003 och 2004)
                    'blir alltså inte samma belopp eftersom jag tagit fram KFI per årsskifte. 
                    'mao...en y-letter.

                    'kolla om indextillämpningen ska göras, dvs. om vi redan har uppgifter om kpiindex 
                    If I.index10 = 0 Then
                        'vi kan inte göra fler uppräkningar än de vi har uppgifter om.
                        Return icollection
                    End If
                    ' Each row is labelled with the following year, because the index applied is
                    ' the one at this year's end.
                    senastetecknadeåroch = I.år

                    lvi = New ListViewItem((CInt(I.år) + 1).ToString)

                    finnsug = False
                    ' The code looks for the following year's KPI row. If it exists with a zero
                    ' index10, or does not exist at all, the index column shows "Saknas".
                    ' Otherwise it shows this year's index10.
                    For Each lvistring As cl_skapa.kpital In Database_Kpi
                        If lvistring.år = (CInt(I.år) + 1).ToString Then
                            If lvistring.index10.ToString = "0" Then
                                lvi.SubItems.Add("Saknas")
                            Else
                                lvi.SubItems.Add(I.index10.ToString)
                            End If
                            finnsug = True
                            Exit For
                        End If
                    Next
                    'lägg till månaden ändå
                    If Not finnsug Then lvi.SubItems.Add("Saknas")


                    ' The first year's index becomes the baseline, and every later ratio is
                    ' measured against it.
                    If indexstart = 0 Then indexstart = I.index10
                    eindex = I.index10
                    ' The first year only records its index as indexslut and shows the base
                    ' supplement unchanged.
                    If indexslut <> 0 Then
                        ' skillnad adds up index movement since the last adjustment. For example,
                        ' with threshold 3 and indexes 300, 302, 305, the second year gives 2 (no
                        ' change) and the third gives 5, which triggers an adjustment and resets
                        ' skillnad to 0.
                        skillnad += (eindex - indexslut)
                        'om skillnaden mellan den kvarvarande hyran och den nya hyresdelen är större än 1 KPI eller att hyran får sänkas och skillnaden är större än vad det skulle innebära med indexuppräkning
                        'så är det ok att höja hyran detta år.
                        If skillnad >= idx.skillnad Or (idx.fårsänkas And skillnad < 0 And skillnad * -1.0# >= idx.skillnad) Then
                            'nu ska hyran höjas.
                            index = (eindex - indexstart) / indexstart

                            ' With avrunda = 1 the ratio is rounded to two decimals: (305 − 300) /
                            ' 300 = 0.01667 becomes Fix(1.667 + 0.5) / 100 = 0.02.
                            If idx.avrunda = 1 Then
                                index = Fix(index * 100.0# + 0.5)
                                index = index / 100.0#
                            End If
                            'om inget tillägg ska utgå kan den totala hyresdelen inte bli lägre. Gäller endast om vi tar ställning till
                            'ökning av hyresdelar eller ej.
                            If Fix(nyaHyresdel + index * nyaHyresdel + 0.5) < nyaHyresdel Then
                                ' The adjusted amount is never allowed below the base supplement.
                                ' With base 1500 and ratio 0.02, the new value is Fix(1500 + 30 +
                                ' 0.5) = 1530.
                                ackumuleradHyresdel = nyaHyresdel
                            ElseIf Fix(nyaHyresdel + index * nyaHyresdel + 0.5) < ackumuleradHyresdel And Not idx.fårsänkas Then
                                'ingen hyresökning ska tillämpas men vi har tidigare ökad hyresdel enligt indexuppräkning. Nu ska vi
                                'då sänka dessa utan ny sänkning.
                                ackumuleradHyresdel = ackumuleradHyresdel
                            Else
                                ackumuleradHyresdel = Fix(nyaHyresdel + index * nyaHyresdel + 0.5)
                            End If

                            ' In a year without an adjustment, the row repeats the last
                            ' accumulated amount.
                            lvi.SubItems.Add(ackumuleradHyresdel)
                            skillnad = 0
                        Else
                            'nu ska ingen hyresjustering ske. Vi behöver dock plocka fram hyresdelens storlek (beräknad enligt index per denna tidpunkt)
                            lvi.SubItems.Add(ackumuleradHyresdel)
                        End If
                        'visa index oberoende av hyresjustering eller ej.
                        indexslut = eindex

                    Else
                        'visa ingen nyhyresdel
                        lvi.SubItems.Add(nyaHyresdel.ToString)
                        ' The first year leaves its index as indexslut, so the next year's
                        ' difference is measured from it.
                        indexslut = eindex
                    End If
                    icollection.Add(lvi)

                End If
            Else
                'det här sker vid oktsättning, dvs. att vi ser är länge har avtalet löpt. t.ex. ett fast tillägg på 120
                'kr/mån/lgh/år.
                If I.år >= tecknadeår Then
                    ' The contract's own year starts at the chosen quarter, and later years start
                    ' in January. Each year then produces up to four quarter rows: January, April,
                    ' July and October.
                    månad = 1
                    If I.år > tecknadeår Then
                        månad = 1
                    ElseIf I.år = tecknadeår Then
                        månad = kontrmånad
                    End If

                    lvi = New ListViewItem(I.år)

                    If månad = 1 Then
                        ' A missing quarterly index returns at once. The "Saknas" item built here
                        ' is not added to the returned collection.
                        If I.index1 = 0 Then
                            lvi.SubItems.Add("Jan")
                            lvi.SubItems.Add("Saknas")
                            Return icollection

                        End If

                        lvi.SubItems.Add("Jan")
                        lvi.SubItems.Add(I.index1.ToString)
                        eindex = I.index1

                        ' The first quarter with an index becomes both the baseline and the start
                        ' of the series.
                        If indexstart = 0 Then
                            indexstart = I.index1
                            senastetecknadeåroch = I.år
                        End If
                    ElseIf månad = 4 Then
                        If I.index4 = 0 Then
                            lvi.SubItems.Add("April")
                            lvi.SubItems.Add("Saknas")
                            Return icollection

                        End If

                        lvi.SubItems.Add("April")
                        lvi.SubItems.Add(I.index4.ToString)
                        eindex = I.index4

                        If indexstart = 0 Then
                            indexstart = I.index4
                            senastetecknadeåroch = I.år
                        End If
                    ElseIf månad = 7 Then
                        If I.index7 = 0 Then
                            lvi.SubItems.Add("Juli")
                            lvi.SubItems.Add("Saknas")
                            Return icollection

                        End If

                        lvi.SubItems.Add("Juli")
                        lvi.SubItems.Add(I.index7.ToString)
                        eindex = I.index7

                        If indexstart = 0 Then
                            indexstart = I.index7
                            senastetecknadeåroch = I.år
                        End If
                    ElseIf månad = 10 Then
                        If I.index10 = 0 Then
                            lvi.SubItems.Add("Okt")
                            lvi.SubItems.Add("Saknas")
                            Return icollection
                        End If

                        lvi.SubItems.Add("Okt")
                        lvi.SubItems.Add(I.index10.ToString)
                        eindex = I.index10

                        If indexstart = 0 Then
                            indexstart = I.index10
                            senastetecknadeåroch = I.år
                        End If
                    End If
                    ' Each pass completes the current quarter's row, then creates the next
                    ' quarter's row with its month and index. The loop ends once månad passes 10.
                    Do
                        If indexslut <> 0 Then
                            ' From the second quarter on, every row gets the index-adjusted
                            ' amount. No threshold is applied in this branch.
                            skillnad += (eindex - indexslut)
                            'den nya hyran.
                            'indexuppräkning. Skillnad, max underlag och absoluta/relativa tillämpas här i listan.

                            index = (eindex - indexstart) / indexstart
                            'multiplicera med kvarv. andel och högre eller lägre?
                            'skillnad = kvarvarande andel
                            If idx.avrunda = 1 Then
                                index = Fix(index * 100.0# + 0.5)
                                index = index / 100.0#
                            End If
                            ' Two amounts are shown: the raw indexed value and the accumulated one
                            ' floored at the base. Index 298 against 300, rounded to −0.01 on a
                            ' base of 1500, shows 1485 and then 1500.
                            lvi.SubItems.Add(Fix(nyaHyresdel + nyaHyresdel * index + 0.5))

                            If Fix(nyaHyresdel + nyaHyresdel * index + 0.5) < nyaHyresdel Then
                                ackumuleradHyresdel = nyaHyresdel
                            Else
                                ackumuleradHyresdel = Fix(nyaHyresdel + nyaHyresdel * index + 0.5)
                            End If
                            skillnad = 0
                            lvi.SubItems.Add(ackumuleradHyresdel)
                            'den nya hyran. Låt Excel-formeln ovan beräkna den enkla uppräkningen.
                            If skillnad >= idx.skillnad Then
                                'hyresökningen i detta skede är X kr vilket överstiger maxuppräkningskravet
                            Else
                                'hyresökningen har inte ännu nått upp till maxuppräkningskravet. 
                                'Utöver den enkla uppräkningen den tillåtna uppräkningen utgå.
                            End If
                            icollection.Add(lvi)

                            'nya kolumner

                            'indexkolumnen.

                            lvi = New ListViewItem(I.år)

                            indexslut = eindex
                            ' Moving three months steps to the next quarter. After October, månad
                            ' becomes 13 and the loop exits, dropping the unfinished item.
                            månad += 3
                            If månad = 4 Then
                                If I.index4 = 0 Then
                                    lvi.SubItems.Add("April")
                                    lvi.SubItems.Add("Saknas")
                                    Return icollection
                                End If
                                eindex = I.index4
                                lvi.SubItems.Add("April")
                                lvi.SubItems.Add(I.index4.ToString)

                            ElseIf månad = 7 Then
                                If I.index7 = 0 Then
                                    lvi.SubItems.Add("Juli")
                                    lvi.SubItems.Add("Saknas")
                                    Return icollection
                                End If
                                eindex = I.index7
                                lvi.SubItems.Add("Juli")
                                lvi.SubItems.Add(I.index7.ToString)

                            ElseIf månad = 10 Then
                                If I.index10 = 0 Then
                                    lvi.SubItems.Add("Okt")
                                    lvi.SubItems.Add("Saknas")
                                    Return icollection
                                End If
                                eindex = I.index10
                                lvi.SubItems.Add("Okt")
                                lvi.SubItems.Add(I.index10.ToString)

                            End If
                        Else
                            ' The very first quarter of the series shows the base supplement
                            ' unindexed and only records its index.
                            lvi.SubItems.Add(nyaHyresdel.ToString)
                            icollection.Add(lvi)
                            lvi = New ListViewItem(I.år)

                            indexslut = eindex
                            månad += 3
                            If månad = 4 Then
                                ' In this branch, a missing index ends the calculation without a
                                ' "Saknas" row.
                                If I.index4 = 0 Then Return icollection
                                eindex = I.index4
                                lvi.SubItems.Add("April")
                                lvi.SubItems.Add(I.index4.ToString)

                            ElseIf månad = 7 Then
                                If I.index7 = 0 Then Return icollection
                                eindex = I.index7
                                lvi.SubItems.Add("Juli")
                                lvi.SubItems.Add(I.index7.ToString)

                            ElseIf månad = 10 Then
                                If I.index10 = 0 Then Return icollection
                                eindex = I.index10
                                lvi.SubItems.Add("Okt")
                                lvi.SubItems.Add(I.index10.ToString)

                            End If
                        End If
                        If månad > 10 Then Exit Do

                    Loop
                End If
            End If
        Next
        Return icollection
    End Function

#Region " Private Function VisaProcenttillägg(ByVal idx As cl_skapa.procuppräkning) As Collection "
    ''' <summary>
    ''' Compounds bashyra by procent once a year from the end of the base year, producing one row
    ''' per year labelled with the year the increase applies to.
    ''' </summary>
    Private Function VisaProcenttillägg(ByVal idx As cl_skapa.procuppräkning) As Collection


        Dim newitem As ListViewItem
        Dim pcollection As New Collection
        Dim index As Double = 0.0#
        Dim skillnad As Double = 0.0#
        Dim nyaHyresdel As Double = 0.0#
        Dim ackumuleradHyresdel As Double = 0.0#
        Dim månad As Integer = 0
        ' basdatum is used as a year and turned into that year's last day, which is the first
        ' compounding point.
        Dim salderingsdatum As String = idx.basdatum & "-12-31"
        Dim aktuellhyra As Double = idx.bashyra
        Dim procent As Double = idx.procent
        Dim aktnyårsbörjan As String = (Now.Year + 1) & "12-31"

        'om salderingsdatum (idx.basdatum) inte överensstämmer med aktuell årssiffra - 1
        If salderingsdatum < aktnyårsbörjan And CDate(salderingsdatum).AddYears(1).ToShortDateString <= aktnyårsbörjan Then
            While True

                ' The increase compounds. For example, 10000 at 2 gives 10200, then 10404, then
                ' 10612.08.
                aktuellhyra *= 1 + procent / 100
                newitem = New ListViewItem((CDate(salderingsdatum).Year + 1).ToString)
                ' The amount is shown unrounded, so decimals from compounding appear as they are.
                newitem.SubItems.Add(CStr(aktuellhyra))
                pcollection.Add(newitem)

                ' Advancing salderingsdatum by one year moves to the next row. The two checks
                ' below end the loop once the next step would pass aktnyårsbörjan.
                salderingsdatum = CDate(salderingsdatum).AddYears(1)

                'om salderingsdatum > aktnyårsbörjan, ake break
                If CDate(salderingsdatum).AddYears(1).ToShortDateString > aktnyårsbörjan Then Exit While
                If salderingsdatum >= aktnyårsbörjan Then
                    'visa uppräkningar ett år till
                    Exit While
                End If
            End While
        End If

        Return pcollection
    End Function
#End Region




End Class
