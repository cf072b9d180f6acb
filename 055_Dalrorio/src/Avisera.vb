' Shows one step of a multi-step wizard on the Avisera form: LoadPanelProperties hides every step
' panel, then shows the requested one and sets the heading labels, the Tillbaka and Nästa buttons,
' tooltips and Enter-key behaviour for it. Some steps also load their data as they open, from
' ADODB recordsets over connobj or from in-memory collections such as Database_avtalcoll,
' MyAviBatch and brevhgcoll. Tillbaka is mostly enabled only when StartPanel is the wizard's
' welcome panel, so a wizard opened directly at a later step has no earlier step to return to.
' Label1.Text is also read back later as a mode flag.
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports ADODB
Imports System.Math
Imports GrapeCity.ActiveReports.Viewer.Win
Imports Avisering

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each call starts from a reset state (Nästa icon 0, default tooltip, all panels hidden) and
    ''' then applies only the settings of the matching branch, so any tooltip or icon a step sets
    ''' lasts only until the next call. A panel that matches no branch leaves every step hidden.
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        ' Knapparna
        Button_Nästa.ImageIndex = 0
        ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")
        'Mappar
        Panel_dep1.Visible = False
        Panel_dep2.Visible = False
        Panel_Jou.Visible = False
        Panel_Jou1.Visible = False
        Panel_Jou2.Visible = False
        Panel_Jou3.Visible = False
        Panel_Jou4.Visible = False
        Panel_Jou5.Visible = False
        Panel_Brev.Visible = False
        Panel_Brev1.Visible = False
        Panel_Brev2.Visible = False
        Panel_Brev3.Visible = False
        Panel_Avi.Visible = False
        Panel_Avi1.Visible = False
        Panel_Avi11.Visible = False
        Panel_Avi2.Visible = False
        Panel_Avi3.Visible = False
        Panel_Avi4.Visible = False
        Panel_Avi5.Visible = False
        Panel_Aviom.Visible = False
        Panel_Aviom1.Visible = False
        Panel_Aviom5.Visible = False
        Panel_Dröj.Visible = False
        Panel_Dröj1.Visible = False
        Panel_Inb.Visible = False
        Panel_Inb1.Visible = False
        Panel_Inb3.Visible = False
        Panel_Inb2.Visible = False
        Panel_För.Visible = False
        Panel_För1.Visible = False
        Panel_För2.Visible = False
        Panel_Norjsö.Visible = False
        Panel_Out1.Visible = False
        Panel_Out2.Visible = False
        Panel_Brev4.Visible = False

        ' ButtonX5 is shown again only by the Brev steps.
        ButtonX5.Visible = False
        If pan Is Panel_Jou Then
            pan.Visible = True
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            Label1.Text = "Ta ut journaler"
            Label33.Text = "Välkommen"
        ElseIf pan Is Panel_Jou1 Then
            ' The count is refreshed on every visit to this step, before the panel is shown.
            Visaantal()
            pan.Visible = True
            Button_Tillbaka.Enabled = False
            ' Tillbaka is available only if the wizard began at the Jou welcome step, so there is
            ' an earlier step to return to.
            If StartPanel Is Panel_Jou Then
                Button_Tillbaka.Enabled = True
            End If
            Button13.Visible = False
            Button14.Visible = False
            Label92.Visible = False
            Label93.Visible = False
            ' Button17 and its label appear only when stegversion is above 1.
            If progsetting.stegversion > 1 Then
                Button17.Visible = True
                Label108.Visible = True
            End If
            ' With brf set, two more journal buttons and their labels are offered.
            If progsetting.brf Then
                Button13.Visible = True
                Button14.Visible = True
                Label92.Visible = True
                Label93.Visible = True
            End If

            Button_Nästa.Enabled = False
            Label1.Text = "Ta ut journaler"
            Label33.Text = "Välj vilken typ av journal Ni vill ta ut."
            ' Owners are loaded only once; later visits keep the existing list and selection.
            If ComboBox5.Items.Count = 0 Then
                Visaägare(0)
            End If
        ElseIf pan Is Panel_Jou2 Then
            pan.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            Label33.Text = "Aviseringsjournal."
        ElseIf pan Is Panel_Jou3 Then
            pan.Visible = True
            ' The button's Tag takes the current AJIJval setting each time this step opens.
            Button15.Tag = progsetting.AJIJval
            ' The folder is a plain concatenation, so databaspath needs a trailing separator:
            ' "D:\Hyra\" gives "D:\Hyra\Journaler".
            Label79.Text = progsetting.databaspath & "Journaler"
            Label33.Text = "Gör ytterligare urval och spara journalerna."

            CheckBox7.Visible = False
            Label95.Visible = False
            ' The SIE check box and its label show only when AnvändSIE is on. The same pattern
            ' repeats in the other save steps.
            If progsetting.AnvändSIE = True Then
                CheckBox7.Visible = True
                Label95.Visible = True
            End If
            ' Icon 2 marks Nästa as the step that saves, in contrast to the plain arrow.
            Button_Nästa.ImageIndex = 2
        ElseIf pan Is Panel_dep1 Then
            pan.Visible = True
            ' Nästa is usable only when ListView16 has at least one row to continue with.
            Button_Nästa.Enabled = ListView16.Items.Count > 0
        ElseIf pan Is Panel_dep2 Then
            pan.Visible = True
            Label119.Text = progsetting.databaspath & "Journaler"
            Label33.Text = "Gör ytterligare urval och spara journalerna."


            CheckBox12.Visible = False
            Label118.Visible = False
            If progsetting.AnvändSIE = True Then
                CheckBox12.Visible = True
                Label118.Visible = True
            End If
            Button_Nästa.ImageIndex = 2
        ElseIf pan Is Panel_Jou4 Then
            pan.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            Label33.Text = "Inbetalningsjournal."
        ElseIf pan Is Panel_Jou5 Then
            pan.Visible = True
            Button16.Tag = progsetting.AJIJval
            Label88.Text = progsetting.databaspath & "Journaler"
            Label33.Text = "Gör ytterligare urval och spara journalerna."


            CheckBox8.Visible = False
            Label94.Visible = False
            If progsetting.AnvändSIE = True Then
                CheckBox8.Visible = True
                Label94.Visible = True
            End If
            Button_Nästa.ImageIndex = 2
        ElseIf pan Is Panel_Out1 Then
            Label1.Text = "Ta ut journaler"
            Label33.Text = "Journal för outhyrt"
            ' Nästa once an owner is chosen (the owners are listed by Panel_Jou1).
            Button_Nästa.Enabled = ComboBoxEx1.SelectedItem IsNot Nothing
            pan.Visible = True
        ElseIf pan Is Panel_Out2 Then
            pan.Visible = True
            Button_Nästa.Enabled = True
            Label112.Text = progsetting.databaspath & "Journaler"
            Label33.Text = "Spara journal för outhyrt"


            CheckBox11.Visible = False
            Label122.Visible = False
            If progsetting.AnvändSIE = True Then
                CheckBox11.Visible = True
                Label122.Visible = True
                ' With AnvändSIE on, the heading reads "Spara journal för outhyrt och skapa
                ' SIE-fil."; otherwise only a full stop is added.
                Label33.Text = Label33.Text & " och skapa SIE-fil."
            Else
                Label33.Text = Label33.Text & "."
            End If
            Button_Nästa.ImageIndex = 2
        ElseIf pan Is Panel_Norjsö Then
            pan.Visible = True
            Label1.Text = "Exportera till Agresso"
            Label33.Text = "Välj vad Ni vill exportera till Agresso"
            ' Refills the export choices every time this step opens.
            VisaNorsjödata()
        ElseIf pan Is Panel_Aviom Then
            pan.Visible = True
            PictureBox12.Visible = False
            Label1.Text = "Skriv ut avier"
            Label33.Text = "Välkommen"
            ' With brf set, the intro text speaks of objects in general instead of rental objects.
            If progsetting.brf Then
                Label103.Text = "Välj de objekt som skall aviseras."
            End If
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            ' AcceptButton lets the Enter key press Nästa on this step.
            Me.AcceptButton = Button_Nästa
        ElseIf pan Is Panel_Avi Then
            PictureBox1.Visible = True
            PictureBox12.Visible = False
            Panel_Avi.Visible = True
            Label33.Text = "Välkommen"
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            Me.AcceptButton = Button_Nästa
        ElseIf pan Is Panel_Aviom1 Then '0602 nya hyror
            PictureBox12.Visible = False
            pan.Visible = True
            Label1.Text = "Skriv ut avier"
            Label33.Text = "Välj de hyresobjekt som skall aviseras"
            If progsetting.brf Then
                Label33.Text = "Välj de objekt som skall aviseras"
                Label97.Text = "Välj de objekt Ni vill avisera:"
            End If
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            ' Same rule as the other flows: Tillbaka only if the wizard started at Panel_Aviom.
            If StartPanel Is Panel_Aviom Then Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False ' Denna förändras i ListView-Eventet
            Me.AcceptButton = Button_Nästa
        ElseIf pan Is Panel_Aviom5 Then
            ' The reprint's last step: Nästa prints the chosen objects' notices of the chosen months again.
            pan.Visible = True
            Label33.Text = "Skriv ut periodens avier igen"
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            Button_Nästa.ImageIndex = 2
        ElseIf pan Is Panel_Avi1 Then
            PictureBox12.Visible = False
            Panel_Avi1.Visible = True
            Label33.Text = "Välj de hyresobjekt som skall aviseras"
            If progsetting.brf Then
                Label33.Text = "Välj de objekt som skall aviseras"
                Label39.Text = "Välj de objekt Ni vill avisera:"
            End If
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            If StartPanel Is Panel_Avi Then Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False ' Denna förändras i ListView-Eventet
            Me.AcceptButton = Button_Nästa
            ' Sets the tab order for the controls of this panel.
            SättTabIndex(pan)
        ElseIf pan Is Panel_Avi11 Then
            Label33.Text = "Välj objekt som skall aviseras"
            ' Fills the object list each time Panel_Avi11 opens.
            Visarumnew()
            Panel_Avi11.Visible = True
        ElseIf pan Is Panel_Avi2 Then
            Panel_Avi2.Visible = True
            ' Label1.Text acts as the mode flag: "Skriv ut avier" is set by the Aviom flow, so the
            ' period chosen here is one to reprint, not a new one to bill.
            If Label1.Text = "Skriv ut avier" Then
                Label7.Text = "Bara hyresobjekt som redan är aviserade för perioden, kommer de skrivas ut igen."
                Label33.Text = "Välj period vars avier skall skrivas ut igen"
            Else
                Label33.Text = "Välj period som skall aviseras"
            End If
            Label33.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False ' Denna ändras på elsewhere
            Me.AcceptButton = Button_Nästa

            GroupBox3.Visible = False
            ' Forces a default selection. Setting index 0 requires ComboBox4 to hold at least one
            ' item.
            If ComboBox4.SelectedIndex < 0 Then
                ComboBox4.SelectedIndex = 0
            End If

            ' The batch is created lazily, and only when stegversion is above 1. Otherwise
            ' MyAviBatch may still be Nothing.
            If progsetting.stegversion > 1 Then
                GroupBox3.Visible = True
                If MyAviBatch Is Nothing Then
                    MyAviBatch = New Avibatch
                End If
            End If
            Try
                ' If the batch already has months, Nästa is enabled at once. If MyAviBatch is
                ' Nothing, reading månader throws and control goes to the Catch.
                If MyAviBatch.månader.Count > 0 Then
                    Button_Nästa.Enabled = True
                End If
            Catch ex As Exception
                ' Only on the exception path: in December, a year selection of index 1 is moved to
                ' index 2.
                If DateTime.Now.Month = 12 And AviÅr.SelectedIndex = 1 Then
                    AviÅr.SelectedIndex = 2
                End If
            End Try
            SättTabIndex(pan)
        ElseIf pan Is Panel_Avi3 Then
            Panel_Avi3.Visible = True
            ' The CheckBox14 option appears only when boendeportal is on.
            If progsetting.boendeportal = True Then CheckBox14.Visible = True
            Label33.Text = "Välj avimeddelande för respektive aviperiod"
            Label33.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            ' Clearing AcceptButton stops Enter from triggering Nästa on this step.
            Me.AcceptButton = Nothing
            ' counter maps the batch's months, in order, onto the three fixed month slots. With
            ' two months, Månad1 and Månad2 are enabled and Månad3 stays disabled. Months after
            ' the third get no slot.
            Dim counter As Integer = 0
            Månad1.Enabled = False
            Månad2.Enabled = False
            Månad3.Enabled = False
            For Each m As avimånad In MyAviBatch.månader
                counter += 1
                If counter = 1 Then
                    Månad1.Enabled = True
                    Månad1.Text = m.månad
                    ToolTip1.SetToolTip(AddText1, "Hämta/Skapa meddelande för " + m.månad)
                ElseIf counter = 2 Then
                    Månad2.Enabled = True
                    Månad2.Text = m.månad
                    ToolTip1.SetToolTip(AddText2, "Hämta/Skapa meddelande för " + m.månad)
                ElseIf counter = 3 Then
                    Månad3.Enabled = True
                    Månad3.Text = m.månad
                    ToolTip1.SetToolTip(AddText3, "Hämta/Skapa meddelande för " + m.månad)
                End If
            Next
            ' The text boxes are 424 wide by default. When the AddText buttons show they shrink to
            ' 376, freeing 48 pixels beside each box.
            Avitext1.Width = 424
            Avitext2.Width = 424
            Avitext3.Width = 424
            AddText1.Visible = False
            AddText2.Visible = False
            AddText3.Visible = False
            If progsetting.stegversion > 1 Then
                AddText1.Visible = True
                AddText2.Visible = True
                AddText3.Visible = True
                Avitext1.Width = 376
                Avitext2.Width = 376
                Avitext3.Width = 376
            End If
            SättTabIndex(pan)
        ElseIf pan Is Panel_Avi4 Then
            Panel_Avi4.Visible = True
            Label33.Text = "Ange typ av papper för avisering."
            Label33.Visible = True
            Button_Nästa.Enabled = False
            ' Nästa waits until a paper type is chosen in ComboBox1.
            If Not ComboBox1.SelectedItem Is Nothing Then Button_Nästa.Enabled = True
            SättTabIndex(pan)
        ElseIf pan Is Panel_Avi5 Then
            ' Clears output left in Label26 by an earlier run before the panel shows.
            Label26.Text = ""
            Panel_Avi5.Visible = True
            ToolTip1.SetToolTip(Button_Nästa, "Skriv ut avier")
            Label33.Text = "Beräknar avier och visar underlag för avisering"
            Label33.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.ImageIndex = 3
            Button_Nästa.Enabled = True
            Button5.Visible = False
            ' Button5 is offered when stegversion is above 1 or harocr is set.
            If progsetting.stegversion > 1 Or progsetting.harocr Then Button5.Visible = True
            Me.AcceptButton = Button_Nästa
            ' The timer's Tick runs on the UI thread after this method returns, so the panel is
            ' painted before the timed work begins.
            Timer1.Enabled = True
        ElseIf pan Is Panel_För Then
            pan.Visible = True
            Me.Text = "Förskottsbetalningar"
            Label1.Text = "Förskottsbetalningar"
            Label33.Text = ""
            Button_Tillbaka.Enabled = False
        ElseIf pan Is Panel_För1 Then
            pan.Visible = True
            Label33.Visible = True
            Me.Text = "Förskottsbetalningar"
            Label1.Text = "Förskottsbetalningar"
            Label33.Text = "Välj vilken förskottsbetalning Ni vill hantera"
            Button_Nästa.Enabled = False
            ' If a row is already selected, for example after returning from the next step, the
            ' list is kept as it is and Nästa is enabled at once.
            If ListView9.SelectedItems.Count > 0 Then
                Button_Nästa.Enabled = True
            Else
                Dim sqlstr As String = ""
                ' Without a logged-in user, every advance with a positive Belopp is listed. With a
                ' user, the joins through Fastigheter and Fastighetsägare keep only advances whose
                ' owner has an AnvÅtkomst row for that user with Åtkomst equal to -1.
                If progsetting.CurrentUser Is Nothing Then
                    sqlstr = "SELECT Förskott.*, Hyresobjekt.Namn, HyresobjektTyper.TypNamn"
                    sqlstr = sqlstr & " FROM ((Förskott INNER JOIN Avtal ON Förskott.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                    sqlstr = sqlstr & " WHERE Förskott.Belopp > 0"
                    sqlstr = sqlstr & " ORDER BY Hyresobjekt.Namn;"
                Else
                    sqlstr = "SELECT Förskott.*, Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlstr = sqlstr & " FROM (((((Förskott INNER JOIN Avtal ON Förskott.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlstr = sqlstr & " WHERE (((Förskott.Belopp)>0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlstr = sqlstr & " ORDER BY Hyresobjekt.Namn;"
                End If

                ListView9.Items.Clear()
                Dim rs As New Recordset
                ' The recordset is read forward once and closed right after the loop.
                rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Dim tforskott As cl_skapa.forskott
                Dim lvi As ListViewItem

                Do While Not rs.EOF
                    tforskott = New cl_skapa.forskott
                    tforskott.ID = rs.Fields("Forskott-ID").Value
                    ' The agreement is resolved from the in-memory Database_avtalcoll by ID, not
                    ' from the query's columns.
                    tforskott.avt = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                    tforskott.belopp = rs.Fields("Belopp").Value
                    tforskott.datum = rs.Fields("Datum").Value
                    tforskott.konto = rs.Fields("Konto").Value
                    tforskott.skapadav = rs.Fields("SkapadAv").Value
                    tforskott.Skapadnär = rs.Fields("SkapadNär").Value
                    tforskott.ursprungsbelopp = rs.Fields("Ursprungsbelopp").Value
                    ' Row text is "Namn, TypNamn". The sub-items are the agreement's first
                    ' tenant's name and the amount, and the Tag holds the whole forskott object.
                    lvi = ListView9.Items.Add(rs.Fields("Namn").Value & ", " & rs.Fields("TypNamn").Value)
                    lvi.Tag = tforskott
                    lvi.SubItems.Add(tforskott.avt.Hyresgäster.Item(0).Namn)
                    lvi.SubItems.Add(tforskott.belopp)
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
                ' After a reload, the row whose ID matches aktfors is selected and scrolled into
                ' view, so returning to this step keeps the current choice.
                If aktfors IsNot Nothing Then
                    For Each lvi In ListView9.Items
                        If CType(lvi.Tag, cl_skapa.forskott).ID = aktfors.ID Then
                            lvi.Selected = True
                            lvi.EnsureVisible()
                            Exit For
                        End If
                    Next
                End If
            End If
            Button_Tillbaka.Enabled = False
            If StartPanel Is Panel_För Then Button_Tillbaka.Enabled = True
        ElseIf pan Is Panel_För2 Then
            pan.Visible = True
            Label33.Text = "Välj vilka avier som skall betalas med förskottet"
            Button_Nästa.Enabled = False
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Utför inbetalningar")
            ' aktfors must already be set when this step opens, since both labels and the query
            ' below read it.
            RadioButton1.Text = "Använd datum då förskottet kom in. (" & aktfors.datum & ")"
            ' "##,##0" rounds to whole kronor with the culture's group separator: 12345.6 shows as
            ' 12,346 under en-US.
            Label73.Text = "Tillgängligt förskottsbelopp: " & Format(aktfors.belopp, "##,##0") & " kr"
            Dim sqlstr As String = ""
            Dim aktavi As avi = Nothing
            Dim totalt As Double = 0
            Dim rest As Double = 0
            Dim vald As New Collection
            Dim avdragidag As Double = 0
            ListView10.Items.Clear()
            sqlstr = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Belopp, Avier.Rest, Avier.FFDatum, Avier.Avinummer"
            ' Only this agreement's notices with Rest above 0 are listed, ordered by FFDatum.
            sqlstr = sqlstr & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & aktfors.avt.ID & ") AND ((Avier.Rest)>0)) ORDER BY Avier.FFDatum;"
            Dim rs As New Recordset
            rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim lvi As ListViewItem
            Do While Not rs.EOF
                aktavi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                totalt = rs.Fields("Belopp").Value
                rest = rs.Fields("Rest").Value
                lvi = ListView10.Items.Add(rs.Fields("Avinummer").Value)
                ' For notices flagged harsamaviseradavier, rest and totalt are handed to
                ' GetTotalRestOchBelopp before formatting. Otherwise the row shows the notice's
                ' own Belopp and Rest.
                If aktavi.harsamaviseradavier Then
                    If GetTotalRestOchBelopp(aktavi.id, rest, totalt) Then
                    End If
                End If
                lvi.SubItems.Add(Format(totalt, "##,##0"))
                lvi.SubItems.Add(Format(rest, "##,##0"))
                lvi.SubItems.Add(rs.Fields("FFDatum").Value)
                ' The Tag holds the avi object that later steps read for the checked rows.
                lvi.Tag = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            ' Rows added above start unchecked, so right after this reload the count is zero and
            ' Nästa stays disabled.
            If ListView10.CheckedItems.Count > 0 Then
                Button_Nästa.Enabled = True
            End If
            Button_Tillbaka.Enabled = True
        ElseIf pan Is Panel_Brev Then
            ButtonX5.Visible = True
            Panel_Brev.Visible = True
            Me.Text = "Skapa brev"
            Label1.Text = "Skapa brev"
            Label33.Text = ""
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            ' Nothing is passed, so the template list is shown without a preselected template.
            Visabrevmallar(Nothing)
        ElseIf pan Is Panel_Brev1 Then
            ButtonX5.Visible = True
            Panel_Brev1.Visible = True
            Label33.Text = "Välj vilken brevmall som skall användas"
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            ' Without a recipient collection, the step ends here and Nästa stays disabled.
            If brevhgcoll Is Nothing Then
                Exit Sub
            End If
            Dim lvi As ListViewItem
            ListView8.Items.Clear()
            ' Every recipient starts checked. Columns are name, roll, address, postnr, ort and
            ' epost.
            For Each s As cl_skapa.styrelsemedlem In brevhgcoll
                lvi = ListView8.Items.Add(s.namn)
                lvi.Tag = s
                lvi.Checked = True
                lvi.SubItems.Add(s.roll)
                ' A member with no linked tenant uses their own address. Otherwise every agreement
                ' holding that tenant on a brf-category object adds its object's address. With no
                ' match, no address columns are added and epost moves into the address column.
                ' With two matches, two address sets are added.
                If s.ärhyresgäst Is Nothing Then
                    lvi.SubItems.Add(s.adress)
                    lvi.SubItems.Add(s.postnr)
                    lvi.SubItems.Add(s.ort)
                Else
                    For Each a As cl_skapa.avtal In Database_avtalcoll
                        If a.Hyresgäster.Contains(s.ärhyresgäst) Then
                            If a.Hyresobjekt.Kategori.brf Then
                                lvi.SubItems.Add(a.Hyresobjekt.Adress.Adress)
                                lvi.SubItems.Add(a.Hyresobjekt.Adress.Postnr)
                                lvi.SubItems.Add(a.Hyresobjekt.Adress.Ort)
                            End If
                        End If
                    Next
                End If
                lvi.SubItems.Add(s.epost)
            Next
        ElseIf pan Is Panel_Brev2 Then
            ButtonX5.Visible = True
            Panel_Brev2.Visible = True
            Label33.Text = "Granska och ändra brevmallen"
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            MenuItem1.Visible = False
            ' MenuItem1 is offered only when brf is set.
            If progsetting.brf Then
                MenuItem1.Visible = True
            End If
        ElseIf pan Is Panel_Brev3 Then
            ButtonX5.Visible = True
            Panel_Brev3.Visible = True
            Label33.Text = "Välj hyresgäster som skall erhålla brevet"
            Button_Nästa.ImageIndex = 3
            ToolTip1.SetToolTip(Button_Nästa, "Skapa/Spara och skriv ut brev")
            ' Recipients come from ListView8 when brevhgcoll exists, otherwise from TreeView2.
            If brevhgcoll Is Nothing Then
                ListView8.Visible = False
                TreeView2.Visible = True
            Else
                ListView8.Visible = True
                TreeView2.Visible = False
            End If
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
        ElseIf pan Is Panel_Brev4 Then
            ButtonX5.Visible = True
            Panel_Brev4.Visible = True
            Label33.Text = "Utfall"
            ' The outcome step is final: both navigation buttons are disabled.
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
        ElseIf pan Is Panel_Dröj Then
            Panel_Dröj.Visible = True
            PictureBox1.Visible = False
            PictureBox12.Visible = True
            Me.Text = "Dröjsmålsdebitering"
            Label1.Text = "Dröjsmålsdebitering"
            Label33.Text = ""
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf pan Is Panel_Dröj1 Then
            Panel_Dröj1.Visible = True
            ' The calculation runs only while ListView3 is empty, so going back and forth keeps
            ' the existing result.
            If ListView3.Items.Count = 0 Then VisaDröjsmålsdebitering()
            PictureBox1.Visible = False
            Label1.Text = "Dröjsmålsdebitering"
            Label33.Text = "Granska och godkänn utfallet."
            ToolTip1.SetToolTip(Button_Nästa, "Spara dröjsmålsdebiteringen")
            Button_Nästa.ImageIndex = 2
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            Me.AcceptButton = Button_Nästa
        ElseIf pan Is Panel_Inb Then
            pan.Visible = True
            Label1.Text = "Inbetalningar"
            Label33.Text = ""
            PictureBox1.Visible = False
            PictureBox12.Visible = False
            PictureBox13.Visible = True
            ' Both helpers fill this welcome panel's choices each time it opens.
            VisaBGPG()
            VisaPeriod()
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        ElseIf pan Is Panel_Inb1 Then
            pan.Visible = True
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
            ' The notices are read while this step shows, then the search step follows.
            pan.Refresh()
            LäsInbetalningsavier()
            VisaInbetalningsavier()
            CurrentPanel = Panel_Inb2
        ElseIf pan Is Panel_Inb2 Then
            pan.Visible = True
            Label1.Text = "Inbetalningar"
            Label33.Text = "Ange sökkriterier för avier som skall betalas."
            PictureBox1.Visible = False
            PictureBox12.Visible = False
            PictureBox13.Visible = True
            Button_Tillbaka.Enabled = False
            ' Tillbaka here depends on StartPanel being Panel_Avi, not Panel_Inb.
            If StartPanel Is Panel_Avi Then Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            SättTabIndex(pan)
        ElseIf pan Is Panel_Inb3 Then
            pan.Visible = True
            Label1.Text = "Inbetalningar"
            Label33.Text = "Ange datum för inbetalningarna."
            PictureBox13.Visible = True
            Button_Tillbaka.Enabled = True
            ToolTip1.SetToolTip(Button_Nästa, "Spara inbetalningar för godkännande")
            Button_Nästa.Enabled = True
            ' Sets the tab order for this panel's date fields.
            SättTabIndex(pan)
        End If
    End Sub

End Class
