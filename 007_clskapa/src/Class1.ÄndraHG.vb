' Shows an edit dialog filled from a hyresgäst object and, when the dialog is confirmed, copies
' the edited values back to that object and updates related database rows through the shared ADODB
' connection. When more than one user is configured, the record's lock is checked and the object
' is refreshed from the database before the form opens, and cancelling unlocks it again. Setting
' flags (boendeportal, efaktura, stegversion and the company value) decide which controls are
' shown and which lookup lists are filled from tables. After OK, the e-faktura choice is passed on
' to avtal objects from the given AvtalCollection and saved, the Medboende PåAvi flag is written,
' and the autogiro link is set or cleared before id.Save runs last.
Imports ADODB
Imports System.Math
Imports Adint
Imports System.Drawing.Printing
Imports MaxTextBox
Imports cl_skapa.DatabaseFunctions
Imports cl_skapa.ArendeFunctions
Imports DevExpress.XtraSplashScreen
Imports DevExpress.Utils
Imports DevComponents.DotNetBar2

Partial Public Class Class1
    ''' <summary>
    ''' id is ByRef because it can be replaced by the refreshed copy from UppdateraHG, and the
    ''' caller then holds that copy. avt may be Nothing; efavt is used to look up other avtal
    ''' objects by ID. Returns True only when the dialog ends with OK and id.Save returns True;
    ''' every other path leaves the Boolean default of False.
    ''' </summary>
    Public Function ÄndraHG(ByRef id As hyresgäst, avt As avtal, efavt As AvtalCollection) As Boolean
        Dim HGform As New HGinfo
        Dim SQL, läs As String

        läs = ""

        ' Locking only applies with more than one user. A locked record makes the function return
        ' False before any form is built or shown.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Hyresgäster", id.HyresgästID, progsetting.CurrentUser) Then
                ÄndraHG = False
                Exit Function
            Else
                'uppdatera info från databasen
                id = UppdateraHG(id)
            End If
        End If

        HGform.Text = "Ändra uppgifter"
        HGform.progsettings = progsetting

        ' Form and button colours come from the settings object, so every dialog opened here
        ' matches the configured theme.
        HGform.BackColor = progsetting.col1
        HGform.Button1.BackColor = progsetting.col2
        HGform.Button11.BackColor = progsetting.col2
        HGform.Button2.BackColor = progsetting.col2
        HGform.Button3.BackColor = progsetting.col2

        ' The form gets the live connection and the same hyresgäst instance, so anything it
        ' changes on hg is visible here after ShowDialog.
        HGform.conn = Conn
        HGform.hg = id
        HGform.HG_Företag.Checked = id.Företag

        HGform.MaxBox7.Text = id.attention
        HGform.MaxBox1.Text = id.Namn
        HGform.MaxBox2.Text = id.Personnummer
        HGform.MaxBox3.Text = id.Hemtelefon
        HGform.MaxBox4.Text = id.Arbetstelefon
        HGform.MaxBox5.Text = id.Mobil
        HGform.MaxBox6.Text = id.epost
        HGform.MaxBox10.Text = id.gln

        ' Optional controls start hidden or unchecked, and the feature blocks below reveal only
        ' what their flag enables; a disabled feature leaves its controls invisible.
        HGform.CheckBox1.Checked = False
        HGform.CheckBox1.Visible = False
        HGform.CheckBox3.Checked = False

        HGform.Label123.Visible = False
        HGform.ComboBox4.Visible = False
        HGform.Label167.Visible = False
        HGform.ComboBox13.Visible = False
        HGform.Label11.Visible = False
        HGform.MaxBox9.Visible = False

        ' The portal code field is shown and filled only when boendeportal is on.
        If progsetting.boendeportal = True Then
            HGform.Label11.Visible = True
            HGform.MaxBox9.Visible = True
            HGform.MaxBox9.Text = id.hgportal_kod
        End If

        Dim rs As ADODB.Recordset

        ' The e-faktura block fills the bank and intermediator lists and preselects the values
        ' stored on id.
        If progsetting.efaktura = True Then
            HGform.Label14.Visible = True
            HGform.MaxBox10.Visible = True
            HGform.Label13.Visible = True
            HGform.ComboBox3.Visible = True
            HGform.Label167.Visible = True
            HGform.ComboBox13.Visible = True
            HGform.Label10.Visible = True
            HGform.ComboBox2.Visible = True

            HGform.ComboBox2.SelectedIndex = 0

            Dim ebank As efakturabank
            ' The list is filled only when empty, so items are not added twice. The placeholder
            ' "[Ingen]" with id 0 sits at index 0, which is why the save step treats SelectedIndex
            ' > 0 as a real bank.
            If HGform.ComboBox13.Items.Count = 0 Then
                ebank = New efakturabank
                ebank.Namn = "[Ingen]"
                ebank.kod = "[Ingen]"
                ebank.id = 0
                ebank.identitet = 0


                HGform.ComboBox13.Items.Add(ebank)

                SQL = "SELECT * FROM EBanker ORDER BY Namn"
                rs = New ADODB.Recordset
                rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    ebank = New efakturabank
                    ' Bank-ID goes to id, which is used for matching, while the ID column goes to
                    ' identitet, which later becomes the prefix of the e-faktura identity.
                    ebank.Namn = rs.Fields("Namn").Value
                    ebank.kod = rs.Fields("Kod").Value
                    ebank.id = rs.Fields("Bank-ID").Value
                    ebank.identitet = rs.Fields("ID").Value
                    HGform.ComboBox13.Items.Add(ebank)
                    rs.MoveNext()
                End While

                rs.Close()
                rs = Nothing
            End If

            ' Same pattern as the bank list: a "[Ingen]" placeholder at index 0, then the
            ' Intermediator rows ordered by Namn.
            If HGform.ComboBox3.Items.Count = 0 Then
                Dim mypart As New Intermediator
                mypart.Namn = "[Ingen]"
                mypart.kod = ""
                mypart.id = 0
                HGform.ComboBox3.Items.Add(mypart)

                SQL = "SELECT * FROM Intermediator ORDER BY Namn"

                rs = New ADODB.Recordset
                rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    mypart = New Intermediator
                    mypart.Namn = rs.Fields("Namn").Value
                    mypart.kod = rs.Fields("Kod").Value
                    mypart.id = rs.Fields("Inter-ID").Value
                    HGform.ComboBox3.Items.Add(mypart)
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If


            ' The stored bank is matched by id, not by reference. If no item matches, nothing is
            ' selected, and on OK the SelectedIndex > 0 test treats that like the placeholder.
            If id.bgcinvoice_efakturabank IsNot Nothing Then
                For Each ebank In HGform.ComboBox13.Items
                    If ebank.id = id.bgcinvoice_efakturabank.id Then
                        HGform.ComboBox13.SelectedItem = (ebank)
                        Exit For
                    End If
                Next
            Else
                If HGform.ComboBox13.Items.Count > 0 Then
                    HGform.ComboBox13.SelectedIndex = 0
                End If
            End If

            If id.bgcinvoice_intermediator IsNot Nothing Then
                For Each mypart As Intermediator In HGform.ComboBox3.Items
                    If mypart.id = id.bgcinvoice_intermediator.id Then
                        HGform.ComboBox3.SelectedItem = (mypart)
                        Exit For
                    End If
                Next
            Else
                If HGform.ComboBox3.Items.Count > 0 Then
                    HGform.ComboBox3.SelectedIndex = 0
                End If
            End If

            ' The century digit maps to the combo index: 19 gives index 0, 20 gives index 1,
            ' anything else falls back to 0. On OK, index + 19 turns it back, so index 1 is stored
            ' as 20.
            If id.bgcinvoice_sekelsiffra = 19 Then
                HGform.ComboBox2.SelectedIndex = 0
            ElseIf id.bgcinvoice_sekelsiffra = 20 Then
                HGform.ComboBox2.SelectedIndex = 1
            Else
                HGform.ComboBox2.SelectedIndex = 0
            End If
        End If

        ' Only for this one company value, the motpart list is filled from mtcoll behind an
        ' "[Inget]" placeholder, and the stored motpart is matched by namn. An empty motpart
        ' selects the placeholder.
        If progsetting.company = "Solneren AB" Then
            HGform.Label123.Visible = True

            Dim mypart As motpart
            If HGform.ComboBox4.Items.Count = 0 Then
                mypart = New motpart
                mypart.id = 0
                mypart.namn = "[Inget]"
                HGform.ComboBox4.Items.Add(mypart)

                If mtcoll IsNot Nothing Then
                    For Each mypart In mtcoll
                        HGform.ComboBox4.Items.Add(mypart)
                    Next
                End If
            End If

            HGform.ComboBox4.Visible = True

            If id.motpart = "" Then
                If HGform.ComboBox4.Items.Count > 0 Then
                    HGform.ComboBox4.SelectedIndex = 0
                End If
            Else
                For Each mypart In HGform.ComboBox4.Items
                    If mypart.namn = id.motpart Then
                        HGform.ComboBox4.SelectedItem = (mypart)
                        Exit For
                    End If
                Next
            End If
        End If

        ' The protected-identity checkbox is shown in every configuration.
        HGform.CheckBox4.Visible = True
        HGform.CheckBox4.Checked = id.skyddadidentitet

        ' With stegversion above 1, the language list is filled from Översättning. GROUP BY
        ' Språknamn yields each name once, sorted. When this block does not run, ComboBox1 has no
        ' items, its SelectedItem stays Nothing and valtspråk is left unchanged on save.
        If progsetting.stegversion > 1 Then
            HGform.ComboBox1.Visible = True
            HGform.Label9.Visible = True

            läs = "SELECT Översättning.Språknamn FROM Översättning GROUP BY Översättning.Språknamn"
            läs += " ORDER BY Översättning.Språknamn;"

            rs = New ADODB.Recordset
            rs.Open(läs, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                HGform.ComboBox1.Items.Add(CStr(rs.Fields("Språknamn").Value))
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

            HGform.ComboBox1.SelectedItem = id.valtspråk

            HGform.CheckBox1.Visible = True
            HGform.CheckBox1.Checked = id.nodröj


            HGform.Button11.Visible = True
            HGform.CheckBox5.Visible = True
            ' An existing autogiro object is carried in Button11.Tag, and the save step reads it
            ' back from that Tag.
            If id.autogiro IsNot Nothing Then
                HGform.CheckBox5.Checked = True
                HGform.Button11.Tag = id.autogiro
            End If

            HGform.ComboBox13.Enabled = True

        ElseIf progsetting.stegversion = 1 Then
            ' With stegversion 1, Button3 is hidden and the autogiro controls are shown, but no
            ' language list is loaded.
            HGform.Button3.Visible = False
            HGform.CheckBox3.Checked = False

            HGform.CheckBox5.Visible = True

            HGform.Button11.Visible = True
            HGform.CheckBox5.Visible = True
            If id.autogiro IsNot Nothing Then
                HGform.CheckBox5.Checked = True
                HGform.Button11.Tag = id.autogiro
            End If

        Else
            ' With stegversion below 1, the autogiro button and checkbox, Label6 and CheckBox1 are
            ' hidden.
            HGform.CheckBox5.Visible = False

            HGform.Button11.Visible = False
            HGform.Label6.Visible = False
            HGform.CheckBox1.Visible = False

            HGform.CheckBox3.Checked = False
        End If

        ' This assignment runs after every branch above, so the checkbox shows id.Skickaavipåepost
        ' whatever the stegversion.
        HGform.CheckBox3.Checked = id.Skickaavipåepost

        ' Label6.Tag hands the current avtal (or Nothing) to the form.
        HGform.Label6.Tag = Nothing
        If avt IsNot Nothing Then

            HGform.Label6.Tag = avt

            HGform.CheckBox2.Visible = True
            HGform.CheckBox2.Checked = False
            ' The Medboende row for this tenant on this avtal drives CheckBox2. Huvudperson = 1
            ' forces it checked and locked, PåAvi = 1 makes it checked but editable, and with no
            ' row it is disabled.
            läs = "SELECT * FROM Medboende WHERE [Hyresgäst-ID] = " & id.HyresgästID & " AND [Avtals-ID]=" & avt.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(läs, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                If rs.Fields("Huvudperson").Value = 1 Then
                    HGform.CheckBox2.Checked = True
                    HGform.CheckBox2.Enabled = False
                ElseIf rs.Fields("PåAvi").Value = 1 Then
                    HGform.CheckBox2.Checked = True
                    HGform.CheckBox2.Enabled = True
                End If
            Else
                HGform.CheckBox2.Enabled = False
            End If
            rs.Close()
            rs = Nothing
        End If

        ' Everything from here runs only when the dialog is confirmed with OK.
        If HGform.ShowDialog = Windows.Forms.DialogResult.OK Then

            'spara resten
            id.Företag = HGform.HG_Företag.Checked
            id.attention = HGform.MaxBox7.Text.Trim
            id.Namn = HGform.MaxBox1.Text.Trim
            id.gln = HGform.MaxBox10.Text.Trim
            If HGform.ComboBox1.SelectedItem IsNot Nothing Then
                id.valtspråk = HGform.ComboBox1.SelectedItem.ToString
            End If

            ' When the personnummer text changes, the old number is replaced by the new one inside
            ' the stored webönskemål text. The literal asterisk string is excluded from this
            ' replacement.
            If id.Personnummer <> HGform.MaxBox2.Text.Trim And HGform.MaxBox2.Text <> "*************" Then
                'byt personnummer också i webönskemål

                Dim str2 As String = ""

                ' Only the first Sökande row for the tenant is updated.
                läs = "SELECT * FROM Sökande WHERE [Hyresgäst-ID] = " & id.HyresgästID & ";"
                rs = New ADODB.Recordset
                rs.Open(läs, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    If rs.Fields("webönskemål").Value IsNot DBNull.Value Then
                        str2 = rs.Fields("webönskemål").Value
                        ' The non-empty check guards String.Replace, which throws on an empty
                        ' search string.
                        If id.Personnummer <> "" Then str2 = str2.Replace(id.Personnummer, HGform.MaxBox2.Text.Trim)
                        rs.Fields("webönskemål").Value = str2
                        rs.Update()
                    End If
                End If
                rs.Close()
                rs = Nothing

            End If

            ' The e-faktura fields are cleared first and refilled from the form only when efaktura
            ' is on, so with the feature off they are saved empty.
            id.bgcinvoice_intermediator = Nothing
            id.bgcinvoice_efakturabank = Nothing
            id.bgcinvoice_efakturaidentitet = ""
            If progsetting.efaktura = True Then
                If avt IsNot Nothing Then
                    ' When the owner has an avtal BG number and takes tenants without one, the
                    ' avtal is set to pay by e-faktura even if no bank or intermediator is chosen.
                    If avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = True Then
                        avt.betalamedefaktura = True
                    End If
                End If

                id.bgcinvoice_sekelsiffra = HGform.ComboBox2.SelectedIndex + 19

                ' A real bank takes precedence; an intermediator is stored only when the bank
                ' combo is on the placeholder or has no selection.
                If HGform.ComboBox13.SelectedIndex > 0 Then
                    id.bgcinvoice_efakturabank = HGform.ComboBox13.SelectedItem
                ElseIf HGform.ComboBox3.SelectedIndex > 0 Then
                    id.bgcinvoice_intermediator = HGform.ComboBox3.SelectedItem
                End If

            End If
            ' The personnummer is assigned only after the Sökande update above, because that
            ' update searches for the old value.
            id.Personnummer = HGform.MaxBox2.Text.Trim


            ' The identity is identitet, then the century digit, then the personnummer with dashes
            ' removed. For example, identitet 5, digit 19 and "550101-0000" give "5" & "19" &
            ' "550101-0000" = "519550101-0000", then "5195501010000".
            If id.Personnummer <> "" And id.bgcinvoice_efakturabank IsNot Nothing Then
                'beräkna e-fakturaidentiteten.
                id.bgcinvoice_efakturaidentitet = id.bgcinvoice_efakturabank.identitet & id.bgcinvoice_sekelsiffra & id.Personnummer
                id.bgcinvoice_efakturaidentitet = id.bgcinvoice_efakturaidentitet.Replace("-", "")

                If avt IsNot Nothing Then
                    ' This tenant becomes the avtal's efhg payer when the owner has a BG number
                    ' and either the tenant has no autogiro or the avtal's Betsätt is not "ag".
                    If avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And id.autogiro Is Nothing Then
                        avt.efhg = id
                        avt.betalamedefaktura = True
                    ElseIf avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And avt.Betsätt <> "ag" Then
                        avt.efhg = id
                        avt.betalamedefaktura = True
                    End If
                End If
            ElseIf id.bgcinvoice_intermediator IsNot Nothing Then
                ' The same payer rule as for a bank, applied when an intermediator was chosen
                ' instead.
                If avt IsNot Nothing Then
                    If avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And id.autogiro Is Nothing Then
                        avt.efhg = id
                        avt.betalamedefaktura = True
                    ElseIf avt.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And avt.Betsätt <> "ag" Then
                        avt.efhg = id
                        avt.betalamedefaktura = True
                    End If
                End If
            End If

            ' With e-faktura set up, a second dialog lists the tenant's current avtal (where the
            ' tenant is Medboende and Tomdatum is today or later or the '____-__-__' placeholder)
            ' so the user can choose where the tenant pays. Tomdatum is compared as text with
            ' Now.ToShortDateString.
            If id.bgcinvoice_efakturaidentitet <> "" Or id.bgcinvoice_intermediator IsNot Nothing Then
                'detta ska vi också kunna sätta som medbetalare på avtal som de bor på
                'via databasen och avtal.efhg = id

                Dim fefaktura As New frmAngeEFAvt
                Dim itm As ListViewItem = Nothing
                Dim avtalsid As Long = 0

                fefaktura.Label2.Text = id.Namn

                SQL = "SELECT Medboende.[Hyresgäst-ID], Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresgäst-ID] AS AvtHGID, Hyresgäster_1.Namn AS AvtHGNamn, Avtal.Fromdatum, Avtal.Tomdatum, Avtal.betalamedefaktura, Avtal.EGHG, Hyresgäster.Namn"
                SQL += " FROM (((Medboende INNER JOIN Avtal ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.EGHG = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresgäster AS Hyresgäster_1 ON Avtal.[Hyresgäst-ID] = Hyresgäster_1.[Hyresgäst-ID]"
                SQL += " WHERE (((Medboende.[Hyresgäst-ID])=" & id.HyresgästID & ") AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                SQL += " ORDER BY Hyresobjekt.Namn;"

                rs = New ADODB.Recordset
                rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                While Not rs.EOF

                    ' Each item's Tag holds its Avtals-ID, and every item starts checked. The last
                    ' column shows the current payer from the EGHG join when betalamedefaktura is
                    ' -1 (the stored true value); otherwise it shows "Ingen".
                    itm = fefaktura.ListView1.Items.Add(rs.Fields("HONamn").Value)
                    itm.Tag = rs.Fields("Avtals-ID").Value
                    itm.SubItems.Add(rs.Fields("AvtHGNamn").Value)
                    itm.Checked = True
                    itm.SubItems.Add(rs.Fields("Fromdatum").Value)
                    itm.SubItems.Add(rs.Fields("Tomdatum").Value)

                    If rs.Fields("betalamedefaktura").Value = -1 Then
                        If rs.Fields("Namn").Value IsNot DBNull.Value Then
                            itm.SubItems.Add(rs.Fields("Namn").Value)
                        Else
                            itm.SubItems.Add("Ingen")
                        End If
                    Else
                        itm.SubItems.Add("Ingen")
                    End If

                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing


                ' A checked avtal gets this tenant as efhg with e-faktura on and is saved. An
                ' unchecked one is cleared only if its EGHG already points to this tenant, so
                ' payers set for other tenants are left alone. Only avtal found in efavt are
                ' changed.
                If fefaktura.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim objAvt As avtal = Nothing
                    For Each itm In fefaktura.ListView1.Items
                        avtalsid = itm.Tag
                        If itm.Checked = True Then
                            'välj denna hyresgäst om den tidigare var vald som e-fakturabetalare.
                            SQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avtalsid & ";"
                            rs = New ADODB.Recordset
                            rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then

                                objAvt = efavt.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                                If objAvt IsNot Nothing Then
                                    objAvt.betalamedefaktura = True
                                    objAvt.efhg = id
                                    objAvt.Save(Conn)
                                End If
                            End If
                            rs.Close()
                            rs = Nothing
                        Else
                            'rensa denna hyresgäst om den tidigare var vald som e-fakturabetalare.
                            SQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avtalsid & ";"
                            rs = New ADODB.Recordset
                            rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                objAvt = efavt.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                                If rs.Fields("EGHG").Value IsNot DBNull.Value AndAlso rs.Fields("EGHG").Value = id.HyresgästID Then
                                    If objAvt IsNot Nothing Then
                                        objAvt.betalamedefaktura = False
                                        objAvt.efhg = Nothing
                                        objAvt.Save(Conn)
                                    End If
                                End If
                            End If
                            rs.Close()
                            rs = Nothing
                        End If
                    Next
                End If
                fefaktura.Dispose()
                fefaktura = Nothing

            Else
                ' Without an identity or intermediator, this tenant is removed as payer
                ' everywhere. For each avtal whose EGHG is this tenant, the payer moves to
                ' Hyresgäster(0) if the owner has a BG number and tamedhgutanbgnr; otherwise the
                ' payer is cleared.
                Dim kvar As Integer = 0
                Dim ovrigt As String = vbNewLine
                Dim objAvt As avtal = Nothing
                SQL = "SELECT Avtal.EGHG, Fastighetsägare.bgcinvoice_avtalsbgnummer, Fastighetsägare.bgcinvoice_tamedhgutanbgnr, Avtal.[Avtals-ID]"
                SQL += " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                SQL += " WHERE (((Avtal.EGHG)=" & id.HyresgästID & "));"
                rs = New ADODB.Recordset
                rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                While Not rs.EOF
                    kvar += 1
                    If rs.Fields("bgcinvoice_avtalsbgnummer").Value <> "" And rs.Fields("bgcinvoice_tamedhgutanbgnr").Value = True Then
                        If avt IsNot Nothing Then
                            ' The current avt is changed only in memory and saved once further
                            ' down; every other avtal is loaded from efavt and saved at once.
                            If avt.ID = rs.Fields("Avtals-ID").Value Then
                                avt.efhg = avt.Hyresgäster(0)
                                avt.betalamedefaktura = True
                            Else
                                objAvt = efavt.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                                If objAvt IsNot Nothing Then
                                    objAvt.efhg = objAvt.Hyresgäster(0)
                                    objAvt.betalamedefaktura = True
                                    objAvt.Save(Conn)
                                End If
                            End If
                        Else
                            objAvt = efavt.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                            objAvt.efhg = objAvt.Hyresgäster(0)
                            objAvt.betalamedefaktura = True
                            objAvt.Save(Conn)
                        End If

                    Else
                        ' When avt is Nothing, rows that do not qualify are counted but left
                        ' unchanged.
                        If avt IsNot Nothing Then
                            If avt.ID = rs.Fields("Avtals-ID").Value Then
                                avt.efhg = Nothing
                                avt.betalamedefaktura = False
                            Else
                                objAvt = efavt.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                                objAvt.efhg = Nothing
                                objAvt.betalamedefaktura = False
                                objAvt.Save(Conn)
                            End If
                        End If
                    End If


                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing

                ' kvar counts every row found, whether its payer was moved or cleared, so the
                ' message covers both cases.
                If kvar > 0 Then
                    MsgBox(id.Namn & " är borttagen från " & kvar & " avtal som e-fakturabetalare." & ovrigt & "Om någon ny skall läggas in som betalare får Ni ange det under avtalsinformation på respektive avtal." & ovrigt & "Ange då den nya personen som huvudperson, förutsatt att de har e-faktura.", MsgBoxStyle.Information, "Klart")
                End If
            End If

            ' avt is saved after all e-faktura changes to it are made and before id.Save.
            If avt IsNot Nothing Then
                avt.Save(Conn)
            End If
            'behandling av e-faktura slut
            id.Hemtelefon = HGform.MaxBox3.Text.Trim
            id.Arbetstelefon = HGform.MaxBox4.Text.Trim
            id.Mobil = HGform.MaxBox5.Text.Trim
            id.epost = HGform.MaxBox6.Text.Trim
            id.nodröj = HGform.CheckBox1.Checked
            id.Skickaavipåepost = HGform.CheckBox3.Checked
            id.skyddadidentitet = HGform.CheckBox4.Checked

            ' motpart is reset and refilled only for the two company values compared here. The
            ' "[Inget]" placeholder maps to an empty string, and a failed cast is swallowed,
            ' leaving it empty.
            id.motpart = ""
            If progsetting.company = "Solneren AB" Or progsetting.company = "Företaget AB" Then
                Try
                    If HGform.ComboBox4.SelectedItem IsNot Nothing Then
                        If CType(HGform.ComboBox4.SelectedItem, motpart).namn <> "[Inget]" Then
                            id.motpart = CType(HGform.ComboBox4.SelectedItem, motpart).namn
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            If avt IsNot Nothing Then
                ' PåAvi is written back: a Huvudperson row is forced to 1, and otherwise CheckBox2
                ' decides 1 or 0.
                SQL = "SELECT * FROM Medboende WHERE [Hyresgäst-ID] = " & id.HyresgästID & " AND [Avtals-ID]=" & avt.ID & ";"
                rs = New ADODB.Recordset
                rs.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    If rs.Fields("Huvudperson").Value = 1 Then
                        rs.Fields("PåAvi").Value = 1
                    ElseIf HGform.CheckBox2.Checked Then
                        rs.Fields("PåAvi").Value = 1
                    Else
                        rs.Fields("PåAvi").Value = 0
                    End If
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing

            End If
            rs = Nothing
            ' A new autogiro from Button11.Tag is attached only when the tenant had none, and it
            ' is linked back to id. An existing one is kept as is. When the box is unchecked or
            ' the Tag is empty, any existing autogiro is dropped from the object.
            If HGform.CheckBox5.Checked = True And HGform.Button11.Tag IsNot Nothing Then

                If id.autogiro Is Nothing Then
                    'lägg till tag som autogiro på denna hyresgäst
                    'detta sker bara om hg inte hade ett autogiro innan.
                    id.autogiro = HGform.Button11.Tag
                    id.autogiro.hyresgäst = id
                End If
            Else
                If id.autogiro IsNot Nothing Then
                    'Rensa aktuell hyresgäst från autogiroposten!!!!
                    id.autogiro = Nothing
                End If
            End If
            ' The form is disposed only after all its values have been copied into id and the
            ' avtal objects.
            HGform.Dispose()
            ' If Save returns False, execution falls through to the end and the function returns
            ' False.
            If id.Save(Conn) = True Then
                ÄndraHG = True
                Exit Function
            End If
        Else
            ' On cancel nothing is written; the lock is released in multi-user mode and False is
            ' returned.
            HGform.Dispose()
            If progsetting.antalanvändare > 1 Then
                id.Unlock(Conn)
            End If

            ÄndraHG = False
            Exit Function
        End If
        ' Reached only when id.Save did not return True.
        HGform = Nothing
    End Function

End Class
