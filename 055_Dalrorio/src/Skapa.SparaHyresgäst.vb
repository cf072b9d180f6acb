' Saves a new tenant (hyresgäst) entered on the Skapa form, hands it to the rest of the dialog,
' and maintains the tenant list of a contract being built. The save handler checks the input and
' can draw a unique four-digit portal code. It then inserts a row into Hyresgäster through an
' ADODB recordset on the shared connection, reads back the new ID, and copies the stored values
' into a cl_skapa.hyresgäst object. That object can be linked to an autogiro row and a new notice
' address, is added to Database_hgcoll, becomes AktivtHyresgäst, and goes to whichever panel
' opened the tenant step. The two list handlers keep tenant objects in the ListView3 item Tags and
' enable Button_Nästa only while the list has items.
Imports MaxTextBox
Imports ADODB
Imports Dalrorio.DalrorioMDI

Partial Public Class Skapa
    Inherits Form
    ''' <summary>
    ''' Draws a random portal code from four bytes of a cryptographic generator; the caller turns it
    ''' into a string and checks it against existing rows itself.
    ''' </summary>
    Private Shared Function SlumpaPortalkod() As Integer
        Dim buf(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(buf)
        End Using
        ' The unsigned 32-bit value mod 8889 falls in 0..8888, so adding 1111 gives 1111..9999,
        ' always four digits; e.g. 10000 mod 8889 = 1111, giving 2222.
        Return CInt(BitConverter.ToUInt32(buf, 0) Mod 8889UI) + 1111
    End Function

    ''' <summary>
    ''' Every Exit Sub before rs.Update leaves the database untouched, because until then the
    ''' handler only reads. Field values are first written to the recordset and later read back from
    ''' it, so the tenant object matches what was stored.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim sqlstr As String = ""
        Dim rs As Recordset
        Dim rs2 As Recordset
        Dim conn As ADODB.Connection
        Dim con As cl_skapa.hyresgäst
        Dim hgadress As cl_skapa.HG_Adress
        Dim ofs As String = vbNewLine
        Dim portalkod As String = ""
        conn = connobj

        ' E-mail notices need an address; input made only of spaces counts as empty.
        If CheckBox6.Checked And HG_epost.Text.Trim = "" Then
            MsgBox("Ni måste ange en e-post adress om Ni vill använda e-post avisering.", MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End If

        Dim finns As Boolean
        finns = False
        ' A duplicate needs the same name, ignoring case, and the same Personnummer; the stored
        ' number is compared to the upper-cased input. 000000-0000 never counts as a match, and
        ' the user may still go on after confirming.
        For Each hg As cl_skapa.hyresgäst In Database_hgcoll
            If hg.Namn.ToUpper = HG_Namn.Text.ToUpper Then
                If hg.Personnummer = HG_Persnr.Text.ToUpper Then
                    If HG_Persnr.Text <> "000000-0000" Then
                        finns = True
                        Exit For
                    End If
                End If
            End If
        Next
        If finns Then
            If MsgBox("Det finns redan en hyresgäst med detta namn och person/organisationsnummer." & ofs & ofs & "Vill Ni ändå skapa en till?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Hyresgästen finns redan") = vbNo Then Exit Sub
        End If

        ' With the residents' portal off, portalkod stays empty, and that empty string is both
        ' stored and put on the tenant object.
        If progsetting.boendeportal Then
            portalkod = CStr(SlumpaPortalkod())
            Dim loop1 As Boolean = False
            ' Redraws until no tenant row holds the code, opening and closing a fresh recordset on
            ' each pass; with 8889 possible codes the loop ends only once a free one is found.
            Do
                sqlstr = "SELECT hgportal_kod FROM Hyresgäster WHERE hgportal_kod = '" & portalkod & "';"
                rs = New Recordset
                rs.Open(sqlstr, connobj, 2, 3)
                If rs.EOF Then loop1 = True Else portalkod = CStr(SlumpaPortalkod())
                rs.Close()
                rs = Nothing
                If loop1 Then Exit Do
            Loop
        End If

        ' Opens the whole table with a dynamic cursor and optimistic locking (2, 3) just to append
        ' a row; AddNew makes the new row current for all the field writes below.
        sqlstr = "SELECT * FROM Hyresgäster;"
        rs = New Recordset
        rs.Open(sqlstr, conn, 2, 3)
        rs.AddNew()
        rs.Fields("gln").Value = Me.TextBox22.Text.Trim
        rs.Fields("Namn").Value = HG_Namn.Text
        rs.Fields("Attention").Value = HG_Att.Text.Trim
        rs.Fields("Personnummer").Value = HG_Persnr.Text
        rs.Fields("hgportal_kod").Value = portalkod
        rs.Fields("Företag").Value = HG_Företag.Checked
        rs.Fields("Telefon_Hem").Value = HG_Telefonhem.Text
        rs.Fields("Telefon_Arbete").Value = HG_Telefonarbete.Text
        rs.Fields("Telefax").Value = HG_Fax.Text
        rs.Fields("Mobil").Value = HG_Mobil.Text
        rs.Fields("epost").Value = HG_epost.Text
        rs.Fields("Skickaavipåepost").Value = CheckBox6.Checked
        rs.Fields("skyddadidentitet").Value = CheckBox12.Checked
        ' Defaults are set first and later branches only overwrite them: Nodröj 0, no counterpart,
        ' Swedish language, and no e-invoice bank or intermediator.
        rs.Fields("Nodröj").Value = 0
        rs.Fields("motpart").Value = ""
        rs.Fields("valtspråk").Value = "Svenska"
        If ComboBox7.SelectedItem IsNot Nothing Then
            rs.Fields("valtspråk").Value = ComboBox7.SelectedItem.ToString
        End If
        rs.Fields("Bank-ID").Value = 0
        rs.Fields("Inter-ID").Value = 0
        rs.Fields("bgcinvoice_sekelsiffra").Value = 19
        ' When ComboBox14 is hidden the century digit stays 19. Otherwise index 0 gives 19 and
        ' index 1 gives 20. With no selection (index -1) it stays 19.
        If ComboBox14.Visible Then
            Try
                If ComboBox14.SelectedIndex >= 0 Then rs.Fields("bgcinvoice_sekelsiffra").Value = CType(ComboBox14.SelectedIndex + 19, Integer)
            Catch ex As Exception
                rs.Fields("bgcinvoice_sekelsiffra").Value = 19
            End Try
        End If
        rs.Fields("bgcinvoice_efakturaidentitet").Value = ""
        ' A bank choice (index above 0) wins over an intermediator; index 0 in either box means
        ' none, so both IDs stay 0.
        If progsetting.efaktura Then
            If ComboBox13.SelectedIndex > 0 Then
                rs.Fields("Bank-ID").Value = CType(ComboBox13.SelectedItem, cl_skapa.efakturabank).id
                If (rs.Fields("Personnummer").Value <> "" And rs.Fields("Bank-ID").Value > 0) Then
                    ' The e-invoice identity is the bank's identity, then the century digit, then
                    ' the Personnummer, with hyphens removed; e.g. identity AB, digit 19 and
                    ' 750101-1234 give AB197501011234. It is built only when a Personnummer is
                    ' present.
                    rs.Fields("bgcinvoice_efakturaidentitet").Value = CType(ComboBox13.SelectedItem, cl_skapa.efakturabank).identitet & rs.Fields("bgcinvoice_sekelsiffra").Value & rs.Fields("Personnummer").Value
                    rs.Fields("bgcinvoice_efakturaidentitet").Value = CType(rs.Fields("bgcinvoice_efakturaidentitet").Value, String).Replace("-", "")
                End If
            ElseIf ComboBox15.SelectedIndex > 0 Then
                rs.Fields("Inter-ID").Value = CType(ComboBox15.SelectedItem, cl_skapa.Intermediator).id
            End If
        End If

        ' The counterpart is recorded only for these two company settings; "[Inget]" leaves it
        ' empty, and any error reading the selection is ignored so the save goes on.
        If progsetting.company = "Exempelbostäder" Or progsetting.company = "Företaget AB" Then
            Try
                If ComboBox4.SelectedItem IsNot Nothing Then
                    If CType(ComboBox4.SelectedItem, cl_skapa.motpart).namn <> "[Inget]" Then
                        rs.Fields("motpart").Value = CType(ComboBox4.SelectedItem, cl_skapa.motpart).namn
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' -1 is the stored Boolean True value; when CheckBox1 is hidden, Nodröj stays 0 whatever
        ' its state.
        If CheckBox1.Checked And CheckBox1.Visible = True Then rs.Fields("Nodröj").Value = -1

        ' Stored as text in the current culture's short date and time format; Skapadav stays 0
        ' when no user is logged in.
        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
        rs.Fields("Skapadav").Value = 0
        If progsetting.CurrentUser IsNot Nothing Then
            rs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
        End If
        ' After Update the new row stays current for the tenant object and the address link
        ' below; its Hyresgäst-ID is the connection's last identity, read before the log adds a row.
        rs.Update()
        Dim hgid As Long = conn.Execute("SELECT @@IDENTITY").Fields(0).Value

        ' Logging is optional and records the new ID together with the name as typed.
        If progsetting.loggfunktion = True Then
            Dim auto As New cl_skapa.Class1
            auto.Conn = conn
            auto.AddLogg("Skapade Hyresgäst", "Hyresgäst", hgid, "Skapade hyresgäst", progsetting.CurrentUser, "", HG_Namn.Text)
        End If
        ' Builds the in-memory tenant from the stored fields. It starts with an empty address
        ' object pointing back to the tenant, which is replaced further down only if a full
        ' address was entered.
        con = New cl_skapa.hyresgäst(rs.Fields("Namn").Value)
        con.HyresgästID = hgid
        con.Personnummer = rs.Fields("Personnummer").Value
        con.hgportal_kod = portalkod
        con.attention = rs.Fields("Attention").Value
        con.Adress = New cl_skapa.HG_Adress("", "", "", con)
        con.Adress.Adress = ""
        con.Adress.Postnr = ""
        con.Adress.Ort = ""
        con.Hemtelefon = ""

        con.bgcinvoice_efakturabank = Nothing
        Try
            ' Taken from the stored field, so it follows the same visibility and selection rules.
            con.bgcinvoice_sekelsiffra = rs.Fields("bgcinvoice_sekelsiffra").Value
        Catch ex As Exception
            con.bgcinvoice_sekelsiffra = 19
        End Try
        con.bgcinvoice_efakturaidentitet = ""
        If progsetting.efaktura Then
            If ComboBox13.SelectedIndex > 0 Then
                con.bgcinvoice_efakturabank = CType(ComboBox13.SelectedItem, cl_skapa.efakturabank)
                con.bgcinvoice_efakturaidentitet = rs.Fields("bgcinvoice_efakturaidentitet").Value
            ElseIf ComboBox15.SelectedIndex > 0 Then
                con.bgcinvoice_intermediator = CType(ComboBox15.SelectedItem, cl_skapa.Intermediator)
            End If
        End If


        con.valtspråk = rs.Fields("valtspråk").Value
        con.motpart = rs.Fields("motpart").Value
        con.skyddadidentitet = rs.Fields("skyddadidentitet").Value
        con.nodröj = rs.Fields("Nodröj").Value
        con.skapadav = progsetting.CurrentUser
        ' Each DBNull guard keeps the blank default set just above, so unset columns become "", 0
        ' or False on the object.
        If rs.Fields("Telefon_Hem").Value IsNot DBNull.Value Then
            con.Hemtelefon = rs.Fields("Telefon_Hem").Value
        End If

        con.fax = ""
        If rs.Fields("Telefax").Value IsNot DBNull.Value Then
            con.fax = rs.Fields("Telefax").Value
        End If

        con.Arbetstelefon = ""
        If rs.Fields("Telefon_Arbete").Value IsNot DBNull.Value Then
            con.Arbetstelefon = rs.Fields("Telefon_Arbete").Value
        End If

        con.Mobil = ""
        If rs.Fields("Mobil").Value IsNot DBNull.Value Then
            con.Mobil = rs.Fields("Mobil").Value
        End If

        con.Företag = 0
        If rs.Fields("Företag").Value IsNot DBNull.Value Then
            con.Företag = rs.Fields("Företag").Value
        End If

        con.epost = ""
        If rs.Fields("epost").Value IsNot DBNull.Value Then
            con.epost = rs.Fields("epost").Value
        End If
        con.Skickaavipåepost = False
        If rs.Fields("Skickaavipåepost").Value IsNot DBNull.Value Then
            con.Skickaavipåepost = rs.Fields("Skickaavipåepost").Value
        End If

        'autogiro
        If CheckBox5.Checked = True And Button11.Tag IsNot Nothing Then
            ' Button11.Tag must already hold the autogiro object. The matching Autogiro row, found
            ' by clearing and account number through bound parameters, gets the new tenant's ID.
            ' If no row matches, nothing is written, yet the object is still tied to the tenant.
            Dim ko As Integer = 0
            con.autogiro = Button11.Tag
            sqlstr = "SELECT * FROM Autogiro WHERE clearing = ? AND Konto = ?;"
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = sqlstr
            cmd.Parameters.Append(cmd.CreateParameter("clearing", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(con.autogiro.clearingnr)))
            cmd.Parameters.Append(cmd.CreateParameter("konto", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(con.autogiro.konto)))
            rs2 = New Recordset
            rs2.Open(cmd, , 2, 3)
            If rs2.EOF = False Then
                rs2.Fields("Hyresgäst-ID").Value = con.HyresgästID
                rs2.Update()
            End If
            rs2.Close()
            ' The autogiro payer number is set to the tenant ID.
            con.autogiro.betnr = con.HyresgästID
            con.autogiro.hyresgäst = con
        Else
            con.autogiro = Nothing
        End If

        ' An address is stored only when street, postcode and city are all filled; otherwise the
        ' tenant keeps the blank address.
        If HG_Adress.Text <> "" And HG_Postnr.Text <> "" And HG_Ort.Text <> "" Then
            hgadress = New cl_skapa.HG_Adress(HG_Adress.Text, HG_Postnr.Text, HG_Ort.Text, con)
            sqlstr = "SELECT * FROM Aviseringsadresser;"
            rs2 = New Recordset
            rs2.Open(sqlstr, conn, 2, 3)
            rs2.AddNew()
            rs2.Fields("Hyresgäst-ID").Value = hgadress.HG.HyresgästID
            rs2.Fields("Gata").Value = hgadress.Adress
            rs2.Fields("Postnr").Value = hgadress.Postnr
            rs2.Fields("Ort").Value = hgadress.Ort
            rs2.Update()
            ' Read right after rs2.Update, so @@IDENTITY is the new address row's ID.
            hgadress.AdressID = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
            con.Adress = hgadress
            ' rs is still on the new tenant row, so this second Update writes the address link
            ' onto it; rs must stay open until here.
            rs.Fields("Adress-ID").Value = hgadress.AdressID
            rs.Update()
            rs2.Close()
        End If
        rs.Close()

        ' Adding the tenant to the shared collection lets the duplicate check above, and the
        ' collection passed to HämtaHyresgäst, see it without a reload.
        Database_hgcoll.Add(con)
        AktivtHyresgäst = con

        ' When the form was opened just to create a tenant, it closes here and skips both the
        ' panel hand-off and the follow-up question.
        If BaraskapaHG Then
            Me.Close()
            Exit Sub
        End If

        ' With Button1 visible, oldpanel decides where the new tenant goes. The first four
        ' branches clear the entry fields; the last one only shows oldpanel again.
        If Button1.Visible Then
            If oldpanel.Name = Panel_Avt2.Name Then
                SparanyHG(con)
                HG_Adress.Text = ""
                HG_Att.Text = ""
                HG_epost.Text = ""
                HG_Persnr.Text = ""
                HG_Postnr.Text = ""
                HG_Ort.Text = ""
                HG_Namn.Text = ""
                HG_Fax.Text = ""
                HG_Telefonarbete.Text = ""
                HG_Telefonhem.Text = ""
                HG_Mobil.Text = ""
            ElseIf oldpanel.Name = Panel_upplåtelse.Name Then
                HG_Adress.Text = ""
                HG_Att.Text = ""
                HG_epost.Text = ""
                HG_Persnr.Text = ""
                HG_Postnr.Text = ""
                HG_Ort.Text = ""
                HG_Namn.Text = ""
                HG_Fax.Text = ""
                HG_Telefonarbete.Text = ""
                HG_Telefonhem.Text = ""
                HG_Mobil.Text = ""
                Dim a As cl_brf.köpare
                ' A buyer starts with zero share and zero price, which are filled in on the
                ' upplåtelse panel.
                a = New cl_brf.köpare
                a.hg = con
                a.köperandel = 0
                a.köppris = 0
                brfköpare.Add(a)
                Visaköpare(Nothing)
                CurrentPanel = Panel_upplåtelse
            ElseIf oldpanel.Name = Panel_KÖ.Name Then
                HG_Adress.Text = ""
                HG_Att.Text = ""
                HG_epost.Text = ""
                HG_Persnr.Text = ""
                HG_Postnr.Text = ""
                HG_Ort.Text = ""
                HG_Namn.Text = ""
                HG_Fax.Text = ""
                HG_Telefonarbete.Text = ""
                HG_Telefonhem.Text = ""
                HG_Mobil.Text = ""
                ' Under either setting the new tenant becomes the wish-list tenant with an empty
                ' collection, and the form then moves to Panel_KÖ1.
                If progsetting.intresseportal Then
                    önskemålhg = con
                    önskemålhgster = New Collection
                Else
                    önskemålhg = con
                    önskemålhgster = New Collection
                End If

                CurrentPanel = Panel_KÖ1
            ElseIf oldpanel.Name = CurrentPanel.Name Then
                HG_Adress.Text = ""
                HG_Att.Text = ""
                HG_epost.Text = ""
                HG_Persnr.Text = ""
                HG_Postnr.Text = ""
                HG_Ort.Text = ""
                HG_Namn.Text = ""
                HG_Fax.Text = ""
                HG_Telefonarbete.Text = ""
                HG_Telefonhem.Text = ""
                HG_Mobil.Text = ""
                ' Returning to the panel that is already current hands the tenant back through
                ' skapadhg and closes the form.
                skapadhg = con
                Me.Close()
            Else
                oldpanel.Visible = True

            End If
            Exit Sub
        End If

        Dim stp As MsgBoxResult
        Dim text As String = "Hyresgästen"
        If progsetting.brf = False Then text = "Personen"
        If progsetting.CurrentUser IsNot Nothing Then
            If progsetting.CurrentUser.rights.ChangeAvtal Then
                ' OkCancel (1) plus AbortRetryIgnore (2) is 3, the YesNoCancel style, so these
                ' users, and the case with no user, get Yes, No and Cancel. The OkCancel box for
                ' users without ChangeAvtal has no No button, so they cannot go on to a contract
                ' from here.
                stp = MsgBox(text & " är sparad." & ofs & ofs & "Vill Ni skapa fler?" & ofs & "(Nej - Går vidare till 'Skapa avtal')" & ofs & "(Avbryt - Stänger dialogen)", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, text & " sparad")
            Else
                stp = MsgBox(text & " är sparad." & ofs & ofs & "Vill Ni skapa fler?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, text & " sparad")
            End If
        Else
            stp = MsgBox(text & " är sparad." & ofs & ofs & "Vill Ni skapa fler?" & ofs & "(Nej - Går vidare till 'Skapa avtal')" & ofs & "(Avbryt - Stänger dialogen)", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, text & " sparad")
        End If

        ' Yes or OK clears the form for another tenant and forgets the active one; the autogiro
        ' box is unticked and its button disabled.
        If stp = MsgBoxResult.Yes Or stp = MsgBoxResult.Ok Then
            Me.Label37.Visible = False
            HG_Adress.Text = ""
            HG_Att.Text = ""
            HG_epost.Text = ""
            HG_Persnr.Text = ""
            HG_Postnr.Text = ""
            HG_Ort.Text = ""
            HG_Namn.Text = ""
            HG_Fax.Text = ""
            HG_Telefonarbete.Text = ""
            HG_Telefonhem.Text = ""
            HG_Mobil.Text = ""
            Me.CheckBox5.Checked = False
            Me.Button11.Enabled = False
            HG_Namn.Focus()
            AktivtHyresgäst = Nothing
            Button_Nästa.Enabled = False
        ElseIf stp = MsgBoxResult.No Then
            ' No starts a contract holding only this tenant. The Avtal/Visa registry setting
            ' chooses Panel_Avt1 or Panel_Avt, and only Panel_Avt enables Next here.
            avt_hg = New cl_skapa.HGCollection
            avt_hg.Add(con)
            If GetSetting("Dalrorio", "Avtal", "Visa", "False") = "True" Then
                CurrentPanel = Panel_Avt1
                StartPanel = Panel_Avt1
            Else
                CurrentPanel = Panel_Avt
                StartPanel = Panel_Avt
                Button_Nästa.Enabled = True
            End If
        ElseIf stp = MsgBoxResult.Cancel Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Exposes the rental object held in avt_ho.
    ''' </summary>
    Public Property AvtalsObjekt As cl_skapa.hyresobjekt
        Get
            Return avt_ho
        End Get
        Set(value As cl_skapa.hyresobjekt)
            avt_ho = value
        End Set
    End Property
    ''' <summary>
    ''' Adds tenants picked through HämtaHyresgäst to the contract list; Next is disabled during the
    ''' pick and enabled again only if the list ends up non-empty.
    ''' </summary>
    Private Sub AddAvtHG_Click(sender As Object, e As EventArgs) Handles AddAvtHG.Click
        Dim auto As New cl_skapa.Class1
        auto.Conn = connobj
        auto.progsetting = progsetting
        Button_Nästa.Enabled = False
        Dim hgc As cl_skapa.HGCollection
        ' A Nothing result adds no items.
        hgc = auto.HämtaHyresgäst(Database_hgcoll, True)
        If hgc IsNot Nothing Then
            For Each hg As cl_skapa.hyresgäst In hgc
                Dim lvi As New ListViewItem(hg.Namn)
                lvi.SubItems.Add(hg.Personnummer)
                If hg.autogiro IsNot Nothing Then
                    lvi.SubItems.Add("Har Autogiro")
                Else
                    lvi.SubItems.Add("")
                End If
                lvi.Tag = hg
                Dim finns As Boolean = False
                ' Duplicates are matched on HyresgästID from the item Tags, so each tenant appears
                ' once; a message is shown for every repeat.
                For Each item As ListViewItem In ListView3.Items
                    If CType(item.Tag, cl_skapa.hyresgäst).HyresgästID = CType(lvi.Tag, cl_skapa.hyresgäst).HyresgästID Then
                        finns = True
                        MsgBox("Hyresgästen finns redan.", MsgBoxStyle.Information, "Lägg till hyresgäst")
                        Exit For
                    End If
                Next
                If finns = False Then
                    ListView3.Items.Add(lvi)
                End If
            Next
        End If
        If ListView3.Items.Count > 0 Then
            Button_Nästa.Enabled = True
        End If
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' After the selected rows are removed, Next stays enabled only while at least one tenant
    ''' remains.
    ''' </summary>
    Private Sub DelAvtHG_Click(sender As Object, e As EventArgs) Handles DelAvtHG.Click
        If MsgBox("Ta bort hyresgästen från avtalet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort hyresgästen") = MsgBoxResult.Yes Then
            Button_Nästa.Enabled = False
            For Each item As ListViewItem In ListView3.SelectedItems
                item.Remove()
            Next
            If ListView3.Items.Count > 0 Then
                Button_Nästa.Enabled = True
            End If
        End If
    End Sub
End Class
