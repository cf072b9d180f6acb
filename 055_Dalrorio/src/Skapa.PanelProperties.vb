' Drives a multi-step wizard form. LoadPanelProperties receives the panel to show, hides all the
' step panels it knows, then sets the heading, the Back/Next buttons, the tooltips and the chosen
' panel's controls before making that panel visible. The branches serve several wizards that share
' the same Back/Next buttons: letter templates, an accounting integration, web fault-report export
' and import, equipment linking, mobile export, vacancy matching, queue handling, and creation of
' owners, properties, rental objects, tenants and contracts. State is shared through form fields
' such as StartPanel, FirstCreation, loho, lohg, AktivtAvtal, avt_ho and avt_hg, and through
' DalrorioMDI.progsetting. Many lists are filled through ADODB recordsets on DalrorioMDI.connobj
' only while they are empty, so they load once per form instance and keep their contents when the
' user returns. Contract steps depend on earlier steps having set AktivtAvtal, avt_ho and the
' tenant collection.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.IO
Imports ADODB
Imports System.Data.OleDb
Imports System.Net.Mail
Imports VB = Microsoft.VisualBasic
Imports GrapeCity.ActiveReports.Export.Pdf
Imports Aspose.Words
Imports Aspose.Words.Settings
Imports GrapeCity.ActiveReports


Partial Public Class Skapa
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shows one wizard step. pan is compared by reference against each known panel, and only the
    ''' matching branch sets captions, navigation buttons and data for that step; a panel that
    ''' matches no branch stays hidden after the reset below. Each branch decides whether Back and
    ''' Next start enabled, so handlers elsewhere must enable Next once the step's input is
    ''' complete.
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        Dim st As Font
        ' Label69's font is captured before anything changes, so the owner branch can give Label70
        ' this font again when that panel is shown.
        st = Label69.Font

        ' ButtonX5 starts hidden, and only the creation branches show it again.
        ButtonX5.Visible = False

        ' Next gets default values here: arrow image 0 and a "next page" tooltip. Final steps
        ' override these with image 2 and a save tooltip, so resetting them keeps a save look from
        ' carrying over into an ordinary step.
        ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")
        Button_Nästa.ImageIndex = 0
        ' Every step panel is moved to the top of the form, so the shown panel fills the same area
        ' wherever it sits in the designer.
        pan.Top = 0

        ' Both navigation buttons are made visible again because the rental-object branch hides
        ' them when LokalUppdelning is set.
        Button_Tillbaka.Visible = True
        Button_Nästa.Visible = True

        ' All step panels are hidden first, so only the chosen one is visible once its branch sets
        ' pan.Visible. A new step panel has to be added to this list, or it can stay on screen
        ' when the wizard moves on.
        Panel_VismaAdm.Visible = False
        Panel_Vismaadm1.Visible = False
        Panel_tf.Visible = False
        Panel_tf1.Visible = False
        Panel_tf2.Visible = False
        Panel_tf3.Visible = False
        Panel_Brev.Visible = False
        Panel_Brev1.Visible = False
        Panel_Brev2.Visible = False
        Panel_LO.Visible = False
        Panel_LO1.Visible = False
        Panel_LO2.Visible = False
        Panel_KÖ.Visible = False
        Panel_KÖ1.Visible = False
        Panel_KÖ2.Visible = False
        Panel_KÖ3.Visible = False
        Panel_mob.Visible = False
        Panel_mob2.Visible = False
        Panel_mob3.Visible = False
        Panel_mob4.Visible = False
        Panel_Exp.Visible = False
        Panel_Exp0.Visible = False
        Panel_Exp1.Visible = False
        Panel_Exp2.Visible = False
        Panel_Imp1.Visible = False
        Panel_Owner.Visible = False
        Panel_HO.Visible = False
        Panel_HG.Visible = False
        Panel_Fast.Visible = False
        Panel_Avt.Visible = False
        Panel_Avt1.Visible = False
        Panel_Avt2.Visible = False
        Panel_Avt3.Visible = False
        Panel_Avt4.Visible = False
        Panel_Avt5.Visible = False
        Panel_Avi2.Visible = False
        Panel_upplåtelse.Visible = False

        ' Entry page of the web fault-report wizard. Both navigation buttons are disabled here.
        If pan Is Panel_Exp Then
            Label1.Text = "Webbfelanmälan"
            Label33.Text = ""
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
            pan.Visible = True
        ElseIf pan Is Panel_Brev Then
            ' Letter-template step: Next shows the finishing image. Back is disabled only when the
            ' wizard began on this panel (StartPanel).
            Button_Nästa.ImageIndex = 2
            If StartPanel Is pan Then Button_Tillbaka.Enabled = False
            ' The template list is read from disk only while it is empty, so files added to the
            ' folder later do not appear until the form is created again.
            If ListView18.Items.Count = 0 Then
                ListView18.Items.Clear()

                ' Every file in the Mallar subfolder of the configured database path is listed by
                ' name, with its FileInfo kept in Tag. GetFiles throws if that folder does not
                ' exist.
                Dim List As String() = System.IO.Directory.GetFiles(DalrorioMDI.progsetting.databaspath + "Mallar\", "*.*")
                Dim fil As FileInfo
                Dim Lvi2 As ListViewItem
                For Each Filer As String In List
                    fil = New FileInfo(Filer)
                    Lvi2 = ListView18.Items.Add(fil.Name)
                    Lvi2.Tag = fil
                Next

            End If
            ' Next is available only when at least one template was found.
            If ListView18.Items.Count = 0 Then
                Button_Nästa.Enabled = False
            Else
                Button_Nästa.Enabled = True
            End If
            pan.Visible = True
        ElseIf pan Is Panel_Brev1 Then
            Button_Nästa.ImageIndex = 2
            Button_Nästa.Enabled = True
            ' The text box is filled from the owner of loho's property, so loho, its Fastighet and
            ' that property's Ägare must all be set before this step.
            RichTextBox1.Text = loho.Fastighet.Ägare.eposterbjudande
            pan.Visible = True


        ElseIf pan Is Panel_VismaAdm Then
            ' First page of the accounting integration; Back is disabled because no page comes
            ' before it.
            Label1.Text = "Visma Administration"
            Label33.Text = "Integration - Visma Administration"
            Label33.Visible = True

            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            pan.Visible = True
        ElseIf pan Is Panel_Vismaadm1 Then
            Label1.Text = "Visma Administration"
            Label33.Text = "Integration - Visma Administration"
            ' Next is disabled on entry, and the two display routines run in this order after the
            ' panel becomes visible.
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            pan.Visible = True
            VisaFöretag()
            VisaVismaFöretag()

        ElseIf pan Is Panel_Exp0 Then
            ' Entry page of the fault-report export; Back is disabled on this first export page.
            Label1.Text = "Webbfelanmälan"
            Label33.Text = "Export - webbfelanmälan"
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            pan.Visible = True
        ElseIf pan Is Panel_Exp1 Then
            Label1.Text = "Webbfelanmälan"
            Label33.Visible = True
            Label33.Text = "Välj hyresobjekt för export."
            ' Next starts disabled and is enabled below only when a top-level node of TreeView1 is
            ' checked. Child nodes are not inspected, so a checked child on its own leaves Next
            ' disabled.
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            pan.Visible = True

            Dim nod As TreeNode
            For Each nod In TreeView1.Nodes
                If nod.Checked = True Then
                    Button_Nästa.Enabled = True
                    Exit For
                End If
            Next


        ElseIf pan Is Panel_Exp2 Then
            ' The web database value from the settings is copied into TextBox9 on every visit.
            ' Next is enabled only when the trimmed text is not empty, so "   " leaves it
            ' disabled.
            TextBox9.Text = DalrorioMDI.progsetting.webbdatabas
            Label1.Text = "Webbfelanmälan"
            Label33.Visible = True
            Label33.Text = "Skicka exportfil till webbfelanmälan."
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            pan.Visible = True

            If TextBox9.Text.Trim <> "" Then Button_Nästa.Enabled = True
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara och skicka filen")

        ElseIf pan Is Panel_tf Then
            ' Entry page of the equipment-linking wizard.
            Label1.Text = "Koppla utrustning"
            Label33.Text = ""
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            pan.Visible = True
        ElseIf pan Is Panel_tf1 Then
            ' The selection combo is filled only once; later visits keep its existing items.
            If ComboBox10.Items.Count = 0 Then
                FyllSelekteringsBox()
            End If

            Label1.Text = "Koppla utrustning"
            Label33.Text = "Välj sätt att koppla"
            Button_Tillbaka.Enabled = True
            ' Back is disabled when the wizard was started directly on this panel.
            If StartPanel Is pan Then Button_Tillbaka.Enabled = False

            Button_Nästa.Enabled = False
            pan.Visible = True
        ElseIf pan Is Panel_tf2 Then
            Dim strSQL As String = ""
            Label1.Text = "Koppla utrustning"
            Label33.Text = "Koppla okopplad utrustning i alla objekt till ett visst rum."
            ' Room types are listed once, all unchecked, with each room object in Tag so a checked
            ' item can be mapped back to its room.
            If ListView15.Items.Count = 0 Then
                Dim rum As cl_teknik.rum
                Dim lvi As ListViewItem
                For Each rum In DalrorioMDI.Database_rumstyper
                    lvi = ListView15.Items.Add(rum.Namn)
                    lvi.Checked = False
                    lvi.Tag = rum
                Next
            End If
            If ListView14.Items.Count = 0 Then
                Dim harexelresultat As Boolean = False
                Dim rs2 As ADODB.Recordset


                ' The query finds equipment that belongs to an existing rental object (inner join)
                ' but has no room (Rum-ID = 0). Rum-ID is fixed at 0 and the rows are grouped on
                ' equipment and room, so each equipment ID gives one row however many objects hold
                ' it.
                strSQL = "SELECT Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID]"
                strSQL = strSQL & " FROM Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                strSQL = strSQL & " WHERE (((Hyresobjekt.[HyresObjekt-ID]) Is Not Null))"
                strSQL = strSQL & " GROUP BY Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID]"
                strSQL = strSQL & " HAVING (((Hyresobjektsutrustning.[Utrustning-ID])>0) AND ((Hyresobjektsutrustning.[Rum-ID])=0));"

                rs2 = New ADODB.Recordset
                rs2.Open(strSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                Dim obj As cl_teknik.utrustning
                Dim lvi As ListViewItem
                While rs2.EOF = False
                    ' Each equipment ID is resolved through the in-memory Database_Utrustning
                    ' collection. The object's name is listed, with the object itself in Tag.
                    obj = DalrorioMDI.Database_Utrustning.GetObjektFromID(rs2.Fields("Utrustning-ID").Value)
                    lvi = ListView14.Items.Add(obj.Namn)
                    lvi.Checked = False
                    lvi.Tag = obj

                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

            End If

            kollatf()
            Button_Tillbaka.Enabled = True
            If StartPanel Is pan Then Button_Tillbaka.Enabled = False
            ' Next is switched off after kollatf has run, so this step always opens with Next
            ' disabled.
            Button_Nästa.Enabled = False
            pan.Visible = True
        ElseIf pan Is Panel_tf3 Then

            Dim strSQL As String = ""
            Dim harexelresultat As Boolean = False

            Label1.Text = "Koppla utrustning"
            ' Linking one object at a time: Button39 starts disabled on every visit.
            Label33.Text = "Koppla utrustning i ett objekt i taget."
            Button39.Enabled = False
            If ListView17.Items.Count = 0 Then
                ' Equipment rows without a room are read, and their rental objects are listed,
                ' each object only once.
                strSQL = "SELECT * FROM Hyresobjektsutrustning WHERE [Utrustning-ID] > 0 AND [Rum-ID] = 0;"
                Dim rs As ADODB.Recordset = New ADODB.Recordset
                rs.Open(strSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Dim finns As Boolean
                Dim lvi As ListViewItem
                Dim hobj As cl_skapa.hyresobjekt

                ' For each row the rental object is looked up in memory. IDs that return Nothing
                ' are skipped, and a linear scan of ListView17 prevents duplicates: three unlinked
                ' items in the same object add a single entry.
                While rs.EOF = False
                    finns = False
                    hobj = DalrorioMDI.Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                    If Not hobj Is Nothing Then
                        For Each lvi In ListView17.Items
                            If CType(lvi.Tag, cl_skapa.hyresobjekt).HyresobjektID = hobj.HyresobjektID Then
                                finns = True
                                Exit For
                            End If
                        Next
                        If finns = False Then
                            lvi = ListView17.Items.Add(hobj.Namn)
                            lvi.Tag = hobj
                        End If

                    End If
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If
            Button_Tillbaka.Enabled = True
            If StartPanel Is pan Then Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
            pan.Visible = True

        ElseIf pan Is Panel_mob Then
            ' Mobile export entry: the form's own caption changes as well as the heading.
            Text = "dinafastigheter - Mobil"
            Label1.Text = "dinafastigheter - Mobil"
            Label33.Text = ""
            Button34.Enabled = False
            Button29.Enabled = False
            ' Both action buttons need complete credentials: a customer id other than 0 and a
            ' non-empty username and password. And evaluates all three conditions.
            If DalrorioMDI.progsetting.mobilinfo_kundid <> 0 And DalrorioMDI.progsetting.mobilinfo_användarnamn <> "" And DalrorioMDI.progsetting.mobilinfo_lösenord <> "" Then
                Button34.Enabled = True
                Button29.Enabled = True
            End If
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
            pan.Visible = True
        ElseIf pan Is Panel_mob2 Then
            Text = "dinafastigheter - Mobil"
            Label1.Text = "dinafastigheter - Mobil"
            Label33.Text = "Välj hyresobjekt för export."
            Button_Tillbaka.Enabled = True
            ' Next is enabled at once and acts as save, which its image 2 and tooltip show.
            Button_Nästa.Enabled = True
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara objekt som skall exporteras")
            pan.Visible = True
        ElseIf pan Is Panel_mob3 Then
            Button35.Enabled = False
            ' Fetching needs the same complete credentials as the mobile entry page.
            If DalrorioMDI.progsetting.mobilinfo_kundid <> 0 And DalrorioMDI.progsetting.mobilinfo_användarnamn <> "" And DalrorioMDI.progsetting.mobilinfo_lösenord <> "" Then
                Button35.Enabled = True
            End If

            Label1.Text = "dinafastigheter - Mobil"
            Label33.Visible = True
            Label33.Text = "Hämta information."
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara information")
            pan.Visible = True
        ElseIf pan Is Panel_mob4 Then
            ' Settings page: tab order runs customer id, username, password, then Button42. The
            ' fields are refilled from the settings on every visit, so edits that were not saved
            ' are discarded.
            pan.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.ImageIndex = 2
            TextBox18.TabIndex = 0
            TextBox20.TabIndex = 1
            TextBox19.TabIndex = 2
            Button42.TabIndex = 3
            CheckBox43.Checked = DalrorioMDI.progsetting.publiceraalltid

            ' A customer id of 0 shows as "0" in the text box.
            TextBox18.Text = CStr(DalrorioMDI.progsetting.mobilinfo_kundid)
            TextBox20.Text = DalrorioMDI.progsetting.mobilinfo_användarnamn
            TextBox19.Text = DalrorioMDI.progsetting.mobilinfo_lösenord
            ' RadioButton1 and Button42 are reset first and switched on only when
            ' mobilinfo_förvaltare is True.
            RadioButton1.Checked = False
            Button42.Enabled = False
            TextBox18.Focus()
            If DalrorioMDI.progsetting.mobilinfo_förvaltare = True Then
                RadioButton1.Checked = True
                Button42.Enabled = True
            End If
            ToolTip1.SetToolTip(Button_Nästa, "Spara inställningar")
        ElseIf pan Is Panel_LO Then
            ' Vacancy matching entry. Next needs a selected object in ListView8 and otherwise
            ' stays disabled.
            Label1.Text = "Lediga objekt"
            Text = "Lediga objekt"
            Label33.Text = "Välj hyresobjekt att matcha sökande mot"
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            pan.Visible = True

            Button_Nästa.Enabled = False

            If ListView8.SelectedItems.Count > 0 Then
                Button_Nästa.Enabled = True
                ToolTip1.SetToolTip(Button_Nästa, "Visa sökande med passande önskemål")
            End If


        ElseIf pan Is Panel_LO1 Then
            Label1.Text = "Lediga objekt"
            Label33.Text = "Sökande med matchande önskemål"
            Label33.Visible = True
            Button_Tillbaka.Enabled = True
            pan.Visible = True
            ToolTip1.SetToolTip(Button_Nästa, "Gå vidare med sökande")
            Button_Nästa.Enabled = True
        ElseIf pan Is Panel_LO2 Then
            Label1.Text = "Lediga objekt"
            Label33.Text = ""
            Label33.Visible = True
            ' lohg holds the chosen applicants and loho the vacant object. lohg(0) is read below,
            ' so at least one applicant must be chosen before this step.
            Label104.Text = "Ni har valt " & lohg.Count & " sökande."
            Button22.Enabled = True
            Label105.Enabled = True
            Label106.Enabled = True
            Label107.Enabled = True
            ' The same "name, type" caption of loho is written to four labels.
            Label106.Text = loho.Namn & ", " & loho.Typ.Namn
            Label109.Text = loho.Namn & ", " & loho.Typ.Namn
            Label112.Text = loho.Namn & ", " & loho.Typ.Namn
            Label193.Text = loho.Namn & ", " & loho.Typ.Namn
            Label107.Text = "Hyresgäst: " & lohg(0).Namn & ", " & lohg(0).Personnummer
            Label108.Text = "Hyresgäst(er): "
            Label111.Text = "Hyresgäst(er): "
            Label189.Text = "Hyresgäst(er): "
            Dim pgr As cl_skapa.hyresgäst

            ' Names are appended with ", " and the last two characters are cut off afterwards.
            ' Applicants A and B give "Hyresgäst(er): A, B, ", which becomes "Hyresgäst(er): A,
            ' B".
            For Each pgr In lohg
                Label108.Text = Label108.Text & pgr.Namn & ", "
                Label111.Text = Label111.Text & pgr.Namn & ", "
                Label189.Text = Label189.Text & pgr.Namn & ", "
            Next
            ' Button22 and its labels are disabled when more than one applicant is chosen, since
            ' Label107 shows only the first applicant.
            If lohg.Count > 1 Then
                Button22.Enabled = False
                Label105.Enabled = False
                Label106.Enabled = False
                Label107.Enabled = False
            End If
            Label108.Text = Label108.Text.Substring(0, Label108.Text.Length - 2)
            Label111.Text = Label111.Text.Substring(0, Label111.Text.Length - 2)
            Label189.Text = Label189.Text.Substring(0, Label189.Text.Length - 2)
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            pan.Visible = True
            ToolTip1.SetToolTip(Button_Nästa, "")
        ElseIf pan Is Panel_KÖ Then
            ' Queue handling entry. Buttons that depend on a selection start disabled and are
            ' enabled below if an applicant row is already selected.
            Text = "Köhantering"
            Label1.Text = "Köhantering"
            Label33.Text = "Sökande"
            Label33.Visible = True
            Button_Tillbaka.Enabled = False
            pan.Visible = True
            Button19.Enabled = False
            Button25.Enabled = False
            Button_Nästa.Enabled = False


            ' In the default layout Label125 and MaxBox3 sit at the left edge with MaxBox3 312
            ' wide, and Label164 and ComboBox5 are hidden.
            Label125.Left = 8
            MaxBox3.Left = 8
            MaxBox3.Width = 312
            Label164.Visible = False
            ComboBox5.Visible = False

            ' For one configured company name, the field moves to Left 172 with width 148. Its
            ' right edge stays the same (8 + 312 = 172 + 148 = 320), which frees room for Label164
            ' and ComboBox5, and column 3 of the applicant list is renamed.
            If DalrorioMDI.progsetting.company = "Lindviks Kyrkogemenskap" Then
                Label140.Text = "Kö:"
                Label125.Left = 172
                MaxBox3.Left = 172
                MaxBox3.Width = 148
                Label164.Visible = True
                ComboBox5.Visible = True
                sökande.Columns(3).Text = "Prioritering"
            End If


            ' The applicant categories are shown before the selection check below.
            VisaSökKategorier(Nothing, 0)
            If sökande.SelectedItems.Count > 0 Then
                Button19.Enabled = True
                Button25.Enabled = True
                Button_Nästa.Enabled = True
                ToolTip1.SetToolTip(Button_Nästa, "Sök/Visa passande objekt")
            End If
        ElseIf pan Is Panel_KÖ1 Then
            ' Only one of the two wish lists is shown: ListView16 when intresseportal is on,
            ' ListView6 otherwise.
            ListView6.Visible = False
            ListView16.Visible = False
            If DalrorioMDI.progsetting.intresseportal = True Then
                ' Columns for the portal list are built only while it has none. Fields with Synlig
                ' = -1 are read in Gruppering and Sortering order into fältarr, then an "Inlagd"
                ' column and one 60-pixel column per field are added.
                If ListView16.Columns.Count = 0 Then
                    Dim strSQL As String = ""
                    Dim lvikh As ColumnHeader
                    ' fältarr is replaced here. ifält is a form field reused as the loop variable,
                    ' so both keep the last loaded values afterwards.
                    fältarr = New ArrayList
                    strSQL = "SELECT * FROM Intressefält WHERE Synlig = -1 ORDER BY Gruppering, Sortering;"
                    Dim rs As ADODB.Recordset = New ADODB.Recordset
                    rs.Open(strSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs.EOF = False
                        ifält = New cl_skapa.intressefält
                        ifält.id = rs.Fields("Fält-ID").Value
                        ifält.label = rs.Fields("Label").Value
                        ifält.grupp = rs.Fields("Gruppering").Value
                        ifält.sort = rs.Fields("Sortering").Value
                        ifält.typ = rs.Fields("Typ").Value
                        ifält.ddval = rs.Fields("DDVal").Value
                        ifält.krav = rs.Fields("Visa").Value
                        fältarr.Add(ifält)
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing

                    lvikh = ListView16.Columns.Add("Inlagd")
                    lvikh.Width = 60

                    For Each ifält In fältarr
                        lvikh = ListView16.Columns.Add(ifält.label)
                        lvikh.Width = 60
                    Next
                End If
                ListView16.Visible = True
            Else
                ListView6.Visible = True
            End If

            ' Both lists are emptied on every visit; wishes are shown again below only when
            ' önskemålhgster is set.
            ListView6.Items.Clear()
            ListView16.Items.Clear()
            pan.Visible = True

            Label1.Text = "Köhantering"
            Label33.Text = "Önskemål"
            Label33.Visible = True

            Button_Tillbaka.Enabled = True

            ToolTip1.SetToolTip(Button_Nästa, "Sök/Visa passande objekt")

            Button_Nästa.Enabled = False
            If Not önskemålhgster Is Nothing Then
                Label91.Text = "Önskemål:"
                Visaönskemålen(önskemålhgster, "")
            End If
            ' Adding a wish is allowed only when önskemålhg, a specific applicant, is set.
            Panel_KÖ_Läggtillönskemål.Enabled = Not önskemålhg Is Nothing
        ElseIf pan Is Panel_KÖ2 Then

            Label33.Text = "Resultat av sökning"
            Label33.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            ' önskemålhg is dereferenced here, so this step must only be reached after an
            ' applicant has been chosen.
            Label91.Text = "Önskemål för " & önskemålhg.Namn & ":"

            pan.Visible = True

            Visaresultat(önskemålhg)


        ElseIf pan Is Panel_KÖ3 Then
            Label1.Text = "Köhantering"
            Label33.Text = ""
            Label33.Visible = True

            ' Captions are built the same way as in the vacancy summary, from loho and lohg; lohg
            ' must hold at least one tenant.
            Label121.Text = loho.Namn & ", " & loho.Typ.Namn
            Label118.Text = loho.Namn & ", " & loho.Typ.Namn
            Label115.Text = loho.Namn & ", " & loho.Typ.Namn
            Label202.Text = loho.Namn & ", " & loho.Typ.Namn
            Label120.Text = "Hyresgäst: " & lohg(0).Namn & ", " & lohg(0).Personnummer
            Label117.Text = "Hyresgäst(er): "
            Label114.Text = "Hyresgäst(er): "
            Label201.Text = "Hyresgäst(er): "
            Dim pgr As cl_skapa.hyresgäst

            For Each pgr In lohg
                Label117.Text = Label117.Text & pgr.Namn & ", "
                Label114.Text = Label114.Text & pgr.Namn & ", "
                Label201.Text = Label201.Text & pgr.Namn & ", "
            Next
            Label117.Text = Label117.Text.Substring(0, Label117.Text.Length - 2)
            Label114.Text = Label114.Text.Substring(0, Label114.Text.Length - 2)
            Label201.Text = Label201.Text.Substring(0, Label201.Text.Length - 2)
            ' The contract options start disabled. They are enabled only when kontraktslösning is
            ' set and its namn equals one specific value; a Nothing setting leaves them disabled.
            Label117.Enabled = False
            Label118.Enabled = False
            Label119.Enabled = False
            Button20.Enabled = False

            If Not DalrorioMDI.progsetting.kontraktslösning Is Nothing Then
                If DalrorioMDI.progsetting.kontraktslösning.namn = "Dokumera" Then
                    Label117.Enabled = True
                    Label118.Enabled = True
                    Label119.Enabled = True
                    Button20.Enabled = True
                End If
            End If
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            pan.Visible = True
            ToolTip1.SetToolTip(Button_Nästa, "")

        ElseIf pan Is Panel_Imp1 Then
            ' Import page: the web database value is copied in, and both Next and Button14 need it
            ' to be non-blank.
            TextBox10.Text = DalrorioMDI.progsetting.webbdatabas

            Label1.Text = "Webbfelanmälan"
            Label33.Visible = True
            Label33.Text = "Hämta fil från webbfelanmälan."
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = False
            Button14.Enabled = False

            If TextBox10.Text.Trim <> "" Then
                Button_Nästa.Enabled = True
                Button14.Enabled = True
            End If
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara nya felanmälningar")
            pan.Visible = True
        ElseIf pan Is Panel_Owner Then
            ' Owner creation: Label70 is hidden and given the font saved from Label69 at the
            ' start.
            ButtonX5.Visible = True
            PictureBox1.Image = ImageList2.Images(7)
            Label1.Text = "Skapa Fastighetsägare"
            Label33.Visible = False
            Label70.Visible = False
            Label70.Font = st
            Owner_Bolag.Visible = False
            Label68.Visible = False
            MaxBox7.Visible = False

            ' The e-invoice fields are shown only when efaktura is on.
            If DalrorioMDI.progsetting.efaktura Then
                Label68.Visible = True
                MaxBox7.Visible = True
            End If

            CheckBox8.Visible = False
            CheckBox18.Visible = False
            ' With brf on, the two check boxes appear with CheckBox18 disabled, together with
            ' Label146 and MaxBox6.
            If DalrorioMDI.progsetting.brf Then
                CheckBox8.Visible = True
                CheckBox18.Visible = True
                CheckBox18.Enabled = False
                Label146.Visible = True
                MaxBox6.Visible = True
            End If

            Button6.Enabled = True
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
            ' Button6 becomes the form's AcceptButton, so Enter triggers it on this page while
            ' Next stays disabled.
            AcceptButton = Button6
            Button_Stäng.Visible = True
            pan.Visible = True
            ' The close button is hidden during first creation.
            If FirstCreation Then Button_Stäng.Visible = False
            ' Tab order is set after the panel's visibility and fields are configured.
            SättTabIndex(pan)
        ElseIf pan Is Panel_Fast Then
            ButtonX5.Visible = True
            PictureBox1.Image = ImageList2.Images(2)
            Label1.Text = "Skapa fastighet"
            Label33.Visible = False
            ' Above step version 1, Label71 and Kst follow the kst setting and four more fields
            ' are shown. Otherwise the row is compacted as below.
            If DalrorioMDI.Stegversion > 1 Then
                Label71.Visible = DalrorioMDI.progsetting.kst
                Kst.Visible = DalrorioMDI.progsetting.kst
                Label129.Visible = True
                MaxBox4.Visible = True
                Label130.Visible = True
                MaxBox5.Visible = True

            Else
                Label71.Visible = DalrorioMDI.progsetting.kst
                Kst.Visible = DalrorioMDI.progsetting.kst
                If DalrorioMDI.progsetting.kst Then
                    ' In the compacted row, ComboTree1 and Label139 start Label71.Width + 6 pixels
                    ' right of Kst.Left when Kst is visible, and at Kst.Left otherwise. Button27
                    ' sits 8 pixels right of ComboTree1: with Kst.Left 100, Label71 width 50 and
                    ' ComboTree1 width 200, ComboTree1 is at 156 and Button27 at 364.
                    ComboTree1.Left = Kst.Left + Label71.Width + 6
                    Label139.Left = Kst.Left + Label71.Width + 6
                Else
                    ComboTree1.Left = Kst.Left
                    Label139.Left = Kst.Left
                End If
                Button27.Left = ComboTree1.Left + ComboTree1.Width + 8
            End If
            Label199.Visible = False
            ComboBox11.Visible = False
            If DalrorioMDI.progsetting.hartf Then
                ' The responsible-person combo is built only when it is empty and the step version
                ' is above 1. The form grows by 26 pixels and Button3 and Label16 move down 26.
                ' The combo is filled straight away, so this growth happens only once per form.
                If ComboBox11.Items.Count = 0 And DalrorioMDI.progsetting.stegversion > 1 Then
                    Label199.Visible = True
                    ComboBox11.Visible = True
                    Me.Height = Me.Height + 26
                    Button3.Top = Button3.Top + 26
                    Label16.Top = Label16.Top + 26
                    Dim ansvar As cl_skapa.ansvarig

                    ansvar = Nothing
                    ansvar = New cl_skapa.ansvarig
                    ansvar.användare = Nothing
                    ansvar.extern = Nothing
                    ' Entries are ansvarig objects: "[INGEN]" first, then "[Användare]" and one
                    ' entry per user if there are any, then "[Externa kontakter]" and one per
                    ' external contact. The placeholder and header entries hold neither a user nor
                    ' an external contact and differ only by namn.
                    ansvar.namn = "[INGEN]"
                    ComboBox11.Items.Add(ansvar)

                    If Not DalrorioMDI.Database_Usercol Is Nothing Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ansvar = New cl_skapa.ansvarig
                            ansvar.användare = Nothing
                            ansvar.extern = Nothing
                            ansvar.namn = "[Användare]"
                            ComboBox11.Items.Add(ansvar)
                            For Each usr As cl_skapa.user In DalrorioMDI.Database_Usercol
                                ansvar = New cl_skapa.ansvarig
                                ansvar.användare = usr
                                ComboBox11.Items.Add(ansvar)
                            Next

                        End If
                    End If
                    If Not DalrorioMDI.Database_extkontcoll Is Nothing Then
                        If DalrorioMDI.Database_extkontcoll.Count > 0 Then
                            ansvar = New cl_skapa.ansvarig
                            ansvar.användare = Nothing
                            ansvar.extern = Nothing
                            ansvar.namn = "[Externa kontakter]"
                            ComboBox11.Items.Add(ansvar)
                            For Each Extk As cl_skapa.extkontakt In DalrorioMDI.Database_extkontcoll
                                ansvar = New cl_skapa.ansvarig
                                ansvar.extern = Extk
                                ComboBox11.Items.Add(ansvar)
                            Next

                        End If
                    End If

                End If

            End If

            Button_Tillbaka.Enabled = False
            Button_Stäng.Visible = True
            If FirstCreation Then Button_Stäng.Visible = False
            ' Back is allowed only when the wizard began on the owner panel, an owner is active
            ' and this is not first creation.
            If StartPanel Is Panel_Owner And Not AktivÄgare Is Nothing And FirstCreation = False Then Button_Tillbaka.Enabled = True

            Button3.Enabled = True
            Button_Nästa.Enabled = False
            ' The area and owner lists are redrawn on every visit, with the active owner passed to
            ' VisaÄgare.
            AcceptButton = Button3
            visaområden1(Nothing)
            visaområden2(Nothing)
            VisaÄgare(AktivÄgare)
            pan.Visible = True
            SättTabIndex(pan)
            ' When ComboBox2 already has a selection, focus moves to MaxBox1.
            If Not ComboBox2.SelectedItem Is Nothing Then MaxBox1.Focus()

        ElseIf pan Is Panel_HO Then
            ButtonX5.Visible = True
            PictureBox1.Image = ImageList2.Images(6)
            ' The brf setting changes only the heading wording.
            If DalrorioMDI.progsetting.brf Then
                Label1.Text = "Skapa Objekt"
            Else
                Label1.Text = "Skapa Hyresobjekt"
            End If
            Label33.Visible = False
            Button_Tillbaka.Enabled = False
            Button_Stäng.Visible = True
            If FirstCreation Then Button_Stäng.Visible = False
            ' Back is available when the wizard began on the property or owner panel, a property
            ' is active and this is not first creation.
            If (StartPanel Is Panel_Fast Or StartPanel Is Panel_Owner) And Not AktivFastighet Is Nothing And FirstCreation = False Then Button_Tillbaka.Enabled = True
            Label142.Visible = False
            TextBox12.Visible = False
            Label147.Visible = False
            TextBox11.Visible = False
            CheckBox10.Visible = False
            ' CheckBox7 is cleared and hidden, then checked and shown only when harmobilaenheter
            ' is True.
            CheckBox7.Checked = False
            CheckBox7.Visible = False
            If DalrorioMDI.progsetting.harmobilaenheter = True Then
                CheckBox7.Checked = True
                CheckBox7.Visible = True
            End If

            ' Step version 1 hides the date field; LokalUppdelning below hides it as well.
            If DalrorioMDI.progsetting.stegversion = 1 Then
                Label195.Visible = False
                DateTimePicker3.Visible = False
            End If

            If DalrorioMDI.progsetting.brf Then
                Label142.Visible = True
                TextBox12.Visible = True
                Label147.Visible = True
                TextBox11.Visible = True
                CheckBox10.Visible = True
            End If
            Button_Nästa.Enabled = False
            AcceptButton = Button4
            pan.Visible = True
            VisaAdresser(AktivFastighet)
            SättTabIndex(pan)
            ' With LokalUppdelning set, the navigation buttons, two labels and the date picker are
            ' hidden after the addresses are shown.
            If LokalUppdelning Then
                Label195.Visible = False
                DateTimePicker3.Visible = False
                Button_Nästa.Visible = False
                Button_Tillbaka.Visible = False
                Label15.Visible = False
                Label57.Visible = False
            End If
            TextBox1.Focus()
        ElseIf pan Is Panel_HG Then
            ButtonX5.Visible = True

            ' Optional tenant fields are hidden first and turned back on per setting below.
            CheckBox1.Visible = False
            CheckBox6.Checked = False
            CheckBox12.Visible = False
            CheckBox12.Checked = False
            Label123.Visible = False
            ComboBox4.Visible = False
            Label167.Visible = False
            ComboBox13.Visible = False
            Label171.Visible = False
            ComboBox14.Visible = False
            Label166.Visible = False
            ComboBox7.Visible = False

            ' The e-invoice setting shows the intermediary, bank and ComboBox14 rows. ComboBox14
            ' must already hold at least one item for SelectedIndex = 0.
            If DalrorioMDI.progsetting.efaktura Then
                Label173.Visible = True
                ComboBox15.Visible = True
                Label167.Visible = True
                ComboBox13.Visible = True
                Label171.Visible = True
                ComboBox14.Visible = True
                ComboBox14.SelectedIndex = 0
                ' Intermediaries are loaded once, sorted by name, after a "[Ingen]" string entry,
                ' so the combo holds a string followed by Intermediator objects.
                If ComboBox15.Items.Count = 0 Then
                    ComboBox15.Items.Add("[Ingen]")
                    Dim sSQL As String = ""
                    Dim rs As ADODB.Recordset = Nothing
                    Dim inter As cl_skapa.Intermediator = Nothing
                    sSQL = "SELECT * FROM Intermediator ORDER BY Namn"
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs.EOF = False
                        inter = New cl_skapa.Intermediator
                        inter.Namn = rs.Fields("Namn").Value
                        inter.kod = rs.Fields("Kod").Value
                        inter.id = rs.Fields("Inter-ID").Value
                        ComboBox15.Items.Add(inter)
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing


                End If

                ' Banks are loaded the same way from EBanker, keeping name, code, Bank-ID and the
                ' separate ID column.
                If ComboBox13.Items.Count = 0 Then
                    ComboBox13.Items.Add("[Ingen]")
                    Dim sSQL As String = ""
                    Dim rs As ADODB.Recordset = Nothing
                    Dim eb As cl_skapa.efakturabank = Nothing

                    sSQL = "SELECT * FROM EBanker ORDER BY Namn"
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs.EOF = False
                        eb = New cl_skapa.efakturabank
                        eb.Namn = rs.Fields("Namn").Value
                        eb.kod = rs.Fields("Kod").Value
                        eb.id = rs.Fields("Bank-ID").Value
                        eb.identitet = rs.Fields("ID").Value
                        ComboBox13.Items.Add(eb)
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing


                End If

            End If


            ' Two configured company names enable the counterpart combo. It is filled once with an
            ' "[Inget]" entry of id 0, followed by the counterpart collection when that exists.
            If DalrorioMDI.progsetting.company = "Granbacka Bostadsbolag" Or DalrorioMDI.progsetting.company = "Företaget AB" Then
                Label123.Visible = True
                If ComboBox4.Items.Count = 0 Then
                    Dim mp As cl_skapa.motpart
                    mp = New cl_skapa.motpart
                    mp.id = 0
                    mp.namn = "[Inget]"
                    ComboBox4.Items.Add(mp)
                    If Not DalrorioMDI.Database_motpartcoll Is Nothing Then
                        For Each mp In DalrorioMDI.Database_motpartcoll
                            ComboBox4.Items.Add(mp)
                        Next
                    End If
                End If
                ComboBox4.Visible = True
            End If
            ' Two company names show CheckBox12, which was unchecked above.
            If DalrorioMDI.progsetting.company = "Tallåsens Boendestiftelse" Or DalrorioMDI.progsetting.company = "Företaget AB" Then
                CheckBox12.Visible = True
            End If
            If DalrorioMDI.progsetting.stegversion > 1 Then
                Label166.Visible = True
                ComboBox7.Visible = True

                ' Distinct language names (GROUP BY Språknamn) are loaded once, in alphabetical
                ' order.
                If ComboBox7.Items.Count = 0 Then
                    Dim sSQL As String = ""
                    Dim rs As ADODB.Recordset = Nothing
                    sSQL = "SELECT Översättning.Språknamn FROM Översättning GROUP BY Översättning.Språknamn"
                    sSQL = sSQL & " ORDER BY Översättning.Språknamn;"
                    rs = New ADODB.Recordset

                    rs.Open(sSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs.EOF = False
                        ComboBox7.Items.Add(CStr(rs.Fields("Språknamn").Value))
                        rs.MoveNext()
                    End While

                    rs.Close()
                    rs = Nothing
                    If ComboBox7.Items.Count > 0 Then ComboBox7.SelectedText = "Svenska"
                End If
                ' CheckBox1 sits 22 pixels lower (242 instead of 220) when the language row is
                ' present.
                CheckBox1.Visible = True
                CheckBox1.Top = 242
            Else
                CheckBox1.Top = 220
            End If

            PictureBox1.Image = ImageList2.Images(4)
            If DalrorioMDI.progsetting.brf Then

                Label1.Text = "Skapa Boende"
            Else
                Label1.Text = "Skapa Hyresgäst"
            End If
            Label33.Visible = False

            Button_Tillbaka.Enabled = False
            ' Back is enabled when the wizard began on the owner, property or rental-object panel.
            If StartPanel Is Panel_Owner Or StartPanel Is Panel_Fast Or StartPanel Is Panel_HO Then
                Button_Tillbaka.Enabled = True
            End If
            Button_Nästa.Enabled = False
            AcceptButton = Button7
            ' The name handler is called directly with EventArgs.Empty, so whatever it updates
            ' reflects the current name before the user types anything.
            HG_Namn_TextChanged(HG_Namn, EventArgs.Empty)
            SättTabIndex(pan)

            pan.Visible = True
            HG_Namn.Focus()
        ElseIf pan Is Panel_Avt Then
            ' Contract wizard intro: the brf setting switches the wording between object/resident
            ' and rental object/tenant.
            pan.Visible = True
            PictureBox1.Image = ImageList2.Images(5)
            Label1.Text = "Skapa Avtal"
            Label33.Text = ""
            Button_Stäng.Visible = True
            Button_Tillbaka.Enabled = False
            Label33.Visible = True
            If DalrorioMDI.progsetting.brf Then
                Label61.Text = "Välj objekt som avtalet avser."
                Label60.Text = "Välj boende för avtalet/objektet."
            Else
                Label61.Text = "Välj hyresobjekt som avtalet avser."
                Label60.Text = "Välj hyresgäst och medboende för avtalet."
            End If

            SättTabIndex(pan)
        ElseIf pan Is Panel_Avt1 Then
            PictureBox1.Image = ImageList2.Images(5)
            Label1.Text = "Skapa Avtal"
            If StartPanel Is Panel_Avt1 Then Button_Tillbaka.Enabled = False
            ' The active object, when set, becomes the contract object. An existing tenant
            ' collection is kept, while the notice addresses are reset on every visit.
            If Not AktivtObjekt Is Nothing Then
                avt_ho = AktivtObjekt
            End If
            avt_aviadresser = New cl_skapa.AviAdrCollection
            If avt_hg Is Nothing Then avt_hg = New cl_skapa.HGCollection
            ' Termination and renewal terms are copied from the shared collections into the lists.
            ' With more than two termination options the third is preselected, otherwise the
            ' first.
            Database_upps = DalrorioMDI.Database_upps
            ListaUpps.Items.Clear()
            Dim upps As cl_skapa.Upps
            For Each upps In DalrorioMDI.Database_upps
                ListaUpps.Items.Add(upps)
            Next
            If ListaUpps.Items.Count > 2 Then
                ListaUpps.SelectedIndex = 2
            ElseIf ListaUpps.Items.Count > 0 Then
                ListaUpps.SelectedIndex = 0
            End If
            Database_förl = DalrorioMDI.Database_förl
            Dim förl As cl_skapa.Förl
            ListaFörl.Items.Clear()
            For Each förl In DalrorioMDI.Database_förl
                ListaFörl.Items.Add(förl)
            Next

            If ListaFörl.Items.Count > 0 Then ListaFörl.SelectedIndex = 0
            Panel_Avt1.Top = 0
            pan.Visible = True
            ' A new contract is created on every visit unless a proposal with a non-empty xmlid
            ' replaces it below.
            AktivtAvtal = New cl_skapa.avtal

            If Not kontraktförslag Is Nothing Then
                If kontraktförslag.xmlid <> "" Then
                    ' The proposal's termination and renewal terms are replaced by the list
                    ' instances with the same Månader, so selecting them later by reference finds
                    ' the matching item.
                    If Not kontraktförslag.avtal.Upps Is Nothing Then
                        For Each upps In DalrorioMDI.Database_upps
                            If upps.Månader = kontraktförslag.avtal.Upps.Månader Then
                                kontraktförslag.avtal.Upps = upps
                                Exit For
                            End If
                        Next
                    End If
                    If Not kontraktförslag.avtal.Förl Is Nothing Then
                        For Each förl In DalrorioMDI.Database_förl
                            If förl.Månader = kontraktförslag.avtal.Förl.Månader Then
                                kontraktförslag.avtal.Förl = förl
                                Exit For
                            End If
                        Next
                    End If

                    ' The notice frequency is normalised: 1 month becomes a new "Månadsvis" and 3
                    ' a new "Kvartalsvis". Other values are kept, and a missing one defaults to
                    ' monthly.
                    If Not kontraktförslag.avtal.Avisätt Is Nothing Then
                        If kontraktförslag.avtal.Avisätt.Månader = 1 Then
                            kontraktförslag.avtal.Avisätt = New cl_skapa.Avisätt("Månadsvis", 1)
                        ElseIf kontraktförslag.avtal.Avisätt.Månader = 3 Then
                            kontraktförslag.avtal.Avisätt = New cl_skapa.Avisätt("Kvartalsvis", 3)
                        End If
                    Else
                        kontraktförslag.avtal.Avisätt = New cl_skapa.Avisätt("Månadsvis", 1)

                    End If

                    AktivtAvtal = kontraktförslag.avtal
                    Avt_Hyra.Text = kontraktförslag.avtal.Hyra
                End If
            End If

            Avt_Betsätt.Items.Clear()

            ' These lines run after any proposal is adopted, so every contract starts with 12
            ' invoiced months and an empty notice address.
            AktivtAvtal.månader = 12
            AktivtAvtal.Aviadress = ""
            Label33.Text = "Välj hyresobjekt som avtalet avser."
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = True
            ' With more than one user, every rental object whose LåstFörAvtal equals the current
            ' user's ID is set back to 0 row by row through the recordset.
            If DalrorioMDI.progsetting.antalanvändare > 1 Then
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    Dim strsql As String = ""
                    strsql = "SELECT LåstFörAvtal FROM Hyresobjekt WHERE [LåstFörAvtal] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
                    Dim rs As ADODB.Recordset = New ADODB.Recordset
                    rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While rs.EOF = False
                        rs.Fields("LåstFörAvtal").Value = 0
                        rs.Update()
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                End If

            End If
            SättTabIndex(pan)
            ' Under brf, columns 0 and 3 of the object list are renamed.
            If DalrorioMDI.progsetting.brf Then
                ListView2.Columns.Item(0).Text = "Objekt"
                ListView2.Columns.Item(3).Text = "Nuv. ägare/hyresg."
            End If
            ' If ComboBox9 has no selection, the first entry is selected; otherwise the objects
            ' are shown directly for avt_ho.
            If ComboBox9.SelectedIndex < 0 Then
                ComboBox9.SelectedIndex = 0
            Else
                VisaAvtalsObjekt(avt_ho)
            End If

        ElseIf pan Is Panel_Avt2 Then

            Dim hgs As cl_skapa.HGCollection
            Dim lvi As ListViewItem
            Dim pgr As cl_skapa.hyresgäst
            ButtonX5.Visible = True
            Label1.Text = "Skapa Avtal"
            PictureBox1.Image = ImageList2.Images(5)
            pan.Visible = True

            ' AktivtAvtal.Hyresobjekt must already be set. Its category's brf flag switches the
            ' wording between owners and tenants.
            If AktivtAvtal.Hyresobjekt.Kategori.brf Then
                Label33.Text = "Välj eller skapa ägare för objektet."
                Label40.Text = "Objektets ägare:"
                ToolTip1.SetToolTip(AddAvtHG, "Hämta ägare")
                ToolTip1.SetToolTip(DelAvtHG, "Ta bort markerad ägare")
                ToolTip1.SetToolTip(Button8, "Skapa och lägg till ny ägare")
            Else
                Label33.Text = "Välj eller skapa hyresgäst och medboende för avtalet."
                Label40.Text = "Avtalets hyresgäster:"
                ToolTip1.SetToolTip(AddAvtHG, "Hämta hyresgäst")
                ToolTip1.SetToolTip(DelAvtHG, "Ta bort markerad hyresgäst från avtalet")
                ToolTip1.SetToolTip(Button8, "Skapa och lägg till ny hyresgäst")
            End If

            Button_Nästa.Enabled = False
            ' ListView3 is rebuilt from avt_hg only when it has members; an empty collection
            ' leaves the list as it was. Each row shows name, personal number and whether an
            ' autogiro exists, with the tenant in Tag.
            If Not avt_hg Is Nothing Then
                hgs = avt_hg
                If hgs.Count > 0 Then
                    ListView3.Items.Clear()
                    For Each pgr In hgs
                        lvi = ListView3.Items.Add(pgr.Namn)
                        lvi.SubItems.Add(pgr.Personnummer)
                        If Not pgr.autogiro Is Nothing Then
                            lvi.SubItems.Add("Har Autogiro")
                        Else
                            lvi.SubItems.Add("")
                        End If
                        lvi.Tag = pgr
                    Next
                End If
            End If
            ' Next needs at least one tenant in the list.
            If ListView3.Items.Count > 0 Then Button_Nästa.Enabled = True
            SättTabIndex(pan)
            Button_Tillbaka.Enabled = True


        ElseIf pan Is Panel_Avt3 Then

            ButtonX5.Visible = True
            ComboBox8.Visible = False
            Button10.Visible = False
            ' For one company name a fourth rent type is added. The Count = 3 check stops it being
            ' added again on later visits.
            If DalrorioMDI.progsetting.company = "Företaget ABB" And ComboBox8.Items.Count = 3 Then
                ComboBox8.Items.Add("Omsättningshyra")
            End If
            PictureBox1.Image = ImageList2.Images(5)

            pan.Visible = True
            ' The index options appear above step version 1 or when harindex is on. The combo is
            ' set to 1 with the contract's index, 2 with its procuppr, and 0 otherwise, and the
            ' chosen object is kept in Button10.Tag.
            If DalrorioMDI.Stegversion > 1 Or DalrorioMDI.progsetting.harindex Then
                ComboBox8.Visible = True
                Button10.Visible = True
                If Not AktivtAvtal.index Is Nothing Then
                    Button10.Tag = AktivtAvtal.index
                    ComboBox8.SelectedIndex = 1
                    Button10.Enabled = True
                ElseIf Not AktivtAvtal.procuppr Is Nothing Then
                    Button10.Tag = AktivtAvtal.procuppr
                    ComboBox8.SelectedIndex = 2
                    Button10.Enabled = True
                Else
                    Button10.Tag = Nothing
                    ComboBox8.SelectedIndex = 0
                End If


            Else
                ComboBox8.SelectedIndex = 0
                Button10.Enabled = False
            End If
            ' ComboBox6 is hidden and reset to its first entry here and is shown again only above
            ' step version 1.
            Label128.Visible = False
            ComboBox6.Visible = False
            ComboBox6.SelectedIndex = 0

            ' The notice methods are rebuilt on every visit: monthly and quarterly always,
            ' half-yearly and yearly only above step version 1.
            Avt_Avisätt.Items.Clear()
            Avt_Avisätt.Items.Add(New cl_skapa.Avisätt("Månadsvis", 1))
            Avt_Avisätt.Items.Add(New cl_skapa.Avisätt("Kvartalsvis", 3))
            Label143.Visible = False
            TextBox13.Visible = False
            If DalrorioMDI.Stegversion > 1 Then
                Label143.Visible = True
                TextBox13.Visible = True
                If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                    ' The hint shows the current notice text, using the category name when
                    ' visaaviellerkategori is 0 and the type name otherwise.
                    Label143.Text = "Annan text på avi (nuvarande är '" & avt_ho.Kategori.Namn & " " & avt_ho.Namn & "'):"
                Else
                    Label143.Text = "Annan text på avi (nuvarande är '" & avt_ho.Typ.Namn & " " & avt_ho.Namn & "'):"
                End If
                Label128.Visible = True
                ComboBox6.Visible = True
                ' The combo index is 12 minus the invoiced months: 12 months gives 0, and 10
                ' months gives 2.
                ComboBox6.SelectedIndex = 12 - AktivtAvtal.månader
                Avt_Avisätt.Items.Add(New cl_skapa.Avisätt("Halvårsvis", 6))
                Avt_Avisätt.Items.Add(New cl_skapa.Avisätt("Årsvis", 12))

            End If

            ' The first method is selected by default, then the contract's stored method if it has
            ' one.
            Avt_Avisätt.SelectedIndex = 0
            If Not AktivtAvtal.Avisätt Is Nothing Then
                Avt_Avisätt.SelectedItem = AktivtAvtal.Avisätt
            End If

            Dim bankgiro As String = ""
            Dim plusgiro As String = ""


            ' Payment methods are built only while the list is empty; later visits keep the
            ' existing entries.
            If Avt_Betsätt.Items.Count = 0 Then
                If DalrorioMDI.Stegversion > 1 Then

                    ' Giro numbers come from the property first and fall back to its owner. DBNull
                    ' and empty strings both count as missing.
                    If avt_ho.Fastighet.bankgiro IsNot DBNull.Value Then
                        If avt_ho.Fastighet.bankgiro <> "" Then bankgiro = avt_ho.Fastighet.bankgiro
                    End If

                    If bankgiro = "" Then
                        If avt_ho.Fastighet.Ägare.Bankgiro IsNot DBNull.Value Then
                            If avt_ho.Fastighet.Ägare.Bankgiro <> "" Then bankgiro = avt_ho.Fastighet.Ägare.Bankgiro
                        End If

                    End If
                    If avt_ho.Fastighet.plusgiro IsNot DBNull.Value Then
                        If avt_ho.Fastighet.plusgiro <> "" Then plusgiro = avt_ho.Fastighet.plusgiro
                    End If
                    If plusgiro = "" Then
                        If avt_ho.Fastighet.Ägare.Plusgiro IsNot DBNull.Value Then
                            If avt_ho.Fastighet.Ägare.Plusgiro <> "" Then plusgiro = avt_ho.Fastighet.Ägare.Plusgiro
                        End If

                    End If
                    ' Above step version 1, a bankgiro gives plain, OCR and autogiro entries, and
                    ' a plusgiro gives plain and OCR entries.
                    If bankgiro <> "" Then
                        Avt_Betsätt.Items.Add("Bankgiro (" & bankgiro & ")")
                        Avt_Betsätt.Items.Add("Bankgiro OCR (" & bankgiro & ")")
                        Avt_Betsätt.Items.Add("Autogiro (" & bankgiro & ")")
                    End If
                    If plusgiro <> "" Then
                        Avt_Betsätt.Items.Add("Plusgiro (" & plusgiro & ")")
                        Avt_Betsätt.Items.Add("Plusgiro OCR (" & plusgiro & ")")
                    End If
                Else
                    If avt_ho.Fastighet.bankgiro IsNot DBNull.Value Then
                        If avt_ho.Fastighet.bankgiro <> "" Then bankgiro = avt_ho.Fastighet.bankgiro
                    End If

                    If bankgiro = "" Then
                        If avt_ho.Fastighet.Ägare.Bankgiro IsNot DBNull.Value Then
                            If avt_ho.Fastighet.Ägare.Bankgiro <> "" Then bankgiro = avt_ho.Fastighet.Ägare.Bankgiro
                        End If

                    End If

                    If avt_ho.Fastighet.plusgiro IsNot DBNull.Value Then
                        If avt_ho.Fastighet.plusgiro <> "" Then plusgiro = avt_ho.Fastighet.plusgiro
                    End If

                    If plusgiro = "" Then
                        If avt_ho.Fastighet.Ägare.Plusgiro IsNot DBNull.Value Then
                            If avt_ho.Fastighet.Ägare.Plusgiro <> "" Then plusgiro = avt_ho.Fastighet.Ägare.Plusgiro
                        End If

                    End If
                    ' At step version 1 the OCR variants need harocr. Autogiro needs a bankgiro,
                    ' and e-invoice needs both efaktura and a bankgiro.
                    If DalrorioMDI.progsetting.harocr Then
                        If bankgiro <> "" Then
                            Avt_Betsätt.Items.Add("Bankgiro (" & bankgiro & ")")
                            Avt_Betsätt.Items.Add("Bankgiro OCR (" & bankgiro & ")")

                        End If
                        If plusgiro <> "" Then
                            Avt_Betsätt.Items.Add("Plusgiro (" & plusgiro & ")")
                            Avt_Betsätt.Items.Add("Plusgiro OCR (" & plusgiro & ")")
                        End If

                    Else
                        If bankgiro <> "" Then
                            Avt_Betsätt.Items.Add("Bankgiro (" & bankgiro & ")")

                        End If
                        If plusgiro <> "" Then
                            Avt_Betsätt.Items.Add("Plusgiro (" & plusgiro & ")")

                        End If
                    End If
                    If bankgiro <> "" Then
                        Avt_Betsätt.Items.Add("Autogiro (" & bankgiro & ")")
                    End If

                    If DalrorioMDI.progsetting.efaktura And bankgiro <> "" Then
                        If bankgiro <> "" Then
                            Avt_Betsätt.Items.Add("E-faktura (" & bankgiro & ")")
                        End If
                    End If
                End If

                Dim betalsätt As String
                For Each betalsätt In Avt_Betsätt.Items
                    ' The default method is matched on the text before " (". For "Bankgiro OCR
                    ' (…)", IndexOf("(") is 13, so Substring(0, 12) gives "Bankgiro OCR", which is
                    ' compared case-insensitively with defaultbetsätt.
                    If betalsätt.Substring(0, betalsätt.IndexOf("(") - 1).ToUpper = DalrorioMDI.progsetting.defaultbetsätt.ToUpper Then
                        Avt_Betsätt.SelectedItem = betalsätt
                        Exit For
                    End If
                Next

                ' Without a match the first entry is selected.
                If Avt_Betsätt.SelectedItem Is Nothing Then
                    Avt_Betsätt.SelectedIndex = 0
                End If
            End If

            ' A stored percentage above 0 is shown with CheckBox3 checked; otherwise the field
            ' shows 25 and CheckBox3 is cleared.
            If AktivtAvtal.Procent > 0 Then
                Procent.Text = AktivtAvtal.Procent
                CheckBox3.Checked = True
            Else
                Procent.Text = "25"
                CheckBox3.Checked = False
            End If
            Button_Nästa.Enabled = False
            Button_Tillbaka.Enabled = True
            ' An empty or "0" rent falls back to the rental object's rent.
            If Avt_Hyra.Text = "" Or Avt_Hyra.Text = "0" Then Avt_Hyra.Text = avt_ho.Hyra

            'Visar datum och kontrollerar att datum ligger innom lovligt datum
            If avtdatumsatt = False Then
                ' Dates are set up only on the first visit (avtdatumsatt False), so moving back
                ' and forth keeps the user's dates. EarlyFrom sets the minimum of both pickers and
                ' the start value.
                If IsDate(AktivtAvtal.EarlyFrom) Then
                    Avt_From.MinDate = AktivtAvtal.EarlyFrom
                    Avt_Tom.MinDate = AktivtAvtal.EarlyFrom
                    Avt_From.Value = AktivtAvtal.EarlyFrom
                    ToolTip1.SetToolTip(Label41, "Fr.o.m kan vara tidigast " & AktivtAvtal.EarlyFrom)
                End If
                CheckBox2.Enabled = True
                ' A LatestTom caps both pickers, sets the end date and enables it, and clears and
                ' disables CheckBox2.
                If IsDate(AktivtAvtal.LatestTom) Then
                    Avt_From.MaxDate = AktivtAvtal.LatestTom
                    Avt_Tom.MaxDate = AktivtAvtal.LatestTom
                    Avt_Tom.Value = AktivtAvtal.LatestTom
                    Avt_Tom.Enabled = True
                    ToolTip1.SetToolTip(Label42, "T.o.m kan vara senast " & AktivtAvtal.LatestTom)
                    CheckBox2.Checked = False
                    CheckBox2.Enabled = False
                End If

                ' With CheckBox2 checked, the end is set to the start picker's maximum. Otherwise
                ' it is set one month after the start when that is not past the maximum, compared
                ' as short date strings.
                If CheckBox2.Checked = True Then
                    Avt_Tom.Value = Avt_From.MaxDate
                Else
                    If Avt_From.Value.AddMonths(1).ToShortDateString.ToString <= Avt_From.MaxDate.ToShortDateString.ToString Then
                        Avt_Tom.Value = Avt_From.Value.AddMonths(1)
                    End If
                End If
            End If
            ' This is set after the block, so later visits skip the date setup above.
            avtdatumsatt = True


            ' Terms stored on the contract are selected again. A renewal term above 0 months
            ' unchecks CheckBox2 and enables the end date and the renewal list.
            If Not AktivtAvtal.Upps Is Nothing Then
                ListaUpps.SelectedItem = AktivtAvtal.Upps
            End If
            If Not AktivtAvtal.Förl Is Nothing Then
                ListaFörl.SelectedItem = AktivtAvtal.Förl
                If AktivtAvtal.Förl.Månader > 0 Then
                    CheckBox2.Checked = False
                    Avt_Tom.Enabled = True
                    ListaFörl.Enabled = True
                    If avtdatumsatt = False Then Avt_Tom.Value = Avt_From.Value.AddMonths(AktivtAvtal.Förl.Månader)
                End If
            End If
            ' For brf objects the fee wording is used, CheckBox2 is forced checked and disabled,
            ' and the termination list is disabled.
            If AktivtAvtal.Hyresobjekt.Kategori.brf Then
                Label33.Text = "Ange avtalsperiod, avgift, uppsägningtid, förlängningstid."
                Label45.Text = "Årsavgift:"
                CheckBox2.Checked = True
                CheckBox2.Enabled = False
                ListaUpps.Enabled = False
            Else
                Label33.Text = "Ange avtalsperiod, hyra, uppsägningtid, förlängningstid."
                Label45.Text = "Årshyra:"
            End If
            SättTabIndex(pan)
            ' Called last, after every field above has its value.
            KollaAvtUppg()
        ElseIf pan Is Panel_Avi2 Then
            pan.Visible = True
            ' The count in the prompt is 12 minus the invoiced months, so 10 months gives "(2
            ' st)".
            Label132.Text = "Kryssa för vilka perioder som EJ skall aviseras (" & 12 - AktivtAvtal.månader & " st):"


        ElseIf pan Is Panel_Avt4 Then
            ButtonX5.Visible = True
            PictureBox1.Image = ImageList2.Images(5)
            Button28.Visible = False
            ' Supplements without a start date take the contract's start date before they are
            ' shown.
            If Not avt_till Is Nothing Then
                Dim tillägg As cl_skapa.tillägg
                For Each tillägg In avt_till
                    If tillägg.From = "" Then tillägg.From = AktivtAvtal.From
                Next
                VisaTillägg()
            End If

            pan.Visible = True
            Label85.Visible = False
            Label33.Text = "Lägg till eventuella tillägg/avdrag."
            ' The index rows appear above step version 1 or with harindex on. The label reads 0
            ' until the contract has an index; then the amount from Räknauttillägg is shown with
            ' no decimals and digit grouping.
            If DalrorioMDI.Stegversion > 1 Or DalrorioMDI.progsetting.harindex Then
                Button28.Visible = True
                Label85.Visible = True
                Label85.Text = "Index tillägg: 0,0 kr"
                If Not AktivtAvtal.index Is Nothing Then
                    Dim index As New cyvovel.Class1
                    index.conn = DalrorioMDI.connobj
                    index.progsettings = DalrorioMDI.progsetting
                    Dim sum As Double
                    sum = index.Räknauttillägg(AktivtAvtal.index, "")
                    Label85.Text = "Index tillägg: " & VB.Format(sum, "##,##0") & " kr"
                End If
            End If

            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True

        ElseIf pan Is Panel_Avt5 Then
            PictureBox1.Image = ImageList2.Images(5)
            pan.Visible = True
            Label33.Text = "Kontrollera uppgifter."
            ' The labels follow the object's category brf flag.
            If avt_ho.Kategori.brf Then
                Label51.Text = "Ägare:"
                Label52.Text = "Objekt:"
            Else
                Label51.Text = "Hyresgäst(er):"
                Label52.Text = "Hyresobjekt:"
            End If
            ' For one company name an activity combo is shown. It is filled once with an "[Inget]"
            ' entry of id 0 followed by the activity collection, and the first entry is selected.
            If DalrorioMDI.progsetting.company = "Tallåsens Boendestiftelse" Then
                Label200.Visible = True
                ComboBox12.Visible = True
                If ComboBox12.Items.Count = 0 Then
                    Dim verk As cl_skapa.verksamhet
                    verk = New cl_skapa.verksamhet
                    verk.id = 0
                    verk.namn = "[Inget]"
                    ComboBox12.Items.Add(verk)
                    For Each verk In DalrorioMDI.database_verksamhetcoll
                        ComboBox12.Items.Add(verk)
                    Next
                    ComboBox12.SelectedIndex = 0
                End If

            End If
            ' Tenant names are joined with ", " and the last two characters are removed; the
            ' contract must hold at least one tenant.
            Kont_HG.Text = ""
            Kont_HO.Text = avt_ho.Namn & " " & avt_ho.Kategori.Namn & " " & avt_ho.Typ.Namn
            Dim pgr As cl_skapa.hyresgäst
            For Each pgr In AktivtAvtal.Hyresgäster
                Kont_HG.Text = Kont_HG.Text & pgr.Namn & ", "
            Next
            Kont_HG.Text = Kont_HG.Text.Substring(0, Kont_HG.Text.Length - 2)
            ' The address is set only when Våning is not DBNull. A non-empty floor gives street,
            ' floor, postcode and town; an empty one gives only the street.
            If Not avt_ho.Våning Is DBNull.Value Then
                If avt_ho.Våning <> "" Then
                    Kont_Adress.Text = avt_ho.Adress.Adress & " " & avt_ho.Våning & ", " & avt_ho.Adress.Postnr & " " & avt_ho.Adress.Ort
                Else
                    Kont_Adress.Text = avt_ho.Adress.Adress.ToString
                End If
            End If
            ' The end date "9998-12-31" marks an open-ended contract and is shown as
            ' "tillsvidare".
            If AktivtAvtal.Tom = "9998-12-31" Then
                Kont_AvtDatum.Text = AktivtAvtal.From & " och tillsvidare"
            Else
                Kont_AvtDatum.Text = AktivtAvtal.From & " till " & AktivtAvtal.Tom
            End If
            Kont_Avisätt.Text = "Skall aviseras " & AktivtAvtal.Avisätt.Namn
            ' The total is the contract rent plus each supplement amount: 60000 with supplements
            ' of 1200 and -500 gives 60700, formatted without decimals.
            Dim hyra As Double
            hyra = AktivtAvtal.Hyra
            If Not AktivtAvtal.Tillägg Is Nothing Then
                Dim tillägg As cl_skapa.tillägg
                For Each tillägg In AktivtAvtal.Tillägg
                    hyra = hyra + tillägg.Belopp
                Next
            End If
            If avt_ho.Kategori.brf Then
                Kont_Betalning.Text = "Avgiften på " & VB.Format(hyra, "##,##0") & " kr skall betalas "
            Else
                Kont_Betalning.Text = "Hyran på " & VB.Format(hyra, "##,##0") & " kr skall betalas "
            End If


            ' Giro numbers fall back from the property to its owner as on the terms page, here
            ' without the DBNull check.
            Dim bankgiro As String = ""
            Dim plusgiro As String = ""
            If avt_ho.Fastighet.bankgiro <> "" Then
                bankgiro = avt_ho.Fastighet.bankgiro
            ElseIf avt_ho.Fastighet.Ägare.Bankgiro <> "" Then
                bankgiro = avt_ho.Fastighet.Ägare.Bankgiro
            End If
            If avt_ho.Fastighet.plusgiro <> "" Then
                plusgiro = avt_ho.Fastighet.plusgiro
            ElseIf avt_ho.Fastighet.Ägare.Plusgiro <> "" Then
                plusgiro = avt_ho.Fastighet.Ägare.Plusgiro
            End If
            ' The Betsätt codes bg, bgocr, pg, pgocr, ag and ef complete the sentence; any other
            ' code leaves it ending after "skall betalas".
            If AktivtAvtal.Betsätt = "bg" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "till bankgiro (" & bankgiro & ")"
            ElseIf AktivtAvtal.Betsätt = "bgocr" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "till bankgiro OCR (" & bankgiro & ")"
            ElseIf AktivtAvtal.Betsätt = "pg" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "till plusgiro (" & plusgiro & ")"
            ElseIf AktivtAvtal.Betsätt = "pgocr" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "till plusgiro OCR (" & plusgiro & ")"
            ElseIf AktivtAvtal.Betsätt = "ag" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "via AUTOGIRO (" & bankgiro & ")"
            ElseIf AktivtAvtal.Betsätt = "ef" Then
                Kont_Betalning.Text = Kont_Betalning.Text & "via e-faktura"

            End If
            ' Label68 shows the notice address only when one is set.
            Label68.Visible = False
            If AktivtAvtal.Aviadress IsNot DBNull.Value Then
                If AktivtAvtal.Aviadress <> "" Then
                    Label68.Visible = True
                    Label68.Text = AktivtAvtal.Aviadress
                End If

            End If
            Button_Nästa.Enabled = True
            ButtonX2.Visible = False
            ' ButtonX2 appears only when stegversion is above 1, egenkontoplan is on and the
            ' owner's använddeposition is True.
            If DalrorioMDI.progsetting.stegversion > 1 Then
                If DalrorioMDI.progsetting.egenkontoplan Then
                    If AktivtAvtal.Hyresobjekt.Fastighet.Ägare.använddeposition = True Then
                        ButtonX2.Visible = True
                    End If
                End If
            End If

            Button_Tillbaka.Enabled = True
            ToolTip1.SetToolTip(Button_Nästa, "Spara Avtal")
            Button_Nästa.ImageIndex = 2

        ElseIf pan Is Panel_upplåtelse Then

            ' Transfer step: Next acts as save, and KollaUpplåtelse decides its enabled state at
            ' the end.
            Button_Nästa.Enabled = False
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara Upplåtelseavtal")
            Label150.Text = "Bostadsrätt: " & AktivtAvtal.Hyresobjekt.Namn & ", " & AktivtAvtal.Hyresobjekt.Typ.Namn
            Label154.Text = "Förening: " & AktivtAvtal.Hyresobjekt.Fastighet.Ägare.Namn
            TextBox14.Text = AktivtAvtal.Hyresobjekt.insats
            ' Both date pickers start at the contract's start date, converted with CType.
            DateTimePicker1.Value = CType(AktivtAvtal.From, Date)
            DateTimePicker2.Value = CType(AktivtAvtal.From, Date)
            TextBox16.Text = AktivtAvtal.Hyra
            ' Existing buyers are shown again. Otherwise one buyer per tenant is created, with an
            ' equal share and a price of 0.
            If Not brfköpare Is Nothing Then
                Visaköpare(Nothing)
            Else
                brfköpare = New ArrayList
                ' Each share is 100 divided by the number of tenants, shown rounded to two
                ' decimals through Fix(andel * 100 + 0.5) / 100. Three tenants give 33.333…, shown
                ' as 33.33; two tenants give 50.
                Dim andel As Double = 100 / AktivtAvtal.Hyresgäster.Count
                For Each hg As cl_skapa.hyresgäst In AktivtAvtal.Hyresgäster
                    Dim köpare As New cl_brf.köpare
                    köpare.köperandel = andel
                    köpare.köppris = 0
                    köpare.hg = hg
                    brfköpare.Add(köpare)
                    Dim lvi As ListViewItem
                    lvi = ListView13.Items.Add(hg.Namn)
                    lvi.SubItems.Add(Fix(andel * 100 + 0.5) / 100)

                    lvi.Tag = köpare
                Next
            End If
            pan.Visible = True
            ' Next is enabled only when KollaUpplåtelse returns True for the current values.
            Button_Nästa.Enabled = KollaUpplåtelse()

        End If


    End Sub


End Class
