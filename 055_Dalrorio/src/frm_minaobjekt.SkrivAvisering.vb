' Builds one combined printable SectionReport from the avis in MyAviBatch, and returns Nothing
' when rendering or grouping fails. The avimall of the first avi picks one layout for the whole
' batch. Layout 1 renders one report per avi. Layouts 2 and 3 first split the avis into runs that
' share a contract and render one report per run, and layout 3 also puts a BGPGFörsätt report in
' front of each run. When stegversion exceeds 1 or harsamavisering is set, avis linked through the
' Samaviserat table are merged into their main avi before rendering; the merged avi leaves the
' working list and its entry in MyAviBatch gets samaviseradmedavi. Each rendered avi gets a free
' PDF path under Avier\<year>\<period>\ in its fil field, and the chosen pages are appended to
' avisida depending on Betsätt and skrivejutAG.
Imports Avisering
Imports System.IO

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    Function SkrivAvisering() As GrapeCity.ActiveReports.SectionReport

        Dim xmlExport As New GrapeCity.ActiveReports.Export.Xml.Section.TextExport
        Dim myAvipdf As BGAvi
        Dim myAvipdfPG As PGAvi2
        Dim rubrikbreak As String = vbNewLine
        Dim velikö As bgaviocr
        Dim pgaviocr As pgaviocr
        ' avisida gathers the pages of every rendered report and is the value handed back on
        ' success, so the branches below append pages to its Document instead of exporting
        ' anything themselves.
        Dim avisida As New GrapeCity.ActiveReports.SectionReport
        Dim Katalog As String = ""
        Dim pdfpath As String
        Dim originalKatalog As String = ""

        Dim filer() As String = Nothing
        Dim Counter As Long = Nothing
        Dim AVIkatalog As String = ""
        Dim pdfKatalog As String
        Dim myavi As avi = Nothing


        ' Katalog is built by plain string concatenation, so databaspath has to end in a backslash
        ' for the result to be <databaspath>Avier\; the folder is created once here, and the year
        ' and period subfolders are created per avi or group further down.
        Katalog = DalrorioMDI.progsetting.databaspath
        Katalog += "Avier" & "\"
        If Not Directory.Exists(Katalog) Then
            Directory.CreateDirectory(Katalog)
        End If
        ' The form-level list is replaced by a new empty ArrayList on every call, so nothing from
        ' an earlier printout remains in it.
        myepostaviercoll = New ArrayList

        ' filtreraAvierColl is the working list that the merge loops shrink. It holds the same avi
        ' objects as MyAviBatch, so changes to an avi's fields, such as avimall or avirader, are
        ' also seen through MyAviBatch, while removals from this list leave MyAviBatch untouched.
        Dim filtreraAvierColl As New Avibatch With {.avier = New AviCollection}
        For Each itm As avi In MyAviBatch.avier
            ' An avimall of 0 is treated as layout 1, and the value is written back onto the
            ' shared avi object.
            If itm.avimall = 0 Then
                itm.avimall = 1
            End If
            filtreraAvierColl.avier.Add(itm)
        Next
        Dim sqlt As String = ""
        Dim tempAviRepColl As New AvireportColl
        Dim tempAviRepColl2 As New AvireportColl
        Dim tempAviRepColl3 As New AvireportColl
        Dim samaviseringsAviRepColl As New AvireportColl
        Dim epostavi As Epostavier
        Dim filteratFörsätt As Integer
        ' Each explicit Return Nothing below, and the end of the function, sets the cursor back to
        ' Default.
        Me.Cursor = Cursors.WaitCursor

        ' start and stop1 record the wall-clock time as text at the beginning and end of the run.
        Dim start As String = Now.ToString

        Dim stop1 As String = ""

        ' The loop exits on its first pass, so myavi is the first avi of the batch, and only its
        ' avimall decides the layout for all avis; an empty batch leaves myavi as Nothing.
        For Each myavi In filtreraAvierColl.avier
            Exit For
        Next

        ' If avimall is not 1, 2 or 3, no branch runs and the function returns Nothing, because
        ' SkrivAvisering is never assigned.
        If myavi.avimall = 1 Then
            Try
                ' Merging happens when either the step version is above 1 or samavisering is
                ' switched on; with neither set, every avi is rendered on its own.
                If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then


                    Dim ok1 As Boolean
                    ' The pass is repeated until a full walk over filtreraAvierColl finds nothing
                    ' to merge, so ok1 stays True. Each successful merge removes an item from the
                    ' list being enumerated and jumps to klar1, which restarts from the first avi.
                    ' A batch with k merges therefore runs up to k+1 passes of database queries.
                    Do

                        ok1 = True
                        ' här samaviserar bgpg avier med bgpg avier, och inte pgbg med pgbg avier, de är ju ändå samaviserade med sitt eget, rätt så ?
                        For Each huvud1 As avi In filtreraAvierColl.avier
                            Dim aviord1 As Integer = 1
                            Dim bg1 As avi = Nothing
                            ' The contract ID is concatenated into the SQL text; every Samaviserat
                            ' row whose Avtals-ID1 is huvud1's contract names a partner contract
                            ' in Avtals-ID2.
                            sqlt = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & huvud1.avtal.ID & ";"
                            Dim r1 As ADODB.Recordset = New ADODB.RecordsetClass
                            r1.Open(sqlt, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            Do While Not r1.EOF
                                bg1 = Nothing
                                For Each rawitm As avi In filtreraAvierColl.avier
                                    ' A partner is an avi in the working list whose contract ID
                                    ' equals the row's Avtals-ID2 and whose period equals huvud1's
                                    ' period, so a partner contract's avis for other periods are
                                    ' left alone; only the first match is taken.
                                    If rawitm.avtal.ID = r1.Fields("Avtals-ID2").Value And rawitm.period = huvud1.period Then
                                        For Each itm As avirad In rawitm.avirader
                                            ' Each row of the partner avi gets aviord1 as its
                                            ' ordning and is appended to huvud1's rows, so huvud1
                                            ' will print them as part of its own avi.
                                            itm.ordning = aviord1
                                            huvud1.avirader.Add(itm)
                                        Next
                                        aviord1 += 1
                                        bg1 = rawitm

                                        ' The link is recorded on the matching entry in
                                        ' MyAviBatch, found by id, so the caller's batch knows
                                        ' which main avi each merged avi went into.
                                        For Each itm As avi In MyAviBatch.avier
                                            If itm.id = rawitm.id Then
                                                itm.samaviseradmedavi = huvud1
                                                Exit For
                                            End If
                                        Next

                                        Exit For
                                    End If
                                Next
                                ' A merge took place, so the partner is removed from the working
                                ' list and is not rendered on its own. Removing an item breaks the
                                ' running For Each, so the recordset is closed and control jumps
                                ' out to begin a fresh pass.
                                If Not bg1 Is Nothing Then
                                    huvud1.harsamaviseradavier = True
                                    filtreraAvierColl.avier.Remove(bg1)  ' hela denna if med detta remove är helt okej eftersom den avier som har.samaviseradmedavier = itself tas bort, s bara för en itterering tas bort.
                                    ok1 = False
                                    r1.Close()
                                    GoTo klar1
                                End If
                                r1.MoveNext()

                            Loop
                            r1.Close()
                            r1 = Nothing
                        Next

' When the inner For Each ends without jumping here, ok1 is still True and the loop stops.
klar1:
                    Loop Until ok1 = True

                    '  här samaviserar bgpg avier med bgpg avier, och inte pgbg med pgbg avier, de är ju ändå samaviserade med sitt eget, rätt så ?
                    Do

                        ok1 = True
                        For Each huvud1 As avi In filtreraAvierColl.avier
                            Dim aviord1 As Integer = 1
                            Dim bg1 As avi = Nothing
                            ' Self-join on Avier: Avier_1 rows whose Samaviseradmed points at an
                            ' Avi-ID of huvud1's contract are returned, with the linked avi's
                            ' contract as Expr2 and its From as samfrom.
                            sqlt = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avier_1.[Avi-ID] AS Expr1, Avier_1.[Avtals-ID] AS Expr2, Avier_1.[From] AS samfrom, Avtal_1.[Hyresobjekt-ID] AS Expr3"
                            sqlt += " FROM ((Avier INNER JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN"
                            sqlt += " Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Avtal AS Avtal_1 ON Avier_1.[Avtals-ID] = Avtal_1.[Avtals-ID]"
                            ' The contract ID goes into the text as a number, while huvud1.from is
                            ' quoted with its single quotes doubled, so a from value containing an
                            ' apostrophe still gives valid SQL.
                            sqlt += " WHERE Avier.[Avtals-ID] = " & huvud1.avtal.ID & " AND Avier_1.[From] = '" & Replace(huvud1.from, "'", "''") & "';"
                            Dim r1 As ADODB.Recordset = New ADODB.RecordsetClass
                            r1.Open(sqlt, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            Do While Not r1.EOF
                                bg1 = Nothing
                                For Each rawitm As avi In filtreraAvierColl.avier
                                    ' Unlike the first pass, the partner must match the row's
                                    ' contract (Expr2) and have exactly the same from text as
                                    ' huvud1, not the same period.
                                    If rawitm.avtal.ID = r1.Fields("Expr2").Value And rawitm.from = huvud1.from Then
                                        For Each itm As avirad In rawitm.avirader
                                            itm.ordning = aviord1
                                            huvud1.avirader.Add(itm)
                                        Next
                                        aviord1 += 1
                                        bg1 = rawitm
                                        For Each itm As avi In MyAviBatch.avier
                                            If itm.id = rawitm.id Then
                                                itm.samaviseradmedavi = huvud1
                                                Exit For
                                            End If
                                        Next
                                        Exit For
                                    End If
                                Next
                                If Not bg1 Is Nothing Then
                                    huvud1.harsamaviseradavier = True
                                    filtreraAvierColl.avier.Remove(bg1)  ' hela denna if med detta remove är helt okej eftersom den avier som har.samaviseradmedavier = itself tas bort, s bara för en itterering tas bort.
                                    ok1 = False
                                    r1.Close()
                                    GoTo klar2
                                End If
                                r1.MoveNext()

                            Loop
                            r1.Close()
                            r1 = Nothing

                        Next

klar2:
                    Loop Until ok1 = True


                    Try
                        Dim sort1 As Int64 = 0
                        Dim sorteradbatch As Avibatch

                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                        Return Nothing
                    End Try

                End If


                ' Layout 1: each avi that survived merging is rendered by itself, and only the
                ' first page of each report is appended to avisida.
                For Each myAvi In filtreraAvierColl.avier

                    ' The year folder comes from CDate(from).Year and the subfolder from period. A
                    ' from value that cannot be read as a date throws, and the Catch below then
                    ' discards the whole printout.
                    AVIkatalog = CDate(myAvi.from).Year & "\"
                    pdfKatalog = myAvi.period & "\"

                    If Not Directory.Exists(Katalog & AVIkatalog & pdfKatalog) Then
                        Directory.CreateDirectory(Katalog & AVIkatalog & pdfKatalog)
                    End If

                    ' The report type is chosen from the contract's Betsätt. An avi whose contract
                    ' has any value other than bg, ag, bgocr, pg or pgocr gets no page and no fil.
                    If myAvi.avtal.Betsätt = "bg" Or myAvi.avtal.Betsätt = "ag" Then
                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim pdfSidan As New GrapeCity.ActiveReports.Document.SectionDocument
                        myAvipdf = New BGAvi With {.progsetting = DalrorioMDI.progsetting, .avi = myAvi}

                        ' Run must finish before Document.Pages(0) exists to be copied.
                        myAvipdf.Run()

                        pdfSidan = New GrapeCity.ActiveReports.Document.SectionDocument
                        pdfSidan.Pages.Add(myAvipdf.Document.Pages(0))

                        Counter = 1

                        ' The first free name wins: if avi12.pdf and avi12_1.pdf both exist, the
                        ' loop tries avi12_1.pdf and then avi12_2.pdf, and stops at avi12_2.pdf.
                        ' Only files already on disk are checked.
                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & ".pdf"

                        Do While System.IO.File.Exists(pdfpath)
                            pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & "_" & Counter & ".pdf"
                            Counter += 1
                        Loop

                        ' The chosen path is stored on the avi itself, which also updates the same
                        ' object in MyAviBatch.
                        myAvi.fil = pdfpath
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = myAvipdf.Document
                        pdfrapp.bs = myAvi.Betsätt
                        pdfrapp.fil = pdfpath

                        ' The page is skipped only when the avi's own Betsätt is "ag" and
                        ' skrivejutAG is True. For example, an ag avi with skrivejutAG False is
                        ' still printed, and a bg avi is always printed. This test reads
                        ' myAvi.Betsätt, while the branch above was chosen by myAvi.avtal.Betsätt.
                        If myAvi.Betsätt <> "ag" Or (myAvi.Betsätt = "ag" And (Not DalrorioMDI.progsetting.skrivejutAG)) Then
                            avisida.Document.Pages.Add(myAvipdf.Document.Pages(0))
                        End If

                        myAvipdf = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myAvi.avtal.Betsätt = "bgocr" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim pdfSidan As New GrapeCity.ActiveReports.Document.SectionDocument

                        ' The bgocr report also receives DalrorioMDI.avimargbgocr1 through inst,
                        ' in addition to the settings and the avi.
                        velikö = New bgaviocr With {.progsetting = DalrorioMDI.progsetting, .inst = DalrorioMDI.avimargbgocr1, .avi = myAvi}

                        velikö.Run()

                        pdfSidan = New GrapeCity.ActiveReports.Document.SectionDocument
                        pdfSidan.Pages.Add(velikö.Document.Pages(0))
                        Counter = 1

                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & ".pdf"

                        Do While System.IO.File.Exists(pdfpath)
                            pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & "_" & Counter & ".pdf"
                            Counter += 1
                        Loop

                        myAvi.fil = pdfpath
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = velikö.Document
                        pdfrapp.bs = myAvi.Betsätt
                        pdfrapp.fil = pdfpath


                        ' Same ag and skrivejutAG rule as in the bg and ag branch, applied to the
                        ' bgocr page.
                        If myAvi.Betsätt <> "ag" Or (myAvi.Betsätt = "ag" And (Not DalrorioMDI.progsetting.skrivejutAG)) Then
                            avisida.Document.Pages.Add(velikö.Document.Pages(0))
                        End If
                        velikö = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myAvi.avtal.Betsätt = "pg" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myAvipdfPG = New PGAvi2 With {.progsetting = DalrorioMDI.progsetting, .avi = myAvi}
                        myAvipdfPG.Run()
                        Counter = 1

                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & ".pdf"

                        Do While System.IO.File.Exists(pdfpath)
                            pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & "_" & Counter & ".pdf"
                            Counter += 1
                        Loop

                        myAvi.fil = pdfpath
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = myAvipdfPG.Document
                        pdfrapp.fil = pdfpath
                        ' The pg branch appends the first page without the skrivejutAG test used
                        ' for bg, ag and bgocr.
                        avisida.Document.Pages.Add(myAvipdfPG.Document.Pages(0))
                        myAvipdf = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myAvi.avtal.Betsätt = "pgocr" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        pgaviocr = New pgaviocr With {.progsetting = DalrorioMDI.progsetting, .inst = DalrorioMDI.avimargpgocr1, .avi = myAvi}
                        pgaviocr.Run()
                        Counter = 1
                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & ".pdf"

                        Do While System.IO.File.Exists(pdfpath)
                            pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myAvi.nr & "_" & Counter & ".pdf"
                            Counter += 1
                        Loop

                        myAvi.fil = pdfpath
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = pgaviocr.Document
                        pdfrapp.fil = pdfpath
                        ' As with pg, the pgocr page is appended with no skrivejutAG test.
                        avisida.Document.Pages.Add(pgaviocr.Document.Pages(0))
                        pgaviocr = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    End If

                Next

                ' On success the collected pages are returned. Any exception in this Try, whether
                ' in rendering or in the merge passes, goes to the Catch, which returns Nothing
                ' and drops the pages gathered so far.
                SkrivAvisering = avisida

            Catch ex As Exception
                SkrivAvisering = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & rubrikbreak & rubrikbreak & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try


        ElseIf myavi.avimall = 2 Then
            ' Layout 2. avtalsidnyckel holds the contract ID of the group being filled, and 0
            ' means no group is open yet, so the grouping below expects contract IDs to be
            ' nonzero.
            Dim avtalsidnyckel As Int64 = 0
            ' Same Samaviserat merge pass as in layout 1, restarting after every merge. There is
            ' no second pass through Samaviseradmed here.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then
                Dim ok1 As Boolean
                Do
                    ok1 = True
                    For Each huvud1 As avi In filtreraAvierColl.avier
                        Dim aviord1 As Integer = 1
                        Dim bg1 As avi = Nothing
                        sqlt = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & huvud1.avtal.ID & ";"
                        Dim r1 As ADODB.Recordset = New ADODB.RecordsetClass
                        r1.Open(sqlt, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        Do While Not r1.EOF
                            bg1 = Nothing
                            For Each rawitm As avi In filtreraAvierColl.avier
                                If rawitm.avtal.ID = r1.Fields("Avtals-ID2").Value And rawitm.period = huvud1.period Then
                                    For Each itm As avirad In rawitm.avirader
                                        itm.ordning = aviord1
                                        huvud1.avirader.Add(itm)
                                    Next
                                    aviord1 += 1
                                    bg1 = rawitm
                                    For Each itm As avi In MyAviBatch.avier
                                        If itm.id = rawitm.id Then
                                            itm.samaviseradmedavi = huvud1
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                            If Not bg1 Is Nothing Then
                                huvud1.harsamaviseradavier = True
                                filtreraAvierColl.avier.Remove(bg1)  ' hela denna if med detta remove är helt okej eftersom den avier som har.samaviseradmedavier = itself tas bort, s bara för en itterering tas bort.
                                ok1 = False
                                r1.Close()
                                GoTo klar3
                            End If
                            r1.MoveNext()

                        Loop
                        r1.Close()
                        r1 = Nothing

                    Next
klar3:
                Loop Until ok1 = True
            End If

            ' Consecutive avis with the same contract ID go into one Avibatch. Only neighbours are
            ' joined: contract IDs 5, 5, 7, 5 give the groups [5,5], [7], [5].
            Dim listavier As New ArrayList
            Dim filtreraAvierColl3delad As Avibatch

            Try
                For Each itm1 As avi In filtreraAvierColl.avier
                    ' A new contract ID while a group is open closes that group into listavier and
                    ' opens a new group with this avi.
                    If itm1.avtal.ID <> avtalsidnyckel And avtalsidnyckel <> 0 Then
                        listavier.Add(filtreraAvierColl3delad)
                        filtreraAvierColl3delad = New Avibatch With {.avier = New AviCollection}
                        filtreraAvierColl3delad.avier.Add(itm1)
                        avtalsidnyckel = itm1.avtal.ID
                    Else
                        If avtalsidnyckel = 0 Then
                            filtreraAvierColl3delad = New Avibatch With {.avier = New AviCollection}

                        End If
                        filtreraAvierColl3delad.avier.Add(itm1)
                        avtalsidnyckel = itm1.avtal.ID
                    End If
                Next
                ' The last open group is never closed inside the loop, so it is added here; an
                ' empty working list leaves the group Nothing and listavier empty.
                If Not filtreraAvierColl3delad Is Nothing Then
                    listavier.Add(filtreraAvierColl3delad)
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                Return Nothing
            End Try

            Try

                ' Each group becomes one multi-part report. Only the first page of that report is
                ' appended to avisida.
                For Each MyAviBatch2 As Avibatch In listavier

                    Dim sida3delad As New BGAvi3delad
                    Dim sida3delad2lev As New PGAvi3delad
                    Dim sida3delad2levOCR As New BGOCRAvi3delad
                    Dim sida3delad2OCRLev As New PGOCRAvi3delad
                    Dim samtliga2lev As New BGPGFörsätt
                    Dim myAvi3delad As avi
                    Dim avicoll1 As New avicoll

                    ' The first avi of the group supplies the year and period folders and the nr
                    ' used in the file name.
                    For Each myavi In MyAviBatch2.avier
                        Exit For
                    Next

                    AVIkatalog = CDate(myavi.from).Year & "\"
                    pdfKatalog = myavi.period & "\"

                    If Not Directory.Exists(Katalog & AVIkatalog & pdfKatalog) Then
                        Directory.CreateDirectory(Katalog & AVIkatalog & pdfKatalog)
                    End If

                    Counter = 1

                    ' One PDF path is picked per group with the same _1, _2 suffix search as in
                    ' layout 1.
                    pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myavi.nr & ".pdf"

                    Do While System.IO.File.Exists(pdfpath)
                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myavi.nr & "_" & Counter & ".pdf"
                        Counter += 1
                    Loop

                    ' Every avi in the group gets the same fil. Because myavi is reused as the
                    ' loop variable, it refers to the group's last avi afterwards, and the Betsätt
                    ' tests below read that avi.
                    For Each myavi In MyAviBatch2.avier
                        myavi.fil = pdfpath
                    Next

                    If myavi.avtal.Betsätt = "bg" Or myavi.avtal.Betsätt = "ag" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        ' The whole group is passed to the report through avibatchen, so one
                        ' report covers all of the group's avis.
                        sida3delad.avibatchen = MyAviBatch2
                        sida3delad.progsetting = DalrorioMDI.progsetting
                        sida3delad.Run()
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = sida3delad.Document
                        pdfrapp.fil = pdfpath
                        pdfrapp.bs = myavi.Betsätt

                        ' Same rule as layout 1: the page is dropped only for an ag avi when
                        ' skrivejutAG is True.
                        If myavi.Betsätt <> "ag" Or (myavi.Betsätt = "ag" And (Not DalrorioMDI.progsetting.skrivejutAG)) Then
                            avisida.Document.Pages.Add(sida3delad.Document.Pages(0))
                        End If

                        sida3delad = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "bgocr" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        sida3delad2levOCR.progsetting = DalrorioMDI.progsetting
                        sida3delad2levOCR.avibatchen = MyAviBatch2
                        ' The OCR variants of layout 2 take the avimarg...3 settings, while layout
                        ' 1 uses the ...1 settings.
                        sida3delad2levOCR.inst = DalrorioMDI.avimargbgocr3
                        sida3delad2levOCR.Run()
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = sida3delad2levOCR.Document
                        pdfrapp.fil = pdfpath
                        ' bgocr, pgocr and pg groups append their first page with no skrivejutAG
                        ' test.
                        avisida.Document.Pages.Add(sida3delad2levOCR.Document.Pages(0))
                        sida3delad2levOCR = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "pgocr" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        sida3delad2OCRLev.avibatchen = MyAviBatch2
                        sida3delad2OCRLev.progsetting = DalrorioMDI.progsetting
                        sida3delad2OCRLev.inst = DalrorioMDI.avimargpgocr3
                        sida3delad2OCRLev.Run()
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = sida3delad2OCRLev.Document
                        pdfrapp.fil = pdfpath
                        avisida.Document.Pages.Add(sida3delad2OCRLev.Document.Pages(0))
                        sida3delad2OCRLev = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "pg" Then

                        Dim mypdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        sida3delad2lev.avibatchen = MyAviBatch2
                        sida3delad2lev.progsetting = DalrorioMDI.progsetting
                        sida3delad2lev.Run()
                        Dim pdfrapp As New Avisering.AVIReport
                        pdfrapp.avi = sida3delad2lev.Document
                        pdfrapp.fil = pdfpath
                        avisida.Document.Pages.Add(sida3delad2lev.Document.Pages(0))

                        sida3delad2lev = Nothing
                        mypdfexport = Nothing
                        pdfrapp = Nothing
                    End If

                Next

                ' Any exception while rendering the groups goes to the Catch below, which returns
                ' Nothing in place of the partly filled avisida.
                SkrivAvisering = avisida

            Catch ex As Exception
                SkrivAvisering = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & rubrikbreak & rubrikbreak & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try


        ElseIf myavi.avimall = 3 Then

            ' Layout 3. The grouping works as in layout 2, but every group is rendered as a
            ' BGPGFörsätt report followed by the type-specific multi-part report.
            Dim avtalsidnyckel As Int64 = 0
            Dim filtreraAvierColl2 As AviCollection = Nothing

            ' This merge pass does not restart after the first match. It reads every Samaviserat
            ' row for huvud1, collects all partners in filtreraAvierColl2, and removes them only
            ' after the recordset is closed.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then
                Dim ok1 As Boolean
                Do
                    ok1 = True
                    For Each huvud1 As avi In filtreraAvierColl.avier
                        Dim aviord1 As Integer = 1
                        Dim bg1 As avi = Nothing
                        ' A new collection is created for each main avi, so the removal step only
                        ' sees partners found for this huvud1.
                        filtreraAvierColl2 = New AviCollection
                        sqlt = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & huvud1.avtal.ID & ";"
                        Dim r1 As ADODB.Recordset = New ADODB.RecordsetClass
                        r1.Open(sqlt, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        Do While Not r1.EOF
                            bg1 = Nothing
                            ' aviord1 keeps counting across rows here. The first partner's rows
                            ' get ordning 1, the second partner's get 2, and so on.
                            For Each rawitm As avi In filtreraAvierColl.avier
                                If rawitm.avtal.ID = r1.Fields("Avtals-ID2").Value And rawitm.period = huvud1.period Then
                                    For Each itm As avirad In rawitm.avirader
                                        itm.ordning = aviord1
                                        huvud1.avirader.Add(itm)
                                    Next
                                    aviord1 += 1
                                    bg1 = rawitm
                                    For Each itm As avi In MyAviBatch.avier
                                        If itm.id = rawitm.id Then
                                            itm.samaviseradmedavi = huvud1
                                            Exit For
                                        End If
                                    Next

                                    filtreraAvierColl2.Add(bg1)
                                    Exit For
                                End If
                            Next
                            ' A match sets ok1 False so that the Do loop runs again, but reading
                            ' goes on to the next row and no jump is made.
                            If Not bg1 Is Nothing Then
                                huvud1.harsamaviseradavier = True
                                ok1 = False
                            End If
                            r1.MoveNext()

                        Loop
                        r1.Close()
                        r1 = Nothing

                        ' Partners are removed only after enumeration of the working list has
                        ' ended for this huvud1. Exit For then leaves the now invalid For Each,
                        ' and the Do loop starts a new pass.
                        If filtreraAvierColl2.Count > 0 Then
                            For Each itm1 As avi In filtreraAvierColl2
                                filtreraAvierColl.avier.Remove(itm1)
                            Next
                            Exit For
                        End If

                    Next
                Loop Until ok1 = True
            End If

            ' Refresh repaints the label right away, because the long-running code below keeps the
            ' form from repainting on its own.
            Label26.Text = "Beräknar:"
            Label26.Refresh()

            Dim listavier2 As New ArrayList
            Dim filtreraAvierColl3delad As Avibatch

            Try
                For Each itm1 As avi In filtreraAvierColl.avier
                    ' Same consecutive-contract grouping as in layout 2, with 0 meaning no group
                    ' is open.
                    If itm1.avtal.ID <> avtalsidnyckel And avtalsidnyckel <> 0 Then
                        listavier2.Add(filtreraAvierColl3delad)
                        filtreraAvierColl3delad = New Avibatch With {.avier = New AviCollection}
                        filtreraAvierColl3delad.avier.Add(itm1)
                        avtalsidnyckel = itm1.avtal.ID
                    Else
                        If avtalsidnyckel = 0 Then
                            filtreraAvierColl3delad = New Avibatch With {.avier = New AviCollection}

                        End If
                        filtreraAvierColl3delad.avier.Add(itm1)
                        avtalsidnyckel = itm1.avtal.ID
                    End If
                Next

                If Not filtreraAvierColl3delad Is Nothing Then
                    listavier2.Add(filtreraAvierColl3delad)
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                Return Nothing
            End Try

            Try
                For Each MyAviBatch2 As Avibatch In listavier2

                    Dim sida3delad As New BGAvi3delad
                    Dim sida3delad3lev As New PGAvi3delad
                    Dim sida3delad3levOCR As New BGOCRAvi3delad
                    Dim sida3delad3OCRLev As New PGOCRAvi3delad
                    ' samtliga3lev collects a group's output: it is run first, and the pages of
                    ' the type-specific report are then appended after its own pages.
                    Dim samtliga3lev As New BGPGFörsätt
                    Dim myAvi3delad As avi
                    Dim avicoll1 As New AviColl

                    For Each myavi In MyAviBatch2.avier
                        Exit For
                    Next

                    AVIkatalog = CDate(myavi.from).Year & "\"
                    pdfKatalog = myavi.period & "\"

                    If Not Directory.Exists(Katalog & AVIkatalog & pdfKatalog) Then
                        Directory.CreateDirectory(Katalog & AVIkatalog & pdfKatalog)
                    End If

                    Counter = 1

                    pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myavi.nr & ".pdf"

                    Do While System.IO.File.Exists(pdfpath)
                        pdfpath = Katalog & AVIkatalog & pdfKatalog & "avi" & myavi.nr & "_" & Counter & ".pdf"
                        Counter += 1
                    Loop

                    For Each myavi In MyAviBatch2.avier
                        myavi.fil = pdfpath
                    Next

                    If myavi.avtal.Betsätt = "bg" Or myavi.avtal.Betsätt = "ag" Then

                        Dim mypdfexport2 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        ' The BGPGFörsätt report is run over the whole group before the
                        ' type-specific report, so its pages come first in the combined document.
                        samtliga3lev.progsetting = DalrorioMDI.progsetting
                        samtliga3lev.avibatchen = MyAviBatch2
                        samtliga3lev.Run()
                        sida3delad.avibatchen = MyAviBatch2
                        sida3delad.progsetting = DalrorioMDI.progsetting
                        sida3delad.Run()

                        Dim pdfrapp As Avisering.AVIReport
                        ' All pages of the type-specific report are appended, not only the first
                        ' page as in layouts 1 and 2.
                        For Each itm As GrapeCity.ActiveReports.Document.Section.Page In sida3delad.Document.Pages
                            samtliga3lev.Document.Pages.Add(itm)
                        Next

                        pdfrapp = New Avisering.AVIReport
                        pdfrapp.avi = samtliga3lev.Document
                        pdfrapp.bs = myavi.Betsätt
                        pdfrapp.fil = pdfpath
                        ' Hyresgäster(0) reads the contract's first tenant, so a contract with no
                        ' tenants throws here, and the Catch below discards the whole printout.
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost Then

                        Else

                        End If
                        sida3delad = Nothing
                        mypdfexport2 = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "pg" Then

                        Dim mypdfexport2 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        samtliga3lev.avibatchen = MyAviBatch2
                        samtliga3lev.progsetting = DalrorioMDI.progsetting
                        samtliga3lev.Run()

                        sida3delad3lev.avibatchen = MyAviBatch2
                        sida3delad3lev.progsetting = DalrorioMDI.progsetting
                        sida3delad3lev.Run()

                        Dim pdfrapp As Avisering.AVIReport
                        For Each itm As GrapeCity.ActiveReports.Document.Section.Page In sida3delad3lev.Document.Pages
                            samtliga3lev.Document.Pages.Add(itm)
                        Next

                        pdfrapp = New Avisering.AVIReport
                        pdfrapp.avi = samtliga3lev.Document
                        pdfrapp.fil = pdfpath
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost Then

                        Else

                        End If
                        sida3delad3lev = Nothing
                        mypdfexport2 = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "bgocr" Then
                        Dim mypdfexport2 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        samtliga3lev.avibatchen = MyAviBatch2
                        samtliga3lev.progsetting = DalrorioMDI.progsetting
                        samtliga3lev.Run()

                        sida3delad3levOCR.avibatchen = MyAviBatch2
                        sida3delad3levOCR.progsetting = DalrorioMDI.progsetting
                        ' As in layout 2, the OCR reports of this layout take the avimarg...3
                        ' settings.
                        sida3delad3levOCR.inst = DalrorioMDI.avimargbgocr3
                        sida3delad3levOCR.Run()

                        Dim pdfrapp As Avisering.AVIReport
                        For Each itm As GrapeCity.ActiveReports.Document.Section.Page In sida3delad3levOCR.Document.Pages
                            samtliga3lev.Document.Pages.Add(itm)
                        Next

                        pdfrapp = New Avisering.AVIReport
                        pdfrapp.avi = samtliga3lev.Document
                        pdfrapp.fil = pdfpath
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost Then

                        Else

                        End If

                        sida3delad3levOCR = Nothing
                        mypdfexport2 = Nothing
                        pdfrapp = Nothing

                    ElseIf myavi.avtal.Betsätt = "pgocr" Then
                        Dim mypdfexport2 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        samtliga3lev.avibatchen = MyAviBatch2
                        samtliga3lev.progsetting = DalrorioMDI.progsetting
                        samtliga3lev.Run()

                        sida3delad3OCRLev.avibatchen = MyAviBatch2
                        sida3delad3OCRLev.progsetting = DalrorioMDI.progsetting
                        sida3delad3OCRLev.inst = DalrorioMDI.avimargpgocr3
                        sida3delad3OCRLev.Run()

                        Dim pdfrapp As Avisering.AVIReport
                        For Each itm As GrapeCity.ActiveReports.Document.Section.Page In sida3delad3OCRLev.Document.Pages
                            samtliga3lev.Document.Pages.Add(itm)
                        Next

                        pdfrapp = New Avisering.AVIReport
                        pdfrapp.avi = samtliga3lev.Document
                        pdfrapp.fil = pdfpath

                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost Then

                        Else

                        End If

                        sida3delad3OCRLev = Nothing
                        mypdfexport2 = Nothing
                        pdfrapp = Nothing

                    End If

                    ' In layout 3 the skrivejutAG rule is applied once per group, after any of the
                    ' four branches, and it copies every page of the combined document into
                    ' avisida.
                    If myavi.Betsätt <> "ag" Or (myavi.Betsätt = "ag" And (Not DalrorioMDI.progsetting.skrivejutAG)) Then
                        For Each itm As GrapeCity.ActiveReports.Document.Section.Page In samtliga3lev.Document.Pages
                            avisida.Document.Pages.Add(itm)
                        Next
                    End If
                Next

                ' On success the combined pages of all groups are returned. On failure the Catch
                ' returns Nothing, resets the cursor and shows the error text.
                SkrivAvisering = avisida
            Catch ex As Exception
                SkrivAvisering = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & rubrikbreak & rubrikbreak & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try


        End If

        ' Every branch ends here. The result is the last value assigned to SkrivAvisering, or
        ' Nothing when it was never set.
        stop1 = Now

        Me.Cursor = Cursors.Default

    End Function

End Class
