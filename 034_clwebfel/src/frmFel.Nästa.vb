' Runs the steps of a wizard on one form, where the "Next" button does different work depending on
' which panel currpanel points to, and each step sets currpanel and the panel visibility for the
' following click. Settings are kept in progsetting and saved on the local connection conn. The
' web tables are changed through sqlconn, only after CheckServer and CheckUser succeed. In the
' export step, checked rental objects from a three-level tree are inserted into or updated in
' Fel_Objekt. In the import step, checked web fault reports are written to the local
' Felanmälningar table, deleted from Fel_Fel, and optionally acknowledged by e-mail. WebfelKundID
' supplies the customer key that every web statement filters on.
Imports cl_skapa.modGeneral
Imports cl_skapa.Functions
Imports cl_skapa.SQLfunctions
Imports cl_teknik.modAvancerad
Imports cl_teknik.functions

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exactly one branch runs per click, chosen by comparing currpanel by reference with each
    ''' panel. A branch that finishes sets currpanel to the next panel, so the same button moves the
    ''' wizard forward.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        ' hämtaalla becomes True as soon as any third-level tree node is found checked.
        Dim hämtaalla As Boolean = False
        Dim sqlStr As String = ""
        Dim ho As cl_skapa.hyresobjekt
        Dim mobil As String = ""

        Dim dr As SqlClient.SqlDataReader = Nothing
        ' counta counts rows newly inserted into Fel_Objekt, and countu counts rows that already
        ' existed and were updated. nynb counts objects skipped because the tenant has a protected
        ' identity.
        Dim counta As Long = 0
        Dim countu As Long = 0
        Dim nynb As Integer = 0

        If currpanel Is Panel_User Then
            ' Checks the extra checkbox before anything is saved: if it is ticked with no text,
            ' nothing is stored and the wizard stays on this panel.
            If CheckBoxX4.Checked And TextBoxX7.Text.Trim = "" Then
                MsgBox("Ni måste ange en text för den extra checkboxen.", MsgBoxStyle.Exclamation, "Extra checkbox")
                Exit Sub
            Else
                ' The local settings are saved before the server is contacted, so they persist
                ' even when the web side cannot be reached.
                progsetting.webfel_kundnr = TextBoxX1.Text
                progsetting.webfel_password = TextBoxX2.Text
                progsetting.webfel_extracheckbox = CheckBoxX4.Checked
                progsetting.webfel_extracheckboxtext = TextBoxX7.Text.Trim
                progsetting.Save(conn)
                ' If the server or the login check fails, the web updates are skipped without any
                ' message and the wizard still moves on to the texts panel.
                If CheckServer() Then
                    If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then
                        ' The flag is stored as -1 or 0, the integer forms of True and False in
                        ' VB, and exactly one of these two statements runs.
                        If CheckBoxX4.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = -1 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                        If Not CheckBoxX4.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = 0 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                        ' Doubling each single quote keeps the text inside the SQL string literal.
                        ' For example, O'Hara is sent as O''Hara.
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckboxtext] = '" & Replace(TextBoxX7.Text.Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & ")", sqlconn)

                    End If
                End If

                If CheckBoxX4.Checked And TextBoxX7.Text.Trim = "" Then CheckBoxX4.Checked = False
                ' The image and tooltip change because on the texts panel the next click saves the
                ' settings rather than only advancing.
                Button_Nästa.Tooltip = "Spara användarinställningar"
                Button_Nästa.Image = ImageList3.Images(2)
                Panel_Texter.Visible = True
                Panel_export1.Visible = False
                Panel_Import.Visible = False
                Panel_User.Visible = False
                PanelEx3.Visible = False
                currpanel = Panel_Texter
                Button_Tillbaka.Enabled = True
                Button_Nästa.Enabled = True
                ' ButtonX5 is enabled only when both the customer number and the password are
                ' stored. ButtonX4 also requires harmobilaenheter to be False.
                If progsetting.webfel_kundnr <> "" And progsetting.webfel_password <> "" Then
                    ButtonX5.Enabled = True
                    If progsetting.harmobilaenheter = False Then ButtonX4.Enabled = True
                End If
            End If
        ElseIf currpanel Is Panel_export1 Then
            ' Export starts only when the user answers Yes. A No answer leaves the panel unchanged
            ' and only resets the cursor.
            If MsgBox("Ni kommer nu exportera ut markerade objekt till Er webb-felanmälan." & nl & nl & "Exportera?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Exportera") = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                ' First pass, used only to detect whether anything is checked. Only third-level
                ' nodes count, and once one is found the checks after each loop leave all three
                ' levels.
                For Each nod As DevComponents.AdvTree.Node In AdvTree1.Nodes
                    For Each nod2 As DevComponents.AdvTree.Node In nod.Nodes
                        For Each nod3 As DevComponents.AdvTree.Node In nod2.Nodes
                            If nod3.Checked Then
                                hämtaalla = True
                                Exit For
                            End If
                        Next
                        If hämtaalla Then Exit For
                    Next
                    If hämtaalla Then Exit For
                Next

                If hämtaalla Then
                    Dim namnstr As String = ""
                    ' Second pass handles every checked third-level node. Its Tag holds the
                    ' rental-object ID that is looked up in hocoll.
                    For Each nod As DevComponents.AdvTree.Node In AdvTree1.Nodes
                        For Each nod2 As DevComponents.AdvTree.Node In nod.Nodes
                            For Each nod3 As DevComponents.AdvTree.Node In nod2.Nodes
                                If nod3.Checked Then
                                    ho = hocoll.GetObjektFromID(nod3.Tag)
                                    ' Each owner without an e-mail address is listed once. Putting
                                    ' nl on both sides makes the search match whole lines only.
                                    ' For example, with namnstr = "Ann" & nl, a search for nl &
                                    ' "An" & nl fails, so an owner named An is still added.
                                    If ho.Fastighet.Ägare.Epost = "" Then
                                        If (nl & namnstr).IndexOf(nl & ho.Fastighet.Ägare.Namn & nl) < 0 Then
                                            namnstr &= ho.Fastighet.Ägare.Namn & nl
                                        End If
                                    End If
                                    ' The existence check for this customer and object decides
                                    ' between an INSERT and a series of UPDATEs.
                                    sqlStr = "SELECT * FROM dinafastighet.Fel_Objekt WHERE KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ";"
                                    dr = ÖppnaSQLTabell(sqlconn, sqlStr)
                                    ' The reader is closed right after reading HasRows, before the
                                    ' next command is run on the same sqlconn.
                                    Dim finns As Boolean = dr.HasRows
                                    dr.Close()
                                    If finns = False Then
                                        Try
                                            ' The current agreement takes precedence over upcoming
                                            ' ones. An object with neither is not inserted and is
                                            ' not counted.
                                            If ho.nuvarandeavtal IsNot Nothing Then
                                                mobil = ""
                                                Try
                                                    ' Only the first tenant's mobile is read. The Try
                                                    ' means that a missing tenant leaves mobil empty
                                                    ' here, but the Hyresgäster(0) index on the
                                                    ' protected-identity test below would then throw
                                                    ' into the outer Catch.
                                                    If ho.nuvarandeavtal.Hyresgäster(0).Mobil <> "" Then
                                                        mobil = ho.nuvarandeavtal.Hyresgäster(0).Mobil
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                ' The mobile number is cut to at most 50 characters.
                                                If mobil.Length > 50 Then mobil = mobil.Substring(0, 50)
                                                ' A tenant with a protected identity blocks the
                                                ' insert, and the object is counted in nynb instead.
                                                If ho.nuvarandeavtal.Hyresgäster(0).skyddadidentitet = 0 Then
                                                    ' KundID comes from the same trimmed TextBoxX1 value
                                                    ' that WebfelKundID returns. Adress joins the
                                                    ' address and extra and then trims it, so an empty
                                                    ' extra leaves no trailing space. The tenant, e-mail
                                                    ' and phone columns are written as empty strings.
                                                    UtförSQLUttryck("INSERT INTO dinafastighet.Fel_Objekt (KundID, HOID, Hyresobjektsnr, Kategori, Typ, Adress, Ort, Lghnr, Hyresgäst, epost, telefon) VALUES (" & CLng(TextBoxX1.Text.Trim) & ", " & ho.HyresobjektID & ", '" & Replace(ho.Namn, "'", "''") & "', '" & Replace(ho.Kategori.Namn, "'", "''") & "', '" & Replace(ho.Typ.Namn, "'", "''") & "', '" & Replace((ho.Adress.Adress & " " & ho.extra).Trim, "'", "''") & "', '" & Replace(ho.Adress.Ort, "'", "''") & "', '" & Replace(ho.Lghnr, "'", "''") & "', " & "''" & ", " & "''" & ", " & "''" & ")", sqlconn)
                                                    counta = counta + 1
                                                Else
                                                    nynb = nynb + 1
                                                End If
                                            ElseIf ho.kommandeavtal IsNot Nothing Then
                                                ' Only the first upcoming agreement and its first
                                                ' tenant are considered.
                                                If ho.kommandeavtal.Count > 0 Then
                                                    mobil = ""
                                                    Try
                                                        If ho.kommandeavtal(0).Hyresgäster(0).Mobil <> "" Then
                                                            mobil &= ho.kommandeavtal(0).Hyresgäster(0).Mobil
                                                        End If
                                                    Catch ex As Exception
                                                    End Try
                                                    If mobil.Length > 50 Then mobil = mobil.Substring(0, 50)
                                                    If ho.kommandeavtal(0).Hyresgäster(0).skyddadidentitet = 0 Then
                                                        UtförSQLUttryck("INSERT INTO dinafastighet.Fel_Objekt (KundID, HOID, Hyresobjektsnr, Kategori, Typ, Adress, Ort, Lghnr, Hyresgäst, epost, telefon) VALUES (" & CLng(TextBoxX1.Text.Trim) & ", " & ho.HyresobjektID & ", '" & Replace(ho.Namn, "'", "''") & "', '" & Replace(ho.Kategori.Namn, "'", "''") & "', '" & Replace(ho.Typ.Namn, "'", "''") & "', '" & Replace((ho.Adress.Adress & " " & ho.extra).Trim, "'", "''") & "', '" & Replace(ho.Adress.Ort, "'", "''") & "', '" & Replace(ho.Lghnr, "'", "''") & "', " & "''" & ", " & "''" & ", " & "''" & ")", sqlconn)
                                                        counta = counta + 1
                                                    Else
                                                        nynb = nynb + 1
                                                    End If
                                                End If
                                            End If
                                        Catch ex As Exception
                                            ' The error is shown with the normal cursor, and the
                                            ' wait cursor is then restored. The loop goes on with
                                            ' the next checked object.
                                            Me.Cursor = Cursors.Default
                                            MsgBox("Det gick inte att exportera hyresobjektet " & ho.Namn & "!" & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                                            Me.Cursor = Cursors.WaitCursor
                                        End Try


                                    Else
                                        ' Each column of an existing row is updated by its own
                                        ' statement. The protected-identity test is not applied on
                                        ' this path.
                                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Kategori] = '" & Replace(ho.Kategori.Namn, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Typ] = '" & Replace(ho.Typ.Namn, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Adress] = '" & Replace((ho.Adress.Adress & " " & ho.extra).Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Ort] = '" & Replace(ho.Adress.Ort.Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Lghnr] = '" & Replace(ho.Lghnr.Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)


                                        ' When the object has an agreement, the tenant, e-mail and
                                        ' phone columns of the existing row are set to empty
                                        ' strings.
                                        If ho.nuvarandeavtal IsNot Nothing Then

                                            mobil = ""
                                            Try
                                                If ho.nuvarandeavtal.Hyresgäster(0).Mobil <> "" Then
                                                    mobil &= ho.nuvarandeavtal.Hyresgäster(0).Mobil
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            If mobil.Length > 50 Then mobil = mobil.Substring(0, 50)

                                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Hyresgäst] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [epost] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [telefon] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)

                                        ElseIf ho.kommandeavtal IsNot Nothing Then
                                            If ho.kommandeavtal.Count > 0 Then
                                                mobil = ""
                                                Try
                                                    If ho.kommandeavtal(0).Hyresgäster(0).Mobil <> "" Then
                                                        mobil &= ho.kommandeavtal(0).Hyresgäster(0).Mobil
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                If mobil.Length > 50 Then mobil = mobil.Substring(0, 50)
                                                UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [Hyresgäst] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                                UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [epost] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                                UtförSQLUttryck("UPDATE dinafastighet.Fel_Objekt SET [telefon] = " & "''" & " WHERE (KundID = " & WebfelKundID() & " AND HOID = " & nod3.Tag & ")", sqlconn)
                                            End If
                                        End If
                                        ' Every existing row reached counts as updated, whether or
                                        ' not the object has an agreement.
                                        countu = countu + 1
                                    End If
                                End If
                            Next
                        Next
                    Next

                    ' Removes the trailing nl, which this code treats as two characters long.
                    If namnstr <> "" Then
                        namnstr = namnstr.Substring(0, namnstr.Length - 2)
                        MsgBox("E-post adress saknas för:" & nl & nl & namnstr & nl & nl & "För att kunna skicka svar och eventuellt vidarebefordra felanmälningar via e-post så måste en e-post adress finnas på fastighetsägaren.", MsgBoxStyle.Critical, "Fel")
                    End If

                    ' The four branches differ only in the message text, and each one moves to
                    ' PanelEx3. Because + binds tighter than &, counta 3 and countu 2 give "5
                    ' hyresobjekt exporterades varav 2 ...".
                    If countu > 0 And nynb > 0 Then
                        Me.Cursor = Cursors.Default
                        MsgBox(counta + countu & " hyresobjekt exporterades varav " & countu & " fanns redan och uppdaterades." & nl & nynb & " hyresobjekt hade hyresgäst med skyddad identitet och exporterades ej.", MsgBoxStyle.Information, "Export klar")
                        currpanel = PanelEx3
                        PanelEx3.Visible = True
                        Panel_export1.Visible = False

                    ElseIf countu > 0 Then
                        Me.Cursor = Cursors.Default
                        MsgBox(counta + countu & " hyresobjekt exporterades varav " & countu & " fanns redan och uppdaterades.", MsgBoxStyle.Information, "Export klar")
                        currpanel = PanelEx3
                        PanelEx3.Visible = True
                        Panel_export1.Visible = False

                    ElseIf nynb > 0 Then
                        Me.Cursor = Cursors.Default
                        MsgBox(counta & " hyresobjekt exporterades." & nl & nynb & " hyresobjekt hade hyresgäst med skyddad identitet och exporterades ej.", MsgBoxStyle.Information, "Export klar")
                        currpanel = PanelEx3
                        PanelEx3.Visible = True
                        Panel_export1.Visible = False
                    Else
                        Me.Cursor = Cursors.Default
                        MsgBox(counta & " hyresobjekt exporterades.", MsgBoxStyle.Information, "Export klar")
                        currpanel = PanelEx3
                        PanelEx3.Visible = True
                        Panel_export1.Visible = False
                    End If
                Else
                    ' When nothing is checked, currpanel stays on the export panel so the user can
                    ' tick objects and try again.
                    Me.Cursor = Cursors.Default
                    MsgBox("Det finns inga objekt markerade.", MsgBoxStyle.Exclamation, "Fel")
                End If

                ' Runs after any confirmed export, including one with nothing checked.
                Button_Nästa.Image = ImageList3.Images(0)
                Button_Nästa.Tooltip = "Nästa"
            End If
            ' Reached on both answers to the confirmation, so the wait cursor never remains.
            Me.Cursor = Cursors.Default
        ElseIf currpanel Is Panel_Import Then
            ' tillagd records that a row has been written to the recordset, so the error handler
            ' knows it must delete that row. felid keeps the web report's ID before tmpfel.felid
            ' is overwritten with the local ID.
            Dim tmpfel As cl_teknik.fel = Nothing
            Dim updatefel As Boolean = False
            Dim tmprs As ADODB.Recordset
            Dim counter As Integer = 0
            Dim nr As Integer = 0
            Dim felid As Long = 0
            ' forihåg is the number of unchecked reports left, used for the Back button's tooltip
            ' at the end.
            Dim forihåg As Integer = 0
            Dim tillagd As Boolean = False
            Me.Cursor = Cursors.WaitCursor

            ' felcoll is rebuilt on every import, so only reports saved by this click receive
            ' acknowledgement e-mails.
            felcoll = New cl_teknik.FelCollection
            If ListViewEx1.CheckedItems.Count = 0 Then
                Me.Cursor = Cursors.Default
                MsgBox("Ni måste markera minst en felanmälan.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            Else
                ' For example, 5 items with 3 checked gives forihåg = 2.
                If ListViewEx1.CheckedItems.Count < ListViewEx1.Items.Count Then
                    forihåg = ListViewEx1.Items.Count - ListViewEx1.CheckedItems.Count
                End If
                For Each objLi As ListViewItem In ListViewEx1.CheckedItems
                    ' The Tag holds the report. It is cleared on success, which marks the item for
                    ' removal below.
                    If objLi.Tag IsNot Nothing Then
                        Try
                            tmpfel = objLi.Tag
                            ' A report with neither a rental object nor a property is not saved
                            ' locally. Its web copy is still deleted, because updatefel is set to
                            ' True below.
                            If tmpfel.hyresobjekt IsNot Nothing Or tmpfel.fast IsNot Nothing Then
                                sqlStr = "SELECT * FROM Felanmälningar;"
                                tillagd = False
                                tmprs = New ADODB.Recordset
                                ' Opens the whole table with cursor type 2 (adOpenDynamic) and
                                ' lock type 3 (adLockOptimistic), so that AddNew and Update can
                                ' write to it.
                                tmprs.Open(sqlStr, conn, 2, 3)
                                tmprs.AddNew()

                                ' Both responsible columns start at 0. A property's internal user
                                ' is preferred over its external contact. When both a rental
                                ' object and a property are set, the property's values are written
                                ' second and win.
                                tmprs.Fields("Ansvarig_Extern").Value = 0
                                tmprs.Fields("Ansvarig_Användare").Value = 0
                                If tmpfel.hyresobjekt IsNot Nothing Then
                                    tmprs.Fields("Hyresobjekt-ID").Value = tmpfel.hyresobjekt.HyresobjektID
                                    If tmpfel.hyresobjekt.Fastighet.ansvarig <> 0 Then
                                        tmprs.Fields("Ansvarig_Användare").Value = tmpfel.hyresobjekt.Fastighet.ansvarig
                                    ElseIf tmpfel.hyresobjekt.Fastighet.ansvarigextern <> 0 Then
                                        tmprs.Fields("Ansvarig_Extern").Value = tmpfel.hyresobjekt.Fastighet.ansvarigextern
                                    End If
                                End If
                                If tmpfel.fast IsNot Nothing Then
                                    tmprs.Fields("Fastighets-ID").Value = tmpfel.fast.ID
                                    If tmpfel.fast.ansvarig <> 0 Then
                                        tmprs.Fields("Ansvarig_Användare").Value = tmpfel.fast.ansvarig
                                    ElseIf tmpfel.fast.ansvarigextern <> 0 Then
                                        tmprs.Fields("Ansvarig_Extern").Value = tmpfel.fast.ansvarigextern
                                    End If
                                End If
                                ' Attaches the resolved responsible objects to the in-memory
                                ' report when the stored IDs are positive.
                                If tmprs.Fields("Ansvarig_Extern").Value > 0 Then tmpfel.Ansvarig_Extern = externcoll.GetObjektFromID(tmprs.Fields("Ansvarig_Extern").Value)
                                If tmprs.Fields("Ansvarig_Användare").Value > 0 Then tmpfel.Ansvarig_User = usercoll.GetObjektFromID(tmprs.Fields("Ansvarig_Användare").Value)

                                tmprs.Fields("Beskrivning").Value = tmpfel.beskrivning
                                ' Skapad is stored as a short-date string, so the time of day is
                                ' dropped.
                                tmprs.Fields("Skapad").Value = CDate(tmpfel.skapad).ToShortDateString.ToString
                                tmprs.Fields("Namn").Value = tmpfel.namn
                                tmprs.Fields("Telefon").Value = tmpfel.telefon
                                tmprs.Fields("Mobil").Value = tmpfel.mobil
                                tmprs.Fields("epost").Value = tmpfel.epost
                                tmprs.Fields("villhaepost").Value = tmpfel.villhaepost
                                tmprs.Fields("Användnyckel").Value = tmpfel.användnyckel
                                tmprs.Fields("Extracheckboxtext").Value = tmpfel.extracheckboxtext

                                ' A new report starts unfinished, with an empty Utförd value and
                                ' not locked.
                                tmprs.Fields("Avslutad").Value = 0
                                tmprs.Fields("Utförd").Value = ""
                                tmprs.Fields("Låstav").Value = 0
                                If progsetting.CurrentUser IsNot Nothing Then
                                    tmprs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                                Else
                                    tmprs.Fields("Skapadav").Value = 0
                                End If

                                ' The first Update creates the row so that a Fel-ID exists. That
                                ' ID is then read from the new row, which stays current after the
                                ' Update, and copied into Löpnr, which the second Update saves.
                                tmprs.Update()
                                ' tillagd is set only after the first Update has really created
                                ' the row.
                                tillagd = True
                                Try
                                    ' Keeps the web ID for the later deletion from Fel_Fel, using
                                    ' 0 if reading it throws.
                                    felid = tmpfel.felid
                                Catch ex As Exception
                                    felid = 0
                                End Try
                                ' The local Fel-ID replaces the web ID on the report, and Löpnr is
                                ' set to the same number.
                                tmpfel.felid = tmprs.Fields("Fel-ID").Value
                                tmpfel.löpnr = tmpfel.felid

                                tmprs.Fields("Löpnr").Value = tmpfel.löpnr
                                tmprs.Update()

                                tmprs.Close()
                                tmprs = Nothing

                                ' Only reports that reached this point are counted, and nr counts
                                ' those that have an e-mail address for the acknowledgement.
                                felcoll.Add(tmpfel)
                                counter = counter + 1
                                If tmpfel.epost <> "" Then
                                    nr = nr + 1
                                End If
                            Else
                                ' A report with no object still gets its web ID read, so that the
                                ' web copy can be deleted.
                                Try
                                    felid = tmpfel.felid
                                Catch ex As Exception
                                    felid = 0
                                End Try
                            End If
                            ' Clearing the Tag and setting updatefel marks success. In the Catch,
                            ' updatefel is False and the Tag stays set.
                            objLi.Tag = Nothing
                            updatefel = True
                        Catch ex As Exception
                            ' If saving fails, the Tag stays set, so the item stays in the list
                            ' and its web copy is not deleted. A row already added is removed.
                            Try
                                ' Cleanup: cancels any pending edit, restores the web ID on the
                                ' report, deletes the half-saved row if it was created, and closes
                                ' the recordset. Errors during cleanup are ignored.
                                If tmprs IsNot Nothing AndAlso tmprs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                                    If tmprs.EditMode <> ADODB.EditModeEnum.adEditNone Then tmprs.CancelUpdate()
                                    If tillagd Then
                                        tmpfel.felid = felid
                                        tmprs.Delete()
                                    End If
                                    tmprs.Close()
                                End If
                            Catch
                            End Try
                            tmprs = Nothing
                            Me.Cursor = Cursors.Default
                            MsgBox("Det gick inte att spara felanmälan!" & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Me.Cursor = Cursors.WaitCursor
                            updatefel = False
                        End Try

                        ' Deletes by Fel-ID when the web ID is known. Otherwise it deletes every
                        ' web report of this customer for the object. For a property, only rows
                        ' with avserfastigheten = 1 for fastho's ID are deleted.
                        If updatefel Then
                            Try
                                If felid > 0 Then
                                    UtförSQLUttryck("DELETE dinafastighet.Fel_Fel WHERE ([Fel-ID] = " & felid & ")", sqlconn)
                                Else
                                    If tmpfel.fast IsNot Nothing Then
                                        UtförSQLUttryck("DELETE dinafastighet.Fel_Fel WHERE (KundID = " & WebfelKundID() & " AND avserfastigheten = 1 AND HOID = " & tmpfel.fastho.HyresobjektID & ")", sqlconn)
                                    ElseIf tmpfel.hyresobjekt IsNot Nothing Then
                                        UtförSQLUttryck("DELETE dinafastighet.Fel_Fel WHERE (KundID = " & WebfelKundID() & " AND HOID = " & tmpfel.hyresobjekt.HyresobjektID & ")", sqlconn)
                                    End If
                                End If


                            Catch ex As Exception
                                ' The local save is kept even though the web copy remains, so this
                                ' report can be read in again later.
                                Me.Cursor = Cursors.Default
                                MsgBox("Felamälan är sparad I dinafastigheter men ett fel uppstod när det skulle tas bort från webb-felanmälan." & nl & "Felet kan läsas ner igen om det inte tas bort. Kontakta supporten på 000-000000.", MsgBoxStyle.Critical, "Fel")
                                Me.Cursor = Cursors.WaitCursor
                            End Try


                        End If

                    End If
                Next
                ' A second loop removes the items that were saved. Items that failed keep their
                ' Tag and stay in the list.
                For Each objLi As ListViewItem In ListViewEx1.CheckedItems
                    If objLi.Tag Is Nothing Then
                        objLi.Remove()
                    End If
                Next

                Me.Cursor = Cursors.Default
                ' antalmail starts at 2 and only the Else branch changes it, so each message is
                ' sent with the saved reply text svaren and no prompt.
                Dim antalmail As Integer = 2
                MsgBox(counter & " felanmälningar sparades i dinafastigheter", MsgBoxStyle.Information, "Klart")

                ' The acknowledgement question is asked only when at least one saved report has an
                ' e-mail address.
                If nr > 0 Then
                    If MsgBox("Det finns " & nr & " hyresgäster som har angivit en e-postadress." & nl & "Skall det skickas ett meddelande om att felanmälan är mottagen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skicka e-post") = MsgBoxResult.Yes Then
                        For Each fl As cl_teknik.fel In felcoll
                            If fl.epost <> "" Then
                                ' Each recipient gets a new Class1 that is given the current
                                ' settings and the local connection.
                                Dim class1 As New cl_skapa.Class1
                                Dim styrelsecoll As System.Collections.ArrayList
                                Dim svaren As String = ""
                                Dim mailsm As cl_skapa.styrelsemedlem = Nothing


                                svaren = progsetting.webfel_mailsvar
                                class1.progsetting = progsetting
                                class1.Conn = conn

                                styrelsecoll = New System.Collections.ArrayList

                                mailsm = New cl_skapa.styrelsemedlem
                                Try
                                    mailsm.namn = fl.namn
                                    mailsm.epost = fl.epost
                                Catch ex As Exception

                                End Try

                                ' A message is sent only when both the name and the e-mail address
                                ' are present. Otherwise an error is shown for that report.
                                If mailsm.epost <> "" And mailsm.namn <> "" Then

                                    If antalmail = 2 Then

                                        ' The sender name and address come from the property's
                                        ' owner. When only a rental object is set, they come from
                                        ' the owner of that object's property.
                                        If fl.fast IsNot Nothing Then
                                            class1.SendEmailDirect("", "Felanmälan mottagen", mailsm.epost, fl.fast.Ägare.Namn, fl.fast.Ägare.Epost, svaren, True, -1)
                                        ElseIf fl.hyresobjekt IsNot Nothing Then
                                            class1.SendEmailDirect("", "Felanmälan mottagen", mailsm.epost, fl.hyresobjekt.Fastighet.Ägare.Namn, fl.hyresobjekt.Fastighet.Ägare.Epost, svaren, True, -1)
                                        End If

                                    Else
                                        ' In this branch, the text is edited through GetMeddelande
                                        ' and saved as the new default reply before sending. After
                                        ' the first send, antalmail 0 asks whether the same text
                                        ' goes to everyone (2) or is adjusted for each report (1).
                                        If Not antalmail > 1 Then
                                            'fråga om alla hyresgäster eller en i taget
                                            svaren = class1.GetMeddelande(svaren, "", False, 500)
                                            progsetting.webfel_mailsvar = svaren
                                            progsetting.Save(conn)
                                        End If
                                        ' An empty reply text skips sending for this report.
                                        If svaren <> "" Then
                                            If fl.fast IsNot Nothing Then
                                                class1.SendEmailDirect("", "Felanmälan mottagen", mailsm.epost, fl.fast.Ägare.Namn, fl.fast.Ägare.Epost, svaren, True, -1)
                                            ElseIf fl.hyresobjekt IsNot Nothing Then
                                                class1.SendEmailDirect("", "Felanmälan mottagen", mailsm.epost, fl.hyresobjekt.Fastighet.Ägare.Namn, fl.hyresobjekt.Fastighet.Ägare.Epost, svaren, True, -1)
                                            End If

                                            If antalmail = 0 Then
                                                If MsgBox("Skall detta meddelande skickas till alla mottagare, eller vill Ni anpassa detta för varje anmälan." & nl & nl & "Skicka samma meddelande till alla?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skicka meddelande") = MsgBoxResult.Yes Then
                                                    antalmail = 2
                                                Else
                                                    antalmail = 1
                                                End If
                                            Else
                                                antalmail = 1
                                            End If
                                        End If

                                    End If

                                Else
                                    MsgBox("Det finns ingen e-post adress.", MsgBoxStyle.Critical, "Fel")
                                End If
                            End If
                        Next
                    End If


                End If


                ' Switches to the result panel. The Back button offers a return to the remaining
                ' unchecked reports, or is disabled when none remain, and Next is hidden.
                currpanel = PanelEx4
                Visafel()
                If forihåg > 0 Then
                    Button_Tillbaka.Tooltip = "Återgå till " & forihåg & " kvarvarande felanmälningar."
                Else
                    Button_Tillbaka.Enabled = False
                End If
                Button_Nästa.Visible = False
                Button_Nästa.Tooltip = ""
                PanelEx4.Visible = True
                Panel_Import.Visible = False
            End If

        ElseIf currpanel Is Panel_Texter Then
            ' Saves all wizard settings locally before any web access is attempted.
            progsetting.webfel_kundnr = TextBoxX1.Text
            progsetting.webfel_password = TextBoxX2.Text
            progsetting.webfel_mailsvar = TextBoxX4.Text
            progsetting.webfel_villhapåepost = CheckBoxX3.Checked
            progsetting.webfel_villhapåepost_adress = TextBoxX6.Text.Trim
            progsetting.webfel_extracheckbox = CheckBoxX4.Checked
            progsetting.webfel_extracheckboxtext = TextBoxX7.Text.Trim
            progsetting.webfel_text = TextBoxX3.Text
            progsetting.webfel_felsvar = TextBoxX5.Text
            progsetting.webfel_mailsvar = TextBoxX4.Text
            progsetting.Save(conn)

            ' The texts and flags are pushed to the web table only when the server and the login
            ' check succeed.
            If CheckServer() Then
                If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then
                    Dim index As Integer = -1
                    Dim txt As String = TextBoxX3.Text
                    Dim txt2 As String = TextBoxX5.Text
                    ' Replaces each nl with <br/>, skipping two characters after each match. For
                    ' example, "Hej" & nl & "du" becomes "Hej<br/>du".
                    index = txt.IndexOf(nl)
                    Do While index <> -1
                        txt = txt.Substring(0, index) & "<br/>" & txt.Substring(index + 2, txt.Length - (index + 2))
                        index = txt.IndexOf(nl)
                    Loop
                    index = txt2.IndexOf(nl)
                    Do While index <> -1
                        txt2 = txt2.Substring(0, index) & "<br/>" & txt2.Substring(index + 2, txt2.Length - (index + 2))
                        index = txt2.IndexOf(nl)
                    Loop


                    ' A failure while writing the two texts is ignored, and the flag and address
                    ' updates below run anyway.
                    Try
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Välkomsttext] = '" & Replace(txt, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Avslutstext] = '" & Replace(txt2, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    Catch ex As Exception
                    End Try

                    ' Epostutskick and Extracheckbox are stored as -1 or 0, and exactly one
                    ' statement of each pair runs.
                    If CheckBoxX3.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = -1 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    If Not CheckBoxX3.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = 0 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epost] = '" & Replace(TextBoxX6.Text.Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    If CheckBoxX4.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = -1 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    If Not CheckBoxX4.Checked Then UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = 0 WHERE (KundID = " & WebfelKundID() & ")", sqlconn)
                    UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckboxtext] = '" & Replace(TextBoxX7.Text.Trim, "'", "''") & "' WHERE (KundID = " & WebfelKundID() & ")", sqlconn)

                End If
            End If

            ' Last step: PanelEx3 is shown, and both Next and Back are disabled.
            Button_Nästa.Tooltip = "Nästa"
            Button_Nästa.Image = ImageList3.Images(0)
            PanelEx3.Visible = True
            Panel_User.Visible = False
            Panel_Texter.Visible = False
            Button_Nästa.Enabled = False
            currpanel = PanelEx3
            Button_Tillbaka.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Converts the trimmed customer number to a Long with CLng. Text that is empty or not numeric
    ''' makes CLng throw, and every web statement that uses this value depends on it.
    ''' </summary>
    Private Function WebfelKundID() As Long
        Return CLng(TextBoxX1.Text.Trim)
    End Function

End Class
