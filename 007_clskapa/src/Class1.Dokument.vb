' Lets a user edit an applicant's wishes, pick or add a document type, and edit or add documents,
' with each change stored through ADODB recordsets. Each method fills a WinForms dialog from the
' passed objects and the progsetting colours and layout, shows it modally, and writes to the
' database only when the dialog returns OK. Saving opens a dynamic, optimistic recordset on Conn
' (connobj for document types), changes fields, calls Update, and copies the saved values into the
' object it returns. In multi-user mode (antalanvändare > 1), ÄndraÖnskemål and Change_Dokument
' first ask ÄrPostLåst whether the row is locked and stop if it is. Their save paths set Låstav
' back to 0. A document's link target is chosen by matching the text prefix of the selected
' ComboBox2 entry.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports ADODB
Imports cl_Help
Imports System.Drawing
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports System.IO
Imports System
Imports Microsoft.VisualBasic


Partial Public Class Class1
    ''' <summary>
    ''' Returns the same sök instance it was given. When the dialog is confirmed, its maxhyra,
    ''' minstorlek, kategori, område, tom and typcoll are overwritten with the dialog's values, and
    ''' the Sökande row gets the same values.
    ''' </summary>
    Function ÄndraÖnskemål(ByVal sök As sökande, ByVal tc As TypCollection, ByVal kc As KategoriCollection, ByVal omrcoll As områdescoll)
        Dim frmönskemål As New frmönskemål

        Dim Item As ListViewItem
        Dim sql As String = ""
        ' The lock check runs only with more than one user. A locked row returns sök unchanged
        ' without showing the dialog.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Sökande", sök.id, progsetting.CurrentUser) = True Then
                Return sök
            End If
        End If
        Dim rs As ADODB.Recordset
        ' Each type becomes a ListView item carrying its Typ in Tag. The save loop reads the Tag
        ' back from the checked items, so the Tag must stay a Typ.
        For Each t As Typ In tc
            Item = frmönskemål.ListView1.Items.Add(t.Namn)
            Item.Tag = t
        Next
        Dim område As område
        For Each k As Kategori In kc
            frmönskemål.ComboBox1.Items.Add(k)
        Next

        ' A synthetic "[Alla]" entry with Id -1 is listed first. On save, any negative Id is
        ' stored as Område-ID 0 and sök.område becomes Nothing.
        område = New område
        område.ingåri = Nothing
        område.Id = -1
        område.Namn = "[Alla]"
        frmönskemål.ComboBox2.Items.Add(område)
        ' Only top-level areas (ingåri Nothing) are added directly, each followed by the areas in
        ' its bestårav. The list therefore shows every parent directly above its children, one
        ' level deep.
        For Each område In omrcoll
            If område.ingåri Is Nothing Then

                frmönskemål.ComboBox2.Items.Add(område)
                If Not område.bestårav Is Nothing Then
                    For Each omr2 As område In område.bestårav
                        frmönskemål.ComboBox2.Items.Add(omr2)
                    Next
                End If

            End If

        Next
        frmönskemål.BackColor = progsetting.col2
        frmönskemål.Button1.BackColor = progsetting.col1
        frmönskemål.Button2.BackColor = progsetting.col1
        frmönskemål.Width = 304


        frmönskemål.sök = sök

        If frmönskemål.ShowDialog = Windows.Forms.DialogResult.OK Then


            ' The row is found by the applicant's id, which is concatenated straight into the SQL
            ' text.
            sql = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sök.id & ";"

            rs = New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            If rs.EOF = False Then

                ' The date is stored as a short-date string, so its format follows the current
                ' culture.
                rs.Fields("Tom").Value = frmönskemål.DateTimePicker1.Value.ToShortDateString.ToString
                rs.Fields("Maxhyra").Value = frmönskemål.MaxBox1.Text
                rs.Fields("Minstorlek").Value = frmönskemål.MaxBox2.Text
                ' A category must be selected here. With none, the cast yields Nothing and reading
                ' KategoriID throws.
                rs.Fields("Kategori-ID").Value = CType(frmönskemål.ComboBox1.SelectedItem, Kategori).KategoriID


                ' Resetting Låstav in the same Update releases the lock together with saving the
                ' wishes.
                rs.Fields("Låstav").Value = 0


                sök.maxhyra = frmönskemål.MaxBox1.Text
                sök.minstorlek = frmönskemål.MaxBox2.Text
                sök.kategori = CType(frmönskemål.ComboBox1.SelectedItem, Kategori)
                ' Område-ID defaults to 0 and sök.område to Nothing, and both are overwritten only
                ' when ComboBox2 has a selection.
                rs.Fields("Område-ID").Value = 0
                sök.område = Nothing
                If Not frmönskemål.ComboBox2.SelectedItem Is Nothing Then
                    rs.Fields("Område-ID").Value = CType(frmönskemål.ComboBox2.SelectedItem, område).Id
                    sök.område = CType(frmönskemål.ComboBox2.SelectedItem, område)
                    ' Example: choosing "[Alla]" first writes -1, which this check turns back into
                    ' 0 with no area on sök.
                    If rs.Fields("Område-ID").Value < 0 Then
                        rs.Fields("Område-ID").Value = 0
                        sök.område = Nothing
                    End If

                End If

                sök.tom = frmönskemål.DateTimePicker1.Value.ToShortDateString.ToString
                ' Types are rebuilt from scratch and stored as a comma-bracketed id list. Checking
                ' TypID 3 and 7 gives ",3,7,", and checking none leaves ",", so every id sits
                ' between two commas.
                sök.typcoll = New TypCollection
                rs.Fields("Typer").Value = ","

                For Each Item In frmönskemål.ListView1.CheckedItems
                    Dim t As Typ = Item.Tag


                    ' Adds the object that tc returns for the checked item's TypID.
                    sök.typcoll.Add(tc.GetObjektFromID(t.TypID))

                    rs.Fields("Typer").Value = rs.Fields("Typer").Value & t.TypID & ","
                Next


                ' One Update writes all the field changes, including the lock reset.
                rs.Update()

            End If

            rs.Close()
            rs = Nothing

        Else
            ' On cancel the row is still opened, only to set Låstav back to 0. Without this the
            ' applicant would stay locked for other users.
            sql = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sök.id & ";"

            rs = New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            If rs.EOF = False Then

                rs.Fields("Låstav").Value = 0

                rs.Update()

            End If

            rs.Close()
            rs = Nothing

        End If
        frmönskemål = Nothing
        Return sök


    End Function

    ''' <summary>
    ''' Turns the generic Sök form into a document-type picker. It returns the Tag of the first
    ''' selected list item, converted to Long, on OK, and 0 on cancel.
    ''' </summary>
    Public Function HämtaDokumenttyp(ByVal conn As ADODB.Connection) As Long
        Dim sökfrm As New Sök


        sökfrm.Conn = conn
        Dim c As New Class1

        sökfrm.progsetting = progsetting
        sökfrm.Panel1.BackColor = progsetting.col2
        sökfrm.Panel2.BackColor = progsetting.col2
        sökfrm.Button1.BackColor = progsetting.col1
        sökfrm.Button2.BackColor = progsetting.col1
        sökfrm.Button3.BackColor = progsetting.col1
        sökfrm.Button4.BackColor = progsetting.col1
        sökfrm.Button5.BackColor = progsetting.col1


        sökfrm.Text = "Dokumentyper"
        sökfrm.PictureBox1.Image = sökfrm.ImageList1.Images.Item(4)
        sökfrm.Button3.Visible = True
        sökfrm.Button4.Visible = True
        sökfrm.Button5.Visible = True

        sökfrm.Label1.Text = "Dokumentyper:"
        ' The list is reduced to a single 90-pixel Namn column before Visadokumenttyp is called.
        sökfrm.ListView1.Columns.Clear()
        sökfrm.ListView1.Columns.Add("Namn", 90, HorizontalAlignment.Left)
        sökfrm.Visadokumenttyp(Nothing)
        If sökfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' OK needs a selected item, because SelectedItems(0) throws on an empty selection. The
            ' item's Tag must also convert to Long.
            Return sökfrm.ListView1.SelectedItems(0).Tag
        Else

            Return 0
        End If


    End Function
    ''' <summary>
    ''' Returns Nothing when the row is locked or the dialog is cancelled. Otherwise it returns the
    ''' dokument held by the form after editing.
    ''' </summary>
    Function Change_Dokument(ByVal dtcol As dokumenttypcoll, ByVal dok As dokument) As dokument

        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Dokument", dok.id, progsetting.CurrentUser) = True Then
                Return Nothing
            End If
            ' In multi-user mode dok is replaced by what LäsOmDok returns before the form is
            ' filled.
            dok = LäsOmDok(dtcol, dok)

        End If

        ' The base layout is 350 pixels high with buttons at 252. Portal mode below enlarges it to
        ' 560 pixels with buttons at 477 and shows GroupBox1.
        Dim frmadd As New AddDokument
        frmadd.Text = "Ändra dokument"
        frmadd.Height = 350
        frmadd.Button2.Top = 252
        frmadd.Button3.Top = 252
        frmadd.GroupBox1.Visible = False
        If progsetting.harförvaltarportal = True Then
            frmadd.GroupBox1.Visible = True
            frmadd.CheckBox1.Checked = dok.exportera
            frmadd.CheckBox2.Checked = dok.förattest
            ' A non-empty attesteradnär counts as attested, and its text is shown on CheckBox3.
            ' Add_Dokument writes "" there, meaning not attested.
            If dok.attesteradnär <> "" Then
                frmadd.CheckBox3.Checked = True
                frmadd.CheckBox3.Text = "Attesterad: " & dok.attesteradnär
            End If
            ' Once a document is marked for export, the export and for-attest checkboxes cannot be
            ' changed here.
            If dok.exportera = True Then
                frmadd.CheckBox1.Enabled = False
                frmadd.CheckBox2.Enabled = False
            End If

            frmadd.Height = 560
            frmadd.Button2.Top = 477
            frmadd.Button3.Top = 477
            ' Index 0 is the default. Any exception from selecting the stored portalmapp is
            ' swallowed, leaving that default.
            frmadd.ComboBox3.SelectedIndex = 0
            If dok.portalmapp <> "" Then

                Try
                    frmadd.ComboBox3.SelectedItem = dok.portalmapp
                Catch ex As Exception

                End Try
            End If

        End If

        frmadd.progsetting = progsetting


        frmadd.Conn = Conn

        frmadd.BackColor = progsetting.col2
        For Each d As dokumenttyp In dtcol
            frmadd.ComboBox1.Items.Add(d)
        Next
        frmadd.Button1.BackColor = progsetting.col1
        frmadd.Button2.BackColor = progsetting.col1
        frmadd.Button3.BackColor = progsetting.col1
        frmadd.Button4.BackColor = progsetting.col1

        ' TextBox1 shows the file name and carries the full path in its Tag.
        frmadd.TextBox1.Text = dok.fil
        frmadd.TextBox1.Tag = dok.path
        frmadd.TextBox2.Text = dok.beskrivning
        frmadd.TextBox3.Text = dok.portalnamn

        ' ComboBox2 offers link targets for the first non-Nothing of ägare, fa, ho, hg, avtal, in
        ' that order. Example: a document on a rental object lists the owner, the property and the
        ' object, plus "Avtal för" when it has a current contract.
        If dok.ägare IsNot Nothing Then

            frmadd.ComboBox2.Items.Add("Fastighetsägaren: " & dok.ägare.Namn)
        ElseIf dok.fa IsNot Nothing Then
            frmadd.ComboBox2.Items.Add("Fastighetsägaren: " & dok.fa.Ägare.Namn)
            frmadd.ComboBox2.Items.Add("Fastigheten: " & dok.fa.Nr & " " & dok.fa.Namn)

        ElseIf dok.ho IsNot Nothing Then
            frmadd.ComboBox2.Items.Add("Fastighetsägaren: " & dok.ho.Fastighet.Ägare.Namn)
            frmadd.ComboBox2.Items.Add("Fastigheten: " & dok.ho.Fastighet.Nr & " " & dok.ho.Fastighet.Namn)

            frmadd.ComboBox2.Items.Add("Hyresobjekt: " & dok.ho.Namn & ", " & dok.ho.Typ.Namn)
            If Not dok.ho.nuvarandeavtal Is Nothing Then

                ' Only the first tenant of the contract, Hyresgäster(0), is shown.
                frmadd.ComboBox2.Items.Add("Avtal för: " & dok.ho.nuvarandeavtal.Hyresobjekt.Namn & " (" & dok.ho.nuvarandeavtal.Hyresgäster(0).Namn & ")")
            End If
        ElseIf dok.hg IsNot Nothing Then
            frmadd.ComboBox2.Items.Add("Hyresgästen: " & dok.hg.Namn & " " & dok.hg.Personnummer)
        ElseIf dok.avtal IsNot Nothing Then
            frmadd.ComboBox2.Items.Add("Fastighetsägaren: " & dok.avtal.Hyresobjekt.Fastighet.Ägare.Namn)
            frmadd.ComboBox2.Items.Add("Fastigheten: " & dok.avtal.Hyresobjekt.Fastighet.Nr & " " & dok.avtal.Hyresobjekt.Fastighet.Namn)
            frmadd.ComboBox2.Items.Add("Hyresobjekt: " & dok.avtal.Hyresobjekt.Namn & ", " & dok.avtal.Hyresobjekt.Typ.Namn)

            frmadd.ComboBox2.Items.Add("Hyresgästen: " & dok.avtal.Hyresgäster(0).Namn & " " & dok.avtal.Hyresgäster(0).Personnummer)


            frmadd.ComboBox2.Items.Add("Avtal för: " & dok.avtal.Hyresobjekt.Namn & " (" & dok.avtal.Hyresgäster(0).Namn & ")")
        End If

        frmadd.dok = dok


        If frmadd.ShowDialog = Windows.Forms.DialogResult.OK Then

            dok = frmadd.dok
            Dim sql As String = ""
            sql = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & dok.id & ";"

            Dim rs As New ADODB.Recordset

            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            If rs.EOF = False Then
                rs.Fields("Dokumenttyp-ID").Value = dok.typ.id
                rs.Fields("Beskrivning").Value = dok.beskrivning
                rs.Fields("filnamn").Value = dok.fil
                rs.Fields("filpath").Value = dok.path

                ' All five link ids are zeroed first, so after saving only the chosen target's id
                ' can be non-zero.
                rs.Fields("Fastighetsägare-ID").Value = 0
                rs.Fields("Fastighets-ID").Value = 0
                rs.Fields("Hyresobjekt-ID").Value = 0
                rs.Fields("Hyresgäst-ID").Value = 0
                rs.Fields("Avtals-ID").Value = 0
                ' Matching is a substring search over the whole entry text, and the first branch
                ' that matches wins. ComboBox2 must have a selection, otherwise the late-bound
                ' IndexOf call on Nothing throws.
                If frmadd.ComboBox2.SelectedItem.IndexOf("Fastighetsägaren") > -1 Then
                    ' These checks are independent. If several links are set, the last one
                    ' assigned wins, and avtal is checked last.
                    If Not dok.ägare Is Nothing Then
                        rs.Fields("Fastighetsägare-ID").Value = dok.ägare.ID
                    End If
                    If Not dok.fa Is Nothing Then
                        rs.Fields("Fastighetsägare-ID").Value = dok.fa.Ägare.ID

                    End If
                    If Not dok.ho Is Nothing Then
                        rs.Fields("Fastighetsägare-ID").Value = dok.ho.Fastighet.Ägare.ID

                    End If

                    If Not dok.avtal Is Nothing Then
                        rs.Fields("Fastighetsägare-ID").Value = dok.avtal.Hyresobjekt.Fastighet.Ägare.ID

                    End If
                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Fastigheten") > -1 Then
                    If Not dok.fa Is Nothing Then
                        rs.Fields("Fastighets-ID").Value = dok.fa.ID
                    End If
                    If Not dok.ho Is Nothing Then
                        rs.Fields("Fastighets-ID").Value = dok.ho.Fastighet.ID

                    End If

                    If Not dok.avtal Is Nothing Then
                        rs.Fields("Fastighets-ID").Value = dok.avtal.Hyresobjekt.Fastighet.ID

                    End If
                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Hyresobjekt") > -1 Then
                    If Not dok.ho Is Nothing Then
                        rs.Fields("Hyresobjekt-ID").Value = dok.ho.HyresobjektID

                    End If


                    If Not dok.avtal Is Nothing Then
                        rs.Fields("Hyresobjekt-ID").Value = dok.avtal.Hyresobjekt.HyresobjektID

                    End If
                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Hyresgästen") > -1 Then
                    ' A directly linked tenant is preferred over the first tenant of a linked
                    ' contract.
                    If Not dok.hg Is Nothing Then
                        rs.Fields("Hyresgäst-ID").Value = dok.hg.HyresgästID
                    ElseIf Not dok.avtal Is Nothing Then
                        rs.Fields("Hyresgäst-ID").Value = dok.avtal.Hyresgäster(0).HyresgästID
                    End If

                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Avtal för") > -1 Then

                    If Not dok.avtal Is Nothing Then
                        rs.Fields("Avtals-ID").Value = dok.avtal.ID
                    ElseIf Not dok.ho Is Nothing Then
                        ' A document linked to a rental object takes the object's current
                        ' contract. The ho branch reads nuvarandeavtal.ID without a Nothing check.
                        rs.Fields("Avtals-ID").Value = dok.ho.nuvarandeavtal.ID
                    End If

                End If
                ' Portal fields are written only in portal mode. Otherwise the stored values are
                ' left as they were.
                If progsetting.harförvaltarportal = True Then

                    rs.Fields("exportera").Value = frmadd.CheckBox1.Checked
                    rs.Fields("förattest").Value = frmadd.CheckBox2.Checked
                    rs.Fields("portalmapp").Value = frmadd.ComboBox3.Text
                    rs.Fields("portalnamn").Value = frmadd.TextBox3.Text

                End If

                rs.Fields("Låstav").Value = 0

                rs.Update()

            End If

            ' On cancel, execution skips to Return Nothing without opening the row.
            rs.Close()

            Return dok

        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Reuses the AddKategori form with everything but the name box hidden. It returns the new
    ''' dokumenttyp with its database id, or Nothing on cancel.
    ''' </summary>
    Function Add_Dokumenttyp() As dokumenttyp

        Dim frmadd As New AddKategori
        Dim sql As String = ""

        Dim rs As ADODB.Recordset
        frmadd.Conn = connobj

        frmadd.Text = "Lägg till dokumenttyp"
        frmadd.CheckBox1.Visible = False
        frmadd.Label1.Text = "Ange namn:"
        frmadd.Label2.Visible = False
        frmadd.TextBoxX2.Visible = False
        frmadd.Label3.Visible = False
        frmadd.GroupBox1.Visible = False
        frmadd.Button1.Top = 72
        frmadd.Button2.Top = 72
        frmadd.Height = 152
        ' Names are capped at 40 characters, and the tab order starts at the name box.
        frmadd.MaxBox1.MaxLength = 40
        frmadd.MaxBox1.TabIndex = 0
        frmadd.Button1.TabIndex = 1
        frmadd.Button2.TabIndex = 2

        If frmadd.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT * FROM Dokumenttyp ORDER BY [Dokumenttyp-ID];"
            rs = New ADODB.Recordset

            ' The whole table is opened in Dokumenttyp-ID order so that MoveLast after Update
            ' lands on the inserted row.
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Namn").Value = frmadd.MaxBox1.Text
            Dim dt As dokumenttyp
            Dim Namn As String = frmadd.MaxBox1.Text
            rs.Update()
            ' The new ID is read after MoveLast. The recordset is in key order, so the row just
            ' added is its last row.
            rs.MoveLast()
            ' The returned object pairs the typed name with the id the database assigned.
            dt = New dokumenttyp(Namn, rs.Fields("Dokumenttyp-ID").Value)

            rs.Close()
            Return dt

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Creates one Dokument row for each file path the dialog returns, all sharing type,
    ''' description, link target and portal settings. Returns them as a DokumentColl, or Nothing on
    ''' cancel.
    ''' </summary>
    Function Add_Dokument(ByVal dtcol As dokumenttypcoll, ByVal äg As Fastägare, ByVal fa As Fastighet, ByVal ho As hyresobjekt, ByVal hg As hyresgäst, ByVal avt As avtal) As DokumentColl
        Dim frmadd As New AddDokument
        Dim dok As New dokument
        frmadd.BackColor = progsetting.col2
        frmadd.progsetting = progsetting
        frmadd.Height = 350
        frmadd.Button2.Top = 252
        frmadd.Button3.Top = 252
        frmadd.GroupBox1.Visible = False
        ' Uses the same layout switch as Change_Dokument: 350 pixels normally, 560 with the portal
        ' group.
        If progsetting.harförvaltarportal = True Then
            frmadd.GroupBox1.Visible = True
            frmadd.CheckBox1.Checked = dok.exportera
            frmadd.Height = 560
            frmadd.Button2.Top = 477
            frmadd.Button3.Top = 477
            frmadd.ComboBox3.SelectedIndex = 0
        End If


        frmadd.Conn = Conn
        frmadd.Button1.BackColor = progsetting.col1
        frmadd.Button2.BackColor = progsetting.col1
        frmadd.Button3.BackColor = progsetting.col1
        frmadd.Button4.BackColor = progsetting.col1


        frmadd.dtcol = dtcol
        For Each d As dokumenttyp In dtcol
            frmadd.ComboBox1.Items.Add(d)
        Next

        dok.fil = ""
        dok.path = ""
        dok.beskrivning = ""
        dok.typ = Nothing

        ' Unlike Change_Dokument, each passed object adds its own entry independently, so several
        ' targets can be offered at once. The property entry uses ", " between number and name.
        If Not äg Is Nothing Then
            frmadd.ComboBox2.Items.Add("Fastighetsägaren: " & äg.Namn)
            dok.ägare = äg
        End If
        If Not fa Is Nothing Then
            frmadd.ComboBox2.Items.Add("Fastigheten: " & fa.Nr & ", " & fa.Namn)
            dok.fa = fa
        End If
        If Not ho Is Nothing Then
            frmadd.ComboBox2.Items.Add("Hyresobjekt: " & ho.Namn & ", " & ho.Typ.Namn)
            dok.ho = ho
        End If

        If Not hg Is Nothing Then
            frmadd.ComboBox2.Items.Add("Hyresgästen: " & hg.Namn & " " & hg.Personnummer)

            dok.hg = hg
        End If
        If Not avt Is Nothing Then
            frmadd.ComboBox2.Items.Add("Avtal för: " & avt.Hyresobjekt.Namn & " (" & avt.Hyresgäster(0).Namn & ")")
            dok.avtal = avt
        End If
        ' The portal checkboxes are disabled when the owner reached through the first non-Nothing
        ' link is not a portal customer. A tenant-only link always disables them.
        If Not dok.ägare Is Nothing Then
            If dok.ägare.ärportalkund = False Then
                frmadd.CheckBox1.Enabled = False
                frmadd.CheckBox2.Enabled = False
                frmadd.CheckBox2.Checked = False

                frmadd.CheckBox3.Enabled = False
            End If
        ElseIf Not dok.fa Is Nothing Then
            If dok.fa.Ägare.ärportalkund = False Then
                frmadd.CheckBox1.Enabled = False
                frmadd.CheckBox2.Enabled = False
                frmadd.CheckBox2.Checked = False
                frmadd.CheckBox3.Enabled = False
            End If
        ElseIf Not dok.ho Is Nothing Then
            If dok.ho.Fastighet.Ägare.ärportalkund = False Then
                frmadd.CheckBox1.Enabled = False
                frmadd.CheckBox2.Enabled = False
                frmadd.CheckBox2.Checked = False
                frmadd.CheckBox3.Enabled = False
            End If
        ElseIf Not dok.hg Is Nothing Then
            frmadd.CheckBox1.Enabled = False
            frmadd.CheckBox2.Enabled = False
            frmadd.CheckBox2.Checked = False
            frmadd.CheckBox3.Enabled = False

        ElseIf Not dok.avtal Is Nothing Then
            If dok.avtal.Hyresobjekt.Fastighet.Ägare.ärportalkund = False Then
                frmadd.CheckBox1.Enabled = False
                frmadd.CheckBox2.Enabled = False
                frmadd.CheckBox2.Checked = False
                frmadd.CheckBox3.Enabled = False
            End If
        End If
        frmadd.dok = dok

        If frmadd.ShowDialog = Windows.Forms.DialogResult.OK Then


            Dim rs As ADODB.Recordset
            Dim sql As String = ""
            Dim filnamn As String = ""

            Dim dokcoll As New DokumentColl

            Dim sökpath As New Collection
            ' Here TextBox1.Tag must hold a Collection of path strings, one per file to add. In
            ' Change_Dokument the same Tag holds a single path.
            sökpath = frmadd.TextBox1.Tag
            For Each fn As String In sökpath

                ' A fresh dokument per file copies the shared fields from the form's dok, so each
                ' row gets its own id, file name and path.
                dok = New dokument
                dok.typ = frmadd.dok.typ
                dok.beskrivning = frmadd.dok.beskrivning
                dok.ägare = frmadd.dok.ägare
                dok.fa = frmadd.dok.fa
                dok.ho = frmadd.dok.ho
                dok.hg = frmadd.dok.hg
                dok.avtal = frmadd.dok.avtal
                dok.exportera = frmadd.dok.exportera
                dok.förattest = frmadd.dok.förattest
                dok.attesterad = frmadd.dok.attesterad
                dok.portalmapp = frmadd.dok.portalmapp
                dok.portalnamn = frmadd.dok.portalnamn

                Dim strArr() As String
                ' The file name is the last segment after "\" or this platform's separator. For example,
                ' "C:\docs\a.pdf" and "/home/docs/a.pdf" give "a.pdf", and a path with neither is kept whole.
                strArr = fn.Split("\"c, IO.Path.DirectorySeparatorChar)


                ' The loop leaves filnamn as the last segment of the split path.
                For Each s As String In strArr
                    filnamn = s
                Next
                sql = ""
                Dim dokägare As Fastägare = Nothing
                ' Ordering by Dokument-ID lets MoveLast after Update reach the inserted row and
                ' read its new id.
                sql = "SELECT * FROM Dokument ORDER BY [Dokument-ID];"
                rs = New ADODB.Recordset

                rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                rs.AddNew()
                ' The form's dok must have a type, because dok.typ.id throws on Nothing.
                rs.Fields("Dokumenttyp-ID").Value = dok.typ.id
                rs.Fields("Beskrivning").Value = dok.beskrivning
                rs.Fields("filnamn").Value = filnamn
                dok.fil = filnamn


                rs.Fields("filpath").Value = fn
                dok.path = fn

                ' The same first-match prefix test picks the one link id to write, and the other
                ' link fields are not assigned here. The matching object must be set, otherwise
                ' reading its ID throws.
                If frmadd.ComboBox2.SelectedItem.IndexOf("Fastighetsägaren") > -1 Then
                    rs.Fields("Fastighetsägare-ID").Value = dok.ägare.ID
                    dokägare = dok.ägare
                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Fastigheten") > -1 Then
                    rs.Fields("Fastighets-ID").Value = dok.fa.ID
                    dokägare = dok.fa.Ägare
                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Hyresobjekt") > -1 Then
                    rs.Fields("Hyresobjekt-ID").Value = dok.ho.HyresobjektID
                    dokägare = dok.ho.Fastighet.Ägare

                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Hyresgästen") > -1 Then
                    rs.Fields("Hyresgäst-ID").Value = dok.hg.HyresgästID

                ElseIf frmadd.ComboBox2.SelectedItem.IndexOf("Avtal för") > -1 Then
                    rs.Fields("Avtals-ID").Value = dok.avtal.ID
                    dokägare = dok.avtal.Hyresobjekt.Fastighet.Ägare

                End If
                ' Export comes from the checkbox, while for-attest and attested come from the
                ' form's dok. An empty attesteradnär is the not-yet-attested state that
                ' Change_Dokument checks for.
                rs.Fields("exportera").Value = frmadd.CheckBox1.Checked
                rs.Fields("förattest").Value = dok.förattest
                rs.Fields("attesterad").Value = dok.attesterad
                rs.Fields("attesteradnär").Value = ""

                ' Unlike Change_Dokument, portal folder and name are written whether or not portal
                ' mode is on.
                rs.Fields("portalmapp").Value = frmadd.ComboBox3.Text
                rs.Fields("portalnamn").Value = frmadd.TextBox3.Text
                ' -1 is the COM/VB True value. It matches dok.visa being set True after the
                ' insert.
                rs.Fields("visa").Value = -1
                rs.Fields("Låstav").Value = 0

                rs.Update()

                ' The new id is read after Update and stored on dok before it joins the returned
                ' collection.
                rs.MoveLast()
                dok.id = rs.Fields("Dokument-ID").Value
                dok.visa = True
                dokcoll.Add(dok)


                ' A recordset is opened and closed for every file rather than shared across the
                ' loop.
                rs.Close()
                rs = Nothing
            Next

            Return dokcoll
        Else

            Return Nothing
        End If
    End Function

End Class
