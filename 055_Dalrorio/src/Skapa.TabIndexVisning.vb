' Part of the Skapa form that sets keyboard order and focus for each wizard panel and fills the
' panels from owner, property and tenant objects. SättTabIndex first gives every direct child of
' the form TabIndex 99, then numbers the chosen panel's controls from 0. The numbering depends on
' progsetting.brf, progsetting.stegversion, Kst visibility and whether ComboBox2 has a selection.
' Timer1_Tick later moves focus to the panel's first control. The Visa methods copy object fields
' into controls and record the shown object in the Aktiv properties. The tree builders fill
' TreeView1 and TreeView3 once, with each node's Tag holding its object, and VisaExpfil reads
' those tags back to build the export text.
Imports System.Windows.Forms
Imports MaxTextBox
Imports ADODB
Imports cl_skapa
Imports Forms = System.Windows.Forms


Partial Public Class Skapa
    Inherits System.Windows.Forms.Form


    Public Property CurrentPanel() As Panel 'används i Timer1_tick
        Get
            Return currpanel
        End Get
        Set(ByVal value As Panel)
            currpanel = value
            ' Only a real panel triggers LoadPanelProperties; assigning Nothing just clears the
            ' stored panel.
            If value IsNot Nothing Then LoadPanelProperties(value)
        End Set
    End Property
    ''' <summary>
    ''' Set by VisaHyresgäst, VisaFastighet and VisaFastighetsÄgare, so each holds the object whose
    ''' data was last copied into its panel.
    ''' </summary>
    Public Property AktivtHyresgäst As hyresgäst
    Public Property AktivFastighet As Fastighet
    Public Property AktivÄgare As Fastägare


    ''' <summary>
    ''' Pan is compared by reference against the known panels; a panel matching none of them gets
    ''' only the reset to 99.
    ''' </summary>
    Private Sub SättTabIndex(pan As Panel)
        'denna funktion sätter rätt tabindex på alla kontroller en panel
        Dim i As Integer = 0

        ' Me.Controls holds only the form's direct children, so controls nested inside a panel
        ' keep their earlier index unless a branch below assigns it.
        For Each ctl As Forms.Control In Me.Controls
            ctl.TabIndex = 99
        Next

        If pan Is Panel_HO Then
            Combo_Adress.TabIndex = 0
            TextBox1.TabIndex = 1
            TextBox4.TabIndex = 2
            TextBox17.TabIndex = 3
            Combo_Kategori.TabIndex = 4
            Add_Kategori.TabIndex = 5
            Combo_Typ.TabIndex = 6
            Add_Typ.TabIndex = 7
            TextBox2.TabIndex = 8
            TextBox3.TabIndex = 9
            TextBox5.TabIndex = 10
            ' The brf setting inserts TextBox12 at 11, which pushes Button4 and the three
            ' navigation buttons up by one (Button_Stäng 14 becomes 15).
            If progsetting.brf Then
                TextBox12.TabIndex = 11 'förmögenhetsskatt
                Button4.TabIndex = 12
                Button_Tillbaka.TabIndex = 13
                Button_Nästa.TabIndex = 14
                Button_Stäng.TabIndex = 15
            Else
                Button4.TabIndex = 11
                Button_Tillbaka.TabIndex = 12
                Button_Nästa.TabIndex = 13
                Button_Stäng.TabIndex = 14
            End If

        ElseIf pan Is Panel_Fast Then
            ' With no owner selected, ComboBox2 takes index 0. With one selected it keeps 99 and
            ' MaxBox1 starts at 0, so every later index is one lower. For example, with Kst
            ' visible and stegversion 1, ComboTree1 gets 4 without a selection and 3 with one.
            If ComboBox2.SelectedItem Is Nothing Then
                ComboBox2.TabIndex = 0
                MaxBox1.TabIndex = 1
                MaxBox2.TabIndex = 2
                ' A visible Kst takes the next slot, and stegversion above 1 inserts MaxBox4 and
                ' MaxBox5. Each addition shifts ComboTree1 through Button_Stäng by one or two
                ' places.
                If Kst.Visible Then
                    Kst.TabIndex = 3
                    If progsetting.stegversion > 1 Then
                        MaxBox4.TabIndex = 4
                        MaxBox5.TabIndex = 5
                        ComboTree1.TabIndex = 6
                        Button27.TabIndex = 7
                        ListView1.TabIndex = 8
                        Button2.TabIndex = 9
                        Button3.TabIndex = 10
                        Button_Tillbaka.TabIndex = 11
                        Button_Nästa.TabIndex = 12
                        Button_Stäng.TabIndex = 13
                    Else
                        ComboTree1.TabIndex = 4
                        Button27.TabIndex = 5
                        ListView1.TabIndex = 6
                        Button2.TabIndex = 7
                        Button3.TabIndex = 8
                        Button_Tillbaka.TabIndex = 9
                        Button_Nästa.TabIndex = 10
                        Button_Stäng.TabIndex = 11
                    End If

                Else

                    If progsetting.stegversion > 1 Then
                        MaxBox4.TabIndex = 3
                        MaxBox5.TabIndex = 4
                        ComboTree1.TabIndex = 5
                        Button27.TabIndex = 6
                        ListView1.TabIndex = 7
                        Button2.TabIndex = 8
                        Button3.TabIndex = 9
                        Button_Tillbaka.TabIndex = 10
                        Button_Nästa.TabIndex = 11
                        Button_Stäng.TabIndex = 12
                    Else
                        ComboTree1.TabIndex = 3
                        Button27.TabIndex = 4
                        ListView1.TabIndex = 5
                        Button2.TabIndex = 6
                        Button3.TabIndex = 7
                        Button_Tillbaka.TabIndex = 8
                        Button_Nästa.TabIndex = 9
                        Button_Stäng.TabIndex = 10
                        ' Sök_Objekt is numbered only in this combination; in the other Panel_Fast
                        ' branches it keeps the value left by the reset loop.
                        Sök_Objekt.TabIndex = 11
                    End If

                End If
            Else
                MaxBox1.TabIndex = 0
                MaxBox2.TabIndex = 1
                If Kst.Visible Then
                    Kst.TabIndex = 2
                    If progsetting.stegversion > 1 Then
                        MaxBox4.TabIndex = 3
                        MaxBox5.TabIndex = 4
                        ComboTree1.TabIndex = 5
                        Button27.TabIndex = 6
                        ListView1.TabIndex = 7
                        Button2.TabIndex = 8
                        Button3.TabIndex = 9
                        Button_Tillbaka.TabIndex = 10
                        Button_Nästa.TabIndex = 11
                        Button_Stäng.TabIndex = 12
                    Else
                        ComboTree1.TabIndex = 3
                        Button27.TabIndex = 4
                        ListView1.TabIndex = 5
                        Button2.TabIndex = 6
                        Button3.TabIndex = 7
                        Button_Tillbaka.TabIndex = 8
                        Button_Nästa.TabIndex = 9
                        Button_Stäng.TabIndex = 10
                    End If
                Else
                    If progsetting.stegversion > 1 Then
                        MaxBox4.TabIndex = 2
                        MaxBox5.TabIndex = 3
                        ComboTree1.TabIndex = 4
                        Button27.TabIndex = 5
                        ListView1.TabIndex = 6
                        Button2.TabIndex = 7
                        Button3.TabIndex = 8
                        Button_Tillbaka.TabIndex = 9
                        Button_Nästa.TabIndex = 10
                        Button_Stäng.TabIndex = 11
                    Else
                        ComboTree1.TabIndex = 2
                        Button27.TabIndex = 3
                        ListView1.TabIndex = 4
                        Button2.TabIndex = 5
                        Button3.TabIndex = 6
                        Button_Tillbaka.TabIndex = 7
                        Button_Nästa.TabIndex = 8
                        Button_Stäng.TabIndex = 9
                    End If
                End If
            End If
        ElseIf pan Is Panel_Owner Then
            ' i is still 0 here, so the owner fields, Button6, the navigation buttons and
            ' Sök_Ägare run from 0 to 17 in that order.
            Owner_Namn.TabIndex = i
            Owner_Orgnummer.TabIndex = i + 1
            Owner_Momsreg.TabIndex = i + 2
            If DalrorioMDI.Stegversion > 1 Then


            End If
            Owner_Adress.TabIndex = i + 3

            Owner_Postnr.TabIndex = i + 4
            Owner_Ort.TabIndex = i + 5
            Owner_Telefon.TabIndex = i + 6
            Owner_Telefax.TabIndex = i + 7
            Owner_Mobil.TabIndex = i + 8
            Owner_Plusgiro.TabIndex = i + 9
            Owner_Bankgiro.TabIndex = i + 10
            Owner_epost.TabIndex = i + 11
            Owner_www.TabIndex = i + 12
            Button6.TabIndex = i + 13
            Button_Tillbaka.TabIndex = i + 14
            Button_Nästa.TabIndex = i + 15
            Button_Stäng.TabIndex = i + 16
            Sök_Ägare.TabIndex = i + 17

        ElseIf pan Is Panel_HG Then

            HG_Namn.TabIndex = 0
            HG_Persnr.TabIndex = 1
            HG_Företag.TabIndex = 2
            HG_Att.TabIndex = 3
            HG_Telefonhem.TabIndex = 4
            HG_Telefonarbete.TabIndex = 5
            HG_Mobil.TabIndex = 6
            HG_Fax.TabIndex = 7
            HG_epost.TabIndex = 8
            ' Stegversion above 1 places CheckBox5, Button11 and CheckBox1 before Button7, moving
            ' Button7 from 9 to 12 and the navigation buttons to 13–15.
            If progsetting.stegversion > 1 Then
                CheckBox5.TabIndex = 9
                Button11.TabIndex = 10
                CheckBox1.TabIndex = 11
                Button7.TabIndex = 12
                Button_Tillbaka.TabIndex = 13
                Button_Nästa.TabIndex = 14
                Button_Stäng.TabIndex = 15
            Else
                Button7.TabIndex = 9
                Button_Tillbaka.TabIndex = 10
                Button_Nästa.TabIndex = 11
                Button_Stäng.TabIndex = 12
            End If

        ElseIf pan Is Panel_Avt Then
            ' Only forward and close are numbered on this panel; Timer1_Tick also disables
            ' Button_Tillbaka when it is shown.
            Button_Nästa.TabIndex = 0
            Button_Stäng.TabIndex = 1

        ElseIf (pan Is Panel_Avt1) Then
            ListView2.TabIndex = 0
            Button_Nästa.TabIndex = 1
            Button_Tillbaka.TabIndex = 2
            Button_Stäng.TabIndex = 3

        ElseIf pan Is Panel_Avt2 Then
            ListView3.TabIndex = 0
            AddAvtHG.TabIndex = 1
            DelAvtHG.TabIndex = 2
            Button8.TabIndex = 3
            Button_Nästa.TabIndex = 4
            Button_Tillbaka.TabIndex = 5
            Button_Stäng.TabIndex = 6

        ElseIf pan Is Panel_Avt3 Then
            Avt_From.TabIndex = 0
            Avt_Tom.TabIndex = 1
            CheckBox2.TabIndex = 2
            ListaUpps.TabIndex = 3
            ListaFörl.TabIndex = 4
            Avt_Hyra.TabIndex = 5
            ' W is the shift caused by ComboBox6. With stegversion 2, w is 1, giving CheckBox3 7,
            ' Avt_Betsätt 10, ComboBox8 11, Button10 12, TextBox13 13 and navigation 14–16. With
            ' stegversion 1, TextBox13 gets 10 and navigation gets 11–13.
            Dim w As Integer = 0
            If progsetting.stegversion > 1 Then

                ComboBox6.TabIndex = 6
                w = 1
            End If
            CheckBox3.TabIndex = 6 + w
            Procent.TabIndex = 7 + w
            Avt_Avisätt.TabIndex = 8 + w
            Avt_Betsätt.TabIndex = 9 + w
            If progsetting.stegversion > 1 Then
                ComboBox8.TabIndex = 10 + w
                Button10.TabIndex = 11 + w
                TextBox13.TabIndex = 12 + w
                Button_Nästa.TabIndex = 13 + w
                Button_Tillbaka.TabIndex = 14 + w
                Button_Stäng.TabIndex = 15 + w
            Else
                TextBox13.TabIndex = 10 + w
                Button_Nästa.TabIndex = 11 + w
                Button_Tillbaka.TabIndex = 12 + w
                Button_Stäng.TabIndex = 13 + w
            End If
            ' Focus is set here directly as well as in Timer1_Tick for this panel.
            Avt_From.Focus()
        ElseIf pan Is Panel_Avt4 Then
            ListView4.TabIndex = 0
            AddAvtTill.TabIndex = 1
            DelAvtTill.TabIndex = 2
            Button_Nästa.TabIndex = 3
            Button_Tillbaka.TabIndex = 4
            Button_Stäng.TabIndex = 5
        ElseIf pan Is Panel_Avt5 Then
            Button_Nästa.TabIndex = 7
            Button_Tillbaka.TabIndex = 8
            Button_Stäng.TabIndex = 9

        End If

    End Sub

    ''' <summary>
    ''' Disabling the timer first means each time it is enabled it produces one tick and so one
    ''' focus change.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'se till att fokus hamnar på första kontroll när panelen visas

        Timer1.Enabled = False
        If CurrentPanel Is Panel_HO Then
            TextBox1.Focus()
        ElseIf CurrentPanel Is Panel_Fast Then
            ComboBox2.Focus()
        ElseIf CurrentPanel Is Panel_Owner Then
            Owner_Namn.Focus()
        ElseIf CurrentPanel Is Panel_HG Then
            HG_Namn.Focus()
        ElseIf CurrentPanel Is Panel_Avt Then
            Button_Nästa.Enabled = True 'om man går bakåt och väljer att spara, så blir nästa disablad
            ' Panel_Avt gets no focus target; only the navigation buttons' enabled state is set.
            Button_Tillbaka.Enabled = False
        ElseIf CurrentPanel Is Panel_Avt1 Then
            ListView2.Focus()
        ElseIf CurrentPanel Is Panel_Avt2 Then
            ListView3.Focus()
        ElseIf CurrentPanel Is Panel_Avt3 Then
            Avt_From.Focus()
        ElseIf CurrentPanel Is Panel_Avt4 Then
            ListView4.Focus()
        ElseIf CurrentPanel Is Panel_Avt5 Then
            ' On Panel_Avt5 focus goes to Avt_Avisätt, even though SättTabIndex numbers only the
            ' navigation buttons for that panel.
            Avt_Avisätt.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Owner must not be Nothing; AktivÄgare is assigned only after every text field has been
    ''' filled.
    ''' </summary>
    Public Sub VisaFastighetsÄgare(owner As Fastägare)
        'visa ägarinfo
        Owner_Namn.Text = owner.Namn
        Owner_Orgnummer.Text = owner.Orgnummer
        Owner_Adress.Text = owner.Adress
        Owner_Bankgiro.Text = owner.Bankgiro
        Owner_epost.Text = owner.Epost
        Owner_Ort.Text = owner.Ort
        Owner_Plusgiro.Text = owner.Plusgiro
        Owner_Postnr.Text = owner.Postnr
        Owner_Telefax.Text = owner.Telefax
        Owner_Telefon.Text = owner.Telefon
        Owner_Mobil.Text = owner.Mobil
        AktivÄgare = owner

    End Sub

    ''' <summary>
    ''' TextBox8 gets a header line and then, for each root node of TreeView1 with checked children,
    ''' one tab-indented property line (ID,"Nr","Namn). That is followed by one double-tab line per
    ''' checked object (ID,"Namn","Kategori","Typ",Storlek). Property nodes need a Fastighet in Tag
    ''' and object nodes a hyresobjekt, as VisaObjektträd sets up.
    ''' </summary>
    Public Sub VisaExpfil()
        Dim rad As String = vbNewLine

        Try
            TextBox8.Text = ""
            ' This header string is also the value compared against below to tell whether anything
            ' was exported.
            TextBox8.Text = "0,""""" & rad
            For Each n As TreeNode In TreeView1.Nodes
                If n.Parent Is Nothing Then
                    Dim fast As Fastighet = Nothing
                    For Each nc As TreeNode In n.Nodes
                        If nc.Checked Then
                            ' The property line is written lazily at the first checked child, so
                            ' properties with no checked objects produce no line at all.
                            If fast Is Nothing Then
                                fast = CType(n.Tag, Fastighet)
                                TextBox8.Text += vbTab & fast.ID & ",""" & fast.Nr & """," & """" & fast.Namn & """" & rad
                            End If
                            Dim ho As hyresobjekt = CType(nc.Tag, hyresobjekt)
                            TextBox8.Text += vbTab & vbTab & ho.HyresobjektID & ",""" & ho.Namn & """," & """" & ho.Kategori.Namn & """," & """" & ho.Typ.Namn & """," & ho.Storlek & rad
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' On any failure the user sees the message, Next stays disabled and the partial text
            ' remains in TextBox8.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när exportfilen skulle skapas")
            Button_Nästa.Enabled = False
            Return
        End Try
        Button_Nästa.Enabled = False
        ' Next is enabled only when at least one object line follows the header and TextBox9 holds
        ' non-blank text.
        If TextBox8.Text <> "0,""""" & rad And TextBox9.Text.Trim <> "" Then

            Button_Nästa.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' The tree is built only once. If TreeView1 already has any node the method returns, so later
    ''' changes to Database_fastcoll show only after the nodes are cleared.
    ''' </summary>
    Public Sub VisaObjektträd()


        If TreeView1.GetNodeCount(True) > 0 Then
            Return
        End If
        TreeView1.Nodes.Clear()

        For Each fast As Fastighet In Database_fastcoll
            Dim fastn As New TreeNode(fast.Nr & ", " & fast.Namn)
            fastn.Tag = fast
            For Each ho As hyresobjekt In fast.hocoll
                ' The object label is "Namn, Kategori Typ Storlek m²", for example "Lgh 1, Bostad
                ' Lägenhet 65 m²".
                Dim hon As New TreeNode(ho.Namn & ", " & ho.Kategori.Namn & " " & ho.Typ.Namn & " " & ho.Storlek & " m²")
                hon.Tag = ho
                fastn.Nodes.Add(hon)
            Next
            fastn.Collapse()


            TreeView1.Nodes.Add(fastn)
        Next

    End Sub

    ''' <summary>
    ''' Builds a three-level tree of owner, property and object in TreeView3. It is filled only
    ''' while the tree is empty, and a wait cursor is shown during the build.
    ''' </summary>
    Public Sub Visamobilträd()
        Dim hon As TreeNode
        Dim fastn As TreeNode
        Dim ägarn As TreeNode


        If TreeView3.GetNodeCount(True) > 0 Then
            Return
        End If
        TreeView3.Nodes.Clear()
        Me.Cursor = Cursors.WaitCursor

        For Each ägare As Fastägare In Database_ägarecoll
            ägarn = New TreeNode(ägare.Namn)
            ägarn.Tag = ägare

            For Each fast As Fastighet In Database_fastcoll
                ' Properties are matched to owners by ID, and every property is checked once per
                ' owner. An owner with no properties still gets a node without children.
                If fast.Ägare.ID = ägare.ID Then
                    fastn = New TreeNode(fast.Nr & ", " & fast.Namn)

                    fastn.Tag = fast

                    For Each ho As hyresobjekt In fast.hocoll
                        hon = New TreeNode(ho.Namn & ", " & ho.Kategori.Namn & " " & ho.Typ.Namn & " " & ho.Storlek & " m²")
                        hon.Tag = ho
                        ' The check box reflects each object's stored exporteratillmobilinfo flag,
                        ' so the tree opens with the current export selection.
                        hon.Checked = ho.exporteratillmobilinfo
                        fastn.Nodes.Add(hon)
                    Next
                    ' Property nodes start collapsed while owner nodes are expanded, so the first
                    ' view shows owners and their properties but not objects.
                    fastn.Collapse()

                    ägarn.Nodes.Add(fastn)
                End If
            Next
            ägarn.Expand()

            TreeView3.Nodes.Add(ägarn)
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub VisaFastighet(fast As Fastighet)
        AktivFastighet = fast
        Dim owner As Fastägare = fast.Ägare

        MaxBox1.Text = fast.Nr
        MaxBox2.Text = fast.Namn


        ' The owner is matched by ID rather than by reference, so fast.Ägare need not be the same
        ' instance as the list item. If no item matches, the previous selection stays.
        For Each ägare As Fastägare In ComboBox2.Items
            If ägare.ID = fast.Ägare.ID Then
                ComboBox2.SelectedItem = ägare
                Exit For
            End If

        Next
        ' VisaFastighetsAdresser fills the address part of the panel after the number, name and
        ' owner are in place.
        VisaFastighetsAdresser(fast)

        ComboBox2.Focus()

    End Sub

    ''' <summary>
    ''' Hg must not be Nothing. Contact fields are filled, and the address fields with their labels
    ''' are disabled rather than filled.
    ''' </summary>
    Public Sub VisaHyresgäst(hg As hyresgäst)
        AktivtHyresgäst = hg

        HG_Namn.Text = hg.Namn
        HG_Persnr.Text = hg.Personnummer
        HG_Företag.Checked = (hg.Företag <> False)
        HG_Telefonhem.Text = hg.Hemtelefon
        HG_Telefonarbete.Text = hg.Arbetstelefon
        HG_Mobil.Text = hg.Mobil
        HG_epost.Text = hg.epost

        Label34.Enabled = False
        Label35.Enabled = False
        Label36.Enabled = False
        HG_Adress.Enabled = False
        HG_Postnr.Enabled = False
        HG_Ort.Enabled = False

        HG_Namn.Focus()
    End Sub


End Class
