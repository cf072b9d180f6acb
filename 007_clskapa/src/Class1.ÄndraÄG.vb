' Edits a property owner through a modal dialog and writes the edited values back to the owner
' object, its properties and its agreements; it also appends audit rows to the Logg table and
' reloads a rental object from the database. ÄndraÄG first hands BRF owners to ÄndraBRF, then in
' multi-user mode checks the lock and reloads the owner before configuring the form from the
' settings. Once the dialog returns OK, it applies the fields in a fixed order: VAT period, portal
' access, e-invoice removal, giro propagation to properties, and finally id.Save. Conn,
' progsetting, bokf and avtcoll are class state that these methods share with the rest of Class1.
Imports ADODB
Imports System.Data.SqlClient
Imports adint
Partial Public Class Class1
    ' Conn, progsetting and stegversion are built once, as the full properties in filen.vb,
    ' Class1.PostLåst.vb and Class1.TabortHO.vb (backing fields connobj, myprogsettings, myver).

    Public Function ÄndraÄG(ByRef id As Fastägare, ByVal prog As progsettings, ByVal hgcol As hgcollection, ByRef brevcoll As ArrayList) As Boolean
        ' The result is True only after a confirmed save; every other exit returns Nothing, which
        ' Visual Basic turns into False for a Boolean function.
        Dim newfastägare As New ÄGinfo()
        Dim font As System.Drawing.Font
        Dim CrLf As String = Chr(13) & Chr(10)
        Dim sql As String = ""
        Dim rs As Recordset
        Dim rs2 As Recordset
        Dim lista As ArrayList = Nothing
        ' Assigning prog here makes progsetting and prog the same settings object, so later checks
        ' may use either name and see the same values.
        progsetting = prog
        ' The portal removal call further down goes through API, so API must share this connection
        ' before that call runs.
        API.API_Conn = Conn

        ' BRF owners are handled entirely by ÄndraBRF; on that path brevcoll is passed along and
        ' not cleared.
        If id.brf = True Then
            Return ÄndraBRF(id, prog, hgcol, brevcoll, 0)
        End If

        ' On the non-BRF path the caller always gets Nothing back through the ByRef letter
        ' collection.
        brevcoll = Nothing
        ' With several users, a record locked by someone else ends the edit with False. Otherwise
        ' the owner is reloaded, and because id is ByRef the caller's reference is replaced with
        ' the fresh copy.
        If progsetting.antalanvändare > 1 Then
            If ÄrPostLåst("Fastighetsägare", id.ID, progsetting.CurrentUser) Then Return Nothing
            id = LäsOmägare(id, hgcol)
        End If
        newfastägare.BackColor = progsetting.col1
        newfastägare.TabPage1.BackColor = progsetting.col1
        newfastägare.TabPage2.BackColor = progsetting.col1
        newfastägare.Button1.BackColor = progsetting.col2
        newfastägare.Button2.BackColor = progsetting.col2
        newfastägare.Button3.BackColor = progsetting.col2
        newfastägare.Button4.BackColor = progsetting.col2
        ' CheckBox1 starts unchecked and is written back to id.brf on OK, so the owner remains
        ' non-BRF unless the user ticks it. Only non-BRF owners get this far.
        newfastägare.CheckBox1.Checked = False
        If progsetting.brf = True Then
            newfastägare.CheckBox1.Visible = True
        End If

        If prog.kostb = True Then
            newfastägare.Label70.Visible = True
            newfastägare.Owner_Bolag.Visible = True
        Else
            newfastägare.Label70.Visible = False
            newfastägare.Owner_Bolag.Visible = False
        End If
        ' Label70 takes Label26's font and is shown in bold only when kostb is set, matching the
        ' visibility of Owner_Bolag.
        font = newfastägare.Label26.Font
        newfastägare.Label70.Font = font

        If prog.kostb = True Then
            newfastägare.Label70.Font = New System.Drawing.Font(font, System.Drawing.FontStyle.Bold)
        End If

        newfastägare.Text = "Ändra uppgifter"

        newfastägare.Label89.Visible = True
        newfastägare.kundnrag.Visible = True

        ' The e-invoice number field stays hidden unless efaktura is switched on further down.
        newfastägare.Label6.Visible = False
        newfastägare.MaxBox2.Visible = False


        ' This company-specific field is shown and filled only for that one company setting.
        If progsetting.company = "Exempelbolaget KB" Then
            newfastägare.Label7.Visible = True
            newfastägare.MaxBox3.Visible = True
            newfastägare.MaxBox3.Text = id.Colligent_kundnummer
        End If

        If progsetting.efaktura = True Then
            newfastägare.Label6.Visible = True
            newfastägare.MaxBox2.Visible = True
            newfastägare.MaxBox2.Text = id.bgcinvoice_avtalsbgnummer
        End If

        newfastägare.Owner_Namn.Text = id.Namn
        newfastägare.CheckBox2.Checked = False
        ' Button4 starts disabled. The portal checkbox and button are shown only when the portal
        ' is switched on and a portal user name exists.
        newfastägare.Button4.Enabled = False
        If progsetting.boendeportal = True And progsetting.boendeportal_användarnamn <> "" Then
            newfastägare.CheckBox2.Visible = True
            newfastägare.Button4.Visible = True
            newfastägare.CheckBox2.Checked = id.har_boendeportal
        End If


        newfastägare.kundnrag.Text = id.kundnummerautogiro
        newfastägare.Owner_Orgnummer.Text = id.Orgnummer
        newfastägare.Owner_Momsreg.Text = id.Momsreg
        newfastägare.Owner_Bolag.Text = id.bolag
        newfastägare.Owner_Adress.Text = id.Adress
        newfastägare.Owner_Postnr.Text = id.Postnr
        newfastägare.Owner_Ort.Text = id.Ort
        newfastägare.Owner_Bankgiro.Text = id.Bankgiro
        newfastägare.Owner_Plusgiro.Text = id.Plusgiro
        newfastägare.Owner_Telefon.Text = id.Telefon
        newfastägare.Owner_Telefax.Text = id.Telefax
        newfastägare.Owner_Mobil.Text = id.Mobil
        newfastägare.Owner_epost.Text = id.Epost
        newfastägare.MaxBox1.Text = id.www
        newfastägare.Label5.Visible = False
        newfastägare.Label3.Visible = False
        newfastägare.ComboBox1.Visible = False
        newfastägare.Button3.Visible = False
        ' The dialog receives the owner, the connection and the settings, so its own handlers can
        ' use them while it is open.
        newfastägare.ägare = id
        newfastägare.conn = Conn
        newfastägare.prog = prog
        newfastägare.Button3.Visible = True
        ' Only this company setting keeps the VAT-period tab; every other setting removes
        ' TabPage2. With egenkontoplan the period comes from the owner's own accounts, otherwise
        ' from the global bokf accounts and settings. An empty MOI account shows Label5 instead of
        ' the period combo.
        If progsetting.company = "Företaget AB" Then
            If progsetting.egenkontoplan = True Then
                If id.bokföringskonton.MOI = "" Then
                    newfastägare.Label5.Visible = True
                Else
                    newfastägare.Label3.Visible = True
                    newfastägare.ComboBox1.Visible = True
                    newfastägare.ComboBox1.SelectedIndex = 0
                    newfastägare.ComboBox1.SelectedIndex = id.momsredovisningsperiod
                End If
            Else
                If bokf.MOI = "" Then
                    newfastägare.Label5.Visible = True
                Else
                    newfastägare.Label3.Visible = True
                    newfastägare.ComboBox1.Visible = True
                    newfastägare.ComboBox1.SelectedIndex = 0
                    newfastägare.ComboBox1.SelectedIndex = progsetting.momsredovisningsperiod
                End If
            End If
        Else
            newfastägare.TabControl1.TabPages.Remove(newfastägare.TabPage2)
        End If

        If newfastägare.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The per-owner period is stored on id and saved later by id.Save, while the global
            ' period is saved at once through progsetting.Save. The SelectedIndex >= 0 guard skips
            ' the case where nothing is selected (-1).
            If progsetting.egenkontoplan = True Then
                If id.bokföringskonton.MOI <> "" And newfastägare.ComboBox1.SelectedIndex >= 0 Then
                    id.momsredovisningsperiod = newfastägare.ComboBox1.SelectedIndex
                End If
            Else
                If bokf.MOI <> "" And newfastägare.ComboBox1.SelectedIndex >= 0 Then
                    progsetting.momsredovisningsperiod = newfastägare.ComboBox1.SelectedIndex
                    progsetting.Save(Conn)
                End If
            End If
            If id.har_boendeportal = False And newfastägare.CheckBox2.Checked = True Then

            ElseIf id.har_boendeportal = True And newfastägare.CheckBox2.Checked = False Then
                If MsgBox("Ni har tagit bort att ägaren skall ha tillgång till Boendeportalen." & CrLf &
                          "All information kommer raderas för denna ägare." & CrLf &
                          "Ni kan göra detta här vid senare tillfälle." & CrLf & CrLf &
                          "Radera information?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exportera till boendeportal") = MsgBoxResult.Yes Then

                    ' Radera information
                    API.Tabortfrånboendeportal(id.ID, progsetting.boendeportal_användarnamn, progsetting.boendeportal_lösenord)
                End If

            End If
            id.har_boendeportal = newfastägare.CheckBox2.Checked

            id.Namn = newfastägare.Owner_Namn.Text.Trim
            ' The e-invoice number is removed only when the owner had one and the box is now
            ' blank; on No the old number is kept. Any non-blank box text replaces the stored
            ' number.
            If id.bgcinvoice_avtalsbgnummer <> "" And newfastägare.MaxBox2.Text.Trim = "" Then
                ' Ta bort efaktura
                If MsgBox("Ni har tagit bort kundnumret för BGC-Invoice." & vbCrLf & "Alla avtal som har E-faktura som betalningssätt kommer ändras till (" & progsetting.defaultbetsätt & ")" & vbCrLf & vbCrLf & "Ta bort kundnummer?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort E-faktura.") = vbYes Then
                    id.bgcinvoice_avtalsbgnummer = ""
                    Dim betsätt As String = ""

                    ' The default payment method's display name is mapped to an agreement code. An
                    ' E-faktura default maps to "bg" because e-invoice is being taken away, and an
                    ' unmatched name leaves the code as "".
                    If progsetting.defaultbetsätt = "Bankgiro" Then
                        betsätt = "bg"
                    ElseIf progsetting.defaultbetsätt = "Bankgiro OCR" Then
                        betsätt = "bgocr"
                    ElseIf progsetting.defaultbetsätt = "Plusgiro" Then
                        betsätt = "pg"
                    ElseIf progsetting.defaultbetsätt = "Plusgiro OCR" Then
                        betsätt = "pgocr"
                    ElseIf progsetting.defaultbetsätt = "Autogiro" Then
                        betsätt = "ag"
                    ElseIf progsetting.defaultbetsätt = "E-faktura" Then
                        betsätt = "bg"
                    End If
                    Dim rsavtal As ADODB.Recordset
                    Dim avtal As avtal = Nothing
                    ' Selects every agreement on rental objects that belong to this owner's
                    ' properties.
                    sql = "SELECT Fastigheter.[Fastighetsägare-ID], Avtal.[Avtals-ID], Avtal.bgpg, Avtal.EGHG"
                    sql = sql & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                    sql = sql & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & id.ID & "));"

                    rsavtal = New ADODB.Recordset
                    rsavtal.Open(sql, Conn, 2, 3)
                    While rsavtal.EOF = False
                        ' Agreements present in avtcoll are also updated in memory, with efhg
                        ' cleared, so the loaded objects match the rows changed here.
                        avtal = avtcoll.GetObjektFromID(rsavtal.Fields("Avtals-ID").Value)
                        If Not avtal Is Nothing Then
                            avtal.Betsätt = betsätt
                            avtal.efhg = Nothing
                            sql = "UPDATE Avtal SET bgpg = '" & betsätt & "', EGHG = 0 WHERE [Avtals-ID] = " & avtal.ID
                            Conn.Execute(sql)
                        End If
                        rsavtal.Fields("bgpg").Value = betsätt
                        rsavtal.Fields("EGHG").Value = 0
                        rsavtal.Update()
                        rsavtal.MoveNext()
                    End While
                    rsavtal.Close()
                    rsavtal = Nothing
                End If
            Else
                id.bgcinvoice_avtalsbgnummer = newfastägare.MaxBox2.Text.Trim
            End If
            id.Colligent_kundnummer = newfastägare.MaxBox3.Text.Trim
            id.Orgnummer = newfastägare.Owner_Orgnummer.Text.Trim
            id.Momsreg = newfastägare.Owner_Momsreg.Text.Trim
            ' A blank company field falls back to the owner's ID as text.
            id.bolag = newfastägare.Owner_Bolag.Text
            If newfastägare.Owner_Bolag.Text.Trim = "" Then
                id.bolag = id.ID
            End If
            id.Adress = newfastägare.Owner_Adress.Text.Trim
            id.Postnr = newfastägare.Owner_Postnr.Text.Trim
            id.Ort = newfastägare.Owner_Ort.Text.Trim
            id.brf = newfastägare.CheckBox1.Checked
            ' With stegversion above 1, a giro change reaches the properties only when the new
            ' number is non-empty, differs from the old one, and the user confirms. On Yes every
            ' property of this owner whose number equals the owner's old one gets the new number.
            If progsetting.stegversion > 1 Then
                ' Giro numbers are compared with spaces removed and then trimmed, so "123 4567"
                ' and "1234567" count as equal. Only properties whose stored Bankgiro equals the
                ' owner's old value are rewritten. Convert.ToString turns a database null into "",
                ' so a property with no bankgiro matches an owner whose old value is "".
                If id.Bankgiro <> newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim And newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim <> "" Then

                    ' Ändra bankgiro på fastigheterna


                    If MsgBox("Skall bankgirot för fastighetsägarens fastigheter också ändras där bankgirot är lika med fastighetsägarens?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ändra bankgiro på fastigheterna") = MsgBoxResult.Yes Then

                        sql = "SELECT [Fastighets-ID], Bankgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & id.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sql, Conn, 2, 3)
                        While rs.EOF = False
                            If Convert.ToString(rs.Fields("Bankgiro").Value) = id.Bankgiro Then
                            Try
                                ' Any exception from this comparison or from the logging call is
                                ' ignored, so the property row is still updated.
                                If progsetting.loggfunktion = True And rs.Fields("Bankgiro").Value <> newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim Then AddLogg("BG", "Fastighet", rs.Fields("Fastighets-ID").Value, "Ändrade bankgiro", progsetting.CurrentUser, rs.Fields("Bankgiro").Value, newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim)
                            Catch ex As Exception

                            End Try

                            rs.Fields("Bankgiro").Value = newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim
                            rs.Update()
                            End If
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                    End If
                    ' The owner's bankgiro takes the new value whether the user answered Yes or
                    ' No; only the properties depend on the answer.
                    id.Bankgiro = newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim
                Else
                    ' Reached when the box is blank or unchanged. An owner with a stored number
                    ' takes the box value, so clearing the box clears the number (old "5555-1234",
                    ' box "" gives ""). The properties are not touched here.
                    If id.Bankgiro <> "" Then
                        id.Bankgiro = newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim
                    End If
                End If

                ' Plusgiro follows the same rules as bankgiro above.
                If id.Plusgiro <> newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim And newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim <> "" Then


                    If MsgBox("Skall plusgirot för fastighetsägarens fastigheter också ändras där plusgirot är lika med fastighetsägarens?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ändra plusgiro på fastigheterna") = MsgBoxResult.Yes Then

                        sql = "SELECT [Fastighets-ID], Plusgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & id.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sql, Conn, 2, 3)
                        While rs.EOF = False
                            If Convert.ToString(rs.Fields("Plusgiro").Value) = id.Plusgiro Then
                            Try
                                If progsetting.loggfunktion = True And rs.Fields("Plusgiro").Value <> newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim Then AddLogg("PG", "Fastighet", rs.Fields("Fastighets-ID").Value, "Ändrade plusgiro", progsetting.CurrentUser, rs.Fields("Plusgiro").Value, newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim)
                            Catch ex As Exception

                            End Try

                            rs.Fields("Plusgiro").Value = newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim
                            rs.Update()
                            End If
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                    End If
                    id.Plusgiro = newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim
                Else
                    If id.Plusgiro <> "" Then
                        id.Plusgiro = newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim
                    End If
                End If
            Else
                If id.Plusgiro <> newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim And progsetting.loggfunktion = True Then

                End If
                If id.Bankgiro <> newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim And progsetting.loggfunktion = True Then

                End If
                ' At stegversion 1 or lower, the owner's giros are set with no confirmation, and
                ' every property of the owner gets both numbers. When logging is on, each value
                ' that changes is logged first.
                id.Bankgiro = newfastägare.Owner_Bankgiro.Text.Replace(" ", "").Trim
                id.Plusgiro = newfastägare.Owner_Plusgiro.Text.Replace(" ", "").Trim


                sql = "SELECT [Fastighets-ID], Bankgiro, Plusgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & id.ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, Conn, 2, 3)
                While rs.EOF = False
                    If progsetting.loggfunktion = True AndAlso Convert.ToString(rs.Fields("Bankgiro").Value) <> id.Bankgiro Then AddLogg("BG", "Fastighet", rs.Fields("Fastighets-ID").Value, "Ändrade bankgiro", progsetting.CurrentUser, Convert.ToString(rs.Fields("Bankgiro").Value), id.Bankgiro)
                    rs.Fields("Bankgiro").Value = id.Bankgiro
                    If progsetting.loggfunktion = True AndAlso Convert.ToString(rs.Fields("Plusgiro").Value) <> id.Plusgiro Then AddLogg("PG", "Fastighet", rs.Fields("Fastighets-ID").Value, "Ändrade plusgiro", progsetting.CurrentUser, Convert.ToString(rs.Fields("Plusgiro").Value), id.Plusgiro)
                    rs.Fields("Plusgiro").Value = id.Plusgiro

                    rs.Update()
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If
            id.Telefon = newfastägare.Owner_Telefon.Text.Trim
            id.Telefax = newfastägare.Owner_Telefax.Text.Trim
            id.Mobil = newfastägare.Owner_Mobil.Text.Trim
            id.Epost = newfastägare.Owner_epost.Text.Trim
            id.www = newfastägare.MaxBox1.Text.Trim
            ' lockedby is cleared before Save so the stored owner is written without the edit
            ' lock.
            id.kundnummerautogiro = ""
            id.lockedby = Nothing
            id.kundnummerautogiro = newfastägare.kundnrag.Text.Trim

            ' Save gets the logging flag and the current user so it can log its own changes.
            id.Save(Conn, progsetting.loggfunktion, progsetting.CurrentUser)
            Return True
        Else

            ' On Cancel nothing is written; in multi-user mode the lock taken for this edit is
            ' released.
            If progsetting.antalanvändare > 1 Then id.Unlock(Conn)

            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Appends one audit row to Logg by opening the table and using AddNew. A null user is stored
    ''' as 0. SkapadNär is built from the short date and short time strings, so its format follows
    ''' the current culture. Any exception is swallowed, so logging failures never reach callers.
    ''' </summary>
    Public Function AddLogg(ByVal område As String, ByVal tabell As String, ByVal id As Long, ByVal aktion As String, ByVal avvem As user, ByVal frånvad As String, ByVal tillvad As String) As Boolean
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Try

            sql = "SELECT * FROM Logg;"
            rs = New ADODB.Recordset
            rs.Open(sql, Conn, 2, 3)
            rs.AddNew()
            rs.Fields("område").Value = område
            rs.Fields("tabell").Value = tabell
            rs.Fields("tabellid").Value = id
            rs.Fields("aktion").Value = aktion
            If Not avvem Is Nothing Then
                rs.Fields("avvem").Value = avvem.ID
            Else
                rs.Fields("avvem").Value = 0
            End If

            rs.Fields("frånvad").Value = frånvad
            rs.Fields("tillvad").Value = tillvad
            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs.Update()
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Refreshes an existing rental object in place from its database row and returns the same
    ''' object. If no row matches the ID, ho is returned unchanged.
    ''' </summary>
    Public Function LäsOmHO(ByVal ho As hyresobjekt, ByVal katcoll As KategoriCollection, ByVal typcoll As TypCollection) As hyresobjekt
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        sql = "SELECT Fastighetsägare.Namn AS Ägarnamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.*"
        sql = sql & " FROM (Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        sql = sql & " WHERE [Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, Conn, 2, 3)
        If rs.EOF = False Then
            ' Category and type are looked up in the passed collections. The address is looked up
            ' in the object's own property address list, so ho.Fastighet must already be set.
            ho.Kategori = katcoll.GetObjektFromID(rs.Fields("Kategori-ID").Value, 0)
            ho.Hyra = rs.Fields("hyra").Value
            ho.anteckning = ""
            ' Null notes, apartment number and floor become ""; hyra and Storlek are assigned
            ' straight from the row.
            If rs.Fields("Anteckningar").Value IsNot DBNull.Value Then ho.anteckning = rs.Fields("Anteckningar").Value
            ho.Lghnr = ""
            If rs.Fields("Lghnr").Value IsNot DBNull.Value Then ho.Lghnr = rs.Fields("Lghnr").Value
            ho.Storlek = rs.Fields("Storlek").Value
            ho.Våning = ""
            If rs.Fields("Våning").Value IsNot DBNull.Value Then
                ho.Våning = rs.Fields("Våning").Value
            End If

            ho.Adress = ho.Fastighet.adresser.GetObjektFromID(rs.Fields("Adress-ID").Value)
            ho.Typ = typcoll.GetObjektFromID(rs.Fields("HyresobjektTyp-ID").Value)
        End If
        rs.Close()
        Return ho
    End Function
End Class
