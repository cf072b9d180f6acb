' Turns the current batch of rent notices into PDF files under the database folder. It then prints
' the notices that are not sent by email, or, when the kreboxml setting is on, passes the batch to
' an XML export instead of printing. The work runs on a copy of MyAviBatch.avier: when
' co-notification is enabled, rows from notices of linked agreements with the same period and from
' are merged into one host notice, and the absorbed notices are dropped from the copy.
' Aviseringsformat picks the layout: one notice per PDF, or runs of consecutive notices on the
' same agreement rendered as one three-part report, optionally behind a cover sheet. Email
' candidates go into myepostaviercoll, batches into MyAviBatchBatch, and each notice's fil gets
' its PDF path. At the end the merged rows are stripped from the original notices again, and
' absorbed notices are pointed at their host's file.
Imports Avisering
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Export.Xml.Section
Imports System.IO
Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the chosen layout finished and False when a sorting or output step threw;
    ''' in both failure cases a message box shows the error. If Aviseringsformat matches none of the
    ''' three layouts, nothing is written and the result stays False, the default of the Boolean
    ''' return value.
    ''' </summary>
    Function SkrivAvisering() As Boolean
        Dim enr As New GrapeCity.ActiveReports.Export.Xml.Section.TextExport
        Dim Obj As BGAvi
        Dim Obj3 As PGAvi2
        ' A CR LF pair; the error messages below use it twice to put a blank line between the text
        ' and the exception message.
        Dim txt As String = Chr(13) & Chr(10)
        ' ObjS collects the pages to be printed from every branch of every layout, so the user
        ' gets one print job after all files have been written.
        Dim ObjS As New SectionReport
        Dim Txt2 As String = ""
        Dim pdffile As String
        Dim email As Epostavier
        Dim bgocr As bgaviocr
        Dim pgocr As pgaviocr
        Dim minpath As String = ""
        Dim avifilstr As String
        Dim txt11 As String = ""
        Dim ChPath As String() = Nothing
        Dim Cntr As Long = 0
        Dim ettavi As avi
        Dim rs As ADODB.Recordset
        Dim mycoll As Collection
        Dim tempbatch As AviBatch

        ' Root folder for all notice PDFs. Each file is placed two levels below it, as Avier\<year
        ' of from>\<period>\avi<nr>.pdf.
        Txt2 = DalrorioMDI.progsetting.databaspath & "Avier\"
        If Not Directory.Exists(Txt2) Then 'Skapa krebospecificerad undermapp om den inte finns
            Directory.CreateDirectory(Txt2)
        End If

        ' Replaced on every call, so the email list only holds notices from this run; each entry
        ' pairs a notice with the path of its PDF.
        myepostaviercoll = New ArrayList 'Alla avier med epostkrav samlas i denna.

        ' Working list for this run. Notices removed from mytarr.avier during co-notification are
        ' still listed in MyAviBatch.avier, and the clean-up at the end relies on that.
        Dim mytarr As New AviBatch
        mytarr.avier = New AviCollection

        For Each ti As avi In MyAviBatch.avier
            mytarr.avier.Add(ti)
        Next
        Dim avikoll As String = ""

        ' These four lists are replaced with empty ones on each call; nothing in this function
        ' adds to them.
        AVIBGReportsList = New AvireportColl
        AVIBGOCRReportsList = New AvireportColl
        AVIPGReportsList = New AvireportColl
        AVIPGOCRReportsList = New AvireportColl


        ' The wait cursor stays until the end of the function or until one of the Catch blocks
        ' restores it.
        Me.Cursor = Cursors.WaitCursor

        Dim Time1 As String
        Time1 = System.DateTime.Now.ToString
        Dim time2 As String = ""

        ' Layout 1: every notice gets its own report and its own PDF, and only the first page of
        ' each report is queued for printing.
        If Aviseringsformat = dffuncs.Aviformat.sidamedettinbetalningskort Then
            Try
                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                Me.ProgressBar1.Maximum = mytarr.avier.Count
                Me.ProgressBar1.Visible = True
                ' Co-notification merge. Every notice not yet absorbed absorbs the notices of its
                ' linked agreements that have the same period and from. Their rows are appended to
                ' the host, with ordning numbered from 1 across all absorbed notices: one notice
                ' with two rows and then one with three rows give 1,2 and 3,4,5. The host's own
                ' rows keep their ordning.
                If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering Then
                    Label26.Text = "Kollar Samavisering:"
                    Label26.Refresh()
                    For Each t1 As avi In mytarr.avier
                        t1.avimall = 1
                        ' A from that already contains the backslash mark means this notice was
                        ' absorbed by an earlier host, so it must not act as a host itself.
                        If t1.from.IndexOf("\") = -1 Then

                            Dim samaviord As Integer = 1
                            ' A notice whose agreement has no linked agreements, or an empty list
                            ' of them, keeps its rows unchanged. Linked agreements without
                            ' aviserings_avier are skipped.
                            If Not t1.avtal.samaviseradeavtal Is Nothing Then
                                If t1.avtal.samaviseradeavtal.Count > 0 Then
                                    For Each t2 As cl_skapa.avtal In t1.avtal.samaviseradeavtal
                                        If Not t2.aviserings_avier Is Nothing Then
                                            For Each t3 As avi In t2.aviserings_avier
                                                If Not t1.id = t3.id Then 'id på avierna är inte lika
                                                    ' Period and from are compared as strings, so the
                                                    ' same date written in two different ways does not
                                                    ' match, and those notices are not merged.
                                                    If t3.period = t1.period And t3.from = t1.from Then
                                                        For Each t4 As avirad In t3.avirader
                                                            Try
                                                                t4.ordning = samaviord
                                                                t1.avirader.Add(t4)
                                                                samaviord += 1
                                                            Catch ex As Exception
                                                                ' When a row fails to be added, the counter stays
                                                                ' where it was. The next row therefore reuses the
                                                                ' number, and the sequence has no gap.
                                                                samaviord = samaviord
                                                            End Try
                                                        Next
                                                        ' t3 comes from the linked agreement's own list, so
                                                        ' the matching entry in the working list is found by
                                                        ' id. Its samaviseradmedavi is set to the host.
                                                        For Each t6 As avi In mytarr.avier
                                                            If t6.id = t3.id Then
                                                                t6.samaviseradmedavi = t1
                                                                Exit For
                                                            End If
                                                        Next
                                                        t1.harsamaviseradavier = True
                                                        ' Marks t3 as absorbed. The mark on period is what
                                                        ' the removal loop below looks for. The mark on from
                                                        ' makes the host test above skip this notice, and it
                                                        ' stops the notice matching a later host, because a
                                                        ' marked from never equals an unmarked one. So each
                                                        ' notice is absorbed at most once.
                                                        t3.period = t3.period & "\"
                                                        t3.from = t3.from & "\"
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    Dim myaviradkoll As New aviradColl
                    Dim myradfinns As Boolean = False
                    ' Rows that came from notices listed in nollaavier are dropped again, matched
                    ' by id. Rows whose aviid is the host's own id are always kept. Example: host
                    ' 10 holding rows from notices 10, 11 and 12, with 12 in nollaavier, keeps
                    ' only the rows from 10 and 11.
                    If nollaavier.Count > 0 Then
                        For Each t1 As avi In mytarr.avier
                            myaviradkoll = New aviradColl
                            Try
                                For Each t2 As avirad In t1.avirader
                                    myradfinns = False
                                    If Not t2.aviid = t1.id Then
                                        For Each t3 As avi In nollaavier
                                            If t3.id = t2.aviid Then
                                                myradfinns = True
                                                Exit For
                                            End If
                                        Next
                                        If Not myradfinns Then
                                            myaviradkoll.Add(t2)
                                        End If
                                    Else
                                        myaviradkoll.Add(t2)
                                    End If
                                Next
                                ' The filtered collection is assigned only after the whole scan.
                                ' If anything throws, this notice keeps its unfiltered rows, the
                                ' empty Catch hides the error, and the next notice is processed.
                                t1.avirader = myaviradkoll
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                    Dim her As Boolean
                    ' Removes one marked notice per pass and restarts the scan, because the
                    ' collection changes while it is being enumerated. With n marked notices this
                    ' takes n+1 passes. The backslash is cut off before removal, so the shared
                    ' object keeps its original period and from. A period that was empty becomes
                    ' "\" with the mark at index 0, and that notice is removed as well.
                    Do
                        her = True

                        For Each t1 As avi In mytarr.avier
                            If t1.period.IndexOf("\") >= 0 Then
                                t1.period = t1.period.Substring(0, t1.period.Length - 1)
                                t1.from = t1.from.Substring(0, t1.from.Length - 1)

                                mytarr.avier.Remove(t1)
                                her = False
                                Exit For
                            End If
                        Next
                    Loop Until her = True
                    Label26.Text = "Beräknar:"
                    Label26.Refresh()
                    Dim Counter As Long = 0
                    ' A failure here ends the function at once with False. The row clean-up and
                    ' the label reset at the end are skipped.
                    Try

                        Me.ProgressBar1.Value = 0
                        Me.ProgressBar1.Minimum = 0
                        Me.ProgressBar1.Maximum = mytarr.avier.Count
                        Me.ProgressBar1.Visible = True

                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                        Me.ProgressBar1.Visible = False
                        SkrivAvisering = False
                        Exit Function
                    End Try
                End If

                ' The maximum is taken again here so that it matches the list after absorbed
                ' notices were removed; this setup runs whether or not co-notification is enabled.
                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                Me.ProgressBar1.Maximum = mytarr.avier.Count
                Me.ProgressBar1.Visible = True

                For Each ti As avi In mytarr.avier
                    ti.avimall = 1
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                    Me.ProgressBar1.Refresh()
                    ' from is converted with CDate, so it must be a date string the current
                    ' culture can parse. Otherwise the outer Catch ends the layout with False:
                    ' PDFs already exported for earlier notices stay on disk, and nothing is
                    ' printed, because printing only happens after the loop.
                    minpath = CDate(ti.from).Year & "\"
                    avifilstr = ti.period & "\"
                    If Not Directory.Exists(Txt2 & minpath & avifilstr) Then 'Skapa krebospecificerad undermapp om den inte finns
                        Directory.CreateDirectory(Txt2 & minpath & avifilstr)
                    End If

                    ' The report type is chosen from the agreement's Betsätt. Any value other than
                    ' bg, ag, bgocr, pg or pgocr gets no report, no file, no fil value and no
                    ' print or email entry.
                    If ti.avtal.Betsätt = "bg" Or ti.avtal.Betsätt = "ag" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim doc As New GrapeCity.ActiveReports.Document.SectionDocument

                        Obj = New BGAvi
                        Obj.progsetting = DalrorioMDI.progsetting
                        Obj.avi = ti
                        ' Run builds Document from the avi and progsetting assigned just before,
                        ' so both must be set before it is called.
                        Obj.Run()

                        doc = New GrapeCity.ActiveReports.Document.SectionDocument
                        doc.Pages.Add(Obj.Document.Pages(0))
                        ' The name is avi<nr>.pdf, or the first free avi<nr>_<n>.pdf counting from
                        ' 1, so an earlier file is never overwritten. If avi123.pdf and
                        ' avi123_1.pdf exist, the loop tries _1, then _2, and stops at
                        ' avi123_2.pdf.
                        Cntr = 1
                        pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & ".pdf"
                        While File.Exists(pdffile)
                            pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & "_" & Cntr & ".pdf"
                            Cntr = Cntr + 1
                        End While
                        ' fil records the notice's PDF path. The clean-up at the end copies it to
                        ' any notices absorbed into this one.
                        ti.fil = pdffile

                        Dim avire As New AVIReport
                        avire.avi = Obj.Document
                        avire.bs = ti.Betsätt
                        avire.fil = pdffile
                        If ti.Betsätt = "ag" Then
                            crxport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                            crxport.Export(avire.avi, avire.fil)
                        Else
                            crxport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                            crxport.Export(avire.avi, avire.fil)
                        End If


                        ' Print rule used in every branch. A notice is left out of the print run
                        ' when the first tenant of its agreement has Skickaavipåepost set, when it
                        ' is an ag notice and the owner has skrivejutAG set, or when
                        ' betalamedefaktura is set and the owner's bgcinvoice_skrivut is not. The
                        ' ag test reads the notice's own Betsätt, not the agreement's one that
                        ' chose the branch.
                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost

                        ElseIf ti.Betsätt = "ag" And ti.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf ti.avtal.betalamedefaktura And Not ti.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(Obj.Document.Pages(0)) 'Ska aviana skickas via epost?


                        End If
                        ' This is the same flag that kept the notice out of printing above, so a
                        ' notice is either queued for email or eligible for printing, never both.
                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = ti
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If

                        Obj = Nothing
                        crxport = Nothing
                        avire = Nothing

                    ElseIf ti.avtal.Betsätt = "bgocr" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim doc As New GrapeCity.ActiveReports.Document.SectionDocument

                        bgocr = New bgaviocr
                        bgocr.progsetting = DalrorioMDI.progsetting
                        ' inst is taken from avimargbgocr1 on the main window; the three-part
                        ' layouts use avimargbgocr3 instead.
                        bgocr.inst = DalrorioMDI.avimargbgocr1
                        bgocr.avi = ti
                        bgocr.Run()
                        doc = New GrapeCity.ActiveReports.Document.SectionDocument
                        doc.Pages.Add(bgocr.Document.Pages(0))
                        Cntr = 1
                        pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & ".pdf"
                        While File.Exists(pdffile)
                            pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & "_" & Cntr & ".pdf"
                            Cntr = Cntr + 1
                        End While
                        ti.fil = pdffile

                        Dim avire As New AVIReport
                        avire.avi = bgocr.Document
                        avire.bs = ti.Betsätt
                        avire.fil = pdffile
                        crxport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        crxport.Export(avire.avi, avire.fil)

                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost

                        ElseIf ti.Betsätt = "ag" And ti.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf ti.avtal.betalamedefaktura And Not ti.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(bgocr.Document.Pages(0)) 'Ska aviana skickas via epost?

                        End If
                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = ti
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If

                        bgocr = Nothing
                        crxport = Nothing
                        avire = Nothing

                    ElseIf ti.avtal.Betsätt = "pg" Then
                        Dim crxport1 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Obj3 = New PGAvi2
                        Obj3.progsetting = DalrorioMDI.progsetting
                        Obj3.avi = ti
                        Obj3.Run()

                        Cntr = 1
                        pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & ".pdf"
                        While File.Exists(pdffile)
                            pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & "_" & Cntr & ".pdf"
                            Cntr = Cntr + 1
                        End While
                        ti.fil = pdffile
                        Dim avire As New AVIReport
                        avire.avi = Obj3.Document
                        avire.fil = pdffile
                        crxport1 = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        ' The whole PG report goes to the file, while only its first page may be
                        ' queued for printing below.
                        crxport1.Export(Obj3.Document, pdffile)

                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost

                        ElseIf ti.Betsätt = "ag" And ti.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf ti.avtal.betalamedefaktura And Not ti.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(Obj3.Document.Pages(0)) 'Ska aviana skickas via epost?

                        End If
                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = ti
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        Obj3 = Nothing
                        crxport1 = Nothing
                        avire = Nothing


                    ElseIf ti.avtal.Betsätt = "pgocr" Then
                        Dim crxport1 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        pgocr = New pgaviocr
                        pgocr.progsetting = DalrorioMDI.progsetting
                        ' Like the bgocr branch, the one-slip layout takes its inst from the
                        ' avimargpgocr1 setting.
                        pgocr.inst = DalrorioMDI.avimargpgocr1
                        pgocr.avi = ti
                        pgocr.Run()
                        Cntr = 1
                        pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & ".pdf"
                        While File.Exists(pdffile)
                            pdffile = Txt2 & minpath & avifilstr & "avi" & ti.nr & "_" & Cntr & ".pdf"
                            Cntr = Cntr + 1
                        End While
                        ti.fil = pdffile
                        Dim avire As New AVIReport
                        avire.avi = pgocr.Document
                        avire.fil = pdffile
                        crxport1 = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        crxport1.Export(pgocr.Document, pdffile)

                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost

                        ElseIf ti.Betsätt = "ag" And ti.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf ti.avtal.betalamedefaktura And Not ti.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(pgocr.Document.Pages(0)) 'Ska aviana skickas via epost?

                        End If
                        If ti.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = ti
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        pgocr = Nothing
                        crxport1 = Nothing
                        avire = Nothing
                    End If
                Next
                ' Printing is skipped when kreboxml is on, even if pages were queued; the PDFs are
                ' written either way. A print error only shows a message, and the function still
                ' returns True.
                If ObjS.Document.Pages.Count > 0 And Not DalrorioMDI.progsetting.kreboxml Then
                    Try
                        Call GrapeCity.ActiveReports.PrintExtension.Print(ObjS.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")
                    End Try
                End If
                ' The XML export gets the working list, with absorbed notices already removed from
                ' it.
                If DalrorioMDI.progsetting.kreboxml Then
                    Dim myexport As New Class1
                    myexport.SkapaBriveniaXMLfil(mytarr)
                End If
                ObjS = Nothing
                SkrivAvisering = True
            Catch ex As Exception
                ' Any error in this layout ends here with False. Unlike the sorting failure, the
                ' function then goes on to the row clean-up at the end. Files already written and
                ' email entries already added are kept.
                SkrivAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & txt & txt & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        ElseIf Aviseringsformat = dffuncs.Aviformat.sidamed3inbetalningskort Then



            ' avityplast holds the agreement ID of the batch being filled; 0 means no batch is
            ' open yet.
            Dim avityplast As Long = 0

            ' Same merge as in layout 1, except that row copying has no inner Try and the whole
            ' block sits outside any Try. An exception here leaves the function uncaught, with the
            ' wait cursor still set.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering Then
                Label26.Text = "Kollar Samavisering:"
                Label26.Refresh()
                For Each t1 As avi In mytarr.avier
                    t1.avimall = 1
                    If t1.from.IndexOf("\") = -1 Then

                        Dim samaviord As Integer = 1
                        If Not t1.avtal.samaviseradeavtal Is Nothing Then
                            If t1.avtal.samaviseradeavtal.Count > 0 Then


                                For Each t2 As cl_skapa.avtal In t1.avtal.samaviseradeavtal
                                    If Not t2.aviserings_avier Is Nothing Then
                                        For Each t3 As avi In t2.aviserings_avier
                                            If Not t1.id = t3.id Then 'id på avierna är inte lika
                                                If t3.period = t1.period And t3.from = t1.from Then
                                                    For Each t4 As avirad In t3.avirader
                                                        t4.ordning = samaviord
                                                        t1.avirader.Add(t4)
                                                        samaviord += 1
                                                    Next
                                                    For Each t6 As avi In mytarr.avier
                                                        If t6.id = t3.id Then
                                                            t6.samaviseradmedavi = t1
                                                            Exit For
                                                        End If
                                                    Next
                                                    t1.harsamaviseradavier = True
                                                    ' Same mark as in layout 1; the removal loop below
                                                    ' strips it and drops the notice from mytarr.
                                                    t3.period = t3.period & "\"
                                                    t3.from = t3.from & "\"
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
                Dim myaviradkoll As New aviradColl
                Dim myradfinns As Boolean = False
                ' Same nollaavier filter as in layout 1; an exception leaves that notice's rows
                ' unfiltered and is swallowed.
                If nollaavier.Count > 0 Then
                    For Each t1 As avi In mytarr.avier
                        myaviradkoll = New aviradColl
                        Try
                            For Each t2 As avirad In t1.avirader
                                myradfinns = False
                                If Not t2.aviid = t1.id Then
                                    For Each t3 As avi In nollaavier
                                        If t3.id = t2.aviid Then
                                            myradfinns = True
                                            Exit For
                                        End If
                                    Next
                                    If Not myradfinns Then
                                        myaviradkoll.Add(t2)
                                    End If
                                Else
                                    myaviradkoll.Add(t2)
                                End If
                            Next

                            t1.avirader = myaviradkoll
                        Catch ex As Exception

                        End Try
                    Next


                End If
                Dim her As Boolean
                ' Works the same way as the removal loop in layout 1.
                Do
                    her = True

                    For Each t1 As avi In mytarr.avier
                        If t1.period.IndexOf("\") >= 0 Then
                            t1.period = t1.period.Substring(0, t1.period.Length - 1)
                            t1.from = t1.from.Substring(0, t1.from.Length - 1)

                            mytarr.avier.Remove(t1)
                            her = False
                            Exit For
                        End If
                    Next
                Loop Until her = True
            End If

            Label26.Text = "Beräknar:"
            Label26.Refresh()
            ' Rebuilt on every call; it holds the batches in the order of the working list.
            MyAviBatchBatch = New ArrayList
            Dim tempavib As Avibatch


            Try
                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                Me.ProgressBar1.Maximum = mytarr.avier.Count
                Me.ProgressBar1.Visible = True


                For Each ti As avi In mytarr.avier
                    ' Overwrites the 1 set during the merge, so every notice that reaches output
                    ' carries this layout's number.
                    ti.avimall = 2
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1

                    ' Only adjacent notices share a batch. Agreement IDs 5,5,7,5 give three
                    ' batches: [5,5], [7] and [5]. A change of ID closes the open batch and starts
                    ' a new one with the current notice.
                    If Not ti.avtal.ID = avityplast And avityplast <> 0 Then
                        MyAviBatchBatch.Add(tempavib)
                        tempavib = New Avibatch
                        tempavib.avier = New AviCollection

                        tempavib.avier.Add(ti)
                        avityplast = ti.avtal.ID
                    Else
                        If avityplast = 0 Then
                            tempavib = New Avibatch
                            tempavib.avier = New AviCollection
                        End If
                        tempavib.avier.Add(ti)
                        avityplast = ti.avtal.ID
                    End If
                Next
                ' tempavib is Nothing only when the working list is empty. In that case no batch
                ' is added, nothing is written or printed, and the result is True.
                If Not tempavib Is Nothing Then
                    MyAviBatchBatch.Add(tempavib)
                End If

            Catch ex As Exception
                ' Exits at once, so the row clean-up and the label reset at the end are skipped.
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                Me.ProgressBar1.Visible = False
                SkrivAvisering = False
                Exit Function
            End Try


            Try

                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                ' From here on the progress bar counts batches rather than notices.
                Me.ProgressBar1.Maximum = MyAviBatchBatch.Count
                Me.ProgressBar1.Visible = True
                For Each ti As Avibatch In MyAviBatchBatch
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                    ' Each batch gets fresh report instances; each branch sets the instance it
                    ' used to Nothing afterwards.
                    Dim Obj2 As New BGAvi3delad
                    Dim Obj4 As New PGAvi3delad

                    Dim bgocr2 As New BGOCRAvi3delad
                    Dim pgocr2 As New PGOCRAvi3delad
                    Dim BGPGFörsatt As New BGPGFörsätt
                    Dim aviz As New AviColl
                    Dim t12 As avi

                    ' Takes the first notice of the batch. Every batch is created together with
                    ' its first notice, so t12 is never Nothing here.
                    For Each t12 In ti.avier
                        Exit For
                    Next


                    ' Folder and file name come from the first notice, so the batch PDF is named
                    ' after that notice's nr and placed under its year and period.
                    minpath = CDate(t12.from).Year & "\"
                    avifilstr = t12.period & "\"
                    If Not Directory.Exists(Txt2 & minpath & avifilstr) Then 'Skapa krebospecificerad undermapp om den inte finns
                        Directory.CreateDirectory(Txt2 & minpath & avifilstr)
                    End If


                    Cntr = 1

                    pdffile = Txt2 & minpath & avifilstr & "avi" & t12.nr & ".pdf"
                    While File.Exists(pdffile)
                        pdffile = Txt2 & minpath & avifilstr & "avi" & t12.nr & "_" & Cntr & ".pdf"
                        Cntr = Cntr + 1
                    End While
                    ' Every notice in the batch gets the same PDF path, even when no branch below
                    ' matches and no file is written. The loop reuses t12, so afterwards t12 is
                    ' the batch's last notice; the payment-method branch, the print test and the
                    ' email entry below all read that notice.
                    For Each t12 In ti.avier
                        t12.fil = pdffile
                    Next


                    If t12.avtal.Betsätt = "bg" Or t12.avtal.Betsätt = "ag" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        Obj2.avibatchen = ti
                        Obj2.progsetting = DalrorioMDI.progsetting
                        Obj2.Run()

                        Dim avire As New AVIReport
                        avire.avi = Obj2.Document
                        avire.fil = pdffile
                        avire.bs = t12.Betsätt
                        ' All pages of the batch report go into one PDF, but only the first page
                        ' is queued for printing below.
                        crxport.Export(Obj2.Document, pdffile)

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                        ElseIf t12.Betsätt = "ag" And t12.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then

                        ElseIf t12.avtal.betalamedefaktura And Not t12.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then

                        Else
                            ObjS.Document.Pages.Add(Obj2.Document.Pages(0))

                        End If
                        ' One email entry per batch, holding the batch's last notice and the
                        ' shared PDF path.
                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        Obj2 = Nothing
                        crxport = Nothing
                        avire = Nothing

                    ElseIf t12.avtal.Betsätt = "bgocr" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        bgocr2.progsetting = DalrorioMDI.progsetting
                        bgocr2.avibatchen = ti
                        ' The three-part layouts take inst from avimargbgocr3, not from the
                        ' one-slip setting.
                        bgocr2.inst = DalrorioMDI.avimargbgocr3
                        bgocr2.Run()

                        Dim avire As New AVIReport
                        avire.avi = bgocr2.Document
                        avire.fil = pdffile
                        crxport.Export(bgocr2.Document, pdffile)

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost

                        ElseIf t12.Betsätt = "ag" And t12.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf t12.avtal.betalamedefaktura And Not t12.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(bgocr2.Document.Pages(0)) 'Ska aviana skickas via epost?

                        End If
                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        bgocr2 = Nothing
                        crxport = Nothing
                        avire = Nothing
                    ElseIf t12.avtal.Betsätt = "pgocr" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        pgocr2.avibatchen = ti
                        pgocr2.progsetting = DalrorioMDI.progsetting
                        ' As in the bgocr branch, the three-part PG OCR report uses the
                        ' avimargpgocr3 setting.
                        pgocr2.inst = DalrorioMDI.avimargpgocr3
                        pgocr2.Run()

                        Dim avire As New AVIReport
                        avire.avi = pgocr2.Document
                        avire.fil = pdffile
                        crxport.Export(pgocr2.Document, pdffile)

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                        ElseIf t12.Betsätt = "ag" And t12.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then

                        ElseIf t12.avtal.betalamedefaktura And Not t12.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then

                        Else
                            ObjS.Document.Pages.Add(pgocr2.Document.Pages(0)) 'Ska aviana skickas via epost?

                        End If
                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        pgocr2 = Nothing
                        crxport = Nothing
                        avire = Nothing
                    ElseIf t12.avtal.Betsätt = "pg" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Obj4.avibatchen = ti
                        Obj4.progsetting = DalrorioMDI.progsetting
                        Obj4.Run()

                        Dim avire As New AVIReport
                        avire.avi = Obj4.Document
                        avire.fil = pdffile
                        crxport.Export(Obj4.Document, pdffile)

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                        ElseIf t12.Betsätt = "ag" And t12.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf t12.avtal.betalamedefaktura And Not t12.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            ObjS.Document.Pages.Add(Obj4.Document.Pages(0)) 'Ska aviana skickas via epost?
                        End If
                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        End If
                        Obj4 = Nothing
                        crxport = Nothing
                        avire = Nothing
                    End If
                Next

                ' Same rule as in layout 1: no printing under kreboxml, and a print error still
                ' leaves the result True.
                If ObjS.Document.Pages.Count > 0 And Not DalrorioMDI.progsetting.kreboxml Then
                    Try
                        Call GrapeCity.ActiveReports.PrintExtension.Print(ObjS.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")
                    End Try
                End If

                If DalrorioMDI.progsetting.kreboxml Then
                    Dim myexport As New Class1
                    myexport.SkapaBriveniaXMLfil(mytarr)
                End If
                ObjS = Nothing
                SkrivAvisering = True
            Catch ex As Exception
                ' As in layout 1, the function continues to the clean-up after this error; files
                ' already written are kept.
                SkrivAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & txt & txt & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        ElseIf Aviseringsformat = dffuncs.Aviformat.sidamed3inbetalningskortplusförsättsblad Then
            ' Layout 3 groups notices exactly as layout 2 does; only the rendering differs.
            Dim avityplast As Long = 0
            Dim avitypplast2 As AviCollection = Nothing
            ' Same merge as in the other layouts, and, as in layout 2, it is outside any Try.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering Then

                Label26.Text = "Kollar Samavisering:"
                Label26.Refresh()
                For Each t1 As avi In mytarr.avier
                    t1.avimall = 1
                    If t1.from.IndexOf("\") = -1 Then

                        Dim samaviord As Integer = 1
                        If Not t1.avtal.samaviseradeavtal Is Nothing Then
                            If t1.avtal.samaviseradeavtal.Count > 0 Then
                                For Each t2 As cl_skapa.avtal In t1.avtal.samaviseradeavtal
                                    If Not t2.aviserings_avier Is Nothing Then
                                        For Each t3 As avi In t2.aviserings_avier
                                            If Not t1.id = t3.id Then 'id på avierna är inte lika
                                                If t3.period = t1.period And t3.from = t1.from Then
                                                    For Each t4 As avirad In t3.avirader
                                                        t4.ordning = samaviord
                                                        t1.avirader.Add(t4)
                                                        samaviord += 1
                                                    Next
                                                    For Each t6 As avi In mytarr.avier
                                                        If t6.id = t3.id Then
                                                            t6.samaviseradmedavi = t1
                                                            Exit For
                                                        End If
                                                    Next
                                                    t1.harsamaviseradavier = True
                                                    t3.period = t3.period & "\"
                                                    t3.from = t3.from & "\"
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
                Dim myaviradkoll As New aviradColl
                Dim myradfinns As Boolean = False
                If nollaavier.Count > 0 Then
                    For Each t1 As avi In mytarr.avier
                        myaviradkoll = New aviradColl
                        Try
                            For Each t2 As avirad In t1.avirader
                                myradfinns = False
                                If Not t2.aviid = t1.id Then
                                    For Each t3 As avi In nollaavier
                                        If t3.id = t2.aviid Then
                                            myradfinns = True
                                            Exit For
                                        End If
                                    Next
                                    If Not myradfinns Then
                                        myaviradkoll.Add(t2)
                                    End If
                                Else
                                    myaviradkoll.Add(t2)
                                End If
                            Next
                            t1.avirader = myaviradkoll
                        Catch ex As Exception

                        End Try
                    Next


                End If
                Dim her As Boolean
                Do
                    her = True

                    For Each t1 As avi In mytarr.avier
                        If t1.period.IndexOf("\") >= 0 Then
                            t1.period = t1.period.Substring(0, t1.period.Length - 1)
                            t1.from = t1.from.Substring(0, t1.from.Length - 1)

                            mytarr.avier.Remove(t1)
                            her = False
                            Exit For
                        End If
                    Next
                Loop Until her = True
            End If
            Label26.Text = "Beräknar:"
            Label26.Refresh()
            MyAviBatchBatch = New ArrayList
            Dim tempavib As Avibatch


            Try
                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                Me.ProgressBar1.Maximum = mytarr.avier.Count
                Me.ProgressBar1.Visible = True

                For Each ti As avi In mytarr.avier
                    ' Marks every notice that reaches output with this layout's number, replacing
                    ' the 1 set during the merge.
                    ti.avimall = 3
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1

                    ' Same grouping of adjacent notices by agreement ID as in layout 2.
                    If Not ti.avtal.ID = avityplast And avityplast <> 0 Then
                        MyAviBatchBatch.Add(tempavib)
                        tempavib = New Avibatch
                        tempavib.avier = New AviCollection

                        tempavib.avier.Add(ti)
                        avityplast = ti.avtal.ID
                    Else
                        If avityplast = 0 Then
                            tempavib = New Avibatch
                            tempavib.avier = New AviCollection
                        End If
                        tempavib.avier.Add(ti)
                        avityplast = ti.avtal.ID
                    End If
                Next
                If Not tempavib Is Nothing Then
                    MyAviBatchBatch.Add(tempavib)
                End If


            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                Me.ProgressBar1.Visible = False
                SkrivAvisering = False
                Exit Function
            End Try

            Try

                Me.ProgressBar1.Value = 0
                Me.ProgressBar1.Minimum = 0
                Me.ProgressBar1.Maximum = MyAviBatchBatch.Count
                Me.ProgressBar1.Visible = True
                For Each ti As Avibatch In MyAviBatchBatch
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                    Dim Obj2 As New BGAvi3delad
                    Dim Obj4 As New PGAvi3delad

                    Dim bgocr2 As New BGOCRAvi3delad
                    Dim pgocr2 As New PGOCRAvi3delad
                    Dim BGPGFörsatt As New BGPGFörsätt
                    Dim aviz As New AviColl
                    Dim t12 As avi

                    For Each t12 In ti.avier
                        Exit For
                    Next

                    minpath = CDate(t12.from).Year & "\"
                    avifilstr = t12.period & "\"
                    If Not Directory.Exists(Txt2 & minpath & avifilstr) Then 'Skapa krebospecificerad undermapp om den inte finns
                        Directory.CreateDirectory(Txt2 & minpath & avifilstr)
                    End If


                    Cntr = 1

                    pdffile = Txt2 & minpath & avifilstr & "avi" & t12.nr & ".pdf"
                    While File.Exists(pdffile)
                        pdffile = Txt2 & minpath & avifilstr & "avi" & t12.nr & "_" & Cntr & ".pdf"
                        Cntr = Cntr + 1
                    End While

                    For Each t12 In ti.avier
                        t12.fil = pdffile
                    Next


                    ' The cover sheet runs first, and the payment report's pages are appended to
                    ' its Document. The PDF and the print queue therefore get the cover pages
                    ' first, then the slips.
                    If t12.avtal.Betsätt = "bg" Or t12.avtal.Betsätt = "ag" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        BGPGFörsatt.progsetting = DalrorioMDI.progsetting
                        BGPGFörsatt.avibatchen = ti
                        BGPGFörsatt.Run()

                        Obj2.avibatchen = ti
                        Obj2.progsetting = DalrorioMDI.progsetting
                        Obj2.Run()

                        ' Pages are moved onto the cover sheet's document one by one, in the order
                        ' the payment report produced them.
                        For Each t23 As GrapeCity.ActiveReports.Document.Section.Page In Obj2.Document.Pages
                            BGPGFörsatt.Document.Pages.Add(t23)
                        Next


                        '**insertstart
                        Dim avire As New AVIReport
                        avire.avi = BGPGFörsatt.Document
                        avire.bs = t12.Betsätt
                        avire.fil = pdffile
                        ' One PDF per batch: cover sheet followed by the three-part slips.
                        crxport.Export(BGPGFörsatt.Document, pdffile)
                        '**insertend

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            ' Email entries are added inside each branch, but the print decision
                            ' for this layout is made once after the branch.
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        Else
                        End If

                        Obj2 = Nothing
                        crxport = Nothing
                        avire = Nothing

                    ElseIf t12.avtal.Betsätt = "bgocr" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        BGPGFörsatt.avibatchen = ti
                        BGPGFörsatt.progsetting = DalrorioMDI.progsetting
                        BGPGFörsatt.Run()

                        bgocr2.avibatchen = ti
                        bgocr2.progsetting = DalrorioMDI.progsetting
                        bgocr2.inst = DalrorioMDI.avimargbgocr3
                        bgocr2.Run()

                        For Each t23 As GrapeCity.ActiveReports.Document.Section.Page In bgocr2.Document.Pages
                            BGPGFörsatt.Document.Pages.Add(t23)
                        Next


                        '**insertstart
                        Dim avire As New AVIReport
                        avire.avi = BGPGFörsatt.Document
                        avire.fil = pdffile
                        crxport.Export(BGPGFörsatt.Document, pdffile)
                        '**insertend
                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        Else
                        End If

                        bgocr2 = Nothing
                        crxport = Nothing
                        avire = Nothing

                    ElseIf t12.avtal.Betsätt = "pgocr" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        BGPGFörsatt.avibatchen = ti
                        BGPGFörsatt.progsetting = DalrorioMDI.progsetting
                        BGPGFörsatt.Run()

                        pgocr2.avibatchen = ti
                        pgocr2.progsetting = DalrorioMDI.progsetting
                        pgocr2.inst = DalrorioMDI.avimargpgocr3
                        pgocr2.Run()

                        For Each t23 As GrapeCity.ActiveReports.Document.Section.Page In pgocr2.Document.Pages
                            BGPGFörsatt.Document.Pages.Add(t23)
                        Next


                        '**insertstart
                        Dim avire As New AVIReport
                        avire.avi = BGPGFörsatt.Document
                        avire.fil = pdffile
                        crxport.Export(BGPGFörsatt.Document, pdffile)
                        '**insertend

                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        Else
                        End If

                        pgocr2 = Nothing
                        crxport = Nothing
                        avire = Nothing
                    ElseIf t12.avtal.Betsätt = "pg" Then
                        Dim crxport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        BGPGFörsatt.avibatchen = ti
                        BGPGFörsatt.progsetting = DalrorioMDI.progsetting
                        BGPGFörsatt.Run()

                        Obj4.avibatchen = ti
                        Obj4.progsetting = DalrorioMDI.progsetting
                        Obj4.Run()

                        For Each t23 As GrapeCity.ActiveReports.Document.Section.Page In Obj4.Document.Pages
                            BGPGFörsatt.Document.Pages.Add(t23)
                        Next


                        Dim avire As New AVIReport
                        avire.avi = BGPGFörsatt.Document
                        avire.fil = pdffile
                        crxport.Export(BGPGFörsatt.Document, pdffile)


                        If t12.avtal.Hyresgäster(0).Skickaavipåepost Then 'Skicka avierna med epost
                            email = New Epostavier
                            email.avi = t12
                            email.fil = pdffile
                            myepostaviercoll.Add(email)
                        Else
                        End If

                        Obj4 = Nothing
                        crxport = Nothing
                        avire = Nothing


                    End If
                    ' Uses the same skip rules as the other layouts: the first tenant's email
                    ' flag, ag with skrivejutAG, or betalamedefaktura without bgcinvoice_skrivut.
                    ' Unlike the other layouts, every page of the combined document is queued, not
                    ' just the first.
                    If t12.avtal.Hyresgäster(0).Skickaavipåepost Then
                    Else
                        If t12.Betsätt = "ag" And t12.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = True Then
                        ElseIf t12.avtal.betalamedefaktura And Not t12.avtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivut Then
                        Else
                            For Each t1111 As GrapeCity.ActiveReports.Document.Section.Page In BGPGFörsatt.Document.Pages
                                ObjS.Document.Pages.Add(t1111)
                            Next

                        End If
                    End If
                Next
                ' Printing happens once for all batches, and only when kreboxml is off.
                If ObjS.Document.Pages.Count > 0 And Not DalrorioMDI.progsetting.kreboxml Then
                    Try
                        Call GrapeCity.ActiveReports.PrintExtension.Print(ObjS.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")
                    End Try
                End If
                ' The XML export receives the working list, not the batches.
                If DalrorioMDI.progsetting.kreboxml Then
                    Dim myexport As New Class1
                    myexport.SkapaBriveniaXMLfil(mytarr)
                End If
                ObjS = Nothing
                SkrivAvisering = True
            Catch ex As Exception
                ' The error is reported, and the function still goes on to the clean-up below.
                SkrivAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & txt & txt & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try


        End If

        ' Undoes the merge on the original list, which still holds the notices removed from
        ' mytarr. Each row whose aviid differs from its notice's id was copied in and is removed:
        ' one per pass, restarting the scan after each removal. Notice 10 carrying rows from 11
        ' ends with only its own rows.
        If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering Then
            For Each at1 As avi In MyAviBatch.avier
                Dim her3 As Boolean
                Do
                    her3 = True

                    For Each at2 As avirad In at1.avirader
                        If Not at2.aviid = at1.id Then
                            at1.avirader.Remove(at2)
                            her3 = False
                            ' The notice whose rows were copied gets the host's fil, so it points
                            ' at the PDF it was printed in. In the example, notice 11's fil
                            ' becomes notice 10's file.
                            For Each at3 As avi In MyAviBatch.avier
                                If at3.id = at2.aviid Then
                                    at3.fil = at1.fil
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Loop Until her3 = True
            Next
        End If

        time2 = CStr(Now)


        ' Cursor, progress bar and status label are reset on every path that reaches this point,
        ' including the output failures above.
        Me.Cursor = Cursors.Default
        Me.ProgressBar1.Visible = False
        Label26.Text = ""
        Label26.Visible = False
        Label26.Refresh()
    End Function

End Class
