' Builds printable reports for the fault report, inspection or action chosen in ListView9, and
' manages the document list in ListView10 by enabling its buttons, adding documents and editing
' them. Report printing picks its branch from the first character of the selected item's Tag. It
' runs the main report, then runs a picture report on a DataSet of linked images and appends those
' pages before passing the combined document to Rapporter.reports.SkrivRapport. The document
' handlers share state through button Tags: ListView10's selection handler stores the selected
' dokument there, and the click handlers read it back. Adding and editing depend on the form's
' CurrentHOID, CurrentAVTID and CurrentFast selection. Documents marked for export are uploaded to
' the portal customer whose property owner matches, and the list is then reloaded through
' Visadokument.
Imports ADODB
Imports cl_skapa
Imports cl_teknik

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the report for the selected ListView9 item, or disables Button24, Button26 and
    ''' Button28 when nothing is selected.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        Dim rpt As New rpt_besiktning
        Dim sqlexpr As String = ""
        Dim rs, rsBild As Recordset
        Dim rptFel As New rpt_fel
        Dim rptFelbild As New rpt_felbilder
        Dim rptåtgärd As New rpt_atgard
        Dim rep As New Rapporter.reports
        ' Button28.Tag holds a one-character prefix followed by an id; Substring(1, Length - 1)
        ' drops the prefix, so "F123" gives "123".
        Dim felobj As fel = DalrorioMDI.Database_felcoll.GetObjektFromID(CStr(Button28.Tag).Substring(1, CStr(Button28.Tag).Length - 1))
        Dim besobj As besiktning = Nothing

        ' With no selection no report is made, and the three buttons are disabled so they cannot
        ' act on a stale Tag.
        If ListView9.SelectedItems Is Nothing Then
            Button24.Enabled = False
            Button26.Enabled = False
            Button28.Enabled = False
        Else
            If ListView9.SelectedItems.Count = 0 Then
                Button24.Enabled = False
                Button26.Enabled = False
                Button28.Enabled = False
            Else
                ' The first character of the item's Tag chooses the report: "F" for a fault
                ' report, "B" for an inspection, "Å" for an action. The fault branch also requires
                ' that the lookup above found an object.
                If CStr(ListView9.SelectedItems.Item(0).Tag).Substring(0, 1) = "F" And felobj IsNot Nothing Then

                    ' The fault is refreshed from the database, and its linked unit or property is
                    ' swapped for the instance held in the shared collection with the same id, so
                    ' the report uses the cached object.
                    felobj.Refresh(DalrorioMDI.connobj)
                    If felobj.hyresobjekt IsNot Nothing Then
                        felobj.hyresobjekt = DalrorioMDI.Database_hocoll.GetObjektFromID(felobj.hyresobjekt.HyresobjektID)
                    ElseIf felobj.fast IsNot Nothing Then
                        felobj.fast = DalrorioMDI.Database_fastcoll.GetObjektFromID(felobj.fast.ID)
                    End If

                    rptFel.conn = DalrorioMDI.connobj
                    rptFel.myprog = DalrorioMDI.progsetting
                    rptFel.fel = felobj
                    rptFel.Run()

                    ' Selects every picture linked to this fault through Felbilder; the report
                    ' binds to the Namn, Beskrivning and Bild columns.
                    sqlexpr = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    sqlexpr += " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    sqlexpr += " WHERE (((Felanmälningar.[Fel-ID])=" & felobj.felid & "));"
                    rs = New ADODB.Recordset
                    rs.Open(sqlexpr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    ' The ADODB recordset only tests whether any picture rows exist; when none do,
                    ' no picture pages are added and the fault report is printed on its own.
                    If rs.EOF = False Then
                        ' The same SQL is read again into a DataSet over a separate OleDb
                        ' connection built from the shared connection string, because the picture
                        ' report is bound to a DataSet table rather than to the recordset.
                        Dim objConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                        Dim objSelectCommand As New OleDb.OleDbDataAdapter(sqlexpr, objConnection)
                        Dim objDataSet As New DataSet

                        objSelectCommand.Fill(objDataSet)
                        Try

                            '******** Set data source for the report to run **********
                            rptFelbild.myconn = DalrorioMDI.connobj
                            rptFelbild.myprog = DalrorioMDI.progsetting
                            rptFelbild.myfel = felobj
                            rptFelbild.DataSource = objDataSet
                            rptFelbild.DataMember = objDataSet.Tables(0).TableName

                        Catch exp As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & exp.Message, MsgBoxStyle.Critical, "Fel")
                        End Try

                        ' Run sits outside the Try, so the picture report still runs after a
                        ' binding error has been shown to the user.
                        rptFelbild.Run()

                        ' Each picture page is appended to the fault report's document, so
                        ' SkrivRapport receives one combined document.
                        For Each page As GrapeCity.ActiveReports.Document.Section.Page In rptFelbild.Document.Pages
                            rptFel.Document.Pages.Add(page)
                        Next


                    End If


                    rs.Close()
                    rs = Nothing

                    ' The report heading comes from the program setting felanmälanrubrik.
                    rep.SkrivRapport(rptFel, DalrorioMDI.progsetting.felanmälanrubrik, 0)

                    rptFel = Nothing
                    rptFelbild = Nothing
                    rep = Nothing

                ElseIf CStr(ListView9.SelectedItems.Item(0).Tag).Substring(0, 1) = "B" Then

                    ' The inspection id is read from Button28.Tag in the same way as the fault id,
                    ' dropping the first character.
                    besobj = DalrorioMDI.Database_Besiktningar.GetObjektFromID(CStr(Button28.Tag).Substring(1, CStr(Button28.Tag).Length - 1))
                    rpt.conn = DalrorioMDI.connobj
                    rpt.prog = DalrorioMDI.progsetting
                    rpt.bes = besobj
                    rpt.Run()

                    sqlexpr = "SELECT Besiktning.[Bes-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    sqlexpr += " FROM (Besiktning INNER JOIN Besbilder ON Besiktning.[Bes-ID] = Besbilder.[Bes-ID]) INNER JOIN Bilder ON Besbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    sqlexpr += " WHERE (((Besiktning.[Bes-ID])=" & besobj.id & "));"

                    ' UNION merges pictures attached directly to the inspection with pictures
                    ' attached to actions whose Åtgärder.[Bes-ID] points at it. UNION also drops
                    ' duplicate rows.
                    sqlexpr = "SELECT Besiktning.[Bes-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    sqlexpr += " FROM (Besiktning INNER JOIN Besbilder ON Besiktning.[Bes-ID] = Besbilder.[Bes-ID]) INNER JOIN Bilder ON Besbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    sqlexpr += " WHERE (((Besiktning.[Bes-ID])=" & besobj.id & "))"
                    sqlexpr += " UNION SELECT Besiktning.[Bes-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    sqlexpr += " FROM (Besiktning INNER JOIN (Åtgärder INNER JOIN Åtgbilder ON Åtgärder.[Åtg-ID] = Åtgbilder.[Åtg-ID]) ON Besiktning.[Bes-ID] = Åtgärder.[Bes-ID]) INNER JOIN Bilder ON Åtgbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    sqlexpr += " WHERE (((Besiktning.[Bes-ID])=" & besobj.id & "));"

                    rs = New ADODB.Recordset
                    rs.Open(sqlexpr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' As in the fault branch, the recordset is only an existence check before the
                    ' DataSet fill.
                    If rs.EOF = False Then
                        Dim objConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                        Dim objSelectCommand As New OleDb.OleDbDataAdapter(sqlexpr, objConnection)
                        Dim objDataSet As New DataSet

                        objSelectCommand.Fill(objDataSet)
                        Try

                            '******** Set data source for the report to run **********
                            rptFelbild.myconn = DalrorioMDI.connobj
                            rptFelbild.myprog = DalrorioMDI.progsetting
                            rptFelbild.myBes = besobj
                            rptFelbild.DataSource = objDataSet
                            rptFelbild.DataMember = objDataSet.Tables(0).TableName

                        Catch exp As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & exp.Message, MsgBoxStyle.Critical, "Fel")
                        End Try

                        rptFelbild.Run()

                        For Each page As GrapeCity.ActiveReports.Document.Section.Page In rptFelbild.Document.Pages
                            ' Picture pages go onto the inspection report, and the combined
                            ' document is printed under the fixed heading "Besiktningsprotokoll".
                            rpt.Document.Pages.Add(page)
                        Next

                    End If


                    rs.Close()
                    rs = Nothing

                    rptFelbild = Nothing

                    rep.SkrivRapport(rpt, "Besiktningsprotokoll", 0)

                    rpt = Nothing
                    rep = Nothing
                ElseIf CStr(ListView9.SelectedItems.Item(0).Tag).Substring(0, 1) = "Å" Then
                    ' The action id is taken from Button26.Tag, again by stripping the first
                    ' character.
                    Dim åtgobj As cl_teknik.Åtg
                    åtgobj = DalrorioMDI.Database_åtgärdscoll.GetObjektFromID(CStr(Button26.Tag).Substring(1, CStr(Button26.Tag).Length - 1))
                    sqlexpr = "SELECT Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Hyresobjekt.Namn AS HOnamn, Åtgärdskoder.Namn AS Kodnamn, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Fastigheter.Fastighetsnamn AS FAnamn, Rum.Namn AS Rumnamn, Rumsdelar.Namn AS Rumsdelnamn, Utrustning.Namn AS Utrnamn, Användare.Namn AS Anvnamn, Externakontakter.Namn AS Extnamn"
                    ' LEFT JOINs keep the action row when its unit, code, property, room, room
                    ' part, equipment, responsible user or external contact is unset; those
                    ' columns then come back empty. The aliases give the several Namn columns
                    ' distinct names for the report.
                    sqlexpr += " FROM (((((((Åtgärder LEFT JOIN Hyresobjekt ON Åtgärder.ho = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) LEFT JOIN Fastigheter ON Åtgärder.fa = Fastigheter.[Fastighets-ID]) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]) LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    sqlexpr += " WHERE (((Åtgärder.[Åtg-ID])=" & åtgobj.id & "));"
                    rs = New ADODB.Recordset
                    rs.Open(sqlexpr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        Dim objConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                        Dim objSelectCommand As New OleDb.OleDbDataAdapter(sqlexpr, objConnection)
                        Dim objDataSet As New DataSet

                        objSelectCommand.Fill(objDataSet)
                        Try
                            rptåtgärd.conn = DalrorioMDI.connobj
                            rptåtgärd.myprog = DalrorioMDI.progsetting
                            rptåtgärd.myåtg = åtgobj
                            rptåtgärd.DataSource = objDataSet
                            rptåtgärd.DataMember = objDataSet.Tables(0).TableName
                            ' The action report runs before the picture query, so its document
                            ' already exists when the picture pages are appended to it.
                            rptåtgärd.Run()

                            ' Only pictures attached directly to the action are collected here.
                            sqlexpr = "SELECT Åtgärder.[Åtg-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                            sqlexpr += " FROM (Åtgärder INNER JOIN Åtgbilder ON Åtgärder.[Åtg-ID] = Åtgbilder.[Åtg-ID]) INNER JOIN Bilder ON Åtgbilder.[Bild-ID] = Bilder.[Bild-ID]"
                            sqlexpr += " WHERE (((Åtgärder.[Åtg-ID])=" & åtgobj.id & "));"

                            rsBild = New ADODB.Recordset
                            rsBild.Open(sqlexpr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' When the action has no pictures, the action report is printed alone.
                            If rsBild.EOF = False Then
                                Dim objConnectionb As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                                Dim objSelectCommandb As New OleDb.OleDbDataAdapter(sqlexpr, objConnectionb)
                                Dim objDataSetb As New DataSet

                                objSelectCommandb.Fill(objDataSetb)
                                Try

                                    '******** Set data source for the report to run **********
                                    rptFelbild.myconn = DalrorioMDI.connobj
                                    rptFelbild.myprog = DalrorioMDI.progsetting
                                    rptFelbild.åtg = åtgobj
                                    rptFelbild.DataSource = objDataSetb
                                    rptFelbild.DataMember = objDataSetb.Tables(0).TableName

                                Catch exp As Exception
                                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & exp.Message, MsgBoxStyle.Critical, "Fel")
                                End Try

                                rptFelbild.Run()

                                For Each page As GrapeCity.ActiveReports.Document.Section.Page In rptFelbild.Document.Pages
                                    rptåtgärd.Document.Pages.Add(page)
                                Next

                            End If

                            rsBild.Close()
                            rsBild = Nothing

                            rep.SkrivRapport(rptåtgärd, "Åtgärd", 0)

                            rptåtgärd = Nothing
                            rptFelbild = Nothing
                            rep = Nothing
                        Catch ex As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End Try
                    End If
                    ' Closed whether or not the action row was found.
                    rs.Close()
                    rs = Nothing

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets every document button to disabled with no Tag, except Add_Dokument, which is always
    ''' enabled. It then enables the buttons that apply to the selected item and stores the selected
    ''' dokument in their Tags, where the click handlers pick it up.
    ''' </summary>
    Private Sub ListView10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView10.SelectedIndexChanged
        Dim currdok As dokument = Nothing

        Add_Dokument.Enabled = True
        Ändra_Dokument.Enabled = False
        Tabort_Dokument.Enabled = False
        Button43.Enabled = False
        Button43.Tag = Nothing
        Button29.Enabled = False
        Button29.Tag = Nothing
        Add_Dokument.Tag = Nothing
        Ändra_Dokument.Tag = Nothing
        Tabort_Dokument.Tag = Nothing
        Öppna_Dokument.Enabled = False
        Öppna_Dokument.Tag = Nothing

        ' An item whose Tag is not a dokument leaves every button except Add disabled.
        If ListView10.SelectedItems.Count > 0 Then
            currdok = ListView10.SelectedItems(0).Tag

            If currdok Is Nothing = False Then
                ' Only documents whose type id is above zero can be edited; the others can still
                ' be opened, removed or used by Button29 and Button43.
                If currdok.typ.id > 0 Then
                    Ändra_Dokument.Enabled = True
                    Ändra_Dokument.Tag = ListView10.SelectedItems(0).Tag
                End If
                Button29.Enabled = True
                Button29.Tag = ListView10.SelectedItems(0).Tag

                Button43.Enabled = True
                Button43.Tag = ListView10.SelectedItems(0).Tag

                Tabort_Dokument.Enabled = True
                Tabort_Dokument.Tag = ListView10.SelectedItems(0).Tag
                Öppna_Dokument.Enabled = True
                Öppna_Dokument.Tag = ListView10.SelectedItems(0).Tag

            End If
        End If


    End Sub

    ''' <summary>
    ''' Creates documents for the current selection (lease, unit or property) through
    ''' cl_skapa.Class1.Add_Dokument. Each new document marked for export is uploaded to the
    ''' matching owner's portal account, and every successful upload is logged; the list is then
    ''' reloaded.
    ''' </summary>
    Private Sub Add_Dokument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Dokument.Click
        Dim cl As New cl_skapa.Class1
        Dim newdok As dokument
        Dim newdokcoll As DokumentColl = Nothing
        Dim valdho As hyresobjekt = Nothing
        Dim valda As avtal = Nothing
        cl.Conn = DalrorioMDI.connobj
        cl.progsetting = DalrorioMDI.progsetting

        ' A selected unit is looked up first; the lease check below can replace it.
        If CurrentHOID > 0 Then
            valdho = DalrorioMDI.Database_hocoll.GetObjektFromID(CurrentHOID)
            valda = Nothing
        End If
        ' A lease takes priority and swaps in its own unit. With CurrentHOID = 5 and CurrentAVTID
        ' = 9, valdho becomes lease 9's unit, not unit 5.
        If CurrentAVTID > 0 Then
            valda = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
            valdho = valda.Hyresobjekt
        End If
        ' CurrentFast (the property) is used only when no unit or lease is selected; the document
        ' is then attached to the property alone.
        If CurrentFast IsNot Nothing And valdho Is Nothing Then
            valdho = Nothing
            valda = Nothing
        End If

        ' One of three argument sets is passed to Add_Dokument. With no property, unit or lease
        ' selected none of them applies, newdokcoll stays Nothing, and the handler does nothing
        ' further.
        If valda Is Nothing And valdho Is Nothing And CurrentFast IsNot Nothing Then
            newdokcoll = cl.Add_Dokument(DalrorioMDI.Database_Dokumenttypcoll, CurrentFast.Ägare, CurrentFast, Nothing, Nothing, Nothing)
        ElseIf valda Is Nothing And valdho IsNot Nothing Then
            newdokcoll = cl.Add_Dokument(DalrorioMDI.Database_Dokumenttypcoll, Nothing, Nothing, valdho, Nothing, Nothing)
        ElseIf valda IsNot Nothing Then
            ' For a lease, the owner, property and unit all come from the lease's unit, and only
            ' the first tenant in Hyresgäster is passed.
            newdokcoll = cl.Add_Dokument(DalrorioMDI.Database_Dokumenttypcoll, valdho.Fastighet.Ägare, valdho.Fastighet, valdho, valda.Hyresgäster(0), valda)
        End If

        If newdokcoll IsNot Nothing Then
            valda = Nothing
            ' valda is read again from CurrentAVTID, so the owner lookup and the list refresh
            ' below see the selected lease.
            If CurrentAVTID > 0 Then
                valda = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
            End If
            For Each newdok In newdokcoll
                If newdok.exportera = True Then
                    Dim Currentägare As Fastägare = Nothing
                    ' The owner is taken from the unit's property first, then from the selected
                    ' property, then from the lease's unit.
                    If valdho IsNot Nothing Then
                        Currentägare = valdho.Fastighet.Ägare
                    ElseIf CurrentFast IsNot Nothing Then
                        Currentägare = CurrentFast.Ägare
                    ElseIf valda IsNot Nothing Then
                        Currentägare = valda.Hyresobjekt.Fastighet.Ägare
                    End If

                    If Currentägare IsNot Nothing Then
                        ' Only the first portal customer whose owner ID matches is used, because
                        ' Exit For stops after one upload attempt. When no customer matches, the
                        ' document is not sent and no message appears.
                        For Each portal As portalkund In DalrorioMDI.Database_Portalkunder
                            If portal.fastighetsägare.ID = Currentägare.ID Then
                                Dim fcl As New cl_skapa.Class1
                                Dim resultat As String = ""
                                Dim pnamn As String = newdok.portalnamn
                                Dim tmps() As String
                                Dim filnamn As String = ""
                                Dim pos As Integer = 0
                                Dim nypath As String = ""


                                fcl.Conn = conn
                                fcl.progsetting = DalrorioMDI.progsetting
                                ' ToUpper turns å, ä and ö into Å, Ä and Ö, so any of the six
                                ' letters anywhere in the path triggers the rename.
                                If newdok.path.ToUpper.IndexOf("Å") > -1 Or newdok.path.ToUpper.IndexOf("Ä") > -1 Or newdok.path.ToUpper.IndexOf("Ö") > -1 Then
                                    ' The path "C:\Arkiv\Hyra ärende.pdf" splits into three parts.
                                    ' The loop rebuilds "C:\Arkiv\" from every part but the last
                                    ' and leaves filnamn as "Hyra ärende.pdf" for Replaceåäö to
                                    ' rewrite. Folder names keep their letters; only the file name
                                    ' changes.
                                    tmps = newdok.path.Split("\"c)
                                    For Each st As String In tmps
                                        filnamn = st
                                        If pos < tmps.Length - 1 Then
                                            nypath += st & "\"
                                        End If
                                        pos += 1
                                    Next
                                    filnamn = cl.Replaceåäö(filnamn)
                                    ' The file is copied under the new name, overwriting any
                                    ' existing file of that name, and the document's path is
                                    ' pointed at the copy before upload.
                                    System.IO.File.Copy(newdok.path, nypath & filnamn, True)
                                    newdok.path = nypath & filnamn
                                End If


                                resultat = fcl.send_förvaltarportal_dokument(newdok, Currentägare.ID)
                                ' Success is judged only by whether the returned text contains
                                ' "Uppladdningen lyckades".
                                If resultat.IndexOf("Uppladdningen lyckades") > -1 Then
                                    If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then
                                        ' Logs the upload in GenRapporter with the portal name,
                                        ' the current date and time as short strings in the
                                        ' current culture's format, the user's name and Status -1.
                                        ' Single quotes are doubled so that names containing
                                        ' apostrophes remain valid SQL literals.
                                        DalrorioMDI.connobj.Execute("INSERT INTO GenRapporter ([Fastighetsägare-ID], [Datum], [Tid], [Rapport], [SkapadAv], [Status], [Statustext])" _
                                                      & " VALUES (" & Currentägare.ID & ", '" _
                                                      & Now.ToShortDateString & "', '" _
                                                      & Now.ToShortTimeString & "', '" _
                                                      & Replace(pnamn, "'", "''") & "', '" _
                                                      & Replace(DalrorioMDI.progsetting.CurrentUser.Namn, "'", "''") & "', " _
                                                      & "-1, '')")
                                    Else
                                        ' Without a logged-in user, the creator is recorded as
                                        ' 'Manuellt'.
                                        DalrorioMDI.connobj.Execute("INSERT INTO GenRapporter ([Fastighetsägare-ID], [Datum], [Tid], [Rapport], [SkapadAv], [Status], [Statustext])" _
                                                            & " VALUES (" & Currentägare.ID & ", '" _
                                                            & Now.ToShortDateString & "', '" _
                                                            & Now.ToShortTimeString & "', '" _
                                                            & Replace(pnamn, "'", "''") & "', " _
                                                            & "'Manuellt', " _
                                                            & "-1, '')")
                                    End If

                                    Me.Cursor = System.Windows.Forms.Cursors.Default
                                    MsgBox("Dokumentet är nu upplagd för " & Currentägare.Namn & ".", MsgBoxStyle.Exclamation, "Klart")
                                Else
                                    Me.Cursor = System.Windows.Forms.Cursors.Default
                                    MsgBox("Dokumentet kunde inte skickas till " & Currentägare.Namn & ".", MsgBoxStyle.Exclamation, "Fel")
                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

            ' The list is reloaded for the lease first, then for the unit, then for the property.
            ' The unit case passes the form's Markerathyresobjekt rather than valdho.
            If valda IsNot Nothing Then
                Me.Visadokument(valda.Hyresobjekt, valda, Nothing, Nothing)

            ElseIf valdho IsNot Nothing Then
                Me.Visadokument(Markerathyresobjekt, Nothing, Nothing, Nothing)

            ElseIf CurrentFast IsNot Nothing Then
                Me.Visadokument(Nothing, Nothing, CurrentFast, CurrentFast.Ägare)
            End If
        End If
        cl = Nothing
        newdok = Nothing
        newdokcoll = Nothing


    End Sub

    ''' <summary>
    ''' Passes the dokument that ListView10's selection stored in Ändra_Dokument.Tag to
    ''' Change_Dokument, uploads it to the owner's portal when it is marked for export, then reloads
    ''' the list for whatever the document is linked to.
    ''' </summary>
    Private Sub Ändra_Dokument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ändra_Dokument.Click
        Dim newdok As dokument
        Dim cl As New cl_skapa.Class1
        Dim val_avt As avtal
        Dim tidigareexport As Boolean = False
        Dim res As DialogResult = DialogResult.Yes

        If Ändra_Dokument.Tag Is Nothing Then Exit Sub
        newdok = Ändra_Dokument.Tag
        ' The export flag is recorded before editing, so afterwards the code can tell a repeat
        ' export from a first one.
        If newdok.exportera = True Then tidigareexport = True

        cl.Conn = DalrorioMDI.connobj
        cl.progsetting = DalrorioMDI.progsetting
        ' Processing continues only when Change_Dokument returns an object; a Nothing result ends
        ' the handler with no upload or refresh.
        If cl.Change_Dokument(DalrorioMDI.Database_Dokumenttypcoll, newdok) IsNot Nothing Then
            val_avt = Nothing
            If CurrentAVTID > 0 Then
                val_avt = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
            End If
            If newdok.exportera = True Then
                If tidigareexport = True Then
                    ' res starts as Yes, so a first export goes ahead without a question; the user
                    ' is asked only when the document was already marked for export.
                    res = MsgBox("Dokumentet är redan markerat som exporterat en gång." & nl & nl & "Vill Ni exportera det igen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exportera till portal")
                End If
                If res = DialogResult.Yes Then
                    'skicka upp dokumentet på Portalen
                    Dim Currentägare As Fastägare = Nothing
                    ' The owner is sought through the document's unit, then its property, then its
                    ' own owner, and finally the selected lease. Unlike adding, the file name is
                    ' not rewritten before upload here.
                    If newdok.ho IsNot Nothing Then
                        Currentägare = newdok.ho.Fastighet.Ägare
                    ElseIf newdok.fa IsNot Nothing Then
                        Currentägare = newdok.fa.Ägare
                    ElseIf newdok.ägare IsNot Nothing Then
                        Currentägare = newdok.ägare
                    ElseIf val_avt IsNot Nothing Then
                        Currentägare = val_avt.Hyresobjekt.Fastighet.Ägare
                    End If

                    If Currentägare IsNot Nothing Then
                        ' As when adding, only the first portal customer with a matching owner ID
                        ' gets the upload.
                        For Each portal As portalkund In DalrorioMDI.Database_Portalkunder
                            If portal.fastighetsägare.ID = Currentägare.ID Then
                                Dim fcl As New cl_skapa.Class1
                                Dim resultat As String = ""

                                fcl.Conn = conn
                                fcl.progsetting = DalrorioMDI.progsetting
                                resultat = fcl.send_förvaltarportal_dokument(newdok, Currentägare.ID)
                                ' Only a failed upload is reported. A successful one gives no
                                ' message and writes no GenRapporter row.
                                If resultat.IndexOf("Uppladdningen lyckades") = -1 Then
                                    Me.Cursor = System.Windows.Forms.Cursors.Default
                                    MsgBox("Dokumentet kunde inte skickas till " & Currentägare.Namn & ".", MsgBoxStyle.Exclamation, "Fel")
                                End If


                                Exit For
                            End If
                        Next
                    End If
                End If
            End If


            ' The refresh checks the document's links in a fixed order (owner, property, unit,
            ' tenant, lease) and uses the first one that is set. A document linked to a tenant is
            ' shown through its lease.
            If newdok.ägare IsNot Nothing Then
                Me.Visadokument(Nothing, Nothing, Nothing, newdok.ägare)
            ElseIf newdok.fa IsNot Nothing Then
                Me.Visadokument(Nothing, Nothing, newdok.fa, Nothing)
            ElseIf newdok.ho IsNot Nothing Then
                Me.Visadokument(newdok.ho, Nothing, Nothing, Nothing)
            ElseIf newdok.hg IsNot Nothing Then
                Me.Visadokument(Nothing, newdok.avtal, Nothing, Nothing)
            ElseIf newdok.avtal IsNot Nothing Then
                Me.Visadokument(Nothing, newdok.avtal, Nothing, Nothing)
            End If
        End If

    End Sub


End Class
