' Turns the checked overdue rent notices on this form into payment demands and records them.
' Utförkrav first builds one demand per checked notice, plus a copy for each guarantor if the user
' agrees. Each demand is rendered by the report that matches its payment method and saved as a
' PDF, then either printed in one batch or queued for e-mail. Optional letters from the checked
' templates in ListView2 follow. Only after all of this succeeds are the demands, any fee
' supplements and the e-mail rows written through ADODB. Button_Tillbaka_Click steps the wizard
' back one panel.
Imports MaxTextBox

Partial Public Class frmPåminnelse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Panel_Kra through Panel_Kra3 are the demand wizard steps, in order. Button_Tillbaka_Click
    ''' walks them backwards.
    ''' </summary>
    Friend WithEvents Panel_Kra As System.Windows.Forms.Panel
    Friend WithEvents Panel_Kra1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each item's Tag is a MittObjekt carrying the notice and its outstanding total. Red items are
    ''' skipped even when checked.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel_Kra2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Free text copied into every demand created in one run.
    ''' </summary>
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    ''' <summary>
    ''' Fee text parsed with CDbl. A non-numeric value throws before the Try block, so nothing is
    ''' generated.
    ''' </summary>
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents Panel_Kra3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_PK As System.Windows.Forms.Panel

    ''' <summary>
    ''' Runs in three phases: build demands, render/print/file them, persist them. A failure in the
    ''' second phase returns before anything reaches the database. Each demand's save is guarded on
    ''' its own, so one bad row does not stop the rest. The form closes at the end.
    ''' </summary>
    Public Sub Utförkrav()

        ' Holds every demand to process, including guarantor copies, in the order they were
        ' created. All later loops iterate this collection.
        Dim kraviavr As New Avisering.KravCollection
        Dim avi As Avisering.avi
        Dim krav As Avisering.krav
        Dim bgavi As BGAvi
        Dim pgavi As PGAvi
        ' Used only as a line break inside the error message boxes.
        Dim felmedd As String = vbCrLf

        Dim avicoll As Avisering.AviCollection
        ' Accumulates one page per demand that is not e-mailed, so printing happens as a single
        ' job.
        Dim rptsec As New GrapeCity.ActiveReports.SectionReport
        Dim secd As GrapeCity.ActiveReports.Document.SectionDocument
        Dim SectionExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        Dim fil As String = ""
        Dim MainPath As String

        Dim mallpath As String = ""
        Dim mallar() As String = Nothing

        Dim i As Integer

        Dim krcoll As New Avisering.KravCollection
        Dim epostavier As New System.Collections.ArrayList
        ' Guarantor prompt state: 0 means not yet asked, 1 means send copies, 2 means don't. The
        ' question is asked at most once per run, at the first contract that has guarantors.
        Dim borgen As Integer = 0
        Dim SQL As String = ""

        ' The output folder lives under the main directory in SQL mode, otherwise under the
        ' database path. It is created on first use.
        If DalrorioMDI.progsetting.SQL = True Then
            If System.IO.Directory.Exists(DalrorioMDI.progsetting.huvudkatalog & "Krav\") = False Then
                System.IO.Directory.CreateDirectory(DalrorioMDI.progsetting.huvudkatalog & "Krav\")
            End If
            MainPath = DalrorioMDI.progsetting.huvudkatalog & "Krav\"
        Else
            If System.IO.Directory.Exists(DalrorioMDI.progsetting.databaspath & "Krav\") = False Then
                System.IO.Directory.CreateDirectory(DalrorioMDI.progsetting.databaspath & "Krav\")
            End If
            MainPath = DalrorioMDI.progsetting.databaspath & "Krav\"
        End If

        For Each Item As System.Windows.Forms.ListViewItem In ListView1.CheckedItems
            If Item.ForeColor <> Color.Red Then
                ' The notice is reloaded by id rather than taken from the list item, so the demand
                ' uses the current stored notice.
                avi = API.API_Avier_GetObjektFromID(DirectCast(Item.Tag, MittObjekt).avi.id, True)
                If avi.hyresgäst.Adress Is Nothing Then
                    ' Either way the demand address is built from the rented object's street,
                    ' postcode and city together with the tenant.
                    avi.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
                Else
                    avi.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
                End If
                If avi.hyresobjekt.extra.Trim <> "" Then
                    ' The object's extra text is appended with a space, e.g. an extra of "lgh
                    ' 1102" gives "<street> lgh 1102".
                    avi.Adress.Adress = avi.Adress.Adress & " " & avi.hyresobjekt.extra
                End If

                ' The tenant's own demand carries borgen = False. Later code relies on that flag
                ' to charge the fee only once per notice.
                krav = New Avisering.krav
                krav.totalbelopp = CType(Item.Tag, MittObjekt).totalrest
                krav.avgift = CDbl(MaxBox4.Text.Trim)
                krav.text = MaxBox3.Text.Trim
                krav.kod = CType(ComboBox6.SelectedItem, cl_skapa.Koder)
                krav.borgen = False
                krav.kravavi = avi
                kraviavr.Add(krav)
                If Not avi.avtal.borgen Is Nothing Then
                    If borgen = 0 Then
                        If MsgBox("På ett eller flera av avtalen finns borgensmän, skall dessa få en kopia på kravet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Kopia till borgensman") = MsgBoxResult.Yes Then
                            borgen = 1
                        Else
                            borgen = 2
                        End If
                    End If
                    If borgen = 1 Then
                        With avi.avtal.borgen
                            If Not .borgensman1 Is Nothing Then
                                ' VB's And does not short-circuit, so the Adress Nothing check
                                ' must sit in this outer If before Adress.Adress is read on the
                                ' next line.
                                If .borgensman1.Namn <> "" And Not .borgensman1.Adress Is Nothing Then
                                    If .borgensman1.Namn <> "" And .borgensman1.Adress.Adress <> "" Then
                                        ' A guarantor copy repeats the tenant demand's amounts but
                                        ' is flagged borgen and carries the guarantor and their
                                        ' e-mail.
                                        krav = New Avisering.krav
                                        krav.totalbelopp = CType(Item.Tag, MittObjekt).totalrest
                                        krav.avgift = CDbl(MaxBox4.Text.Trim)
                                        krav.text = MaxBox3.Text.Trim
                                        krav.kod = CType(ComboBox6.SelectedItem, cl_skapa.Koder)
                                        krav.borgen = True
                                        krav.borgenepost = .borgensman1.epost
                                        krav.borgensman = .borgensman1
                                        krav.kravavi = avi
                                        kraviavr.Add(krav)
                                    End If
                                End If
                            End If
                            If Not .borgensman2 Is Nothing Then
                                If .borgensman2.Namn <> "" And Not .borgensman2.Adress Is Nothing Then
                                    If .borgensman2.Namn <> "" And .borgensman2.Adress.Adress <> "" Then
                                        krav = New Avisering.krav
                                        krav.totalbelopp = CType(Item.Tag, MittObjekt).totalrest
                                        krav.avgift = CDbl(MaxBox4.Text.Trim)
                                        krav.text = MaxBox3.Text.Trim
                                        krav.kod = CType(ComboBox6.SelectedItem, cl_skapa.Koder)
                                        krav.borgen = True
                                        krav.borgenepost = .borgensman2.epost
                                        krav.borgensman = .borgensman2
                                        krav.kravavi = avi
                                        kraviavr.Add(krav)
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If
            End If
        Next


        Dim epostavi As Avisering.Epostavier
        Try
            avicoll = New Avisering.AviCollection
            For Each krav In kraviavr
                ' And binds tighter than Or here. "bg" always matches, while "ag" (autogiro)
                ' notices match only when the default payment method is Bankgiro. The three
                ' branches below follow the same pattern for their own method.
                If krav.kravavi.Betsätt = "bg" Or krav.kravavi.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Bankgiro" Then
                    bgavi = New BGAvi
                    bgavi.progsetting = DalrorioMDI.progsetting
                    bgavi.påm = Nothing
                    bgavi.krav = krav
                    bgavi.avi = krav.kravavi
                    ' Run renders the demand report. Only its first page is used below.
                    bgavi.Run()

                    ' Picks an unused file name. If krav123.pdf exists it tries krav123_1.pdf,
                    ' then krav123_2.pdf, and so on, so earlier demands are never overwritten.
                    i = 1
                    fil = MainPath & "krav" & krav.kravavi.nr & ".pdf"
                    Do While System.IO.File.Exists(fil)
                        fil = MainPath & "krav" & krav.kravavi.nr & "_" & i & ".pdf"
                        i = i + 1
                    Loop
                    krav.fil = fil

                    ' A fresh one-page document is exported so each PDF holds exactly this demand.
                    secd = New GrapeCity.ActiveReports.Document.SectionDocument
                    secd.Pages.Add(bgavi.Document.Pages(0))
                    SectionExport.Export(secd, fil)
                    ' Only the first tenant on the contract decides between e-mail and paper. An
                    ' e-mailed demand is kept out of the print batch.
                    If krav.kravavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                        epostavi = New Avisering.Epostavier
                        epostavi.avi = krav.kravavi
                        epostavi.fil = fil
                        epostavier.Add(epostavi)
                    Else
                        rptsec.Document.Pages.Add(secd.Pages(0))
                    End If
                ElseIf krav.kravavi.Betsätt = "bgocr" Or krav.kravavi.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Bankgiro OCR" Then
                    ' Same flow as the Bankgiro branch, with the OCR report and its margin
                    ' settings.
                    Dim bgocravi As New bgaviocr
                    bgocravi.påm = Nothing
                    bgocravi.progsetting = DalrorioMDI.progsetting
                    bgocravi.krav = krav
                    bgocravi.inst = DalrorioMDI.avimargbgocr1
                    bgocravi.avi = krav.kravavi
                    bgocravi.Run()

                    i = 1
                    fil = MainPath & "krav" & krav.kravavi.nr & ".pdf"
                    Do While System.IO.File.Exists(fil)
                        fil = MainPath & "krav" & krav.kravavi.nr & "_" & i & ".pdf"
                        i = i + 1
                    Loop
                    krav.fil = fil

                    secd = New GrapeCity.ActiveReports.Document.SectionDocument
                    secd.Pages.Add(bgocravi.Document.Pages(0))
                    SectionExport.Export(secd, fil)
                    If krav.kravavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                        epostavi = New Avisering.Epostavier
                        epostavi.avi = krav.kravavi
                        epostavi.fil = fil
                        epostavier.Add(epostavi)
                    Else
                        rptsec.Document.Pages.Add(secd.Pages(0))
                    End If
                ElseIf krav.kravavi.Betsätt = "pg" Or krav.kravavi.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Plusgiro" Then
                    ' Plusgiro variant of the same render, name, export and route steps.
                    pgavi = New PGAvi
                    pgavi.progsetting = DalrorioMDI.progsetting
                    pgavi.påm = Nothing
                    pgavi.krav = krav
                    pgavi.avi = krav.kravavi
                    pgavi.Run()

                    i = 1
                    fil = MainPath & "krav" & krav.kravavi.nr & ".pdf"
                    Do While System.IO.File.Exists(fil)
                        fil = MainPath & "krav" & krav.kravavi.nr & "_" & i & ".pdf"
                        i = i + 1
                    Loop
                    krav.fil = fil

                    secd = New GrapeCity.ActiveReports.Document.SectionDocument
                    secd.Pages.Add(pgavi.Document.Pages(0))
                    SectionExport.Export(secd, fil)
                    If krav.kravavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                        epostavi = New Avisering.Epostavier
                        epostavi.avi = krav.kravavi
                        epostavi.fil = fil
                        epostavier.Add(epostavi)
                    Else
                        rptsec.Document.Pages.Add(secd.Pages(0))
                    End If
                ElseIf krav.kravavi.Betsätt = "pgocr" Or krav.kravavi.Betsätt = "ag" And DalrorioMDI.progsetting.defaultbetsätt = "Plusgiro OCR" Then
                    ' Plusgiro OCR variant, using its own margin settings.
                    Dim pgocravi As New pgaviocr
                    pgocravi.inst = DalrorioMDI.avimargpgocr1
                    pgocravi.progsetting = DalrorioMDI.progsetting
                    pgocravi.påm = Nothing
                    pgocravi.krav = krav
                    pgocravi.avi = krav.kravavi
                    pgocravi.Run()

                    i = 1
                    fil = MainPath & "krav" & krav.kravavi.nr & ".pdf"
                    Do While System.IO.File.Exists(fil)
                        fil = MainPath & "krav" & krav.kravavi.nr & "_" & i & ".pdf"
                        i = i + 1
                    Loop
                    krav.fil = fil

                    secd = New GrapeCity.ActiveReports.Document.SectionDocument
                    secd.Pages.Add(pgocravi.Document.Pages(0))
                    SectionExport.Export(secd, fil)
                    If krav.kravavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                        epostavi = New Avisering.Epostavier
                        epostavi.avi = krav.kravavi
                        epostavi.fil = fil
                        epostavier.Add(epostavi)
                    Else
                        rptsec.Document.Pages.Add(secd.Pages(0))
                    End If
                End If
                ' Every demand adds its notice, so a notice with guarantor copies appears several
                ' times. A demand whose payment method matched no branch gets no file but is still
                ' collected.
                avicoll.Add(krav.kravavi)
            Next

            ' Printing is skipped entirely when every demand went to e-mail or none was rendered.
            If rptsec.Document.Pages.Count > 0 Then
                GrapeCity.ActiveReports.PrintExtension.Print(rptsec.Document, True, True)
            End If

            ' For one configured company name, the collected notices are also passed to
            ' KopieraPernvikAvi.
            If DalrorioMDI.progsetting.company = "Nordic Life Förvaltning AB" Then
                Dim clp As New Avisering.Class1
                clp.KopieraPernvikAvi(Nothing, avicoll)
            End If
            ' Här skapas soc.medd och uppsägningar
            If CheckBox2.Checked = True Then
                ' One filler instance is reused for every template and demand below.
                Dim kpclass As New kontrakt.ContractDocumentFiller
                kpclass.progsetting = DalrorioMDI.progsetting
                kpclass.Conn = DalrorioMDI.connobj

                For Each Item As System.Windows.Forms.ListViewItem In ListView2.CheckedItems
                    ' Item.Text is a full template path (it is copied as a file below), so the
                    ' file name sits past position 0 and IndexOf > 0 matches it.
                    If Item.Text.IndexOf("Medd till soc Vald-vik.xls") > 0 Then
                        Dim fognyc As New kontrakt.rpt_fogelvikVald
                        fognyc.avicol = kraviavr
                        fognyc.Run()
                        ' Prints one combined report for all demands, then writes one spreadsheet
                        ' entry per demand.
                        GrapeCity.ActiveReports.PrintExtension.Print(fognyc.Document, True, False)

                        For Each krav In kraviavr
                            kpclass.SkrivAldatroValdExcel(krav.kravavi.avtal, krav.kravavi, True)
                        Next
                    ElseIf Item.Text.IndexOf("Medd till soc Västervik.xls") > 0 Then
                        Dim fognyc As New kontrakt.rpt_fogelvikVäst
                        fognyc.avicol = kraviavr
                        fognyc.Run()
                        GrapeCity.ActiveReports.PrintExtension.Print(fognyc.Document, True, False)

                        For Each krav In kraviavr
                            kpclass.SkrivAldatroVästExcel(krav.kravavi.avtal, krav.kravavi, True)
                        Next
                    ElseIf Item.Text.ToUpper.IndexOf("UPPSÄGNING PGA OBETALD HYRA.XLS") > 0 And DalrorioMDI.progsetting.company = "Fastighets AB Lyran" Then

                        For Each krav In kraviavr
                            kpclass.SkrivCyvevexExcel(krav.kravavi.avtal, krav.kravavi, True)
                        Next
                    Else
                        ' Generic template: each demand gets its own copy of the checked template,
                        ' which is then filled with the contract data.
                        For Each krav In kraviavr
                            i = 0
                            mallpath = DalrorioMDI.progsetting.databaspath & "Dokument\" & "Brev.doc"
                            ' Finds a free name. If Brev.doc exists it tries Brev1.doc, then
                            ' Brev2.doc, stopping at the first missing one.
                            Do While System.IO.File.Exists(mallpath)
                                i = i + 1
                                mallpath = DalrorioMDI.progsetting.databaspath & "Dokument\" & "Brev" & i & ".doc"
                            Loop
                            System.IO.File.Copy(Item.Text, mallpath)
                            kpclass.Conn = DalrorioMDI.connobj
                            kpclass.progsetting = DalrorioMDI.progsetting
                            ' The letter is registered in the Dokument table only if ReplaceText
                            ' reports success. Otherwise the copied file stays without a record.
                            If kpclass.ReplaceText(mallpath, krav.kravavi.avtal, Nothing, Nothing, Nothing, Nothing, True) = True Then
                                SQL = "SELECT * FROM Dokument;"
                                Dim rs7 As New ADODB.Recordset
                                ' Cursor type 2 and lock type 3 are ADO's dynamic cursor with
                                ' optimistic locking, needed for AddNew/Update.
                                rs7.Open(SQL, myconn, 2, 3)
                                rs7.AddNew()
                                rs7("Dokumenttyp-ID").Value = 1
                                rs7("Beskrivning").Value = "Brev"
                                rs7("mallnamn").Value = Item.Text
                                rs7("filnamn").Value = mallpath
                                rs7("filpath").Value = mallpath
                                rs7("Avtals-ID").Value = krav.kravavi.avtal.ID
                                rs7("Hyresgäst-ID").Value = krav.kravavi.avtal.Hyresgäster(0).HyresgästID
                                rs7("Hyresobjekt-ID").Value = 0
                                ' -1 is the COM/VB True value.
                                rs7("visa").Value = -1
                                rs7("Låstav").Value = 0
                                rs7.Update()
                                rs7.Close()
                                rs7 = Nothing
                            End If
                        Next
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any failure while rendering, exporting, printing or writing letters lands here. PDFs
            ' and printouts already produced remain, but Exit Sub skips every database write
            ' below.
            MsgBox("Inga krav har skapats p.g.a att de kunde inte skrivas ut." & felmedd & felmedd & "Felbeskrivning:" & felmedd & felmedd & ex.Message, MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End Try
        Dim fa As String = ""
        Dim krsum_obj As New cl_skapa.Class1
        Dim fdate As String = ""
        SQL = "SELECT * FROM Krav;"
        Dim rs As New ADODB.Recordset
        ' One recordset stays open for all demand rows. It is closed after the loop.
        rs.Open(SQL, myconn, 2, 3)
        For Each krav In kraviavr
            ' Per-demand guard: a failing demand shows its own message and the loop continues with
            ' the next one.
            Try
                rs.AddNew()
                rs("Avi-ID").Value = krav.kravavi.id
                rs("Kod-ID").Value = krav.kod.KodID
                rs("Text").Value = krav.text
                rs("Avgift").Value = krav.avgift
                rs("fil").Value = krav.fil
                ' Stored as text in the machine's short date and time format.
                rs("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                ' 0 marks the creator when no user is logged in.
                rs("SkapadAv").Value = 0
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    rs("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                End If
                rs.Update()
                ' Once Update has succeeded, the demand row stays saved even if the fee supplement
                ' below fails, because the catch only cancels rows still in add mode.
                krav.kravavi.avtal.harpåm = True
                'Skapar kravavgft som tillägg på avtalet
                If krav.avgift > 0 And krav.borgen = False Then
                    ' Only the tenant's demand with a positive fee adds a supplement, so guarantor
                    ' copies never charge it twice. The fee starts the day after the latest period
                    ' end among the contract's notices with Backad = 0, or today if there are
                    ' none.
                    SQL = "SELECT Avtal.[Avtals-ID], Avier.Tom, Avier.Backad"
                    SQL = SQL & " FROM Avtal INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                    SQL = SQL & " WHERE (((Avtal.[Avtals-ID])=" & krav.kravavi.avtal.ID & ") AND ((Avier.Backad)=0)) ORDER BY Avier.Tom DESC;"
                    Dim rs2 As New ADODB.Recordset
                    fdate = Now.ToShortDateString
                    rs2.Open(SQL, myconn, 2, 3)
                    If rs2.EOF = False Then
                        fdate = rs2("Tom").Value
                        fdate = CDate(fdate).AddDays(1).ToShortDateString.ToString
                    End If
                    rs2.Close()
                    ' The supplement spans one month minus a day from the start. A start on the
                    ' 1st of a month ends on that month's last day.
                    Dim tillägg As New cl_skapa.tillägg(krav.kod, fdate, CDate(fdate).AddMonths(1).AddDays(-1).ToShortDateString.ToString, krav.avgift, 0, "")
                    Dim first As Integer = 0
                    'get highest order no för tillägg
                    SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & krav.kravavi.avtal.ID & " ORDER BY Ordningstal DESC;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(SQL, conn, 2, 3)
                    If rs2.EOF = False Then
                        first = rs2("Ordningstal").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing


                    SQL = "SELECT * FROM Tillägg;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(SQL, conn, 2, 3)
                    rs2.AddNew()
                    rs2("Avtals-ID").Value = krav.kravavi.avtal.ID
                    rs2("Text").Value = tillägg.Kod.Namn

                    Try
                        ' If the code name plus ", avser " plus the formatted notice date would
                        ' exceed 60 characters, the generic "Kravavgift" prefix is used instead.
                        ' Any error leaves Textpåavi unset without aborting the save.
                        If (tillägg.Kod.Namn & ", avser " & krsum_obj.GörOmDatum(krav.kravavi.from, 1)).Length > 60 Then
                            rs2("Textpåavi").Value = "Kravavgift, avser " & krsum_obj.GörOmDatum(krav.kravavi.from, 1)
                        Else
                            rs2("Textpåavi").Value = tillägg.Kod.Namn & ", avser " & krsum_obj.GörOmDatum(krav.kravavi.from, 1)
                        End If
                    Catch ex As Exception
                    End Try

                    rs2("Kod-ID").Value = tillägg.Kod.KodID
                    rs2("Konto").Value = tillägg.Kod.konto
                    rs2("Belopp").Value = tillägg.Belopp
                    rs2("Fromdatum").Value = tillägg.From
                    rs2("Tomdatum").Value = tillägg.Tom
                    rs2("Momssats").Value = tillägg.Procent
                    rs2("Ordningstal").Value = first + 1
                    ' Flags the supplement as a one-off amount (-1 = True).
                    rs2("Engångsbelopp").Value = -1
                    rs2.Update()
                    rs2.Close()

                    ' Also marks the contract in the shared in-memory collection, so other parts
                    ' of the program see that it now has a reminder.
                    DalrorioMDI.Database_avtalcoll.GetObjektFromID(krav.kravavi.avtal.ID).harpåm = True
                End If
            Catch ex As Exception
                ' Discards only a half-added demand row. A demand already updated stays saved.
                If rs.EditMode = ADODB.EditModeEnum.adEditAdd Then
                    rs.CancelUpdate()
                End If
                MsgBox("Kravet avseende hyresavi " & krav.kravavi.nr & " kunde inte sparas i databasen p.g.a ett skrivfel." & felmedd & felmedd & "Felbeskrivning:" & felmedd & felmedd & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        Next

        rs.Close()
        rs = Nothing

        ' Each e-mailed demand gets a row with Typ "K" pointing at its PDF. The e-mail dialog is
        ' then opened, and its result is not used.
        If epostavier.Count > 0 Then
            SQL = "SELECT * FROM EpostAvier;"
            rs = New ADODB.Recordset
            rs.Open(SQL, DalrorioMDI.connobj, 2, 3)
            Dim ee As Avisering.Epostavier
            For Each ee In epostavier
                rs.AddNew()
                rs("Avi-ID").Value = ee.avi.id
                rs("Fil").Value = ee.fil
                rs("Typ").Value = "K"
                rs.Update()
            Next
            rs.Close()
            rs = Nothing

            Dim fepo As New frmEpostavisering
            fepo.visaavier()
            If fepo.ShowDialog = DialogResult.OK Then

            End If
            fepo = Nothing

        End If
        ' Shown even if some demands failed to save, since those failures were reported one by one
        ' above.
        MsgBox("Kravavierna har nu sparats i databasen.", MsgBoxStyle.Information, "Klart")


        Me.Close()
    End Sub

    ''' <summary>
    ''' Walks back Kra3 to Kra2 to Kra1 to Kra, and the same for the Avt panels. From the first
    ''' panel of either sequence it returns to Panel_PK only when the wizard started there;
    ''' otherwise it stays put.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button_Tillbaka.Click
        If Me.CurrentPanel Is Panel_Avt Then
            If Me.StartPanel Is Panel_PK Then
                Me.CurrentPanel = Panel_PK
            Else
                Me.CurrentPanel = Panel_Avt
            End If
        ElseIf Me.CurrentPanel Is Panel_Avt3 Then
            Me.CurrentPanel = Panel_Avt2
        ElseIf Me.CurrentPanel Is Panel_Avt2 Then
            Me.CurrentPanel = Panel_Avt1
        ElseIf Me.CurrentPanel Is Panel_Avt1 Then
            Me.CurrentPanel = Panel_Avt
        ElseIf Me.CurrentPanel Is Panel_Kra Then
            If Me.StartPanel Is Panel_PK Then
                Me.CurrentPanel = Panel_PK
            Else
                Me.CurrentPanel = Panel_Kra
            End If
        ElseIf Me.CurrentPanel Is Panel_Kra3 Then
            Me.CurrentPanel = Panel_Kra2
        ElseIf Me.CurrentPanel Is Panel_Kra2 Then
            Me.CurrentPanel = Panel_Kra1
        ElseIf Me.CurrentPanel Is Panel_Kra1 Then
            Me.CurrentPanel = Panel_Kra
        End If
    End Sub

End Class
