' Part of the form's maintenance tree, which shows actions and fault reports for the selected
' rental object or property, and the buttons that edit, print or mail them. Each tree node's Tag
' holds the domain object, either an Åtg, a fel or a webfelåtg wrapper. Handlers read that Tag and
' pass it to the cl_teknik editors or reports. After an edit, the MDI caches are reloaded before
' the list is rebuilt for Markerathyresobjekt, or for CurrentFast when no object is selected.
' Database work uses the MDI's shared ADODB connection. Report data sets are filled through OleDb
' connections built from its connection string.
Imports ADODB

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Edits the selected tree node. When web fault reporting or mobile units are enabled, nodes
    ''' are told apart by their Text ("Åtgärd" or "Felanmälan"); otherwise every node is treated as
    ''' an action.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim newåtg As cl_teknik.Åtg
        Dim chk As New cl_skapa.Class1
        Dim ch As New cl_teknik.Class1
        Dim skapat As Boolean = False
        Dim stoppa As Boolean = False


        ' Web/mobile mode: the editor gets the full set of shared collections (equipment, room
        ' parts, users, external contacts) before any change dialog is opened.
        If DalrorioMDI.progsetting.harwebfelanmälan Or DalrorioMDI.progsetting.harmobilaenheter Then
            If AdvTree1.SelectedNode Is Nothing Then
            Else
                ch.Conn = DalrorioMDI.connobj
                ch.progsetting = DalrorioMDI.progsetting
                ch.utrustning = DalrorioMDI.Database_Utrustning
                ch.rumsdelar = DalrorioMDI.Database_rumsdelar
                ch.myanvändare = DalrorioMDI.Database_Usercol
                ch.myexterna = DalrorioMDI.Database_extkontcoll
                If AdvTree1.SelectedNode.Text = "Åtgärd" Then
                    ' The node Tag is passed as-is to Change_Åtgärd; a Nothing result means
                    ' nothing was saved, so no reload happens.
                    newåtg = ch.Change_Åtgärd(AdvTree1.SelectedNode.Tag, skapat)
                    If newåtg Is Nothing Then
                        ' Do nothing
                    Else
                        ' All four caches are reloaded before the list is rebuilt, so the
                        ' refreshed tree shows the edited action, its code, images and planned
                        ' actions.
                        DalrorioMDI.Läsbilder()
                        DalrorioMDI.LäsÅtgärdskoder()
                        DalrorioMDI.LäsÅtgärder()
                        DalrorioMDI.LäsPlaneradeÅtgärder()
                        ' A selected rental object takes precedence; the property list is only
                        ' rebuilt when no object is selected.
                        If Markerathyresobjekt IsNot Nothing Then
                            VisawebfelÅtgärder(Markerathyresobjekt)
                        ElseIf CurrentFast IsNot Nothing Then
                            VisawebfelÅtgärder(CurrentFast)
                        End If
                    End If

                ElseIf AdvTree1.SelectedNode.Text = "Felanmälan" Then
                    ' fel 
                    Dim fel1 As cl_teknik.webfelåtg = AdvTree1.SelectedNode.Tag
                    ' skickamail and stoppa are read after Change_Fel, so that call decides
                    ' whether the report is mailed or printed.
                    Dim skickamail As Boolean = False
                    Dim sma As New ArrayList
                    Dim sm As cl_skapa.styrelsemedlem = Nothing

                    ch.Conn = DalrorioMDI.connobj
                    ch.progsetting = DalrorioMDI.progsetting
                    ch.utrustning = DalrorioMDI.Database_Utrustning
                    ch.rumsdelar = DalrorioMDI.Database_rumsdelar
                    ch.myanvändare = DalrorioMDI.Database_Usercol
                    ch.myexterna = DalrorioMDI.Database_extkontcoll
                    ' The fault itself is the fel inside the webfelåtg wrapper; the agreement is
                    ' looked up from CurrentAVTID in the MDI agreement collection.
                    Dim nyttfel As cl_teknik.fel = ch.Change_Fel(fel1.fel, DalrorioMDI.Database_koder, skickamail, stoppa, DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID))
                    If nyttfel Is Nothing Then
                    Else
                        ' Mail path: the PDF is written, sent and then deleted, so no copy stays
                        ' in the Dokument folder.
                        If skickamail Then
                            ' skicka mail
                            If nyttfel.Ansvarig_Extern Is Nothing Then
                                ' Nothing to do
                            Else
                                ' The external contact is added as recipient only when an e-mail
                                ' address is set, so sma can be empty when SendAEmail is called.
                                If nyttfel.Ansvarig_Extern.Epost = "" Then
                                    ' Nothing To Do 
                                Else
                                    sm = New cl_skapa.styrelsemedlem
                                    sm.namn = nyttfel.Ansvarig_Extern.Namn
                                    sm.epost = nyttfel.Ansvarig_Extern.Epost
                                    sma.Add(sm)
                                End If
                            End If
                            ' rapport
                            Dim filepath As String = ""
                            Dim filename As String = ""
                            Dim rfanmälan As New cl_teknik.rpt_fel
                            Dim mailtext As String = ""
                            Dim ppdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                            Dim cls As New cl_skapa.Class1
                            cls.progsetting = DalrorioMDI.progsetting
                            cls.Conn = DalrorioMDI.connobj
                            filepath = DalrorioMDI.progsetting.databaspath & "Dokument\"
                            ' Example: with löpnr 42 the file is "felanmälan_42.pdf" in the
                            ' Dokument folder under the database path.
                            filename = filepath & "felanmälan_" & nyttfel.löpnr & ".pdf"
                            ' An existing file with the same name is removed before the export
                            ' writes the new report.
                            If System.IO.File.Exists(filename) Then
                                System.IO.File.Delete(filename)
                            End If
                            rfanmälan.conn = DalrorioMDI.connobj
                            rfanmälan.fel = nyttfel
                            rfanmälan.Run()
                            ' The report must be Run before its Document holds pages to export.
                            ppdf.Export(rfanmälan.Document, filename)
                            If nyttfel.hyresobjekt IsNot Nothing Then
                                ' A rental object wins over a property; for a property, only the
                                ' first address (adresser(0)) is used. If neither is set, mailtext
                                ' stays empty.
                                mailtext = "Felanmälan avser objekt " & nyttfel.hyresobjekt.Namn & ", " & nyttfel.hyresobjekt.Typ.Namn & " på adress " & nyttfel.hyresobjekt.Adress.Adress & ", " & nyttfel.hyresobjekt.Adress.Ort & ". Mer kontaktinformation finns på felanmälan."
                            ElseIf nyttfel.fast IsNot Nothing Then
                                mailtext = "Felanmälan avser fastighet " & nyttfel.fast.Namn & " på adress " & nyttfel.fast.adresser(0).Adress & ", " & nyttfel.fast.adresser(0).Ort & ". Mer kontaktinformation finns på felanmälan."
                            End If
                            cls.SendAEmail(filename, "Felanmälan", sma, mailtext)
                            rfanmälan = Nothing
                            cls = Nothing
                            If System.IO.File.Exists(filename) Then
                                System.IO.File.Delete(filename)
                            End If

                        Else
                            ' skriv direkt ut
                            '**Initiera rapporten
                            Dim frpt As New cl_teknik.rpt_fel
                            ' Print path: the fault report is built first, and the image report's
                            ' pages are appended to it so that both print as one document.
                            Dim cls As New cl_skapa.Class1
                            '**Skicka databas och information till rapporten
                            frpt.conn = DalrorioMDI.connobj
                            frpt.myprog = DalrorioMDI.progsetting
                            frpt.fel = nyttfel

                            '**Kör rapporten med hjälp av ovan angivet data
                            frpt.Run()
                            '** bilder
                            Dim squery As String = ""
                            ' The ADODB recordset only tests whether the fault has any images; the
                            ' same query is then run again through OleDb to fill the DataSet the
                            ' image report binds to.
                            Dim fs As New cl_teknik.rpt_felbilder
                            Dim rs As ADODB.Recordset = Nothing
                            squery = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                            squery = squery & " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                            ' Joins fault → Felbilder → Bilder, so only faults that have linked
                            ' images return rows.
                            squery = squery & " WHERE (((Felanmälningar.[Fel-ID])=" & nyttfel.felid & "));"
                            rs = New ADODB.Recordset
                            rs.Open(squery, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs.EOF Then

                            Else
                                ' The DataSet gets its own OleDb connection, opened from the ADODB
                                ' connection string.
                                Dim bildqOleDbConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                                Dim bildqDataSet As New DataSet
                                Dim bildqOleDbDataAdapter As New OleDb.OleDbDataAdapter(squery, bildqOleDbConnection)
                                bildqOleDbDataAdapter.Fill(bildqDataSet)
                                Try
                                    fs.myconn = DalrorioMDI.connobj
                                    fs.myprog = DalrorioMDI.progsetting
                                    fs.myfel = nyttfel
                                    fs.DataSource = bildqDataSet
                                    ' The report binds to the first (only) table of the filled
                                    ' DataSet.
                                    fs.DataMember = bildqDataSet.Tables(0).TableName
                                Catch ex As Exception
                                    ' A binding error shows a message, but fs.Run still executes
                                    ' afterward.
                                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, 16, "Fel")
                                End Try
                                fs.Run()
                                ' Pages are moved into frpt's document one by one, after the image
                                ' report has rendered them.
                                For Each page As GrapeCity.ActiveReports.Document.Section.Page In fs.Document.Pages
                                    frpt.Document.Pages.Add(page)
                                Next
                            End If
                            ' The probe recordset is closed whether or not it had rows.
                            rs.Close()
                            rs = Nothing
                            fs = Nothing
                            ' The combined report is sent to SkrivRapport only when stoppa is
                            ' True; otherwise it is built and discarded.
                            If stoppa = True Then
                                Dim skrivut As New Rapporter.reports
                                skrivut.SkrivRapport(frpt, "Felanmälan", 0)
                                skrivut = Nothing
                            End If

                        End If
                        ' After any successful fault edit, mailed or not, the web list is rebuilt
                        ' for the selected object or property.
                        If Markerathyresobjekt IsNot Nothing Then
                            VisawebfelÅtgärder(Markerathyresobjekt)
                        ElseIf CurrentFast IsNot Nothing Then
                            VisawebfelÅtgärder(CurrentFast)
                        End If
                    End If
                End If
            End If
        Else
            ' Non-web mode: the selected node's Tag is taken to be an Åtg, and only the connection
            ' and settings are given to the editor.
            If AdvTree1.SelectedNodes.Count > 0 Then
                ch.Conn = DalrorioMDI.connobj
                ch.progsetting = DalrorioMDI.progsetting
                newåtg = AdvTree1.SelectedNode.Tag
                newåtg = ch.Change_Åtgärd(newåtg, skapat)
                If newåtg Is Nothing Then

                Else
                    ' Same cache reload as the web branch, but the list is rebuilt with
                    ' VisaHOÅtgärder or VisaFAÅtgärder.
                    DalrorioMDI.Läsbilder()
                    DalrorioMDI.LäsÅtgärdskoder()
                    DalrorioMDI.LäsÅtgärder()
                    DalrorioMDI.LäsPlaneradeÅtgärder()
                    If Markerathyresobjekt IsNot Nothing Then
                        VisaHOÅtgärder(Markerathyresobjekt)
                    ElseIf CurrentFast IsNot Nothing Then
                        VisaFAÅtgärder(CurrentFast)
                    End If
                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Keeps the tree sized to its containers. Example: Åtg.Height 400 and Panel5.Width 500 give a
    ''' tree of 340 by 486.
    ''' </summary>
    Private Sub Panel5_Resize(sender As Object, e As EventArgs) Handles Panel5.Resize
        AdvTree1.Height = Åtg.Height - 60
        AdvTree1.Width = Panel5.Width - 14
    End Sub

    ''' <summary>
    ''' Re-filters the list when the checkbox changes. The edit, print and web buttons are disabled
    ''' first, because the selection is cleared by the rebuild.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If DalrorioMDI.progsetting.harwebfelanmälan Or DalrorioMDI.progsetting.harmobilaenheter Then
            Button6.Enabled = False
            Button5.Enabled = False
            Button7.Enabled = False

            ' Button6 is enabled only when a rental object or property is selected.
            If Markerathyresobjekt Is Nothing And CurrentFast Is Nothing Then
            Else
                Button6.Enabled = True
                If Markerathyresobjekt Is Nothing Then

                Else
                    ' In web mode both checks run separately; if both are set, the list is rebuilt
                    ' twice and the property's list is the one left showing.
                    VisawebfelÅtgärder(Markerathyresobjekt)
                End If
                If CurrentFast Is Nothing Then

                Else
                    VisawebfelÅtgärder(CurrentFast)
                End If
            End If
        Else
            ' Outside web mode, the rental object takes precedence over the property, as in
            ' Button7_Click.
            If Markerathyresobjekt IsNot Nothing Then
                Button6.Enabled = True
                VisaHOÅtgärder(Markerathyresobjekt)
            ElseIf CurrentFast IsNot Nothing Then
                Button6.Enabled = True
                VisaFAÅtgärder(CurrentFast)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Enables buttons based on the node under the mouse, not the previous selection. A click on
    ''' empty space leaves Button7, Button5 and Button23 disabled.
    ''' </summary>
    Private Sub AdvTree1_MouseDown(sender As Object, e As MouseEventArgs) Handles AdvTree1.MouseDown
        Button7.Enabled = False
        Button5.Enabled = False
        Button23.Enabled = False
        Dim currentNode As DevComponents.AdvTree.Node = AdvTree1.GetNodeAt(New Point(e.X, e.Y))
        If currentNode Is Nothing Then
            ' Nothing to do
        Else
            ' Any node allows editing; Button23 (print) is enabled only when the node Tag matches
            ' one of the three types checked below.
            Button7.Enabled = True
            Button5.Enabled = True
            ' Each cast sits in its own Try, because a Tag of another type throws on assignment
            ' and the exception is swallowed; the three blocks test webfelåtg, Åtg and fel in
            ' turn.
            Try
                Dim webfel As cl_teknik.webfelåtg = currentNode.Tag
                ' A webfelåtg counts when it carries either a fault or an action.
                If webfel.fel Is Nothing Then
                Else
                    Button23.Enabled = True
                End If

                If webfel.åtg Is Nothing Then
                Else
                    Button23.Enabled = True
                End If

            Catch ex As Exception

            End Try
            Try
                Dim åtgärd As cl_teknik.Åtg = currentNode.Tag
                If åtgärd Is Nothing Then
                Else
                    Button23.Enabled = True
                End If

            Catch ex As Exception

            End Try
            Try
                Dim felet As cl_teknik.fel = currentNode.Tag
                If felet Is Nothing Then
                Else
                    Button23.Enabled = True
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the column sort dialog and, on OK, writes the chosen order and visibility back to
    ''' MOfält, one row per list item.
    ''' </summary>
    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        Dim bi As New frmSortKolumner
        bi.BackColor = DalrorioMDI.progsetting.col2
        bi.ButtonX2.BackColor = DalrorioMDI.progsetting.col1
        bi.ButtonX3.BackColor = DalrorioMDI.progsetting.col1

        If DalrorioMDI.progsetting.stegversion > 1 Then
            bi.PanelEx1.Visible = False
            bi.Visafält(0)
        Else
            bi.PanelEx1.Visible = False
            bi.Visafält(0)
        End If
        Dim squery As String
        Dim rs As Recordset

        If bi.ShowDialog() = DialogResult.OK Then
            For Each lvi As ListViewItem In bi.ListViewEx1.Items
                ' Each list item's Tag holds the field's Fält-ID.
                squery = "SELECT * FROM MOfält WHERE [Fält-ID] = " & lvi.Tag & ";"
                rs = New Recordset
                rs.Open(squery, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    ' nothing to do
                Else
                    ' Sortering is 1-based: the third item (Index 2) is stored as 3. Visa takes
                    ' the item's check state.
                    rs.Fields("Sortering").Value = lvi.Index + 1
                    rs.Fields("Visa").Value = lvi.Checked
                    rs.Update()
                End If
                ' The recordset is closed even when no MOfält row matched that ID.
                rs.Close()
                rs = Nothing
            Next
            ' The columns are re-applied only after every row has been updated.
            Angekolumner()
        End If
        bi = Nothing
    End Sub

    ''' <summary>
    ''' Prints the selected node as an action report (with image pages) or as a fault report.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Dim rfelåtg As New cl_teknik.rpt_fel
        Dim fel1 As cl_teknik.webfelåtg = Nothing
        Dim åtg As cl_teknik.Åtg = Nothing
        Dim fel As cl_teknik.fel = Nothing
        Dim skrivut As New Rapporter.reports
        Dim rbilder As New cl_teknik.rpt_felbilder
        Dim rÅtg As New cl_teknik.rpt_atgard

        ' The Tag is cast to each candidate type in turn; a cast that does not match throws and
        ' leaves that variable Nothing.
        Try
            fel1 = AdvTree1.SelectedNode.Tag
        Catch ex As Exception
            fel1 = Nothing
        End Try
        Try
            åtg = AdvTree1.SelectedNode.Tag
        Catch ex As Exception
            åtg = Nothing
        End Try
        Try
            fel = AdvTree1.SelectedNode.Tag
        Catch ex As Exception
            fel = Nothing
        End Try
        ' Plain Åtg or fel tags are wrapped in a new webfelåtg so that both kinds of node follow
        ' the same path below.
        If fel1 Is Nothing Then
            fel1 = New cl_teknik.webfelåtg
            fel1.fel = fel
            fel1.åtg = åtg
        End If

        Dim squery As String
        Dim rs As Recordset
        If fel1 Is Nothing Then

        Else
            ' The action is checked first, so a wrapper holding both an action and a fault prints
            ' as an action.
            If fel1.åtg IsNot Nothing Then
                squery = ""
                rs = Nothing
                Dim rs1 As Recordset = Nothing
                squery = "SELECT Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Hyresobjekt.Namn AS HOnamn, Åtgärdskoder.Namn AS Kodnamn, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Fastigheter.Fastighetsnamn AS FAnamn, Rum.Namn AS Rumnamn, Rumsdelar.Namn AS Rumsdelnamn, Utrustning.Namn AS Utrnamn, Användare.Namn AS Anvnamn, Externakontakter.Namn AS Extnamn"
                ' LEFT JOINs keep the action row even when it has no rental object, code,
                ' property, room, room part, equipment, or responsible user or contact.
                squery = squery & " FROM (((((((Åtgärder LEFT JOIN Hyresobjekt ON Åtgärder.ho = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) LEFT JOIN Fastigheter ON Åtgärder.fa = Fastigheter.[Fastighets-ID]) LEFT JOIN Rum ON Åtgärder.[Rum-ID] = Rum.[Rum-ID]) LEFT JOIN Rumsdelar ON Åtgärder.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]) LEFT JOIN Utrustning ON Åtgärder.[Utrustning-ID] = Utrustning.[Utrustning-ID]) LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                squery = squery & " WHERE (((Åtgärder.[Åtg-ID])=" & fel1.åtg.id & "));"
                rs = New Recordset
                rs.Open(squery, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then

                Else

                    ' As in the fault path, ADODB only tests for a row, and OleDb fills the
                    ' DataSet the report binds to.
                    Dim åingoingOleDbConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                    Dim åingDataSet As New DataSet
                    Dim åingoingOleDbDataAdapter As New OleDb.OleDbDataAdapter(squery, åingoingOleDbConnection)
                    åingoingOleDbDataAdapter.Fill(åingDataSet)

                    Try
                        rÅtg.conn = DalrorioMDI.connobj
                        rÅtg.myprog = DalrorioMDI.progsetting
                        rÅtg.myåtg = fel1.åtg
                        rÅtg.DataSource = åingDataSet
                        rÅtg.DataMember = åingDataSet.Tables(0).TableName

                        ' The action report runs before the image query, so that its Document
                        ' exists to receive the image pages.
                        rÅtg.Run()

                        squery = "SELECT Åtgärder.[Åtg-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                        ' Images are linked to actions through Åtgbilder; an action without images
                        ' skips the image report.
                        squery = squery & " FROM (Åtgärder INNER JOIN Åtgbilder ON Åtgärder.[Åtg-ID] = Åtgbilder.[Åtg-ID]) INNER JOIN Bilder ON Åtgbilder.[Bild-ID] = Bilder.[Bild-ID]"
                        squery = squery & " WHERE (((Åtgärder.[Åtg-ID])=" & fel1.åtg.id & "));"
                        rs1 = New Recordset
                        rs1.Open(squery, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs1.EOF Then

                        Else
                            Dim bildqOleDbConnection As New OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                            Dim bildqDataSet As New DataSet
                            Dim bildqOleDbDataAdapter As New OleDb.OleDbDataAdapter(squery, bildqOleDbConnection)
                            bildqOleDbDataAdapter.Fill(bildqDataSet)

                            Try
                                rbilder.myconn = DalrorioMDI.connobj
                                rbilder.myprog = DalrorioMDI.progsetting
                                rbilder.åtg = fel1.åtg
                                rbilder.DataSource = bildqDataSet
                                rbilder.DataMember = bildqDataSet.Tables(0).TableName
                            Catch ex As Exception
                                MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, 16, "Fel")
                            End Try
                            rbilder.Run()
                            ' The image pages are appended to the action report, so both print as
                            ' one job.
                            For Each page As GrapeCity.ActiveReports.Document.Section.Page In rbilder.Document.Pages
                                rÅtg.Document.Pages.Add(page)
                            Next
                        End If
                        ' rs1 is closed inside the outer Try, so an earlier exception leaves it
                        ' open and jumps to the message box.
                        rs1.Close()
                        rs1 = Nothing
                        ' The action report is printed only after any image pages have been added.
                        skrivut.SkrivRapport(rÅtg, "Åtgärd", 0)
                        rÅtg = Nothing
                        rbilder = Nothing
                        skrivut = Nothing
                    Catch ex As Exception
                        ' Any failure while building or printing the action report shows the
                        ' message instead of propagating.
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, 16, "Fel")
                    End Try
                End If
                ' The outer recordset is closed after the report step, whether or not a row was
                ' found.
                rs.Close()
                rs = Nothing
            ElseIf fel1.fel IsNot Nothing Then
                ' The fault branch prints only rpt_fel, without the image pages that the print
                ' path in Button7_Click adds.
                rfelåtg.conn = DalrorioMDI.connobj
                rfelåtg.myprog = DalrorioMDI.progsetting
                rfelåtg.fel = fel1.fel

                rfelåtg.Run()
                skrivut.SkrivRapport(rfelåtg, "Felanmälan", 0)
            End If

        End If

        rfelåtg = Nothing
        skrivut = Nothing
    End Sub

    ''' <summary>
    ''' Opens the list dialog in service-agreement mode for the property kept in Button45.Tag. A Tag
    ''' of another type makes the assignment throw.
    ''' </summary>
    Private Sub Button45_Click1(sender As Object, e As EventArgs) Handles Button45.Click
        Dim mykund As New minahyresgäster
        Dim fa As cl_skapa.Fastighet = Button45.Tag
        mykund.Text = "Serviceavtal"
        mykund.progsettings = DalrorioMDI.progsetting
        mykund.ShowButtons = True
        ' VisaServiceavtalcol is called before VisaServiceavtal receives the property, and the
        ' dialog is shown modally last.
        mykund.VisaServiceavtalcol()

        mykund.VisaServiceavtal(fa)

        mykund.ShowDialog()
    End Sub
End Class
