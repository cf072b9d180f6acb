' Drives a wizard on frmFel through its Nästa button, and currpanel decides which step a click
' finishes and which panel comes next. The user step checks the customer account on the server and
' stores portal settings both locally through progsetting and on the server. It also offers to
' import waiting interest registrations first. The text step turns line breaks into <br/> and
' sends the welcome and closing texts to the server before saving them locally. The import step
' parses each checked registration's key:value string, creates or reuses tenants, writes Sökande
' rows through conn and deletes each saved registration from the server queue through sqlconn.
Imports ADODB

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each branch hides or shows panels and sets the image, tooltip and enabled state of
    ''' Button_Nästa itself. A new step must set all of these and assign currpanel, or the next
    ''' click runs the wrong branch.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        Dim allaok As Boolean = False
        Dim sqlstr As String = ""
        Dim kontrakt As cl_skapa.hyresobjekt
        Dim tmpstr As String = ""
        Dim sqlreader As SqlClient.SqlDataReader = Nothing
        Dim antalposter As Long = 0
        Dim intresseantal As Long = 0
        Dim intressearray As New ArrayList
        Dim i As Integer = 0
        Dim allarecords As Recordset = Nothing
        Dim forandracounter As Integer = 0

        ' Panel_User step. It goes on only when CheckServer and CheckUser both return True;
        ' otherwise nothing changes and the user stays on this panel.
        If currpanel Is Panel_User Then
            If CheckServer() Then
                ButtonX9.Enabled = False
                If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, True) Then
                    progsetting.intresseportal_kundid = TextBoxX8.Text
                    progsetting.intresseportal_password = TextBoxX6.Text
                    progsetting.intresseportal_visapul = CheckBoxX5.Checked
                    progsetting.intresseportal_pultext = TextBoxX1.Text.Trim
                    ' CheckBoxX3 gives one column and CheckBoxX4 two. If both are checked, the
                    ' second assignment wins and the value is 2. If neither is checked, the stored
                    ' value is kept.
                    If CheckBoxX3.Checked Then
                        progsetting.intresseportal_kolumner = 1
                    End If

                    If CheckBoxX4.Checked Then
                        progsetting.intresseportal_kolumner = 2
                    End If
                    ' The settings are saved through the local connection before the server queue
                    ' is read, so they persist even if the user then jumps to the import step.
                    progsetting.Save(conn)

                    ' Only the row count matters here: each queued registration for this customer
                    ' is counted by reading the reader to its end. CLng on the trimmed id throws
                    ' InvalidCastException if the text is not numeric.
                    sqlstr = "SELECT * FROM garlalio.Intresse_Kö WHERE KundID = " & CLng(TextBoxX8.Text.Trim) & " ORDER BY Datum;"
                    sqlreader = ÖppnaSQLTabell(sqlconn, sqlstr)
                    While sqlreader.Read
                        antalposter += 1
                    End While
                    sqlreader.Close()
                    sqlreader.Dispose()

                    If antalposter > 0 Then
                        ' Answering Yes jumps straight to Panel_export1 so that pending
                        ' registrations are imported before the field layout changes. Answering No
                        ' falls through to the import panel.
                        If MsgBox("Det finns intresseanmälningar som inte är hämtade." & nl & "Ni bör hämta ner alla intresseanmälningar innan Ni eventuellt ändrar eller lägger till fält och rubriker." & nl & nl & "Vill Ni hämta ner intresseanmälningarna nu?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Hämta intresseanmälningar") = MsgBoxResult.Yes Then
                            PanelEx3.Visible = False
                            Panel_User.Visible = False
                            Panel_export1.Visible = True
                            PanelEx4.Visible = False
                            Panel_Texter.Visible = False
                            currpanel = Panel_export1
                            ' Image 0 goes with the import or save tooltips and image 1 with the
                            ' forward tooltips, here and in the other branches.
                            Me.Button_Nästa.Image = Me.ImageList1.Images.Item(0)
                            Me.Button_Nästa.Tooltip = "Läs in markerade intresseanmälningar i databasen."
                            Me.Button_Nästa.Enabled = True
                            Me.Button_Tillbaka.Enabled = True
                            Exit Sub
                        End If
                    End If
                    ' Every panel is hidden first; Panel_Import is then the only one made visible.
                    PanelEx3.Visible = False
                    Panel_Import.Visible = False
                    Panel_export1.Visible = False
                    Panel_User.Visible = False
                    PanelEx4.Visible = False
                    Panel_Texter.Visible = False

                    ' GetSetting reads the per-user stored visainfo value and returns "-1" when
                    ' none has been stored.
                    Dim visainfo As String = GetSetting("Dalrorio", "Intresse", "visainfo", "-1")
                    ' The server row gets the column count doubled, so one column stores '2' and
                    ' two columns store '4'. visapul gets CInt of a Boolean, which is -1 for True
                    ' and 0 for False. Single quotes in the text are doubled for the SQL literal.
                    UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [AntalKolumner] = '" & progsetting.intresseportal_kolumner * 2 & "', visapul = " & CInt(CheckBoxX5.Checked) & ", pultext = '" & TextBoxX1.Text.Trim.Replace("'", "''") & "' WHERE (KundID = " & CLng(TextBoxX8.Text.Trim) & ")", sqlconn)
                    ButtonX9.Enabled = True
                    ' showerr is False while Panel_Import becomes visible and is set back to True
                    ' right after, so anything that reads it during that switch sees it off.
                    showerr = False
                    Panel_Import.Visible = True
                    If visainfo = "-1" Then
                        Button_Tillbaka.Enabled = False
                        Button_Nästa.Enabled = False
                    End If
                    showerr = True
                    currpanel = Panel_Import
                    Button_Nästa.Image = ImageList1.Images(1)
                    Button_Nästa.Tooltip = "Visa/Ändra de texter som skall synas på Er 'Intresseanmälan via Internet'"
                    Button_Nästa.Enabled = True
                    Button_Tillbaka.Enabled = True
                Else

                End If
            Else
            End If
        ElseIf currpanel Is Panel_Import Then

            ' Ändradefält marks field edits made on the import panel. They are pushed with
            ' UppdateraInternet once, and the flag is cleared so that going forward again does not
            ' resend them.
            If Ändradefält Then
                UppdateraInternet()
                Ändradefält = False
            End If

            Panel_Import.Visible = False
            ' The import panel leads to the text panel, whose own Nästa click sends and saves the
            ' texts.
            Panel_Texter.Visible = True
            Button_Nästa.Image = ImageList1.Images(0)
            Button_Nästa.Tooltip = "Spara texterna på Er 'Intresseanmälan via Internet'"
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = True
            currpanel = Panel_Texter
        ElseIf currpanel Is Panel_Texter Then
            ' Every panel is hidden first. A failed web update shows Panel_Texter again further
            ' down; otherwise PanelEx3 is shown.
            PanelEx3.Visible = False
            Panel_Import.Visible = False
            Panel_export1.Visible = False
            Panel_User.Visible = False
            PanelEx4.Visible = False
            Panel_Texter.Visible = False

            ' The server is contacted only when a text differs from the stored setting. The local
            ' settings below are saved unless the web update fails.
            If progsetting.intresseportal_text <> TextBoxX3.Text Or progsetting.intresseportal_svar <> TextBoxX5.Text Then
                ' If the server or user check returns False, no web update is tried and the code
                ' still falls through to the local save below.
                If CheckServer() Then
                    If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, True) Then

                        Dim index As Integer = -1
                        Dim tmpTexter As String = TextBoxX3.Text
                        Dim tmpSvar As String = TextBoxX5.Text

                        ' Each nl is replaced by <br/>, and the code skips two characters past the
                        ' match, so nl is handled as a two-character line break: "a" & nl & "b"
                        ' becomes "a<br/>b". The search restarts from the beginning after each
                        ' replacement.
                        index = tmpTexter.IndexOf(nl)
                        While index <> -1
                            tmpTexter = tmpTexter.Substring(0, index) & "<br/>" & tmpTexter.Substring(index + 2, tmpTexter.Length - (index + 2))
                            index = tmpTexter.IndexOf(nl)
                        End While

                        ' The closing text gets the same line-break conversion as the welcome
                        ' text.
                        index = tmpSvar.IndexOf(nl)
                        While index <> -1
                            tmpSvar = tmpSvar.Substring(0, index) & "<br/>" & tmpSvar.Substring(index + 2, tmpSvar.Length - (index + 2))
                            index = tmpSvar.IndexOf(nl)
                        End While


                        ' A failing web update (UtförSQLUttryck returns False) is reported and the
                        ' texts stay on this panel, so nothing is saved locally and they can be sent
                        ' again.
                        Dim sparade As Boolean = False
                        Try
                            ' And, not AndAlso, runs both updates even when the first one returns
                            ' False. sparade becomes True only when both return True, and an
                            ' exception leaves it False.
                            sparade = UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Välkomsttxt] = '" & tmpTexter.Replace("'", "''") & "' WHERE (KundID = " & CLng(TextBoxX8.Text.Trim) & ")", sqlconn) And
                                UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Avsluttxt] = '" & tmpSvar.Replace("'", "''") & "' WHERE (KundID = " & CLng(TextBoxX8.Text.Trim) & ")", sqlconn)
                        Catch ex As Exception
                        End Try
                        If Not sparade Then
                            MsgBox("Texterna kunde inte sparas på Er 'Intresseanmälan via Internet'." & nl & "Försök igen eller kontakta supporten.", MsgBoxStyle.Critical, "Spara texter")
                            Panel_Texter.Visible = True
                            Exit Sub
                        End If
                    Else
                    End If
                Else
                End If
            End If
            ' This is reached when the texts were unchanged, when the server or user check failed,
            ' or when both updates succeeded. The combo index stored as intresseportal_tomgräns
            ' later sets the Tom date of imported applicants.
            progsetting.intresseportal_text = TextBoxX3.Text
            progsetting.intresseportal_svar = TextBoxX5.Text
            progsetting.intresseportal_tomgräns = Me.ComboBoxEx1.SelectedIndex
            progsetting.Save(conn)
            ' After the save, the wizard ends on PanelEx3 with both buttons disabled.
            MsgBox("Texterna är sparade och Era inställningar för 'Intresseanmälan via Internet' är klara." & nl & "Ni kan alltid ändra dessa När Ni vill.", MsgBoxStyle.Information, "Klart")
            Me.Button_Nästa.Tooltip = ""
            Me.Button_Nästa.Image = Me.ImageList1.Images.Item(1)
            PanelEx3.Visible = True
            Me.Button_Nästa.Enabled = False
            Me.currpanel = PanelEx3
            Me.Button_Tillbaka.Enabled = False
        ElseIf currpanel Is Panel_export1 Then
            'kolla kolumner
            If CheckBoxX3.Checked Then
                progsetting.intresseportal_kolumner = 1
            Else
                If CheckBoxX4.Checked > 1 Then
                Else
                    progsetting.intresseportal_kolumner = 2
                End If
            End If
            ' The column choice is saved locally before the import starts, whether or not the
            ' server checks below pass.
            progsetting.Save(conn)

            ' The import runs only when CheckServer and CheckUser both return True; otherwise the
            ' click changes nothing beyond the saved column setting.
            If CheckServer() Then
                If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, True) Then
                    Dim intresse As cl_skapa.intresseanmälan = Nothing
                    Dim intressearraylist As ArrayList = New ArrayList
                    Dim lyckades As Integer = 0
                    Dim onskem As String = ""
                    Dim hg1 As String = ""
                    Dim hg2 As String = ""
                    Dim lvitem1 As ListViewItem = Nothing
                    Dim pers1 As String = ""
                    Dim pers2 As String = ""

                    ' First pass: each checked item in ListViewEx3 carries its registration object
                    ' in Tag, and its value string is parsed into names, personal numbers,
                    ' category and area. An item without a Tag is reported and left out of the
                    ' import.
                    For Each lvitem As ListViewItem In Me.ListViewEx3.CheckedItems
                        If lvitem.Tag IsNot Nothing Then
                            hg1 = ""
                            hg2 = ""
                            intresse = lvitem.Tag
                            ' value is a list of key:value parts separated by ';'. Only B(1) is
                            ' read, so any text after a second colon in a part is dropped, and a
                            ' part with no colon makes B(1) throw IndexOutOfRangeException.
                            Dim kundmedsoktag() As String = intresse.value.Split(";")
                            For Each kundvalue As String In kundmedsoktag
                                Dim B() As String = kundvalue.Split(":")
                                ' First and last names are appended in the order they appear and
                                ' then trimmed, so förnamn X followed by efternamn Y gives "X Y".
                                ' hg2 is built the same way for the co-applicant.
                                If B(0) = "Sökande förnamn" Then
                                    hg1 &= " " & B(1)
                                    hg1 = hg1.Trim
                                ElseIf B(0) = "Sökande efternamn" Then
                                    hg1 &= " " & B(1)
                                    hg1 = hg1.Trim
                                ElseIf B(0) = "Sökande personnummer" Then
                                    pers1 = B(1)
                                ElseIf B(0) = "Medsökande förnamn" Then
                                    hg2 &= " " & B(1)
                                    hg2 = hg2.Trim
                                ElseIf B(0) = "Medsökande efternamn" Then
                                    hg2 &= " " & B(1)
                                    hg2 = hg2.Trim
                                ElseIf B(0) = "Medsökande personnummer" Then
                                    pers2 = B(1)
                                ElseIf B(0) = "Önskemål" Then
                                    ' The wish is matched by exact name against katcoll. On a
                                    ' match it is stored in intresse.kat; otherwise intresse.kat
                                    ' keeps what it held, and the save step later reads its
                                    ' KategoriID.
                                    Dim kat As cl_skapa.Kategori = Nothing
                                    For Each katobj As cl_skapa.Kategori In katcoll
                                        If katobj.Namn = B(1) Then
                                            kat = katobj
                                            intresse.kat = kat
                                            Exit For
                                        End If
                                    Next
                                ElseIf B(0) = "Område" And progsetting.company <> "Exempelstadens Kyrkoförening" Then
                                    Dim pos As Integer = -1
                                    intresse.område = B(1)
                                    ' Example: "  - Norr,  - Söder" first loses its leading four
                                    ' characters at position 0, then the inner match, which gives
                                    ' "Norr,Söder".
                                    pos = intresse.område.IndexOf("  - ")
                                    While pos <> -1
                                        If pos = 0 Then
                                            intresse.område = intresse.område.Substring(4, intresse.område.Length - 4)
                                        Else
                                            intresse.område = intresse.område.Substring(0, pos) & intresse.område.Substring(pos + 4, intresse.område.Length - (pos + 4))
                                        End If
                                        pos = intresse.område.IndexOf("  - ")
                                    End While
                                ElseIf B(0) = "Kö" And progsetting.company = "Exempelstadens Kyrkoförening" Then
                                    ' The Kö value gets the same "  - " stripping as Område above.
                                    Dim pos As Integer = -1
                                    intresse.område = B(1)
                                    pos = intresse.område.IndexOf("  - ")
                                    While pos <> -1
                                        If pos = 0 Then
                                            intresse.område = intresse.område.Substring(4, intresse.område.Length - 4)
                                        Else
                                            intresse.område = intresse.område.Substring(0, pos) & intresse.område.Substring(pos + 4, intresse.område.Length - (pos + 4))
                                        End If
                                        pos = intresse.område.IndexOf("  - ")
                                    End While

                                End If
                            Next

                            ' The tenant ids start at 0 and the second pass fills them. An id that
                            ' is still 0 there means that person was neither saved nor found.
                            intresse.hgid1 = 0
                            intresse.hgid2 = 0
                            intresse.hgnamn1 = hg1
                            intresse.hgnamn2 = hg2
                            intresse.hgpers1 = pers1
                            intresse.hgpers2 = pers2

                            intressearraylist.Add(intresse)
                        Else
                            MsgBox("Kunde inte läsa posten." & nl & "'" & lvitem.Text & "'", MsgBoxStyle.Critical, "Fel")
                        End If

                    Next

                    ' strTyper starts as "," and gains "ID," for each matched room type, so types
                    ' 2 and 5 give ",2,5,". It is restarted for each item, and again when an
                    ' item has an area (see below).
                    Dim strTyper As String = ","
                    Dim typobj As cl_skapa.Typ = Nothing
                    Dim hg1finns As Boolean = False
                    Dim hg2finns As Boolean = False
                    Dim tmpid As Long = 0

                    ' Second pass: for each registration it creates or looks up the main applicant
                    ' and the co-applicant as tenants, then writes a Sökande row and deletes the
                    ' server queue entry.
                    For Each intresse In intressearraylist
                        strTyper = ","
                        ' hg1finns and hg2finns mark a person who was found by personal number in
                        ' hgcoll rather than newly created. That choice decides below between
                        ' updating an existing Sökande row and adding a new one.
                        hg1finns = False
                        hg2finns = False
                        Try
                            ' An exception anywhere in tenant creation is reported and the item is
                            ' skipped, so its queue entry stays on the web.
                            Dim hg As cl_skapa.hyresgäst = New cl_skapa.hyresgäst(intresse.hgnamn1)
                            hg.Personnummer = intresse.hgpers1

                            Dim kundmedsoktag() As String = intresse.value.Split(";")
                            For Each kundvalue As String In kundmedsoktag
                                Dim B() As String = kundvalue.Split(":")
                                ' The main applicant's contact fields come from the same string;
                                ' the co-applicant's come later from the "Medsökande ..." keys.
                                If B(0) = "Telefon hem" Then
                                    hg.Hemtelefon = B(1)
                                ElseIf B(0) = "Mobiltelefon" Then
                                    hg.Mobil = B(1)
                                ElseIf B(0) = "Telefon arbete" Then
                                    hg.Arbetstelefon = B(1)
                                ElseIf B(0) = "e-post" Then
                                    hg.epost = B(1)
                                ElseIf B(0) = "Rum/Typ" Then
                                    ' Room type names are split on commas and matched with
                                    ' typcoll.GetObjektFromNamn. A name that matches no type adds
                                    ' nothing to strTyper.
                                    Dim Typer() As String = B(1).Split(",")
                                    For Each typ As String In Typer
                                        typobj = typcoll.GetObjektFromNamn(typ)
                                        If typobj IsNot Nothing Then
                                            strTyper &= typobj.TypID & ","
                                        End If
                                    Next
                                ElseIf B(0) = "Prioritering" Then
                                    ' The priority name is looked up in the local
                                    ' Intresseprioritering table, with single quotes doubled for
                                    ' the SQL literal. With no matching row, intresse.prioritering
                                    ' keeps its earlier value.
                                    sqlstr = "SELECT * FROM Intresseprioritering WHERE Namn = '" & B(1).Replace("'", "''") & "';"
                                    allarecords = New Recordset
                                    allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If allarecords.EOF = False Then
                                        intresse.prioritering = allarecords.Fields("Prio-ID").Value
                                    End If
                                    allarecords.Close()
                                    allarecords = Nothing

                                End If
                            Next
                            tmpid = 0
                            ' Strul med områden
                            If intresse.område <> "" Then
                                ' When an area list exists, strTyper is rebuilt from area IDs with
                                ' no leading comma and also stored back in intresse.område, so the
                                ' Område and Typer columns get the same text. For example, areas
                                ' with IDs 3 and 7 give "3,7,". The room types parsed above are
                                ' then dropped.
                                strTyper = ""
                                Dim Typer() As String = intresse.område.Split(",")
                                For Each typ As String In Typer
                                    Dim allaomr As cl_skapa.område = omrcoll.GetObjektFromNamn(typ)
                                    If allaomr IsNot Nothing Then
                                        strTyper &= allaomr.Id & ","
                                    End If
                                Next

                                intresse.område = strTyper
                            End If

                            ' A tenant whose personal number is already in hgcoll is reused and
                            ' flagged; a new one is saved only when the number is unknown, and
                            ' then hgid1 stays 0 if Save returns False. With no personal number, a
                            ' new tenant is always saved.
                            If hg.Personnummer <> "" Then
                                If hgcoll.GetObjektFromPersonnummer(hg.Personnummer) Is Nothing Then
                                    If hg.Save(conn) Then
                                        intresse.hgid1 = hg.HyresgästID
                                    End If
                                Else
                                    hg1finns = True
                                    hg = hgcoll.GetObjektFromPersonnummer(hg.Personnummer)
                                    intresse.hgid1 = hg.HyresgästID
                                End If
                            Else
                                hg.Save(conn)
                                intresse.hgid1 = hg.HyresgästID
                            End If


                            ' The co-applicant is handled only when hgnamn2 is not blank. The same
                            ' reuse rules apply, setting hgid2 and hg2finns.
                            If intresse.hgnamn2.Trim = "" Then
                                'inget
                            Else
                                hg = New cl_skapa.hyresgäst(intresse.hgnamn2)
                                hg.Personnummer = intresse.hgpers2

                                kundmedsoktag = intresse.value.Split(";")
                                For Each kundvalue As String In kundmedsoktag
                                    Dim B() As String = kundvalue.Split(":")
                                    If B(0) = "Medsökande telefon hem" Then
                                        hg.Hemtelefon = B(1)
                                    ElseIf B(0) = "Medsökande mobiltelefon" Then
                                        hg.Mobil = B(1)
                                    ElseIf B(0) = "Medsökande telefon arbete" Then
                                        hg.Arbetstelefon = B(1)
                                    ElseIf B(0) = "Medsökande e-post" Then
                                        hg.epost = B(1)
                                    End If
                                Next
                                If hg.Personnummer <> "" Then
                                    If hgcoll.GetObjektFromPersonnummer(hg.Personnummer) Is Nothing Then
                                        If hg.Save(conn) Then
                                            intresse.hgid2 = hg.HyresgästID
                                        End If
                                    Else
                                        hg2finns = True
                                        hg = hgcoll.GetObjektFromPersonnummer(hg.Personnummer)
                                        intresse.hgid2 = hg.HyresgästID
                                    End If
                                Else
                                    hg.Save(conn)
                                    intresse.hgid2 = hg.HyresgästID
                                End If

                            End If

                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Spara sökande")
                            cl_skapa.StängRecordset(allarecords)
                            Continue For
                        End Try
                        ' A main applicant with an id gets a Sökande row with the co-applicant as
                        ' Medsökande-ID. Otherwise a co-applicant with an id is saved as an
                        ' applicant of its own below. With neither id, nothing is written, the
                        ' item is not counted and its queue entry stays.
                        If intresse.hgid1 > 0 Then
                            Try
                                If hg1finns Then
                                    ' For a reused tenant, an existing Sökande row in the same
                                    ' category is updated in place. Its Tom date is counted from
                                    ' now rather than from the registration date.
                                    sqlstr = "SELECT * FROM Sökande WHERE [Hyresgäst-ID] = " & intresse.hgid1 & " AND [Kategori-ID] = " & intresse.kat.KategoriID & ";"
                                    allarecords = New Recordset
                                    allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If allarecords.EOF = False Then
                                        allarecords.Fields("Medsökande-ID").Value = intresse.hgid2
                                        allarecords.Fields("Område").Value = intresse.område

                                        ' Tom starts as the placeholder and is replaced only for
                                        ' tomgräns 1 to 8, which add 3, 6, 9, 12, 24, 36, 48 and
                                        ' 60 months. Index 0 or any other value keeps the
                                        ' placeholder. For example, tomgräns 5 adds 24 months.
                                        allarecords.Fields("Tom").Value = "____-__-__"
                                        If progsetting.intresseportal_tomgräns = 1 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(3).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 2 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(6).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 3 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(9).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 4 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(12).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 5 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(24).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 6 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(36).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 7 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(48).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 8 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(60).ToShortDateString
                                        End If
                                        allarecords.Fields("prio").Value = intresse.prioritering
                                        allarecords.Fields("Maxhyra").Value = 0
                                        allarecords.Fields("Minstorlek").Value = 0
                                        allarecords.Fields("Kategori-ID").Value = intresse.kat.KategoriID
                                        allarecords.Fields("Låstav").Value = 0
                                        allarecords.Fields("Typer").Value = strTyper
                                        allarecords.Fields("webönskemål").Value = intresse.value
                                        ' The last-change time is the local short date and the
                                        ' short time joined by a space.
                                        allarecords.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                        allarecords.Update()
                                    Else
                                        ' When that category has no row, the recordset is closed
                                        ' and a new row is added as for a new tenant, with Inlagd,
                                        ' Tom and SkapadNär based on regdatum.
                                        allarecords.Close()
                                        allarecords = Nothing

                                        sqlstr = "SELECT * FROM Sökande;"
                                        allarecords = New Recordset
                                        allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        allarecords.AddNew()
                                        allarecords.Fields("Hyresgäst-ID").Value = intresse.hgid1
                                        allarecords.Fields("Medsökande-ID").Value = intresse.hgid2
                                        allarecords.Fields("Område").Value = intresse.område

                                        allarecords.Fields("Inlagd").Value = intresse.regdatum
                                        allarecords.Fields("Tom").Value = "____-__-__"
                                        If progsetting.intresseportal_tomgräns = 1 Then
                                            ' CDate parses regdatum with the current culture. Text
                                            ' it cannot read throws, and the Catch below reports
                                            ' it.
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(3).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 2 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(6).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 3 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(9).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 4 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(12).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 5 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(24).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 6 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(36).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 7 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(48).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 8 Then
                                            allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(60).ToShortDateString
                                        End If
                                        allarecords.Fields("prio").Value = intresse.prioritering
                                        allarecords.Fields("Maxhyra").Value = 0
                                        allarecords.Fields("Minstorlek").Value = 0
                                        allarecords.Fields("Kategori-ID").Value = intresse.kat.KategoriID
                                        allarecords.Fields("Låstav").Value = 0
                                        allarecords.Fields("Typer").Value = strTyper
                                        allarecords.Fields("webönskemål").Value = intresse.value
                                        allarecords.Fields("SkapadNär").Value = intresse.regdatum
                                        allarecords.Update()
                                    End If
                                    allarecords.Close()
                                    allarecords = Nothing
                                Else
                                    ' A newly created main applicant always gets a new Sökande
                                    ' row.
                                    sqlstr = "SELECT * FROM Sökande;"
                                    allarecords = New Recordset
                                    allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                    allarecords.AddNew()
                                    allarecords.Fields("Hyresgäst-ID").Value = intresse.hgid1
                                    allarecords.Fields("Medsökande-ID").Value = intresse.hgid2
                                    allarecords.Fields("Område").Value = intresse.område
                                    allarecords.Fields("Inlagd").Value = intresse.regdatum
                                    allarecords.Fields("Tom").Value = "____-__-__"
                                    If progsetting.intresseportal_tomgräns = 1 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(3).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 2 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(6).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 3 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(9).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 4 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(12).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 5 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(24).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 6 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(36).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 7 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(48).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 8 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(60).ToShortDateString
                                    End If
                                    allarecords.Fields("prio").Value = intresse.prioritering
                                    allarecords.Fields("Maxhyra").Value = 0
                                    allarecords.Fields("Minstorlek").Value = 0
                                    allarecords.Fields("Kategori-ID").Value = intresse.kat.KategoriID
                                    allarecords.Fields("Låstav").Value = 0
                                    allarecords.Fields("Typer").Value = strTyper
                                    allarecords.Fields("webönskemål").Value = intresse.value
                                    allarecords.Fields("SkapadNär").Value = intresse.regdatum
                                    allarecords.Update()
                                    allarecords.Close()
                                    allarecords = Nothing
                                End If
                                ' The count grows and the server queue entry is deleted only after
                                ' the local row has been written. An exception before this point
                                ' leaves the entry on the server so that it can be imported again.
                                lyckades += 1
                                sqlstr = "DELETE FROM garlalio.Intresse_Kö WHERE [KÖ-ID] = " & intresse.webid & ";"
                                UtförSQLUttryck(sqlstr, sqlconn)
                            Catch ex As Exception
                                ' Errors while saving a main applicant are shown here, and a
                                ' recordset left open is closed.
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "Spara sökande")
                                cl_skapa.StängRecordset(allarecords)
                            End Try
                        ElseIf intresse.hgid2 > 0 Then
                            Try
                                ' A reused co-applicant who already has a row in this category
                                ' gets that row updated with Medsökande-ID 0. Without such a row,
                                ' hg2finns is set to False so that a new row is added below.
                                If hg2finns Then
                                    sqlstr = "SELECT * FROM Sökande WHERE [Hyresgäst-ID] = " & intresse.hgid2 & " AND [Kategori-ID] = " & intresse.kat.KategoriID & ";"
                                    allarecords = New Recordset
                                    allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If allarecords.EOF = False Then
                                        allarecords.Fields("Medsökande-ID").Value = 0
                                        allarecords.Fields("Område").Value = intresse.område
                                        allarecords.Fields("Tom").Value = "____-__-__"
                                        If progsetting.intresseportal_tomgräns = 1 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(3).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 2 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(6).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 3 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(9).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 4 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(12).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 5 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(24).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 6 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(36).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 7 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(48).ToShortDateString
                                        ElseIf progsetting.intresseportal_tomgräns = 8 Then
                                            allarecords.Fields("Tom").Value = Now.AddMonths(60).ToShortDateString
                                        End If
                                        allarecords.Fields("prio").Value = intresse.prioritering
                                        allarecords.Fields("Maxhyra").Value = 0
                                        allarecords.Fields("Minstorlek").Value = 0
                                        allarecords.Fields("Kategori-ID").Value = intresse.kat.KategoriID
                                        allarecords.Fields("Låstav").Value = 0
                                        allarecords.Fields("Typer").Value = strTyper
                                        allarecords.Fields("webönskemål").Value = intresse.value
                                        allarecords.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                        allarecords.Update()
                                    Else
                                        hg2finns = False
                                    End If
                                    allarecords.Close()
                                    allarecords = Nothing
                                End If
                                If Not hg2finns Then
                                    ' This adds a new Sökande row for the co-applicant alone, with
                                    ' both SkapadNär and SenastÄndradNär set to regdatum.
                                    sqlstr = "SELECT * FROM Sökande;"
                                    allarecords = New Recordset
                                    allarecords.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    allarecords.AddNew()
                                    allarecords.Fields("Hyresgäst-ID").Value = intresse.hgid2
                                    allarecords.Fields("Medsökande-ID").Value = 0
                                    allarecords.Fields("Område").Value = intresse.område
                                    allarecords.Fields("Inlagd").Value = intresse.regdatum
                                    allarecords.Fields("Tom").Value = "____-__-__"
                                    If progsetting.intresseportal_tomgräns = 1 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(3).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 2 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(6).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 3 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(9).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 4 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(12).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 5 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(24).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 6 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(36).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 7 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(48).ToShortDateString
                                    ElseIf progsetting.intresseportal_tomgräns = 8 Then
                                        allarecords.Fields("Tom").Value = CDate(intresse.regdatum).AddMonths(60).ToShortDateString
                                    End If
                                    allarecords.Fields("prio").Value = intresse.prioritering
                                    allarecords.Fields("Maxhyra").Value = 0
                                    allarecords.Fields("Minstorlek").Value = 0
                                    allarecords.Fields("Kategori-ID").Value = intresse.kat.KategoriID
                                    allarecords.Fields("Låstav").Value = 0
                                    allarecords.Fields("Typer").Value = strTyper
                                    allarecords.Fields("webönskemål").Value = intresse.value
                                    allarecords.Fields("SkapadNär").Value = intresse.regdatum
                                    allarecords.Fields("SenastÄndradNär").Value = intresse.regdatum
                                    allarecords.Update()
                                    allarecords.Close()
                                    allarecords = Nothing
                                End If
                                ' The item is counted and removed from the server queue in the
                                ' same way as for a main applicant.
                                lyckades += 1
                                sqlstr = "DELETE FROM garlalio.Intresse_Kö WHERE [KÖ-ID] = " & intresse.webid & ";"
                                UtförSQLUttryck(sqlstr, sqlconn)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "Spara sökande")
                                cl_skapa.StängRecordset(allarecords)
                            End Try
                        End If
                    Next

                    ' importerade is a form field that adds up imports across clicks, while
                    ' lyckades covers only this click.
                    importerade += lyckades
                    If lyckades > 0 Then
                        MsgBox(lyckades & " intresseanmälningar sparades.", MsgBoxStyle.Information, "Klart")
                    End If

                    ' The result of LäsNerIntresse is stored in antalposter. Zero closes the
                    ' wizard on PanelEx3; any other value keeps Panel_export1 with the import
                    ' button enabled.
                    antalposter = LäsNerIntresse()
                    If antalposter = 0 Then
                        Me.Button_Nästa.Tooltip = "Nästa"
                        Me.Button_Nästa.Image = Me.ImageList1.Images.Item(1)
                        PanelEx3.Visible = True
                        Panel_export1.Visible = False
                        Panel_Import.Visible = False
                        Panel_Texter.Visible = False
                        Me.currpanel = PanelEx3
                        Me.Button_Tillbaka.Enabled = False
                        Me.Button_Nästa.Enabled = False
                    Else
                        Me.Button_Nästa.Image = Me.ImageList1.Images.Item(0)
                        Me.Button_Nästa.Tooltip = "Läs in markerade intresseanmälningar i databasen."
                        Me.Button_Nästa.Enabled = True
                        Me.Button_Tillbaka.Enabled = True
                    End If
                Else
                End If
            Else
            End If
        End If
    End Sub

End Class
