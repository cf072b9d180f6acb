' Creates payment reminders for the invoices checked in the form's list. Each reminder gets a
' one-page PDF whose giro layout follows the invoice's payment method, and is then either queued
' for e-mail or added to a single print job. After printing succeeds, each reminder is saved to
' the Påminnelser table, and a nonzero fee is booked as a supplement row on the contract, either
' on the period after the latest invoice or through a separate supplement invoice. E-mail
' reminders are then recorded in EpostAvier and shown in the e-mail form. The order matters
' because the saved rows carry the PDF paths chosen during rendering.
Imports ADODB
Imports Avisering
Imports cl_skapa

Partial Public Class frmPåminnelse
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' ADO connection used for the Påminnelser table and the latest-invoice lookup. It must already
    ''' be open when Utförpåminnelse runs, because Recordset.Open is given this object directly.
    ''' </summary>
    Private myconn As ADODB.Connection

    ''' <summary>
    ''' Runs the whole reminder flow and closes the form at the end. An exception while rendering or
    ''' printing aborts before any database write. A failing database write for one reminder only
    ''' skips that reminder and the loop goes on with the next one.
    ''' </summary>
    Public Sub Utförpåminnelse()
        Dim samletavipåmin As PåmCollection = New PåmCollection()
        Dim påmavi As Avisering.avi
        Dim påmin As Avisering.påmin
        Dim bandoc As BGAvi
        Dim pgdoc As PGAvi
        Dim kr As String = vbCrLf
        ' Gathers the pages of reminders that go out on paper, so they are printed as one job
        ' after the loop.
        Dim rapportdoc As New GrapeCity.ActiveReports.SectionReport
        Dim pdfex As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport()
        Dim filnamn As String
        Dim katalog As String = ""
        Dim textrad As String = ""
        Dim filenames As String() = Nothing
        Dim i As Integer
        ' Holds Epostavier entries for tenants flagged for e-mail; their pages are never added to
        ' the print job.
        Dim epostlista As New ArrayList

        ' In SQL mode the PDFs go under the main folder, otherwise under the database path; the
        ' Påminnelser subfolder is created on first use.
        If DalrorioMDI.progsetting.SQL Then
            If Not System.IO.Directory.Exists(DalrorioMDI.progsetting.huvudkatalog & "Påminnelser\") Then
                System.IO.Directory.CreateDirectory(DalrorioMDI.progsetting.huvudkatalog & "Påminnelser\")
            End If
            katalog = DalrorioMDI.progsetting.huvudkatalog & "Påminnelser\"
        Else
            If Not System.IO.Directory.Exists(DalrorioMDI.progsetting.databaspath & "Påminnelser\") Then
                System.IO.Directory.CreateDirectory(DalrorioMDI.progsetting.databaspath & "Påminnelser\")
            End If
            katalog = DalrorioMDI.progsetting.databaspath & "Påminnelser\"
        End If
        ' Only checked rows are processed, and rows drawn in red are skipped entirely, so they get
        ' no reminder, PDF or database row.
        For Each lvitem As ListViewItem In ListView4.CheckedItems
            If lvitem.ForeColor <> Color.Red Then
                ' Reloads the invoice by the id stored in the row's tag, so rendering uses the
                ' current stored data and not the list copy.
                påmavi = API.API_Avier_GetObjektFromID(DirectCast(lvitem.Tag, MittObjekt).avi.id, True)
                If påmavi.hyresgäst.Adress Is Nothing Then
                    ' In both branches the postal address comes from the rental object's address,
                    ' tied to the tenant.
                    påmavi.Adress = New cl_skapa.HG_Adress(påmavi.hyresobjekt.Adress.Adress, påmavi.hyresobjekt.Adress.Postnr, påmavi.hyresobjekt.Adress.Ort, påmavi.hyresgäst)
                Else
                    påmavi.Adress = New cl_skapa.HG_Adress(påmavi.hyresobjekt.Adress.Adress, påmavi.hyresobjekt.Adress.Postnr, påmavi.hyresobjekt.Adress.Ort, påmavi.hyresgäst)
                End If
                ' A nonblank extra field on the rental object is appended to the street line after
                ' a space.
                If påmavi.hyresobjekt.extra.Trim <> "" Then
                    påmavi.Adress.Adress = påmavi.Adress.Adress & " " & påmavi.hyresobjekt.extra
                End If
                påmin = New Avisering.påmin
                ' Amount, fee, text and reminder code are taken from the row tag and the form
                ' controls at this moment. Fee is later compared with zero to decide whether a
                ' supplement is booked.
                påmin.totalbelopp = DirectCast(lvitem.Tag, MittObjekt).totalrest
                påmin.Fee = MaxBox1.Text.Trim
                påmin.text = MaxBox2.Text.Trim
                påmin.Code = ComboBox1.SelectedItem
                påmin.påmav = påmavi
                samletavipåmin.Add(påmin)
            End If
        Next
        ' Collects every processed invoice for the company-specific copy step after printing.
        Dim samletaviererna As AviCollection = New AviCollection

        Try
            For Each påmin In samletavipåmin
                ' The layout is chosen by payment method: "bg", "bgocr", "pg" or "pgocr". Autogiro
                ' ("ag") falls back to the default method setting. If nothing matches, no PDF is
                ' made and File stays unset, but the invoice is still collected and the reminder
                ' still saved.
                If påmin.påmav.Betsätt = "bg" Or (påmin.påmav.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Bankgiro") Then
                    bandoc = New BGAvi()
                    bandoc.progsetting = DalrorioMDI.progsetting
                    bandoc.påm = påmin
                    bandoc.avi = påmin.påmav
                    bandoc.Run()
                    ' Finds a free file name. If påm<nr>.pdf and påm<nr>_1.pdf both exist, the
                    ' loop stops at påm<nr>_2.pdf, so earlier reminders for the same invoice are
                    ' never overwritten.
                    Dim iterator As Integer = 1
                    filnamn = katalog & "påm" & påmin.påmav.nr & ".pdf"
                    Do While System.IO.File.Exists(filnamn)
                        filnamn = katalog & "påm" & påmin.påmav.nr & "_" & iterator & ".pdf"
                        iterator += 1
                    Loop

                    ' Stored on the reminder so the database row written later points at this
                    ' file.
                    påmin.File = filnamn

                    Dim sectiondoc As New GrapeCity.ActiveReports.Document.SectionDocument()
                    ' Only the first page of the rendered report is exported and printed.
                    sectiondoc.Pages.Add(bandoc.Document.Pages(0))
                    Try
                        pdfex.Export(sectiondoc, filnamn)
                        ' Only the first tenant on the contract decides between e-mail and paper.
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim epostavi As New Epostavier
                            epostavi.avi = påmin.påmav
                            epostavi.fil = filnamn
                            epostlista.Add(epostavi)
                        Else
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If

                    Catch ex As Exception
                        ' When export fails, paper tenants still get their page printed. E-mail
                        ' tenants are left out of both the print job and the e-mail list.
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = False Then
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If
                    End Try
                ElseIf påmin.påmav.Betsätt = "bgocr" Or (påmin.påmav.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Bankgiro OCR") Then
                    ' Bankgiro OCR layout; unlike the plain bankgiro layout it also takes its
                    ' margin settings from the MDI form.
                    Dim bandococr As New bgaviocr
                    bandococr.progsetting = DalrorioMDI.progsetting
                    bandococr.påm = påmin
                    bandococr.inst = DalrorioMDI.avimargbgocr1
                    bandococr.avi = påmin.påmav
                    bandococr.Run()

                    Dim iterator As Integer = 1
                    filnamn = katalog & "påm" & påmin.påmav.nr & ".pdf"
                    Do While System.IO.File.Exists(filnamn)
                        filnamn = katalog & "påm" & påmin.påmav.nr & "_" & iterator & ".pdf"
                        iterator += 1
                    Loop

                    påmin.File = filnamn

                    Dim sectiondoc As New GrapeCity.ActiveReports.Document.SectionDocument()
                    sectiondoc.Pages.Add(bandococr.Document.Pages(0))

                    Try
                        pdfex.Export(sectiondoc, filnamn)
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim epostavi As New Epostavier
                            epostavi.avi = påmin.påmav
                            epostavi.fil = filnamn
                            epostlista.Add(epostavi)
                        Else
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If

                    Catch ex As Exception
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = False Then
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If
                    End Try
                ElseIf påmin.påmav.Betsätt = "pg" Or (påmin.påmav.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Plusgiro") Then
                    ' Plusgiro layout, following the same naming, export and routing steps as the
                    ' bankgiro branch.
                    pgdoc = New PGAvi()
                    pgdoc.progsetting = DalrorioMDI.progsetting
                    pgdoc.påm = påmin
                    pgdoc.avi = påmin.påmav
                    pgdoc.Run()

                    Dim iterator As Integer = 1
                    filnamn = katalog & "påm" & påmin.påmav.nr & ".pdf"
                    Do While System.IO.File.Exists(filnamn)
                        filnamn = katalog & "påm" & påmin.påmav.nr & "_" & iterator & ".pdf"
                        iterator += 1
                    Loop

                    påmin.File = filnamn

                    Dim sectiondoc As New GrapeCity.ActiveReports.Document.SectionDocument()
                    sectiondoc.Pages.Add(pgdoc.Document.Pages(0))

                    Try
                        pdfex.Export(sectiondoc, filnamn)
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim epostavi As New Epostavier
                            epostavi.avi = påmin.påmav
                            epostavi.fil = filnamn
                            epostlista.Add(epostavi)
                        Else
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If

                    Catch ex As Exception
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = False Then
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If
                    End Try
                ElseIf påmin.påmav.Betsätt = "pgocr" Or (påmin.påmav.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Plusgiro OCR") Then
                    ' Plusgiro OCR layout, with its own margin settings from the MDI form.
                    Dim pgdococr As New pgaviocr()
                    pgdococr.inst = DalrorioMDI.avimargpgocr1
                    pgdococr.progsetting = DalrorioMDI.progsetting
                    pgdococr.påm = påmin
                    pgdococr.avi = påmin.påmav
                    pgdococr.Run()

                    Dim iterator As Integer = 1
                    filnamn = katalog & "påm" & påmin.påmav.nr & ".pdf"
                    Do While System.IO.File.Exists(filnamn)
                        filnamn = katalog & "påm" & påmin.påmav.nr & "_" & iterator & ".pdf"
                        iterator += 1
                    Loop

                    påmin.File = filnamn

                    Dim sectiondoc As New GrapeCity.ActiveReports.Document.SectionDocument()
                    sectiondoc.Pages.Add(pgdococr.Document.Pages(0))

                    Try
                        pdfex.Export(sectiondoc, filnamn)
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim epostavi As New Epostavier
                            epostavi.avi = påmin.påmav
                            epostavi.fil = filnamn
                            epostlista.Add(epostavi)
                        Else
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If

                    Catch ex As Exception
                        If påmin.påmav.avtal.Hyresgäster(0).Skickaavipåepost = False Then
                            rapportdoc.Document.Pages.Add(sectiondoc.Pages(0))
                        End If
                    End Try
                End If
                ' Added whatever branch was taken, including when no layout matched.
                samletaviererna.Add(påmin.påmav)

            Next

            ' Printing happens only when at least one paper page was collected.
            If rapportdoc.Document.Pages.Count > 0 Then
                GrapeCity.ActiveReports.PrintExtension.Print(rapportdoc.Document, True, True)
            End If
        Catch ex As Exception
            ' Any exception in rendering or printing ends the method here, so no reminder is
            ' stored, although PDFs already written stay on disk.
            MsgBox("Inga påminnelser har skapats p.g.a att de kunde inte skrivas ut." & kr & kr & "Felbeskrivning:" & kr & kr & ex.Message, MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End Try

        ' For one specific configured company, the collected invoices are also passed to
        ' KopieraCalberioAvi.
        If DalrorioMDI.progsetting.company = "FenraTo Förvaltning AB" Then
            Dim avksort As New Avisering.Class1
            avksort.KopieraCalberioAvi(Nothing, samletaviererna)
        End If


        Dim strsql As String = ""

        Dim textpåavi As String = ""
        Dim senesttomdatum As String = ""

        ' Starts as Yes, so the fee goes on the period after the latest invoice unless the
        ' question below is asked and answered No.
        Dim svarfr As DialogResult = DialogResult.Yes

        ' Used only to format the invoice start date as month and year for the invoice text.
        Dim cl As New cl_skapa.Class1
        Dim tottilläggsar As cl_skapa.tillägg

        strsql = "SELECT * FROM Påminnelser;"
        Dim adorst As New Recordset
        ' One dynamic recordset on the reminder table is reused for all inserts in the loop below.
        adorst.Open(strsql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        For Each påmin In samletavipåmin
            Try
                adorst.AddNew()
                adorst.Fields("Avi-ID").Value = påmin.påmav.id
                adorst.Fields("Kod-ID").Value = påmin.Code.KodID
                adorst.Fields("Text").Value = påmin.text
                adorst.Fields("Avgift").Value = påmin.Fee
                adorst.Fields("fil").Value = påmin.File
                ' The timestamp is stored as short date plus short time text, so it follows the
                ' machine's regional format.
                adorst.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                ' 0 is written when no user is logged in; otherwise it is replaced by the current
                ' user's ID.
                adorst.Fields("SkapadAv").Value = 0
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    adorst.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                End If
                ' Commits the reminder row before the fee handling, so a later failure in the fee
                ' steps still leaves this row saved.
                adorst.Update()

                ' Marks the contract object as having a reminder.
                påmin.påmav.avtal.harpåm = True

                ' A zero fee stops here, so only the reminder row is stored.
                If påmin.Fee > 0 Then
                    Dim tillcoll As New TilläggCollection
                    ' The user is asked only when the step version is above 1 and the company
                    ' setting equals one specific value. In every other case the Yes path is used.
                    If DalrorioMDI.progsetting.stegversion > 1 And DalrorioMDI.progsetting.company = "AAA" Then
                        svarfr = MsgBox("Vill Ni lägga påminnelseavgiften på nästa avi?" & kr & _
                            "Om 'Nej', så skapas en tilläggsavi för perioden för påminnelsen.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Skapa påminnelse")
                    End If

                    If svarfr = DialogResult.Yes Then
                        ' Finds the contract's invoices that are not reversed (Backad = 0), newest
                        ' end date first, so the first row holds the latest Tom.
                        strsql = "SELECT Avtal.[Avtals-ID], Avier.Tom, Avier.Backad"
                        strsql &= " FROM Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                        strsql &= " WHERE (((Avtal.[Avtals-ID])=" & påmin.påmav.avtal.ID & ") AND ((Avier.Backad)=0)) ORDER BY Avier.Tom DESC;"
                        Dim myrs As ADODB.Recordset
                        myrs = New ADODB.Recordset
                        ' Default start is today, used when the contract has no such invoice.
                        senesttomdatum = Now.ToShortDateString
                        myrs.Open(strsql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not myrs.EOF Then
                            senesttomdatum = myrs.Fields("Tom").Value
                            ' The fee period starts the day after the latest invoice's end date.
                            senesttomdatum = CDate(senesttomdatum).AddDays(1).ToShortDateString.ToString
                        End If
                        myrs.Close()

                        ' The fee covers one month minus a day from the start, so a start on the
                        ' 1st ends on the last day of that same month.
                        tottilläggsar = New cl_skapa.tillägg(påmin.Code, senesttomdatum, CDate(senesttomdatum).AddMonths(1).AddDays(-1).ToShortDateString.ToString, påmin.Fee, 0, "")
                        ' The new supplement gets the contract's highest Ordningstal plus one, or
                        ' 1 when the contract has none.
                        Dim ordnr As Integer = 0
                        strsql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & påmin.påmav.avtal.ID & " ORDER BY Ordningstal DESC;"
                        myrs = New ADODB.Recordset
                        ' These supplement queries run on the conn connection, not on myconn.
                        myrs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not myrs.EOF Then
                            ordnr = myrs.Fields("Ordningstal").Value
                        End If
                        myrs.Close()
                        myrs = Nothing

                        strsql = "SELECT * FROM Tillägg;"
                        myrs = New ADODB.Recordset
                        myrs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        myrs.AddNew()
                        myrs.Fields("Avtals-ID").Value = påmin.påmav.avtal.ID
                        myrs.Fields("Text").Value = tottilläggsar.Kod.Namn
                        Try
                            ' The invoice text is the code name, ", avser " and the month and
                            ' year. If that exceeds 60 characters, the code name is swapped for a
                            ' fixed shorter word. Any exception here is swallowed and the field is
                            ' left unset.
                            If (tottilläggsar.Kod.Namn & ", avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)).Length > 60 Then
                                myrs.Fields("Textpåavi").Value = "Påminnelseavgift, avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)
                            Else

                                myrs.Fields("Textpåavi").Value = tottilläggsar.Kod.Namn & ", avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)
                            End If
                        Catch ex As Exception

                        End Try
                        myrs.Fields("Kod-ID").Value = tottilläggsar.Kod.KodID
                        myrs.Fields("Konto").Value = tottilläggsar.Kod.konto
                        myrs.Fields("Belopp").Value = tottilläggsar.Belopp
                        myrs.Fields("Fromdatum").Value = tottilläggsar.From
                        myrs.Fields("Tomdatum").Value = tottilläggsar.Tom
                        myrs.Fields("Momssats").Value = tottilläggsar.Procent
                        myrs.Fields("Ordningstal").Value = ordnr + 1
                        ' -1 is the COM/Access form of True, marking the row as a one-time amount.
                        myrs.Fields("Engångsbelopp").Value = -1
                        myrs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        myrs.Fields("SkapadAv").Value = 0
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            myrs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        myrs.Update()
                        myrs.Close()

                        ' Also flags the cached contract in the MDI collection, so other views see
                        ' the reminder without a reload.
                        DalrorioMDI.Database_avtalcoll.GetObjektFromID(påmin.påmav.avtal.ID).harpåm = True
                    Else
                        ' The No path places the fee on the invoice's own period, starting at its
                        ' from date and lasting one month minus a day, as a one-time supplement.
                        tottilläggsar = New cl_skapa.tillägg(påmin.Code, påmin.påmav.from, CDate(påmin.påmav.from).AddMonths(1).AddDays(-1).ToShortDateString.ToString, påmin.Fee, 0, "")
                        tottilläggsar.engång = True
                        tillcoll.Add(tottilläggsar)
                        If tillcoll.Count > 0 Then
                            ' A separate supplement invoice is created for the contract. The
                            ' supplement rows are stored only when that call returns -1.
                            If DalrorioMDI.frmMinaObjekt.TilläggsaviserAvtal(påmin.påmav.avtal, tillcoll, True, "Tilläggsavi") = -1 Then
                                'Skriva in tillägg
                                Dim ordnr As Integer = 0
                                ' Same next-number rule as above, here read through the MDI
                                ' connection.
                                strsql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & påmin.påmav.avtal.ID & " ORDER BY Ordningstal DESC;"
                                Dim myrs As ADODB.Recordset
                                myrs = New ADODB.Recordset
                                myrs.Open(strsql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If Not myrs.EOF Then
                                    ordnr = myrs.Fields("Ordningstal").Value
                                End If
                                myrs.Close()
                                myrs = Nothing
                                ordnr = ordnr + 1

                                strsql = "SELECT * FROM Tillägg;"
                                myrs = New ADODB.Recordset
                                myrs.Open(strsql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                ' Each supplement gets its own consecutive Ordningstal, starting
                                ' at the contract's highest plus one.
                                For Each ittitill As cl_skapa.tillägg In tillcoll
                                    myrs.AddNew()
                                    myrs.Fields("Avtals-ID").Value = påmin.påmav.avtal.ID

                                    myrs.Fields("Text").Value = ittitill.Kod.Namn
                                    Try
                                        If (tottilläggsar.Kod.Namn & ", avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)).Length > 60 Then
                                            myrs.Fields("Textpåavi").Value = "Påminnelseavgift, avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)
                                        Else

                                            myrs.Fields("Textpåavi").Value = tottilläggsar.Kod.Namn & ", avser " & cl.GörOmDatum(påmin.påmav.from, cl_skapa.Class1.Datumformat.MånadochÅr)

                                        End If
                                    Catch ex As Exception

                                    End Try
                                    myrs.Fields("Kod-ID").Value = ittitill.Kod.KodID
                                    myrs.Fields("Konto").Value = ittitill.Kod.konto
                                    myrs.Fields("Belopp").Value = ittitill.Belopp
                                    myrs.Fields("Fromdatum").Value = ittitill.From
                                    myrs.Fields("Tomdatum").Value = ittitill.Tom

                                    myrs.Fields("Momssats").Value = ittitill.Procent
                                    myrs.Fields("Ordningstal").Value = ordnr
                                    myrs.Fields("Engångsbelopp").Value = -1
                                    myrs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                    myrs.Fields("SkapadAv").Value = 0
                                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                        myrs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                    End If
                                    myrs.Update()

                                    ' Increases the number so the next supplement in the
                                    ' collection does not reuse it.
                                    ordnr = ordnr + 1
                                Next
                                myrs.Close()
                                myrs = Nothing
                                MsgBox("En tilläggsavi är skapad och tillägg(en) är nu lagt på avtalet.", MsgBoxStyle.Information, "Klart")
                            End If
                        End If
                    End If
                End If


            Catch ex As Exception
                ' Drops a pending unsaved new row, so the next reminder's AddNew does not carry
                ' half-written fields.
                If adorst.EditMode = EditModeEnum.adEditAdd Then
                    adorst.CancelUpdate()
                End If
                ' Names the invoice number in the message and continues with the remaining
                ' reminders.
                MsgBox("Påminnelsen avseende hyresavi " & påmin.påmav.nr & " kunde inte sparas i databasen p.g.a ett skrivfel." & kr & kr & "Felbeskrivning:" & kr & kr & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        Next
        adorst.Close()
        adorst = Nothing
        ' E-mail rows are written only after all reminder rows, one per collected entry.
        If epostlista.Count > 0 Then
            strsql = "SELECT * FROM EpostAvier;"
            Dim myrs As ADODB.Recordset
            myrs = New ADODB.Recordset
            myrs.Open(strsql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            For Each epostavi As Epostavier In epostlista
                myrs.AddNew()
                myrs.Fields("Avi-ID").Value = epostavi.avi.id
                myrs.Fields("Fil").Value = epostavi.fil
                ' "P" is the type code stored for these reminder e-mails.
                myrs.Fields("Typ").Value = "P"
                myrs.Update()

            Next
            myrs.Close()
            myrs = Nothing

            Dim frmepostav As New frmEpostavisering
            ' The form loads its invoice list before it is shown. The dialog result is not used.
            frmepostav.visaavier()
            If frmepostav.ShowDialog = DialogResult.OK Then
            End If
            frmepostav = Nothing
        End If
        ' This confirmation appears even when some reminders failed to save above, and the form is
        ' then closed.
        MsgBox("Påminnelserna har nu sparats i databasen.", MsgBoxStyle.Information, "Klart")
        Me.Close()
    End Sub
End Class
