' Lets the user edit the fault report, inspection or action picked in ListView9 by double-clicking
' it, then sends, prints or reloads data depending on the outcome. The first character of the
' selected item's tag picks the branch, while the record ID is parsed from Button26's tag. Each
' branch reloads shared collections on DalrorioMDI, hands them to a cl_teknik editing class, and
' goes on only when the edit returns an object other than Nothing. Fault reports are either
' exported to PDF and mailed, or built into a report with their pictures appended and printed when
' the external flag is set. Inspections can be printed the same way, and actions may trigger a
' reload of room and equipment data.
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    Private Sub ListView9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView9.DoubleClick
        ' Without a selection there is nothing to edit, and SelectedItems(0) below would throw.
        If Me.ListView9.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim tmpFel As cl_teknik.fel
        Dim tmpåtg As cl_teknik.Åtg
        Dim tmpbes As cl_teknik.besiktning
        Dim change_class As New cl_teknik.Class1
        ' Both flags start False and are read only after Change_Fel or Change_Besiktning returns,
        ' where they choose between mailing, printing or doing nothing.
        Dim internal As Boolean = False
        Dim Extern As Boolean = False
        Dim newchangedfel As New cl_teknik.fel
        ' Only "F", "B" and "Å" are handled; a tag starting with any other character runs no
        ' branch and the handler does nothing.
        If CStr(Me.ListView9.SelectedItems(0).Tag).Substring(0, 1) = "F" Then 'felanmälan
            ' Pictures, fault reports and actions are reloaded before the lookup so the collection
            ' searched below holds current rows.
            DalrorioMDI.Läsbilder()
            DalrorioMDI.Läsfelanmälningar()
            DalrorioMDI.LäsÅtgärder()
            ' The ID comes from Button26.Tag, not the list item: its first character is dropped
            ' and the rest parsed as Long, so "F123" gives 123. An empty tag or a non-numeric rest
            ' makes Substring or CLng throw.
            tmpFel = DalrorioMDI.Database_felcoll.GetObjektFromID(CLng(CStr(Me.Button26.Tag).Substring(1, CStr(Me.Button26.Tag).Length - 1)))
            ' The editing class needs the connection, settings and shared lookup collections
            ' before Change_Fel is called; the same assignments are repeated in every branch.
            change_class.Conn = DalrorioMDI.connobj
            change_class.progsetting = DalrorioMDI.progsetting
            change_class.intervallcoll = DalrorioMDI.Database_intervallcoll
            change_class.planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
            change_class.utrustning = DalrorioMDI.Database_Utrustning
            change_class.rumsdelar = DalrorioMDI.Database_rumsdelar
            change_class.myexterna = DalrorioMDI.Database_extkontcoll
            change_class.myanvändare = DalrorioMDI.Database_Usercol
            ' The agreement passed in is looked up from CurrentAVTID. A Nothing result ends the
            ' fault branch with no mail, no print and no refresh.
            newchangedfel = change_class.Change_Fel(tmpFel, DalrorioMDI.Database_koder, internal, Extern, DalrorioMDI.Database_avtalcoll.GetObjektFromID(Me.CurrentAVTID))

            If Not newchangedfel Is Nothing Then
                If internal = True Then 'internfelanmälan
                    ' coll stays Nothing unless the responsible external contact exists and has a
                    ' non-empty e-mail address; then it holds that one recipient.
                    Dim coll As ArrayList = Nothing
                    If Not newchangedfel.Ansvarig_Extern Is Nothing Then
                        If newchangedfel.Ansvarig_Extern.Epost <> "" Then
                            Dim styrmed As New cl_skapa.styrelsemedlem
                            styrmed.namn = newchangedfel.Ansvarig_Extern.Namn
                            styrmed.epost = newchangedfel.Ansvarig_Extern.Epost
                            coll = New ArrayList
                            coll.Add(styrmed)
                        End If
                    End If
                    Dim exportPath As String = ""
                    Dim aktuellaobjekt_ut As String = ""
                    Dim nyfel As New cl_teknik.rpt_fel
                    Dim body As String = ""
                    Dim pdfExport1 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                    Dim mycl_skap_class As New cl_skapa.Class1
                    mycl_skap_class.progsetting = DalrorioMDI.progsetting
                    mycl_skap_class.Conn = DalrorioMDI.connobj
                    ' The PDF goes into a Dokument folder under the database path, named from the
                    ' serial number, so löpnr 57 gives "felanmälan_57.pdf"; an existing file of
                    ' that name is removed first.
                    exportPath = DalrorioMDI.progsetting.databaspath & "Dokument\"
                    aktuellaobjekt_ut = exportPath & "felanmälan_" & newchangedfel.löpnr & ".pdf"
                    If IO.File.Exists(aktuellaobjekt_ut) Then
                        IO.File.Delete(aktuellaobjekt_ut)
                    End If
                    nyfel.conn = DalrorioMDI.connobj
                    nyfel.fel = newchangedfel
                    ' Run has to finish before Export, because the export reads the generated
                    ' Document.
                    nyfel.Run()
                    pdfExport1.Export(nyfel.Document, aktuellaobjekt_ut)

                    ' The mail text names the rented object when one is set, otherwise the
                    ' property with its first address; if neither is set, body stays empty.
                    If Not newchangedfel.hyresobjekt Is Nothing Then
                        body = "Felanmälan avser objekt " & newchangedfel.hyresobjekt.Namn & ", " & newchangedfel.hyresobjekt.Typ.Namn & " på adress " & newchangedfel.hyresobjekt.Adress.Adress & ", " & newchangedfel.hyresobjekt.Adress.Ort & ". " & "Mer kontaktinformation finns på felanmälan."
                    ElseIf Not newchangedfel.fast Is Nothing Then
                        body = "Felanmälan avser fastighet " & newchangedfel.fast.Namn & " på adress " & newchangedfel.fast.adresser(0).Adress & ", " & newchangedfel.fast.adresser(0).Ort & ". " & "Mer kontaktinformation finns på felanmälan."
                    End If

                    ' The PDF is attached under the title "Felanmälan" and is deleted after the
                    ' call, so no copy is kept in the folder.
                    mycl_skap_class.SendAEmail(aktuellaobjekt_ut, "Felanmälan", coll, body)
                    nyfel = Nothing
                    change_class = Nothing
                    If System.IO.File.Exists(aktuellaobjekt_ut) Then
                        System.IO.File.Delete(aktuellaobjekt_ut)
                    End If
                Else
                    ' When the internal flag is False the report is always generated, but it
                    ' reaches the printer only when Extern is True.
                    Dim printfel As New cl_teknik.rpt_fel
                    Dim Mybes As New cl_skapa.Class1
                    printfel.conn = DalrorioMDI.connobj
                    printfel.myprog = DalrorioMDI.progsetting
                    printfel.fel = newchangedfel
                    printfel.Run()
                    Dim felsql As String = ""
                    ' Lägga till felbilder i utskrift
                    'För att exporten ska kunna ske med felbild, måste formatet sparas i en annan form (nytt objekt)
                    Dim myfelbilder As New cl_teknik.rpt_felbilder
                    Dim felbildrs As ADODB.Recordset = Nothing

                    ' Joins the fault report to its pictures through Felbilder, filtered on this
                    ' report's felid.
                    felsql = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    felsql = felsql & " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    felsql = felsql & " WHERE (((Felanmälningar.[Fel-ID])=" & newchangedfel.felid & "));"

                    felbildrs = New ADODB.Recordset
                    ' The recordset only tests whether any picture rows exist; the rows themselves
                    ' are loaded again through an OleDb adapter built from the same connection
                    ' string and SQL.
                    felbildrs.Open(felsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If felbildrs.EOF = False Then
                        Dim ssmcn1 As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)

                        Dim ds1 As New DataSet
                        Dim da1 As New System.Data.OleDb.OleDbDataAdapter(felsql, ssmcn1)
                        da1.Fill(ds1)
                        ' If binding the data fails, the user sees a message, but Run is still
                        ' called below.
                        Try
                            myfelbilder.myconn = DalrorioMDI.connobj
                            myfelbilder.myprog = DalrorioMDI.progsetting
                            myfelbilder.myfel = newchangedfel
                            myfelbilder.DataSource = ds1
                            myfelbilder.DataMember = ds1.Tables(0).TableName
                        Catch ex As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End Try

                        myfelbilder.Run()
                        ' The picture report's pages are appended after the fault report's own
                        ' pages, so the pictures come last in the output.
                        For Each rptPage As GrapeCity.ActiveReports.Document.Section.Page In myfelbilder.Document.Pages
                            printfel.Document.Pages.Add(rptPage)
                        Next
                    End If
                    ' Closed whether or not any pictures were found.
                    felbildrs.Close()
                    felbildrs = Nothing
                    myfelbilder = Nothing
                    If Extern = True Then
                        Dim printoption As New Rapporter.reports
                        printoption.SkrivRapport(printfel, "Felanmälan", 0)
                        printoption = Nothing
                    End If
                End If
                ' The fault branch refreshes with the edited report's original rented object,
                ' where the other branches use Markerathyresobjekt.
                Visabesfelåtg(tmpFel.hyresobjekt, Me.CurrentFast)
            End If
        ElseIf CStr(Me.ListView9.SelectedItems(0).Tag).Substring(0, 1) = "B" Then 'Besiktning
            Dim newchangedbes As New cl_teknik.besiktning
            Dim mybes As New cl_skapa.Class1
            ' Same ID parsing as the fault branch, looked up among the inspections.
            tmpbes = DalrorioMDI.Database_Besiktningar.GetObjektFromID(CLng(CStr(Me.Button26.Tag).Substring(1, CStr(Me.Button26.Tag).Length - 1)))
            change_class.Conn = DalrorioMDI.connobj
            change_class.progsetting = DalrorioMDI.progsetting
            change_class.intervallcoll = DalrorioMDI.Database_intervallcoll
            change_class.planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
            change_class.utrustning = DalrorioMDI.Database_Utrustning
            change_class.rumsdelar = DalrorioMDI.Database_rumsdelar
            change_class.myexterna = DalrorioMDI.Database_extkontcoll
            change_class.myanvändare = DalrorioMDI.Database_Usercol
            ' Only the Extern flag is passed here, so inspections have no mail path.
            newchangedbes = change_class.Change_Besiktning(tmpbes, DalrorioMDI.Database_koder, Extern)
            If Not newchangedbes Is Nothing Then
                ' Pictures and inspections are reloaded only after a successful edit.
                DalrorioMDI.Läsbilder()
                DalrorioMDI.Läsbesiktningar(0)

                If Extern = True Then
                    Dim mynewprint As New cl_teknik.rpt_besiktning
                    Dim printoption As New Rapporter.reports
                    Dim bildrs As ADODB.Recordset = Nothing
                    Dim mybilder As cl_teknik.rpt_felbilder = Nothing

                    mynewprint.conn = DalrorioMDI.connobj
                    mynewprint.prog = DalrorioMDI.progsetting
                    ' The protocol is built from tmpbes, the object fetched before editing, not
                    ' from newchangedbes.
                    mynewprint.bes = tmpbes
                    mynewprint.Run()
                    Dim bildsql As String
                    ' Lägga till besiktningsbilder i utskrift
                    bildsql = "SELECT Besiktning.[Bes-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                    bildsql = bildsql & " FROM (Besiktning INNER JOIN Besbilder ON Besiktning.[Bes-ID] = Besbilder.[Bes-ID]) INNER JOIN Bilder ON Besbilder.[Bild-ID] = Bilder.[Bild-ID]"
                    ' Filters the picture join on the inspection's id.
                    bildsql = bildsql & " WHERE (((Besiktning.[Bes-ID])=" & CStr(tmpbes.id) & "));"
                    bildrs = New ADODB.Recordset
                    ' As in the fault branch, the recordset only tells whether picture rows exist.
                    bildrs.Open(bildsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If bildrs.EOF = False Then
                        Dim ssmcn As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)

                        Dim dss As New DataSet
                        Dim das As New System.Data.OleDb.OleDbDataAdapter(bildsql, ssmcn)
                        das.Fill(dss)
                        ' The picture report class from the fault branch is reused, with myBes set
                        ' instead of myfel.
                        mybilder = New cl_teknik.rpt_felbilder
                        Try
                            mybilder.myconn = DalrorioMDI.connobj
                            mybilder.myprog = DalrorioMDI.progsetting
                            mybilder.myBes = tmpbes
                            mybilder.DataSource = dss
                            mybilder.DataMember = dss.Tables(0).TableName
                        Catch ex As Exception
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End Try
                        mybilder.Run()
                        For Each rptPage As GrapeCity.ActiveReports.Document.Section.Page In mybilder.Document.Pages
                            mynewprint.Document.Pages.Add(rptPage)
                        Next
                    End If
                    bildrs.Close()
                    bildrs = Nothing
                    mybilder = Nothing
                    ' Printed under the title "Besiktningsprotokoll" once the picture pages have
                    ' been added.
                    printoption.SkrivRapport(mynewprint, "Besiktningsprotokoll", 0)
                    mynewprint = Nothing
                    change_class = Nothing
                End If
                ' Runs only when the edit returned an inspection, whether or not anything was
                ' printed.
                Visabesfelåtg(Markerathyresobjekt, Me.CurrentFast)
            End If
        ElseIf CStr(Me.ListView9.SelectedItems(0).Tag).Substring(0, 1) = "Å" Then 'åtg
            Dim åtgclass As New cl_teknik.Class1
            Dim newchangedåtg As cl_teknik.Åtg
            Dim åtginternal As Boolean = False
            ' Only actions are reloaded here; unlike the fault branch, pictures are not.
            DalrorioMDI.LäsÅtgärder()
            tmpåtg = DalrorioMDI.Database_åtgärdscoll.GetObjektFromID(CLng(CStr(Me.Button26.Tag).Substring(1, CStr(Me.Button26.Tag).Length - 1)))
            åtgclass.Conn = DalrorioMDI.connobj
            åtgclass.progsetting = DalrorioMDI.progsetting
            åtgclass.intervallcoll = DalrorioMDI.Database_intervallcoll
            åtgclass.planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
            åtgclass.utrustning = DalrorioMDI.Database_Utrustning
            åtgclass.rumsdelar = DalrorioMDI.Database_rumsdelar
            åtgclass.myexterna = DalrorioMDI.Database_extkontcoll
            åtgclass.myanvändare = DalrorioMDI.Database_Usercol
            ' åtginternal starts False and is read only after this call; no code collection or
            ' agreement is passed.
            newchangedåtg = åtgclass.Change_Åtgärd(tmpåtg, åtginternal)

            If Not newchangedåtg Is Nothing Then
                ' The list is refreshed before any room data is reloaded.
                Visabesfelåtg(Markerathyresobjekt, Me.CurrentFast)
                If åtginternal = True Then
                    ' With a marked rented object, both its rooms and equipment and those of its
                    ' property are reloaded; otherwise only the current property's. If neither is
                    ' set, nothing is reloaded, yet VisaRumOchUtr still runs.
                    If Not Markerathyresobjekt Is Nothing Then
                        DalrorioMDI.LäsHORumUtr(Markerathyresobjekt)
                        DalrorioMDI.LäsFARumUtr(Markerathyresobjekt.Fastighet)
                    ElseIf Not Me.CurrentFast Is Nothing Then
                        DalrorioMDI.LäsFARumUtr(Me.CurrentFast)
                    End If

                    åtgclass.VisaRumOchUtr(Markerathyresobjekt, CurrentFast, DalrorioMDI.Database_rumstyper, DalrorioMDI.Database_Utrustning, DalrorioMDI.Database_rumsdelar, "H")

                End If
            End If
        End If
    End Sub
End Class
