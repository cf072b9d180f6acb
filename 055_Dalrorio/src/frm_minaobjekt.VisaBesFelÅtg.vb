' Shows the fault reports, inspections and actions that belong to a selected rental object or
' property in ListView9, and creates new fault reports. Visabesfelåtg reads the shared DalrorioMDI
' collections and filters them by search text (MaxBox10), category (ComboBox2: 0 all, 1 fault
' reports, 2 inspections, 3 actions), completed state (CheckBox6) and room (ComboBox5). It then
' sorts the rows and inserts each inspection's and fault report's own actions under it.
' Skapa_Felanmälan_Click creates a report through cl_teknik.Class1 and adds it and its actions to
' the shared collections. It then either refreshes the web view or refreshes this list and builds
' a PDF report that can be mailed and printed. Each row's Tag holds a one-letter kind (F, B or Å)
' followed by the record ID, which the insertion pass parses back.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports System.Collections
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListView9 for rental object ho, matching on property fa instead when a record or ho
    ''' has no object. Each row holds the date text, a kind label, a description, "JA" or "NEJ" for
    ''' done, and for actions an optional cost column. ho or fa may be Nothing; a record is only
    ''' listed when one of the ID comparisons below matches.
    ''' </summary>
    Sub Visabesfelåtg(ByVal ho As cl_skapa.hyresobjekt, ByVal fa As cl_skapa.Fastighet)
        Dim newitem As ListViewItem
        Dim txt As String = ""
        Button25.Enabled = True

        ' Clearing first keeps repeated calls from duplicating rows.
        ListView9.Items.Clear()
        Dim ok As Boolean = True

        ' A non-empty search box turns filtering on. txt is upper-cased once here and each field
        ' is upper-cased before IndexOf, so matching is a case-insensitive substring test.
        ' Example: "kran" becomes "KRAN" and matches the description "Droppande kran".
        If MaxBox10.Text.Trim <> "" Then
            ok = False
            txt = MaxBox10.Text.Trim.ToUpper
        End If

        ' visa felanmälan
        If ComboBox2.SelectedIndex = 0 Or ComboBox2.SelectedIndex = 1 Then
            ' ok is reset for each report and is True only when there is no search text, so with
            ' search text a report must match to be listed.
            For Each fel As cl_teknik.fel In DalrorioMDI.Database_felcoll
                ok = (txt = "")
                ' When both the report and ho have a rental object, only an ID match counts, and a
                ' report on another object is dropped without trying the property. When either
                ' side lacks an object, the Else branch matches on property ID, so property-level
                ' reports appear next to object reports.
                If fel.hyresobjekt IsNot Nothing And ho IsNot Nothing Then
                    If fel.hyresobjekt.HyresobjektID = ho.HyresobjektID Then
                        If ok = False Then
                            If fel.skapad.ToUpper.IndexOf(txt) >= 0 Or fel.beskrivning.ToUpper.IndexOf(txt) >= 0 Then
                                ok = True
                            End If
                        End If
                        ' Unless CheckBox6 is ticked, closed reports are hidden even when they
                        ' matched the search, because this check runs after the search.
                        If CheckBox6.Checked = False Then
                            If fel.avslutad = True Then
                                ok = False
                            End If
                        End If

                        If ok = True Then
                            newitem = ListView9.Items.Add(fel.skapad)
                            ' The "F" plus felid tag is parsed in the insertion pass to look the
                            ' report up again and list its actions.
                            newitem.Tag = "F" & fel.felid
                            newitem.SubItems.Add("Felanmälan")
                            newitem.SubItems.Add(fel.beskrivning)
                            ' Image index 11 is set on rows whose record has pictures; the same
                            ' rule is used for every row kind below.
                            If fel.bilder.Count > 0 Then
                                newitem.ImageIndex = 11
                            End If
                            If fel.avslutad = True Then
                                newitem.SubItems.Add("JA")
                            Else
                                newitem.SubItems.Add("NEJ")
                            End If
                        End If
                    End If
                Else
                    If fel.fast IsNot Nothing And fa IsNot Nothing Then
                        If fel.fast.ID = fa.ID Then
                            If ok = False Then
                                If fel.skapad.ToUpper.IndexOf(txt) >= 0 Or fel.beskrivning.ToUpper.IndexOf(txt) >= 0 Then
                                    ok = True
                                End If
                            End If
                            If CheckBox6.Checked = False Then
                                If fel.avslutad = True Then
                                    ok = False
                                End If
                            End If
                            If ok = True Then
                                newitem = ListView9.Items.Add(fel.skapad)
                                newitem.Tag = "F" & fel.felid
                                ' The layout is the same as for object reports, but the label lets
                                ' property-level reports be told apart.
                                newitem.SubItems.Add("Felanmälan fastighet")
                                newitem.SubItems.Add(fel.beskrivning)
                                If fel.bilder.Count > 0 Then
                                    newitem.ImageIndex = 11
                                End If
                                If fel.avslutad = True Then
                                    newitem.SubItems.Add("JA")
                                Else
                                    newitem.SubItems.Add("NEJ")
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' visa besiktningar
        If ComboBox2.SelectedIndex = 0 Or ComboBox2.SelectedIndex = 2 Then
            ' Inspections start excluded. They become candidates by matching ho's ID, or fa's ID
            ' through the inspection's object's property, so an inspection without an object is
            ' never listed.
            For Each bes As cl_teknik.besiktning In DalrorioMDI.Database_Besiktningar
                ok = False
                If bes.ho IsNot Nothing And ho IsNot Nothing Then
                    If bes.ho.HyresobjektID = ho.HyresobjektID Then
                        ok = True
                    End If
                Else
                    If bes.ho IsNot Nothing And fa IsNot Nothing Then
                        If bes.ho.Fastighet.ID = fa.ID Then
                            ok = True
                        End If
                    End If
                End If

                ' With search text, a candidate must match the date, hg1, hg2, utfördnär, or any
                ' room's note or room name. Otherwise it is dropped.
                If ok = True And txt.Trim <> "" Then
                    ok = False
                    ' sätt upp filter för besiktningar
                    If bes.datum.ToUpper.IndexOf(txt) >= 0 Then
                        ok = True
                    ElseIf bes.hg1.ToUpper.IndexOf(txt) >= 0 Then
                        ok = True
                    ElseIf bes.hg2.ToUpper.IndexOf(txt) >= 0 Then
                        ok = True
                    ElseIf bes.utfördnär.ToUpper.IndexOf(txt) >= 0 Then
                        ok = True
                    End If
                    If ok = False Then
                        ' leta vidare
                        For Each br As cl_teknik.besrum In bes.besrum
                            ' Every room is scanned even after a match; ok only goes from False to
                            ' True inside this loop.
                            If br.notering.ToUpper.IndexOf(txt) >= 0 Then
                                ok = True
                            End If
                            If br.rum.Namn.ToUpper.IndexOf(txt) >= 0 Then
                                ok = True
                            End If
                        Next
                    End If
                End If

                ' This runs after the search, so a done inspection is hidden even if it matched,
                ' unless CheckBox6 is ticked.
                If CheckBox6.Checked = False Then
                    If bes.Utförd = True Then
                        ok = False
                    End If
                End If

                If ok = True Then
                    newitem = ListView9.Items.Add(bes.datum)
                    newitem.Tag = "B" & bes.id
                    newitem.SubItems.Add("Besiktning")
                    ' Inspections have no description. The empty subitem keeps the done column in
                    ' the same position as for the other row kinds.
                    newitem.SubItems.Add("")
                    If bes.bilder.Count > 0 Then
                        newitem.ImageIndex = 11
                    End If
                    If bes.Utförd = True Then
                        newitem.SubItems.Add("JA")
                    End If
                    If bes.Utförd = False Then
                        newitem.SubItems.Add("NEJ")
                    End If
                End If


            Next
        End If

        ' visa åtgärder
        If ComboBox2.SelectedIndex = 0 Or ComboBox2.SelectedIndex = 3 Then
            For Each åtgärd As cl_teknik.Åtg In DalrorioMDI.Database_åtgärdscoll
                ' Actions use the same ho-then-fa matching as fault reports and search the date
                ' and description.
                ok = (txt = "")
                If åtgärd.HO IsNot Nothing And ho IsNot Nothing Then
                    If åtgärd.HO.HyresobjektID = ho.HyresobjektID Then
                        If ok = False Then
                            If åtgärd.datum.ToUpper.IndexOf(txt) >= 0 Or åtgärd.beskrivning.ToUpper.IndexOf(txt) >= 0 Then
                                ok = True
                            End If
                        End If
                        ' Actions linked to an inspection or a fault report are dropped here,
                        ' because the insertion pass after sorting lists them under their parent
                        ' row instead.
                        If ok = True Then
                            If åtgärd.besiktning IsNot Nothing Then
                                ok = False
                            End If
                            If åtgärd.fel IsNot Nothing Then
                                ok = False
                            End If

                            If CheckBox6.Checked = False Then
                                If åtgärd.utförd = True Then
                                    ok = False
                                End If
                            End If

                            ' The room filter applies only to object-level actions. A selected
                            ' room with id -1 means no filtering. Any other id keeps only actions
                            ' in that room and drops actions that have no room.
                            If ComboBox5.SelectedItem IsNot Nothing And ok = True Then
                                If CType(ComboBox5.SelectedItem, cl_teknik.rum).id <> -1 Then
                                    If åtgärd.rum IsNot Nothing Then
                                        If åtgärd.rum.id <> CType(ComboBox5.SelectedItem, cl_teknik.rum).id Then
                                            ok = False
                                        End If
                                    Else
                                        ok = False
                                    End If
                                End If
                            End If

                            If ok = True Then
                                newitem = ListView9.Items.Add(åtgärd.datum)
                                newitem.Tag = "Å" & åtgärd.id
                                newitem.SubItems.Add("Åtgärd hyresobjekt")
                                newitem.SubItems.Add(åtgärd.beskrivning)
                                If åtgärd.bilder.Count > 0 Then
                                    newitem.ImageIndex = 11
                                End If
                                If åtgärd.utförd = True Then
                                    newitem.SubItems.Add("JA")
                                End If
                                If åtgärd.utförd = False Then
                                    newitem.SubItems.Add("NEJ")
                                End If
                                ' The cost column shows material, travel and labour added together
                                ' and appears only when the total is positive. Example: 1200 + 300
                                ' + 2500 = 4000, shown as "Kostnader: 4,000 kr" with the current
                                ' culture's group separator.
                                Dim sum As Double = 0.0
                                sum = åtgärd.Materialkostnad + åtgärd.Resekostnad + åtgärd.Arbetskostnad
                                If sum > 0.0 Then
                                    newitem.SubItems.Add("Kostnader: " & Format(sum, "##,##0") & " kr")
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Property-level actions get no room filter. The parent-link check here runs
                    ' whatever ok is, but it only clears ok, so the effect is the same.
                    If åtgärd.FA IsNot Nothing And fa IsNot Nothing Then
                        If åtgärd.FA.ID = fa.ID Then
                            If ok = False Then
                                If åtgärd.datum.ToUpper.IndexOf(txt) >= 0 Or åtgärd.beskrivning.ToUpper.IndexOf(txt) >= 0 Then
                                    ok = True
                                End If
                            End If
                            If åtgärd.besiktning IsNot Nothing Then
                                ok = False
                            End If
                            If åtgärd.fel IsNot Nothing Then
                                ok = False
                            End If

                            If CheckBox6.Checked = False Then
                                If åtgärd.utförd = True Then
                                    ok = False
                                End If
                            End If

                            If ok = True Then
                                newitem = ListView9.Items.Add(åtgärd.datum)
                                newitem.Tag = "Å" & åtgärd.id
                                newitem.SubItems.Add("Åtgärd fastighet")
                                newitem.SubItems.Add(åtgärd.beskrivning)
                                If åtgärd.bilder.Count > 0 Then
                                    newitem.ImageIndex = 11
                                End If
                                If åtgärd.utförd = True Then
                                    newitem.SubItems.Add("JA")
                                End If
                                If åtgärd.utförd = False Then
                                    newitem.SubItems.Add("NEJ")
                                End If
                                Dim sum As Double = 0.0
                                sum = åtgärd.Materialkostnad + åtgärd.Resekostnad + åtgärd.Arbetskostnad
                                If sum > 0.0 Then
                                    newitem.SubItems.Add("Kostnader: " & Format(sum, "##,##0") & " kr")
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If
        ' Sorting happens before the child rows are added, so the insertion pass works on the
        ' sorted order.
        ListView9.Sort()

        ' infoga åtgärder under SAMMA datum
        For Each lvit As ListViewItem In ListView9.Items
            ' The second pass handles inspection (B) and fault report (F) rows. It inserts their
            ' actions right after them, using the parent's date as row text so they sit under the
            ' same date. Inserted rows are tagged "Å", so they are never treated as parents.
            If CStr(lvit.Tag).Substring(0, 1) = "B" Then
                ' The tag without its first letter is the ID; for example, "B17" gives "17".
                Dim fi As cl_teknik.besiktning = DalrorioMDI.Database_Besiktningar.GetObjektFromID(CStr(lvit.Tag).Substring(1, CStr(lvit.Tag).Length - 1))

                ' Only the completed filter applies to child actions; search text, category and
                ' room are not checked. A listed parent therefore shows all of its open actions,
                ' or all of them when CheckBox6 is ticked.
                For Each åtgärd As cl_teknik.Åtg In fi.åtgärder
                    ok = True
                    If CheckBox6.Checked = False Then
                        If åtgärd.utförd = True Then
                            ok = False
                        End If
                    End If

                    If ok = True Then
                        ' The action goes to the position just after the parent, and Add is used
                        ' when that position is past the end.
                        If (lvit.Index + 1 > ListView9.Items.Count) Then
                            newitem = ListView9.Items.Add(fi.datum)
                        Else
                            newitem = ListView9.Items.Insert(lvit.Index + 1, fi.datum)
                        End If

                        newitem.Tag = "Å" & åtgärd.id
                        newitem.SubItems.Add("+ Åtgärd")
                        newitem.SubItems.Add(åtgärd.beskrivning)
                        If åtgärd.bilder.Count > 0 Then
                            newitem.ImageIndex = 11
                        End If
                        If åtgärd.utförd = True Then
                            newitem.SubItems.Add("JA")
                        End If
                        If åtgärd.utförd = False Then
                            newitem.SubItems.Add("NEJ")
                        End If

                        Dim sum As Double = 0.0
                        sum = åtgärd.Materialkostnad + åtgärd.Resekostnad + åtgärd.Arbetskostnad
                        If sum > 0.0 Then
                            newitem.SubItems.Add("Kostnader: " & Format(sum, "##,##0") & " kr")
                        End If
                    End If
                Next
            ElseIf CStr(lvit.Tag).Substring(0, 1) = "F" Then
                ' Fault report actions are inserted the same way, using the report's skapad text
                ' as the row date.
                Dim fi As cl_teknik.fel = DalrorioMDI.Database_felcoll.GetObjektFromID(CStr(lvit.Tag).Substring(1, CStr(lvit.Tag).Length - 1))

                For Each åtgärd As cl_teknik.Åtg In fi.åtgärder
                    ok = True
                    If CheckBox6.Checked = False Then
                        If åtgärd.utförd = True Then
                            ok = False
                        End If
                    End If

                    If ok = True Then
                        If (lvit.Index + 1 > ListView9.Items.Count) Then
                            newitem = ListView9.Items.Add(fi.skapad)
                        Else
                            newitem = ListView9.Items.Insert(lvit.Index + 1, fi.skapad)
                        End If

                        newitem.Tag = "Å" & åtgärd.id
                        newitem.SubItems.Add("+ Åtgärd")
                        newitem.SubItems.Add(åtgärd.beskrivning)
                        If åtgärd.bilder.Count > 0 Then
                            newitem.ImageIndex = 11
                        End If
                        If åtgärd.utförd = True Then
                            newitem.SubItems.Add("JA")
                        End If
                        If åtgärd.utförd = False Then
                            newitem.SubItems.Add("NEJ")
                        End If

                        Dim sum As Double = 0.0
                        sum = åtgärd.Materialkostnad + åtgärd.Resekostnad + åtgärd.Arbetskostnad
                        If sum > 0.0 Then
                            newitem.SubItems.Add("Kostnader: " & Format(sum, "##,##0") & " kr")
                        End If
                    End If
                Next
            End If

        Next



    End Sub


    ''' <summary>
    ''' Creates a fault report for the marked rental object or the current property and registers it
    ''' in the in-memory collections. It then refreshes the web view, or refreshes the list and
    ''' renders the report, mailing and printing it according to the two flags passed to Add_Fel.
    ''' </summary>
    Private Sub Skapa_Felanmälan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Felanmälan.Click
        Dim hubbe As New cl_teknik.Class1
        Dim skickamail As Boolean = False
        Dim mott As cl_skapa.styrelsemedlem

        Dim pr As Boolean = False

        Dim felet As cl_teknik.fel

        Dim cf As cl_skapa.Fastighet = CurrentFast

        Dim mottagarLista As New ArrayList

        ' Add_Fel is given the connection and the shared lookup collections before the call.
        hubbe.Conn = connobj
        hubbe.progsetting = progsetting
        hubbe.intervallcoll = Database_intervallcoll
        hubbe.planåtgkodcoll = Database_planåtgkodcoll
        hubbe.utrustning = Database_Utrustning
        hubbe.rumsdelar = Database_rumsdelar
        hubbe.myexterna = Database_extkontcoll
        hubbe.myanvändare = Database_Usercol

        ' When no property is current, the marked object's property is used so that Add_Fel still
        ' receives one.
        If cf Is Nothing And Markerathyresobjekt IsNot Nothing Then
            cf = Markerathyresobjekt.Fastighet
        End If

        ' skickamail and pr start False and are passed to Add_Fel, and their values afterwards
        ' choose mailing and printing. The agreement is looked up from CurrentAVTID.
        felet = hubbe.Add_Fel(Markerathyresobjekt, cf, Database_koder, skickamail, Database_avtalcoll.GetObjektFromID(CurrentAVTID), pr)


        ' When Add_Fel returns Nothing, no report was created and the handler does nothing more.
        If felet IsNot Nothing Then
            ' lägg in i objektlistor
            For Each åt As cl_teknik.Åtg In felet.åtgärder
                ' The actions and the report must be registered before Visabesfelåtg runs, because
                ' it builds its rows only from these collections.
                Database_åtgärdscoll.Add(åt)
            Next

            Database_felcoll.Add(felet)

            ' With web fault reporting or mobile units on and hartf off, the web view is refreshed
            ' for the report's object and/or property and the handler exits. In that case there is
            ' no list refresh, PDF, mail or print.
            If progsetting.harwebfelanmälan = True Or progsetting.harmobilaenheter = True Then
                If progsetting.hartf = False Then
                    If felet.hyresobjekt IsNot Nothing Then
                        VisawebfelÅtgärder(felet.hyresobjekt)
                    End If
                    If felet.fast IsNot Nothing Then
                        VisawebfelÅtgärder(felet.fast)
                    End If
                    Exit Sub
                End If
            End If

            Visabesfelåtg(Markerathyresobjekt, CurrentFast)

            ' The mail path renders the report to a PDF, optionally prints it, mails it, and
            ' deletes the file.
            If skickamail = True Then
                ' Skicka mail om extern utförare finns
                If felet.Ansvarig_Extern IsNot Nothing Then
                    ' Only the external responsible with a non-empty e-mail becomes a recipient. A
                    ' styrelsemedlem object carries just the name and address for SendAEmail.
                    If felet.Ansvarig_Extern.Epost <> "" Then
                        mott = New cl_skapa.styrelsemedlem
                        mott.namn = felet.Ansvarig_Extern.Namn
                        mott.epost = felet.Ansvarig_Extern.Epost
                        mottagarLista.Add(mott)

                    End If
                End If
                Dim sdir As String = ""
                Dim destfile As String = ""
                Dim feltext As String = ""

                Dim felrap As New cl_teknik.rpt_fel
                Dim pdfExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                Dim csx As New cl_skapa.Class1

                ' The PDF goes into the Dokument folder under the database path and is named by
                ' the report's löpnr. A file left with the same name is deleted first.
                sdir = progsetting.databaspath & "Dokument\"
                destfile = sdir & "felanmälan_" & felet.löpnr & ".pdf"

                If System.IO.File.Exists(destfile) = True Then
                    System.IO.File.Delete(destfile)
                End If


                felrap.conn = connobj
                felrap.myprog = progsetting

                felrap.fel = felet
                ' The main report renders first, and the picture pages are appended to its
                ' document afterwards, so the output shows the report followed by its pictures.
                felrap.Run()

                ' lägg till bilder
                Dim mySQL As String = ""
                Dim ffbildrap As New cl_teknik.rpt_felbilder
                Dim fbilder As ADODB.Recordset = Nothing

                ' This query joins the report to its pictures through Felbilder for this felid
                ' only.
                mySQL = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                mySQL = mySQL & " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                mySQL = mySQL & " WHERE (((Felanmälningar.[Fel-ID])=" & felet.felid & "));"

                fbilder = New ADODB.Recordset
                ' The ADODB recordset is only used to check whether any picture rows exist. The
                ' report data is loaded separately through OleDb with the same SQL and connection
                ' string.
                fbilder.Open(mySQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' detaljer

                If fbilder.EOF = False Then
                    Dim ofdConn As OleDb.OleDbConnection = New OleDb.OleDbConnection(connobj.ConnectionString)
                    Dim ofdDS As DataSet = New DataSet()
                    Dim ofdAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(mySQL, ofdConn)

                    ofdAdapter.Fill(ofdDS)

                    ' If binding throws, a message box is shown, but execution still reaches Run
                    ' and the page appending below.
                    Try
                        ffbildrap.myconn = connobj
                        ffbildrap.myprog = progsetting

                        ffbildrap.myfel = felet

                        ffbildrap.DataSource = ofdDS
                        ffbildrap.DataMember = ofdDS.Tables(0).TableName

                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                    ffbildrap.Run()
                    ' Each rendered picture page is added to the end of the main report's page
                    ' collection.
                    For Each page As GrapeCity.ActiveReports.Document.Section.Page In ffbildrap.Document.Pages
                        felrap.Document.Pages.Add(page)
                    Next
                End If
                ' The recordset is closed whether or not pictures were found.
                fbilder.Close()
                fbilder = Nothing
                ffbildrap = Nothing

                ' Export runs after the picture pages are appended, so the PDF contains them.
                pdfExport.Export(felrap.Document, destfile)

                ' When pr is set, the same combined report is also printed through
                ' Rapporter.reports.
                If pr = True Then
                    Dim reps As New Rapporter.reports
                    reps.SkrivRapport(felrap, "Felanmälan", 0)
                    reps = Nothing
                End If

                ' The mail text names the object with its type and address, or the property with
                ' its first address. It stays empty when the report has neither.
                If felet.hyresobjekt IsNot Nothing Then
                    feltext = "Felanmälan avser objekt " & felet.hyresobjekt.Namn & ", " & felet.hyresobjekt.Typ.Namn & " på adress " & felet.hyresobjekt.Adress.Adress & ", " & felet.hyresobjekt.Adress.Ort & ". Mer kontaktinformation finns på felanmälan."
                ElseIf felet.fast IsNot Nothing Then
                    feltext = "Felanmälan avser fastighet " & felet.fast.Namn & " på adress " & felet.fast.adresser(0).Adress & ", " & felet.fast.adresser(0).Ort & ". Mer kontaktinformation finns på felanmälan."
                End If

                csx.progsetting = progsetting
                csx.Conn = connobj

                ' destfile is passed to SendAEmail, and the file is deleted afterwards, so it
                ' exists only while the mail is built and sent.
                csx.SendAEmail(destfile, "Felanmälan", mottagarLista, feltext)
                felrap = Nothing

                hubbe = Nothing


                If File.Exists(destfile) = True Then
                    System.IO.File.Delete(destfile)
                End If
            Else
                ' skriv ut utan mailutskick
                Dim felrap As New cl_teknik.rpt_fel
                ' Without mailing, the same combined report is built but no PDF is written; it is
                ' only printed when pr is set.
                Dim csx As New cl_skapa.Class1

                felrap.conn = connobj
                felrap.myprog = progsetting

                felrap.fel = felet
                felrap.Run()

                ' lägg till bilder
                Dim mySQL As String = ""
                Dim ffbildrap As New cl_teknik.rpt_felbilder
                Dim fbilder As ADODB.Recordset = Nothing

                mySQL = "SELECT Felanmälningar.[Fel-ID], Felanmälningar.Löpnr, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                mySQL = mySQL & " FROM (Felanmälningar INNER JOIN Felbilder ON Felanmälningar.[Fel-ID] = Felbilder.[Fel-ID]) INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                mySQL = mySQL & " WHERE (((Felanmälningar.[Fel-ID])=" & felet.felid & "));"

                fbilder = New ADODB.Recordset
                fbilder.Open(mySQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' detaljer

                If fbilder.EOF = False Then
                    Dim ofdConn As OleDb.OleDbConnection = New OleDb.OleDbConnection(connobj.ConnectionString)
                    Dim ofdDS As DataSet = New DataSet()
                    Dim ofdAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(mySQL, ofdConn)

                    ofdAdapter.Fill(ofdDS)

                    Try
                        ffbildrap.myconn = connobj
                        ffbildrap.myprog = progsetting

                        ffbildrap.myfel = felet

                        ffbildrap.DataSource = ofdDS
                        ffbildrap.DataMember = ofdDS.Tables(0).TableName

                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                    ' The picture pages are appended here the same way as in the mail path, so the
                    ' printout matches.
                    ffbildrap.Run()
                    For Each page As GrapeCity.ActiveReports.Document.Section.Page In ffbildrap.Document.Pages
                        felrap.Document.Pages.Add(page)
                    Next
                End If
                fbilder.Close()
                fbilder = Nothing
                ffbildrap = Nothing

                If pr = True Then
                    Dim reps As New Rapporter.reports
                    reps.SkrivRapport(felrap, "Felanmälan", 0)
                    reps = Nothing
                End If
            End If
        End If
    End Sub

End Class
