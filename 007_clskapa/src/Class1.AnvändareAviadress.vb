' Dialog helpers for Class1 that build and show modal forms for user accounts, tenant selection,
' autogiro details, notice addresses, a text file export and date picking, then copy what was
' entered back into objects or database rows. Each method creates a fresh form, colours it from
' progsetting or Hämtafärg, fills its controls from the passed object and calls ShowDialog; most
' act only when the result is OK (value 1) and leave their input untouched on cancel. Database
' work uses ADODB Recordsets on the shared Conn field, which VisaTyper assigns from its argument
' and the other methods expect to be set already. When progsetting.stegversion is above 1, several
' dialogs show an extra field and move the controls below it down by a fixed offset.
Imports Adint
Imports ADODB

Partial Public Class Class1
    ''' <summary>
    ''' Shows the given users in a list on frmUsers, which gets the same connection and collection
    ''' so its own handlers can work on them; nothing is returned.
    ''' </summary>
    Sub VisaUser(uc As userColl)
        Dim frm As frmUsers = New frmUsers
        frm.conn = Conn

        frm.uc = uc
        For Each us As user In uc
            ' One row per user: the name, then "Ja" or "Nej" from inloggad. Tag holds the user
            ' object itself, so the form can get back to it from a selected row.
            Dim it As ListViewItem = frm.ListView1.Items.Add(us.Namn)
            If us.inloggad Then
                it.SubItems.Add("Ja")
            Else
                it.SubItems.Add("Nej")
            End If
            it.Tag = us
        Next

        frm.ShowDialog()

        frm = Nothing
    End Sub

    ''' <summary>
    ''' Returns a new user built from the edited fields, or Nothing on cancel. The passed user is
    ''' not modified; only ID is carried over from it, and fields such as admin and Meddelande are
    ''' not copied into the result.
    ''' </summary>
    Public Function ChangeUser(us As user) As user
        Dim frm As frmAddUser = New frmAddUser
        frm.Text = "Ändra användare"
        ' The e-mail box and its label are only shown from stegversion 2 on; the controls under
        ' them move down 49 pixels and the tab order is renumbered so the e-mail box comes right
        ' after the password.
        If progsetting.stegversion > 1 Then
            frm.MaxBox4.Visible = True
            frm.Label5.Visible = True
            frm.Height = 327
            frm.Label4.Top = frm.Label4.Top + 49
            frm.ComboBox1.Top = frm.ComboBox1.Top + 49
            frm.Button1.Top = frm.Button1.Top + 49
            frm.Button2.Top = frm.Button2.Top + 49
            frm.MaxBox4.TabIndex = 3
            frm.ComboBox1.TabIndex = 4
            frm.Button1.TabIndex = 5
            frm.Button2.TabIndex = 6
            frm.MaxBox4.Text = us.epost
        Else
            frm.Height = 277
        End If
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.MaxBox1.Text = us.Namn
        frm.MaxBox2.Text = us.Usernamn
        frm.MaxBox3.Text = us.password
        ' utloggningstid is stored as the combo box index itself, so it must lie within the range
        ' of the designer's item list or the assignment throws.
        frm.ComboBox1.SelectedIndex = us.utloggningstid


        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim uss As user = New user
            uss.ID = us.ID
            uss.Namn = frm.MaxBox1.Text.Trim
            uss.Usernamn = frm.MaxBox2.Text.Trim
            uss.epost = frm.MaxBox4.Text.Trim
            uss.password = frm.MaxBox3.Text.Trim
            uss.utloggningstid = frm.ComboBox1.SelectedIndex
            Return uss
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same form and layout as ChangeUser, but starts empty with the first logout option and
    ''' returns a new user with admin False, an empty message and Meddelandefrån 0, or Nothing on
    ''' cancel.
    ''' </summary>
    Public Function AddUser() As user
        Dim frm As frmAddUser = New frmAddUser
        frm.ComboBox1.SelectedIndex = 0
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        If progsetting.stegversion > 1 Then
            frm.MaxBox4.Visible = True
            frm.Label5.Visible = True
            frm.Height = 325
            frm.Label4.Top = frm.Label4.Top + 49
            frm.ComboBox1.Top = frm.ComboBox1.Top + 49
            frm.Button1.Top = frm.Button1.Top + 49
            frm.Button2.Top = frm.Button2.Top + 49
            frm.MaxBox4.TabIndex = 3
            frm.ComboBox1.TabIndex = 4
            frm.Button1.TabIndex = 5
            frm.Button2.TabIndex = 6
        Else
            frm.Height = 277
        End If

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim us As user = New user
            us.Namn = frm.MaxBox1.Text.Trim
            us.Usernamn = frm.MaxBox2.Text.Trim
            us.password = frm.MaxBox3.Text.Trim
            us.epost = frm.MaxBox4.Text.Trim
            us.admin = False
            us.Meddelande = ""
            us.Meddelandefrån = 0
            us.utloggningstid = frm.ComboBox1.SelectedIndex
            Return us
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Lets the user pick one tenant from hgc. The list holds the hyresgäst objects themselves, so
    ''' the selected item is returned directly; OK with no selection gives Nothing, as does cancel.
    ''' </summary>
    Public Function VäljSOLRANIA(hgc As HGCollection) As hyresgäst
        Dim frm As frmVäljSOLRANIA = New frmVäljSOLRANIA
        frm.BackColor = Hämtafärg(1)
        frm.Button1.BackColor = Hämtafärg(2)
        frm.Button2.BackColor = Hämtafärg(2)

        For Each hg As hyresgäst In hgc
            frm.ListBox1.Items.Add(hg)
        Next
        If frm.ShowDialog = 1 Then
            Return frm.ListBox1.SelectedItem
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same picker as VäljSOLRANIA, only with a label asking for the e-invoice recipient.
    ''' </summary>
    Public Function VäljEFHG(hgc As HGCollection) As hyresgäst
        Dim frm As frmVäljSOLRANIA = New frmVäljSOLRANIA
        frm.Label1.Text = "Välj vilken hyresgäst som skall anges som e-fakturamottagare:"
        frm.BackColor = Hämtafärg(1)

        frm.Button1.BackColor = Hämtafärg(2)
        frm.Button2.BackColor = Hämtafärg(2)

        For Each hg As hyresgäst In hgc
            frm.ListBox1.Items.Add(hg)
        Next
        If frm.ShowDialog = 1 Then
            Return frm.ListBox1.SelectedItem
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Edits a tenant's autogiro details and writes them to the Autogiro table. Returns True after
    ''' OK, when hg.autogiro holds the saved object, and False on cancel, when neither the database
    ''' nor hg is touched.
    ''' </summary>
    Public Function VisaAGInfo(hg As hyresgäst) As Boolean
        Dim frm As frmAG = New frmAG
        ' A separate Class1 instance is used only to fetch the colours.
        Dim cls As Class1 = New Class1
        Dim ag As ag = Nothing
        Dim sqlstr As String = ""
        Dim rs As Recordset

        frm.BackColor = cls.Hämtafärg(1)
        frm.Button1.BackColor = cls.Hämtafärg(2)
        frm.Button2.BackColor = cls.Hämtafärg(2)
        frm.conn = Conn
        frm.hg = hg

        ' Items are the day numbers 1 to 31, so index = day - 1; the default index 30 selects day
        ' 31.
        For i = 1 To 31
            frm.ComboBox1.Items.Add(i)
        Next
        frm.ComboBox1.SelectedIndex = 30

        ' Default value for the sekel box depends on whether the tenant is a company; a stored
        ' sekel overrides it below.
        If hg.Företag = 0 Then
            frm.MaxBox4.Text = "19"
        Else
            frm.MaxBox4.Text = "00"
        End If

        frm.Label2.Text = hg.Namn
        If hg.autogiro IsNot Nothing Then

            ' ag refers to the same object as hg.autogiro, so the edits in the update branch
            ' change the tenant's object directly.
            ag = hg.autogiro
            frm.MaxBox1.Enabled = False
            ' An empty stored payment number falls back to the tenant ID.
            If hg.autogiro.betnr = "" Then
                frm.MaxBox1.Text = hg.HyresgästID
            Else
                frm.MaxBox1.Text = hg.autogiro.betnr
            End If
            frm.MaxBox1.Enabled = True
            If hg.autogiro.sekel <> "" Then frm.MaxBox4.Text = hg.autogiro.sekel
            frm.MaxBox2.Text = hg.autogiro.clearingnr
            frm.MaxBox3.Text = hg.autogiro.konto
            frm.CheckBox1.Checked = hg.autogiro.förmedgivande
            frm.CheckBox2.Checked = hg.autogiro.skallmakuleras
            ' Stored payment day maps back to its combo index, e.g. betdag 25 selects index 24.
            frm.ComboBox1.SelectedIndex = hg.autogiro.betdag - 1
        Else
            If hg.HyresgästID = 0 Then
                frm.MaxBox1.Text = ""
            Else
                frm.MaxBox1.Text = hg.HyresgästID
            End If

        End If
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' No autogiro yet: a new Autogiro row is appended. Opening the whole table is only a
            ' way to get an updatable Recordset for AddNew.
            If ag Is Nothing Then
                ag = New ag
                ag.hyresgäst = hg
                ' SelectedItem is the day number itself, not the index, so day 31 stores 31.
                ag.betdag = frm.ComboBox1.SelectedItem
                ag.betnr = frm.MaxBox1.Text
                ag.clearingnr = frm.MaxBox2.Text.Trim
                ag.konto = frm.MaxBox3.Text.Trim
                ag.sekel = frm.MaxBox4.Text
                If frm.CheckBox1.Checked Then
                    ag.förmedgivande = True
                End If
                If frm.CheckBox2.Checked Then
                    ag.skallmakuleras = True
                End If
                sqlstr = "SELECT * FROM Autogiro;"
                rs = New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
                rs.Fields("clearing").Value = ag.clearingnr
                rs.Fields("konto").Value = ag.konto
                rs.Fields("betnr").Value = ag.betnr
                ' Aktion starts at 0 and becomes 4 when förmedgivande is set, else 3 when
                ' skallmakuleras is set. With both boxes checked here, förmedgivande wins and
                ' Aktion is 4.
                rs.Fields("Aktion").Value = 0
                rs.Fields("Sekel").Value = ag.sekel
                rs.Fields("Betaldag").Value = ag.betdag
                If ag.förmedgivande Then
                    rs.Fields("Aktion").Value = 4
                ElseIf ag.skallmakuleras Then
                    rs.Fields("Aktion").Value = 3
                End If
                ' Both sent-date columns of a new row get this fixed pattern.
                rs.Fields("Medgivandeskickat").Value = "____-__-__"
                rs.Fields("Makuleringskickat").Value = "____-__-__"
                rs.Update()
                rs.Close()
            Else
                ag.betnr = frm.MaxBox1.Text.Trim
                ag.clearingnr = frm.MaxBox2.Text.Trim
                ag.konto = frm.MaxBox3.Text.Trim
                ag.betdag = frm.ComboBox1.SelectedItem
                ag.sekel = frm.MaxBox4.Text

                ' Both flags are cleared first, so an unchecked box leaves its flag unset. When both
                ' boxes are checked, CheckBox2 runs last and leaves only skallmakuleras set.
                ag.förmedgivande = False
                ag.skallmakuleras = False
                If frm.CheckBox1.Checked Then
                    ag.förmedgivande = True
                    ag.skallmakuleras = False
                End If
                If frm.CheckBox2.Checked Then
                    ag.förmedgivande = False
                    ag.skallmakuleras = True
                End If

                ' The row is found by tenant ID. If it exists, only the editable columns are
                ' updated and the sent-date columns keep their values; if not, a new row is
                ' appended as in the branch above.
                sqlstr = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
                rs = New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Fields("clearing").Value = ag.clearingnr
                    rs.Fields("konto").Value = ag.konto
                    rs.Fields("Aktion").Value = 0
                    rs.Fields("Betaldag").Value = ag.betdag
                    rs.Fields("betnr").Value = ag.betnr
                    rs.Fields("Sekel").Value = ag.sekel
                    If ag.förmedgivande Then
                        rs.Fields("Aktion").Value = 4
                    ElseIf ag.skallmakuleras Then
                        rs.Fields("Aktion").Value = 3
                    End If
                    rs.Update()
                Else
                    ' The lookup Recordset is closed before rs is reused for the table-wide
                    ' insert; the shared Close below then closes whichever one is open.
                    rs.Close()
                    sqlstr = "SELECT * FROM Autogiro;"
                    rs = New Recordset
                    rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rs.AddNew()
                    rs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
                    rs.Fields("clearing").Value = ag.clearingnr
                    rs.Fields("konto").Value = ag.konto
                    rs.Fields("Betaldag").Value = ag.betdag
                    rs.Fields("betnr").Value = ag.betnr
                    rs.Fields("Aktion").Value = 0
                    rs.Fields("Sekel").Value = ag.sekel
                    If ag.förmedgivande Then
                        rs.Fields("Aktion").Value = 4
                    ElseIf ag.skallmakuleras Then
                        rs.Fields("Aktion").Value = 3
                    End If
                    rs.Fields("Medgivandeskickat").Value = "____-__-__"
                    rs.Fields("Makuleringskickat").Value = "____-__-__"
                    rs.Update()
                End If
                rs.Close()
            End If
            ' Replaces the tenant's autogiro with the saved object, which also covers the
            ' first-time case where hg.autogiro was Nothing.
            hg.autogiro = ag
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes txt to a file named dbsnamn plus ".in" in progsetting.databaspath and returns its
    ''' full path, or "" after showing an error box. The folder and name are joined directly, so
    ''' databaspath must end with a separator to place the file inside that folder.
    ''' </summary>
    Public Function Skrivwebbfelanmälanfil(dbsnamn As String, txt As String) As String
        Dim pth As String = ""
        Dim arr() As String = Nothing
        Dim rcnt As Integer = 0
        Dim pathh As String = ""
        Dim radbrytning As String = vbCrLf
        pth = progsetting.databaspath

        Try
            'skapa filen
            pathh = pth

            ' Any earlier file of the same name is deleted first; a failure there stops the method
            ' before anything is written.
            If IO.File.Exists(pathh & dbsnamn & ".in") Then
                IO.File.Delete(pathh & dbsnamn & ".in")
            End If
        Catch ex As Exception
            MsgBox("Kunde inte skapa filen (" & dbsnamn & ".in)." & radbrytning & _
                    "Sökväg: " & pathh & radbrytning & _
                    radbrytning & _
                    ex.Message, MsgBoxStyle.Critical, "Fel när exportfil skulle skapas")
            Return ""
        End Try
        ' Written in ISO-8859-15 and opened with append False, so a file that still exists is
        ' overwritten.
        Dim sw As IO.StreamWriter = New IO.StreamWriter(pathh & dbsnamn & ".in", False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        Try
            ' pathh becomes the full file path, which is what a successful call returns.
            pathh = pathh & dbsnamn & ".in"
            arr = txt.Split(radbrytning) 'arrayen skall endast innehålla 1 post

            ' Each piece of the split text becomes one line of the file.
            For Each rd In arr
                sw.WriteLine(rd)
            Next
            sw.Close()

        Catch ex As Exception
            MsgBox("Kunde inte skriva filen (" & dbsnamn & ".in)." & radbrytning & _
                    "Sökväg: " & pth & radbrytning & _
                    radbrytning & _
                    ex.Message, MsgBoxStyle.Critical, "Fel när exportfil skulle skrivas")
            Return ""
        End Try
        Return pathh
    End Function

    ''' <summary>
    ''' Lets the user set the notice address of a contract; lab replaces the dialog's label text and
    ''' txt is the caption of the list form's close button. Changes are made on avt only, nothing is
    ''' saved to the database here.
    ''' </summary>
    Public Sub AngeAviseringsadress(avt As avtal, Optional lab As String = "", Optional txt As String = "Stäng")

        Dim dlg As Angeaviadress = New Angeaviadress
        Dim Lastchar2 As Boolean
        Dim radbrytning As String = vbCrLf
        Dim sqlstr As String = ""
        Dim rs As Recordset = Nothing
        Dim id As Long = 0
        dlg.BackColor = progsetting.col2
        dlg.Button1.BackColor = progsetting.col1
        dlg.Button2.BackColor = progsetting.col1

        ' One configured company uses a list of stored addresses instead of the free-text dialog;
        ' dlg is then never shown.
        If progsetting.company = "ObriMex" Then

            Dim frm As frmAviadresser = New frmAviadresser
            frm.Button4.Text = txt
            frm.Button4.Enabled = False
            frm.conn = Conn
            frm.avt = avt
            frm.prog = progsetting
            frm.sättfärg()
            frm.Visa()
            frm.ShowDialog()

            ' The list form leaves the chosen address ID in Button4.Tag. A Tag of Nothing converts
            ' to 0 and leads to the default-address lookup.
            id = frm.Button4.Tag
            frm = Nothing
            ' Cleared first, so both stay empty if no matching row is found.
            avt.Aviadress = ""
            avt.avireferens = ""
            If id > 0 Then
                sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Aviadress-ID] = " & id & ";"
                rs = New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    avt.Aviadress = rs.Fields("Adress").Value
                    avt.avireferens = rs.Fields("Referens").Value
                End If
                rs.Close()
                rs = Nothing
            Else
                ' Without a chosen ID, the contract's address row whose aviadress column is -1 is
                ' used.
                sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avt.ID & " AND aviadress = -1;"
                rs = New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    avt.Aviadress = rs.Fields("Adress").Value
                    avt.avireferens = rs.Fields("Referens").Value
                End If
                rs.Close()
                rs = Nothing

            End If

        Else
            ' From stegversion 2 on, the reference box is shown above the address, the other
            ' controls move down 47 pixels and the form grows by the same amount.
            If progsetting.stegversion > 1 Then
                If lab <> "" Then dlg.Label1.Text = lab
                dlg.Label3.Visible = True
                dlg.TextBox1.Visible = True
                dlg.TextBox1.Text = avt.avireferens
                dlg.Label4.Top = dlg.Label4.Top + 47
                dlg.Adress.Top = dlg.Adress.Top + 47
                dlg.Label1.Top = dlg.Label1.Top + 47
                dlg.Label2.Top = dlg.Label2.Top + 47
                dlg.Button1.Top = dlg.Button1.Top + 47
                dlg.Button2.Top = dlg.Button2.Top + 47
                dlg.Height = dlg.Height + 47
                dlg.TextBox1.TabIndex = 0
                dlg.Adress.TabIndex = 1
                dlg.Button1.TabIndex = 2
                dlg.Button2.TabIndex = 3
                dlg.Adress.Focus()
            Else
                If lab <> "" Then dlg.Label1.Text = lab
                dlg.Adress.TabIndex = 1
                dlg.Button1.TabIndex = 2
                dlg.Button2.TabIndex = 3
                dlg.Adress.Focus()
            End If
            dlg.Adress.Text = avt.Aviadress
            If dlg.ShowDialog() = 1 Then
                ' The reference is only kept when its box was visible; otherwise it is reset to
                ' empty.
                avt.avireferens = ""
                If progsetting.stegversion > 1 Then avt.avireferens = dlg.TextBox1.Text.Trim
                avt.Aviadress = dlg.Adress.Text.Trim
                ' Trailing line breaks are removed one pair at a time until the text no longer
                ' ends in CR LF, e.g. "Gatan 1" followed by two line breaks becomes "Gatan 1".
                ' Breaks inside the address stay.
                If avt.Aviadress.Length >= 2 Then
                    Lastchar2 = True
                    Do
                        Lastchar2 = True
                        If avt.Aviadress.Length >= 2 Then
                            If avt.Aviadress.Substring(avt.Aviadress.Length - 2, 2) = radbrytning Then
                                avt.Aviadress = avt.Aviadress.Substring(0, avt.Aviadress.Length - 2)
                                Lastchar2 = False
                            End If
                        End If
                    Loop Until (Lastchar2 = True)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the five e-invoice address fields of the contract in one dialog; OK writes back the
    ''' trimmed values, cancel leaves avt unchanged. Nothing is saved to the database here.
    ''' </summary>
    Public Sub AngeEFAviseringsadress(avt As avtal, Optional lab As String = "", Optional txt As String = "Stäng")

        Dim dlg As frmEFAdress = New frmEFAdress
        Dim Lastchar2 As Boolean
        Dim radbrytning As String = vbCrLf
        Dim sqlstr As String = ""
        Dim rs As Recordset = Nothing
        Dim id As Long = 0
        dlg.BackColor = progsetting.col2
        dlg.Button1.BackColor = progsetting.col1
        dlg.Button2.BackColor = progsetting.col1

        dlg.TextBox1.Text = avt.bgcinvoice_adress_namn
        dlg.TextBox2.Text = avt.bgcinvoice_adress_ref
        dlg.TextBox3.Text = avt.bgcinvoice_adress_gata
        dlg.TextBox4.Text = avt.bgcinvoice_adress_postnr
        dlg.TextBox5.Text = avt.bgcinvoice_adress_ort

        If dlg.ShowDialog() = 1 Then
            avt.bgcinvoice_adress_namn = dlg.TextBox1.Text.Trim
            avt.bgcinvoice_adress_ref = dlg.TextBox2.Text.Trim
            avt.bgcinvoice_adress_gata = dlg.TextBox3.Text.Trim
            avt.bgcinvoice_adress_postnr = dlg.TextBox4.Text.Trim
            avt.bgcinvoice_adress_ort = dlg.TextBox5.Text.Trim
        End If

        dlg = Nothing

    End Sub

    ''' <summary>
    ''' Lets the user pick one of the contract's stored notice addresses and returns it, or Nothing
    ''' on cancel or with nothing selected.
    ''' </summary>
    Public Function HämtaAviseringsadress(avt As avtal, Optional lab As String = "", Optional id As Long = 0) As avtalaviadress
        Dim frm As frmHämtaaviadress = New frmHämtaaviadress
        Dim sqlstr As String = ""
        Dim rs As Recordset = Nothing
        Dim res As avtalaviadress = Nothing
        frm.BackColor = progsetting.col2
        frm.Label1.Visible = True
        frm.Label5.Visible = True
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        sqlstr = "SELECT * FROM Avtalaviadresser WHERE [Avtals-ID] = " & avt.ID & ";"
        rs = New Recordset
        rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Each row becomes an avtalaviadress object that keeps a reference to avt.
            res = New avtalaviadress(rs.Fields("Aviadress-ID").Value, rs.Fields("Namn").Value, rs.Fields("adress").Value, rs.Fields("referens").Value, avt)
            frm.ComboBox1.Items.Add(res)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        ' When id is given, the first address with that ID is preselected; an unknown ID leaves
        ' the combo box without a selection.
        If id > 0 Then
            For Each aa As avtalaviadress In frm.ComboBox1.Items
                If aa.id = id Then
                    frm.ComboBox1.SelectedItem = aa
                    Exit For
                End If
            Next
        End If

        If frm.ShowDialog = 1 Then
            Return frm.ComboBox1.SelectedItem
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Stores the passed connection in the shared Conn field, which the other dialogs here use, and
    ''' then shows the list of rental object types.
    ''' </summary>
    Public Function VisaTyper(conn As ADODB.Connection) As Long
        Dim typ As Long
        Dim frm As Lista = New Lista
        Me.Conn = conn
        frm.Text = "Skapa objekttyp"
        frm.PictureBox1.Image = frm.ImageList1.Images(3)
        frm.Label1.Text = "Hyresobjekttyper"
        frm.ListView1.Columns.Clear()
        frm.ListView1.Columns.Add("Namn", 110, HorizontalAlignment.Left)
        ' The list form fills itself from the connection it is given.
        frm.VisaTyper(conn)
        frm.ShowDialog()

        Return typ
    End Function
    ''' <summary>
    ''' Shows a calendar preset to dat when dat parses as a date and returns the date chosen there,
    ''' or "" when the form gives back no valid date. The result is returned as a string, in
    ''' whatever form GivenDate has.
    ''' </summary>
    Public Function HämtaDatum(dat As String, Optional label As String = "Ange datum.") As String
        Dim frm As Kalender = New Kalender
        frm.Label1.Text = label
        ' This dialog uses col1 as background and col2 for the buttons, the reverse of the other
        ' dialogs here.
        frm.BackColor = progsetting.col1
        frm.MonthCalendar1.TitleBackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col2
        If IsDate(dat) Then frm.MonthCalendar1.SetDate(dat)
        frm.ShowDialog()
        If IsDate(frm.GivenDate) Then
            Return frm.GivenDate
        Else
            Return ""
        End If
    End Function
End Class
