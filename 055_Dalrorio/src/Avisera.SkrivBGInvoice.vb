' Renders the avis of the form's MyAviBatch as PDF files under an "Avier" folder below the
' database path, split into a folder for the year and one for the period, and then prints them,
' queues them for email or hands them to an XML export. Before rendering, avis whose avtal are
' linked in the Samaviserat table are merged: a host avi takes its partners' rows, and the
' partners are dropped from the working list. Aviseringsformat picks one of three layouts: one
' slip per avi, one three-part document per run of avis with the same avtal.ID, or that same
' document preceded by BGPGFörsätt pages. The form field myepostaviercoll is rebuilt on every
' call, and MyAviBatchBatch is rebuilt in the two grouped layouts. A final pass strips the merged
' rows out again and points each partner at its host's file.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section


Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the branch for the current Aviseringsformat runs to its end. An
    ''' exception while rendering gives False, and an Aviseringsformat outside the three handled
    ''' values leaves the function's default False. Exceptions inside the Try blocks are shown in
    ''' message boxes. The directory creation, the merge passes of the second and third layouts and
    ''' the final pass run outside any Try, so their exceptions reach the caller.
    ''' </summary>
    Function SkrivBGInvoiceAvisering() As Boolean

        Dim myTextExport As New GrapeCity.ActiveReports.Export.Xml.Section.TextExport
        Dim myBGOCRAvi As BGAvi
        Dim myPGOCRAvi As PGAvi2

        ' vbCrLf is kept in a variable so that the error messages below can put a blank line, two
        ' line breaks, between the heading text and the exception message.
        Dim myladdmeddelande As String = vbCrLf
        Dim myinstbgocr As bgaviocr
        Dim myinstpgocr As pgaviocr

        ' mypos is never run as a report. Its Document only collects the pages that should go to
        ' the printer, and it is printed once after all avis or groups are rendered.
        Dim mypos As New GrapeCity.ActiveReports.SectionReport
        Dim myföreningskonto As String = ""
        Dim myfilnamn As String
        Dim myvarning As String = ""
        Dim mysamling() As String = Nothing

        Dim myblankettDB As Long = 0
        Dim myår As String = ""

        ' The root is built by plain concatenation, so databaspath must already end with a
        ' backslash: "D:\db\" gives "D:\db\Avier\". It is created here if missing, before any year
        ' or period folder is made inside it.
        myföreningskonto = DalrorioMDI.progsetting.databaspath
        myföreningskonto &= "Avier\"
        If System.IO.Directory.Exists(myföreningskonto) = False Then
            System.IO.Directory.CreateDirectory(myföreningskonto)
        End If

        ' Rebuilt on every call. One Epostavier entry, holding the avi and its PDF path, is added
        ' for each rendered avi or group whose first Hyresgäster entry has Skickaavipåepost set.
        ' Those avis are not added to the print document.
        myepostaviercoll = New ArrayList


        Dim mymånad As String
        ' MySingleAviBatch is a separate collection over the avis of MyAviBatch. The merge passes
        ' can remove partners from it while MyAviBatch still lists every avi, and both the
        ' samaviseradmedavi marking and the final pass rely on that full list.
        Dim MySingleAviBatch As New Avisering.Avibatch
        MySingleAviBatch.avier = New Avisering.AviCollection
        For Each myavi As Avisering.avi In MyAviBatch.avier
            MySingleAviBatch.avier.Add(myavi)
        Next
        Dim myfrågan As String = ""
        ' Set True at the start of each pass and cleared whenever a pass changes a collection. The
        ' surrounding Do loops repeat until one full pass leaves it True.
        Dim ejkvarvarandesamavisering As Boolean
        Dim mySamavi As Avisering.avi
        Dim myordning As Integer
        Dim myrek As ADODB.Recordset
        AVIBGReportsList = New Avisering.AvireportColl
        AVIBGOCRReportsList = New Avisering.AvireportColl
        AVIPGReportsList = New Avisering.AvireportColl
        AVIPGOCRReportsList = New Avisering.AvireportColl

        Me.Cursor = Cursors.WaitCursor
        Dim mymott As String = Now.ToString
        Dim mytid As String = ""
        ' Each branch follows the same order. First comes the optional merge of Samaviserat
        ' partners, then rendering and PDF export per avi or per group, then either printing or
        ' XML export of the collected result.
        If Me.Aviseringsformat = dffuncs.Aviformat.sidamedettinbetalningskort Then
            Try

                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ' ProgressBar1 is reset before each phase, and its Maximum is set to the number of
                ' items that phase will step through.
                ProgressBar1.Maximum = MySingleAviBatch.avier.Count
                ProgressBar1.Visible = True

                ' Merging runs only when stegversion is above 1 or harsamavisering is set. The
                ' same condition guards the final unmerge pass, so without it every avi is
                ' rendered and kept exactly as loaded.
                If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then

                    Me.Label26.Text = "Kollar Samavisering:"
                    Label26.Refresh()
                    ' Each pass looks up, for every avi still in MySingleAviBatch, the Samaviserat
                    ' rows whose Avtals-ID1 equals its avtal.ID, and merges in the first partner
                    ' found. That partner is then removed from the collection being enumerated, so
                    ' the pass stops at once and the Do loop starts a fresh one. The loop ends
                    ' when a full pass merges nothing.
                    Do
                        ejkvarvarandesamavisering = True
                        For Each myavi As Avisering.avi In MySingleAviBatch.avier

                            ' avimall 1 is set on each avi visited here. The render loop sets it
                            ' again, so avis that skip merging also carry it.
                            myavi.avimall = 1
                            myordning = 1
                            mySamavi = Nothing
                            myfrågan = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & myavi.avtal.ID & ";"
                            myrek = New ADODB.Recordset
                            ' The recordset is only read and stepped through. Nothing is written
                            ' back, although a dynamic cursor and optimistic locking are
                            ' requested.
                            myrek.Open(myfrågan, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            Do While myrek.EOF = False
                                mySamavi = Nothing
                                For Each myavi2 As Avisering.avi In MySingleAviBatch.avier
                                    ' A partner qualifies only if its avi is still in
                                    ' MySingleAviBatch and has the same period as the host.
                                    ' Samaviserat rows pointing to an avtal.ID without such an avi
                                    ' are stepped over by MoveNext.
                                    If myavi2.avtal.ID = myrek.Fields("Avtals-ID2").Value And myavi.period = myavi2.period Then
                                        ' The partner's rows are appended to the host with ordning
                                        ' set to myordning, which starts at 1 for each host on
                                        ' each pass. The host's own rows keep their ordning.
                                        For Each myrad As Avisering.avirad In myavi2.avirader
                                            myrad.ordning = myordning
                                            myavi.avirader.Add(myrad)
                                        Next
                                        myordning = myordning + 1
                                        mySamavi = myavi2
                                        ' The marking is made in MyAviBatch, the full list, so the
                                        ' partner still knows its host after it has been removed
                                        ' from MySingleAviBatch.
                                        For Each myavi3 As Avisering.avi In MyAviBatch.avier
                                            If myavi3.id = myavi2.id Then
                                                myavi3.samaviseradmedavi = myavi
                                                Exit For
                                            End If
                                        Next

                                        Exit For
                                    End If
                                Next
                                ' The recordset is closed here because Exit For leaves the outer
                                ' For Each and skips the Close below. The enumeration of
                                ' MySingleAviBatch is left rather than continued over a collection
                                ' that has just changed.
                                If IsNothing(mySamavi) = False Then
                                    myavi.harsamaviseradavier = True
                                    MySingleAviBatch.avier.Remove(mySamavi)
                                    ejkvarvarandesamavisering = False
                                    myrek.Close()
                                    myrek = Nothing
                                    Exit For
                                End If

                                myrek.MoveNext()
                            Loop
                            myrek.Close()
                            myrek = Nothing
                        Next
                    Loop Until ejkvarvarandesamavisering = True



                    ' This Try only resets ProgressBar1 for the rendering loop. On failure it
                    ' returns False at once, which skips the final unmerge pass and the Label26
                    ' reset at the end of the function.
                    Me.Label26.Text = "Beräknar:"
                    Label26.Refresh()
                    Try
                        Dim myavigroupcounter As Long = 0
                        ProgressBar1.Value = 0
                        ProgressBar1.Minimum = 0
                        ProgressBar1.Maximum = MySingleAviBatch.avier.Count
                        ProgressBar1.Visible = True

                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                        ProgressBar1.Visible = False
                        Return False
                    End Try
                End If

                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = MySingleAviBatch.avier.Count
                ProgressBar1.Visible = True

                ' Produces one PDF per avi left in MySingleAviBatch. A host avi now carries its
                ' partners' rows, and partners removed by the merge get no file of their own here.
                For Each myxavi As Avisering.avi In MySingleAviBatch.avier
                    myxavi.avimall = 1
                    ProgressBar1.Value = ProgressBar1.Value + 1

                    ' The folder is the root plus the year of the avi's from value and its period,
                    ' each followed by a backslash. CDate throws on a from value it cannot
                    ' convert, and the outer Catch turns that into a False result.
                    myår = CDate(myxavi.from).Year & "\"
                    mymånad = myxavi.period & "\"

                    If System.IO.Directory.Exists(myföreningskonto & myår & mymånad) = False Then
                        System.IO.Directory.CreateDirectory(myföreningskonto & myår & mymånad)
                    End If
                    ' The branch is chosen from avtal.Betsätt. Any value other than bg, ag, bgocr,
                    ' pg and pgocr renders nothing, so that avi gets no file here, is not printed
                    ' and gets no email entry.
                    If myxavi.avtal.Betsätt = "bg" Or myxavi.avtal.Betsätt = "ag" Then
                        Dim myexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim mySingleRunDocument As New GrapeCity.ActiveReports.Document.SectionDocument
                        ' BGAvi receives the settings and the avi and is run to build its
                        ' Document. Only that Document is used afterwards.
                        myBGOCRAvi = New BGAvi
                        myBGOCRAvi.progsetting = DalrorioMDI.progsetting
                        myBGOCRAvi.avi = myxavi
                        myBGOCRAvi.Run()
                        mySingleRunDocument = New GrapeCity.ActiveReports.Document.SectionDocument
                        mySingleRunDocument.Pages.Add(myBGOCRAvi.Document.Pages.Item(0))
                        myblankettDB = 1

                        ' Existing files are never overwritten. With nr 7, if avi7.pdf exists the
                        ' loop tries avi7_1.pdf, then avi7_2.pdf, and so on, taking the first name
                        ' not on disk.
                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & ".pdf"
                        Do Until System.IO.File.Exists(myfilnamn) = False
                            myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & "_" & myblankettDB & ".pdf"
                            myblankettDB = myblankettDB + 1
                        Loop
                        ' The chosen path is stored on the avi, where the final pass copies it to
                        ' merged partners.
                        myxavi.fil = myfilnamn
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGOCRAvi.Document
                        MyAviReport.bs = myxavi.Betsätt
                        MyAviReport.fil = myfilnamn

                        ' Both arms export the whole rendered Document, all of its pages, to the
                        ' chosen file.
                        If myxavi.Betsätt = "ag" Then
                            myexport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                            myexport.Export(MyAviReport.avi, MyAviReport.fil)
                        Else
                            myexport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                            myexport.Export(MyAviReport.avi, MyAviReport.fil)
                        End If

                        ' Printing rules shared by every branch. If the first Hyresgäster entry
                        ' has Skickaavipåepost set, the avi goes to the email list instead of the
                        ' printer. Otherwise, an avi whose own Betsätt is ag is left out when the
                        ' Fastighet.Ägare object's skrivejutAG is -1. Every other avi adds page 0
                        ' of its Document to mypos, so only that first page is printed even if the
                        ' PDF holds more.
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myxavi.Betsätt = "ag" And myxavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else

                                mypos.Document.Pages.Add(myBGOCRAvi.Document.Pages.Item(0))
                            End If

                        End If
                        ' The email entry pairs the avi with the path of the PDF just written.
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myxavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If
                        ' References are released per avi, and a new renderer and exporter are
                        ' created for the next one.
                        myBGOCRAvi = Nothing
                        myexport = Nothing
                        MyAviReport = Nothing
                    ElseIf myxavi.avtal.Betsätt = "bgocr" Then
                        Dim myexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim mySingleRunDocument As New GrapeCity.ActiveReports.Document.SectionDocument
                        myinstbgocr = New bgaviocr
                        myinstbgocr.progsetting = DalrorioMDI.progsetting
                        myinstbgocr.inst = DalrorioMDI.avimargbgocr1

                        myinstbgocr.avi = myxavi
                        myinstbgocr.Run()


                        mySingleRunDocument = New GrapeCity.ActiveReports.Document.SectionDocument
                        mySingleRunDocument.Pages.Add(myinstbgocr.Document.Pages.Item(0))
                        myblankettDB = 1

                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & ".pdf"
                        Do Until System.IO.File.Exists(myfilnamn) = False
                            myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & "_" & myblankettDB & ".pdf"
                            myblankettDB = myblankettDB + 1

                        Loop
                        myxavi.fil = myfilnamn
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myinstbgocr.Document
                        MyAviReport.bs = myxavi.Betsätt
                        MyAviReport.fil = myfilnamn

                        myexport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myexport.Export(MyAviReport.avi, MyAviReport.fil)

                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myxavi.Betsätt = "ag" And myxavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else

                                mypos.Document.Pages.Add(myinstbgocr.Document.Pages.Item(0))
                            End If
                        End If
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myxavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If

                        myinstbgocr = Nothing
                        myexport = Nothing
                        MyAviReport = Nothing
                    ElseIf myxavi.avtal.Betsätt = "pg" Then
                        Dim myexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        myPGOCRAvi = New PGAvi2
                        myPGOCRAvi.progsetting = DalrorioMDI.progsetting
                        myPGOCRAvi.avi = myxavi

                        myPGOCRAvi.Run()


                        myblankettDB = 1

                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & ".pdf"
                        Do Until System.IO.File.Exists(myfilnamn) = False
                            myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & "_" & myblankettDB & ".pdf"
                            myblankettDB = myblankettDB + 1
                        Loop
                        myxavi.fil = myfilnamn
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myPGOCRAvi.Document
                        MyAviReport.fil = myfilnamn
                        myexport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myexport.Export(myPGOCRAvi.Document, myfilnamn)
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myxavi.Betsätt = "ag" And myxavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(myPGOCRAvi.Document.Pages.Item(0))
                            End If

                        End If
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myxavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If
                        myPGOCRAvi = Nothing
                        myexport = Nothing
                        MyAviReport = Nothing
                    ElseIf myxavi.avtal.Betsätt = "pgocr" Then

                        Dim myexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myinstpgocr = New pgaviocr
                        myinstpgocr.progsetting = DalrorioMDI.progsetting
                        myinstpgocr.inst = DalrorioMDI.avimargpgocr1

                        myinstpgocr.avi = myxavi
                        myinstpgocr.Run()


                        myblankettDB = 1

                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & ".pdf"
                        Do Until System.IO.File.Exists(myfilnamn) = False
                            myfilnamn = myföreningskonto & myår & mymånad & "avi" & myxavi.nr & "_" & myblankettDB & ".pdf"
                            myblankettDB = myblankettDB + 1
                        Loop
                        myxavi.fil = myfilnamn
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myinstpgocr.Document
                        MyAviReport.fil = myfilnamn
                        myexport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myexport.Export(myinstpgocr.Document, myfilnamn)
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myxavi.Betsätt = "ag" And myxavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(myinstpgocr.Document.Pages.Item(0))
                            End If

                        End If
                        If myxavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myxavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If

                        myinstpgocr = Nothing
                        myexport = Nothing
                        MyAviReport = Nothing
                    End If

                Next

                ' Printing happens once for all collected pages and only when kreboxml is off. A
                ' printing error is reported but does not change the True result.
                If mypos.Document.Pages.Count > 0 And DalrorioMDI.progsetting.kreboxml = False Then
                    Try
                        GrapeCity.ActiveReports.PrintExtension.Print(mypos.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")

                    End Try

                End If
                ' With kreboxml on, nothing is printed, although the PDFs above are still written.
                ' SkapaKreboXMLfil receives MySingleAviBatch, the merged list from which partners
                ' have been removed.
                If DalrorioMDI.progsetting.kreboxml = True Then
                    Dim myxmlexport As New Avisering.Class1
                    myxmlexport.SkapaKreboXMLfil(MySingleAviBatch)
                End If

                mypos = Nothing
                SkrivBGInvoiceAvisering = True
            Catch ex As Exception
                SkrivBGInvoiceAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & myladdmeddelande & myladdmeddelande & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try

        ElseIf Me.Aviseringsformat = dffuncs.Aviformat.sidamed3inbetalningskort Then
            ' myavtalsid holds the avtal.ID of the group being built. The value 0 means no group
            ' is open yet.
            Dim myavtalsid As Long = 0
            Dim myavi As Avisering.avi
            ' Same merge passes as the first layout, with avimall 2. They run outside any Try, so
            ' a database error here propagates to the caller.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then

                Me.Label26.Text = "Kollar Samavisering:"
                Label26.Refresh()
                Do
                    ejkvarvarandesamavisering = True
                    For Each myavi In MySingleAviBatch.avier

                        myavi.avimall = 2
                        myordning = 1
                        mySamavi = Nothing

                        myfrågan = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & myavi.avtal.ID & ";"
                        myrek = New ADODB.Recordset
                        myrek.Open(myfrågan, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        Do While myrek.EOF = False
                            mySamavi = Nothing
                            For Each myavi2 As Avisering.avi In MySingleAviBatch.avier
                                If myavi2.avtal.ID = myrek.Fields("Avtals-ID2").Value And myavi.period = myavi2.period Then
                                    For Each myrad As Avisering.avirad In myavi2.avirader
                                        myrad.ordning = myordning
                                        myavi.avirader.Add(myrad)
                                    Next
                                    myordning = myordning + 1
                                    mySamavi = myavi2
                                    For Each myavi3 As Avisering.avi In MyAviBatch.avier
                                        If myavi3.id = myavi2.id Then
                                            myavi3.samaviseradmedavi = myavi
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                            If IsNothing(mySamavi) = False Then

                                myavi.harsamaviseradavier = True
                                MySingleAviBatch.avier.Remove(mySamavi)
                                ejkvarvarandesamavisering = False
                                myrek.Close()
                                myrek = Nothing
                                Exit For
                            End If
                            myrek.MoveNext()
                        Loop
                        myrek.Close()
                        myrek = Nothing
                    Next
                Loop Until ejkvarvarandesamavisering = True
            End If




            Me.Label26.Text = "Beräknar:"
            Label26.Refresh()

            ' Grouping walks MySingleAviBatch in order. An avi joins the open group while its
            ' avtal.ID equals myavtalsid, and a change of ID closes that group into
            ' MyAviBatchBatch and opens a new one. Only adjacent avis are joined: IDs 5, 5, 8, 5
            ' give the groups [5, 5], [8], [5]. An empty batch leaves myAvibatchbatchOcr as
            ' Nothing, so no group is added.
            Dim myAvibatchbatchOcr As Avisering.Avibatch
            Dim myAvibatchen As Avisering.Avibatch
            MyAviBatchBatch = New ArrayList

            Try


                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = MySingleAviBatch.avier.Count
                ProgressBar1.Visible = True

                For Each myavi In MySingleAviBatch.avier
                    myavi.avimall = 2
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    ' This arm closes the previous group. The myavtalsid <> 0 test keeps the first
                    ' avi from adding a Nothing group.
                    If myavi.avtal.ID <> myavtalsid And myavtalsid <> 0 Then
                        MyAviBatchBatch.Add(myAvibatchbatchOcr)
                        myAvibatchbatchOcr = New Avisering.Avibatch
                        myAvibatchbatchOcr.avier = New Avisering.AviCollection
                        myAvibatchbatchOcr.avier.Add(myavi)
                        myavtalsid = myavi.avtal.ID
                    Else
                        If myavtalsid = 0 Then

                            myAvibatchbatchOcr = New Avisering.Avibatch
                            myAvibatchbatchOcr.avier = New Avisering.AviCollection
                        End If
                        myAvibatchbatchOcr.avier.Add(myavi)
                        myavtalsid = myavi.avtal.ID
                    End If
                Next
                ' The last open group is never closed inside the loop, so it is added here.
                If Not IsNothing(myAvibatchbatchOcr) Then
                    MyAviBatchBatch.Add(myAvibatchbatchOcr)
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")

                ProgressBar1.Visible = False
                Return False
            End Try

            Try
                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ' Progress now counts groups rather than avis.
                ProgressBar1.Maximum = MyAviBatchBatch.Count
                ProgressBar1.Visible = True

                ' Produces one PDF per group. The renderer receives the whole group as avibatchen,
                ' and every avi of the group gets the same file path.
                For Each myAvibatchbatchOcr In MyAviBatchBatch
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    Dim myBGAvi3 As New BGAvi3delad
                    Dim myPGAvi3 As New PGAvi3delad

                    Dim mybgocrExportbatch As New BGOCRAvi3delad
                    Dim mypgExportbatch As New PGOCRAvi3delad
                    Dim myBGPGExportbatch As New BGPGFörsätt
                    Dim myförstaavi As Avisering.avi

                    Dim myavigruvensipluren As New Avisering.AviColl

                    ' The loop exits at once, leaving myavi on the group's first avi. That avi's
                    ' from, period and nr name the folder and the file.
                    For Each myavi In myAvibatchbatchOcr.avier
                        Exit For
                    Next
                    myår = CDate(myavi.from).Year & "\"
                    mymånad = myavi.period & "\"
                    If System.IO.Directory.Exists(myföreningskonto & myår & mymånad) = False Then
                        System.IO.Directory.CreateDirectory(myföreningskonto & myår & mymånad)
                    End If

                    myblankettDB = 1
                    myfilnamn = myföreningskonto & myår & mymånad & "avi" & myavi.nr & ".pdf"
                    Do Until System.IO.File.Exists(myfilnamn) = False
                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myavi.nr & "_" & myblankettDB & ".pdf"
                        myblankettDB = myblankettDB + 1
                    Loop
                    ' When this loop ends, myavi is left on the group's last avi. That avi, not
                    ' the first, decides the branch, the print rule and the email entry below.
                    For Each myavi In myAvibatchbatchOcr.avier
                        myavi.fil = myfilnamn
                    Next

                    ' BGAvi3delad renders the whole group into one Document. The bgocr, pgocr and
                    ' pg arms follow the same steps with BGOCRAvi3delad, PGOCRAvi3delad and
                    ' PGAvi3delad, and the two OCR renderers also get the avimargbgocr3 or
                    ' avimargpgocr3 field as inst.
                    If myavi.avtal.Betsätt = "bg" Or myavi.avtal.Betsätt = "ag" Then

                        Dim myBGOCRExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myBGAvi3.avibatchen = myAvibatchbatchOcr
                        myBGAvi3.progsetting = DalrorioMDI.progsetting
                        myBGAvi3.Run()

                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGAvi3.Document
                        MyAviReport.fil = myfilnamn
                        MyAviReport.bs = myavi.Betsätt
                        myBGOCRExport.Export(myBGAvi3.Document, myfilnamn)
                        ' Same print rules as the first layout, applied once per group. Only page
                        ' 0 of the group's Document goes to mypos, while the PDF holds every page.
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myavi.Betsätt = "ag" And myavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(myBGAvi3.Document.Pages.Item(0))
                            End If

                        End If
                        ' One email entry per group, holding the avi selected above and the
                        ' group's shared file.
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If

                        myBGAvi3 = Nothing
                        myBGOCRExport = Nothing
                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "bgocr" Then
                        Dim myBGOCRExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        mybgocrExportbatch.progsetting = DalrorioMDI.progsetting
                        mybgocrExportbatch.avibatchen = myAvibatchbatchOcr
                        mybgocrExportbatch.inst = DalrorioMDI.avimargbgocr3

                        mybgocrExportbatch.Run()

                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = mybgocrExportbatch.Document
                        MyAviReport.fil = myfilnamn
                        myBGOCRExport.Export(mybgocrExportbatch.Document, myfilnamn)
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myavi.Betsätt = "ag" And myavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(mybgocrExportbatch.Document.Pages.Item(0))
                            End If

                        End If
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If
                        mybgocrExportbatch = Nothing
                        myBGOCRExport = Nothing
                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "pgocr" Then
                        Dim mypgExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        mypgExportbatch.avibatchen = myAvibatchbatchOcr
                        mypgExportbatch.progsetting = DalrorioMDI.progsetting
                        mypgExportbatch.inst = DalrorioMDI.avimargpgocr3

                        mypgExportbatch.Run()


                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = mypgExportbatch.Document
                        MyAviReport.fil = myfilnamn
                        mypgExport.Export(mypgExportbatch.Document, myfilnamn)
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myavi.Betsätt = "ag" And myavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(mypgExportbatch.Document.Pages.Item(0))
                            End If

                        End If
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If

                        mypgExportbatch = Nothing
                        mypgExport = Nothing
                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "pg" Then
                        Dim mypgExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myPGAvi3.avibatchen = myAvibatchbatchOcr
                        myPGAvi3.progsetting = DalrorioMDI.progsetting
                        myPGAvi3.Run()


                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myPGAvi3.Document
                        MyAviReport.fil = myfilnamn
                        mypgExport.Export(myPGAvi3.Document, myfilnamn)
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                        Else
                            If myavi.Betsätt = "ag" And myavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                            Else
                                mypos.Document.Pages.Add(myPGAvi3.Document.Pages.Item(0))
                            End If

                        End If
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        End If
                        myPGAvi3 = Nothing
                        mypgExport = Nothing
                        MyAviReport = Nothing
                    End If
                Next

                ' As in the first layout, printing runs once after all groups, only when kreboxml
                ' is off, and a print failure does not change the result.
                If mypos.Document.Pages.Count > 0 And DalrorioMDI.progsetting.kreboxml = False Then
                    Try
                        GrapeCity.ActiveReports.PrintExtension.Print(mypos.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")

                    End Try
                End If


                ' The XML export again receives MySingleAviBatch rather than the groups, with
                ' partners already removed by the merge.
                If DalrorioMDI.progsetting.kreboxml = True Then
                    Dim myxmlexport As New Avisering.Class1
                    myxmlexport.SkapaKreboXMLfil(MySingleAviBatch)
                End If


                mypos = Nothing
                SkrivBGInvoiceAvisering = True
            Catch ex As Exception
                SkrivBGInvoiceAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & myladdmeddelande & myladdmeddelande & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        ElseIf Me.Aviseringsformat = dffuncs.Aviformat.sidamed3inbetalningskortplusförsättsblad Then

            ' mycolleg collects all partners found for one host within one pass, so that they can
            ' be removed together after the recordset has been read.
            Dim myavtalsid As Long = 0
            Dim mycolleg As Avisering.AviCollection = Nothing
            Dim myavi As Avisering.avi

            ' Unlike the other layouts, this merge absorbs every matching partner of a host in one
            ' pass, with avimall 3. myordning rises per partner: with partners B and C, B's rows
            ' get ordning 1 and C's rows get ordning 2. This merge also runs outside any Try.
            If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then

                Me.Label26.Text = "Kollar Samavisering:"
                Label26.Refresh()
                Do
                    ejkvarvarandesamavisering = True
                    For Each myavi In MySingleAviBatch.avier

                        myavi.avimall = 3
                        myordning = 1
                        mySamavi = Nothing

                        ' Reset per host, so a non-empty mycolleg after the recordset loop means
                        ' this host absorbed partners in this pass.
                        mycolleg = New Avisering.AviCollection


                        myfrågan = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & myavi.avtal.ID & ";"
                        myrek = New ADODB.Recordset
                        myrek.Open(myfrågan, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        Do While myrek.EOF = False
                            mySamavi = Nothing
                            For Each myavi2 As Avisering.avi In MySingleAviBatch.avier
                                If myavi2.avtal.ID = myrek.Fields("Avtals-ID2").Value And myavi.period = myavi2.period Then
                                    For Each myrad As Avisering.avirad In myavi2.avirader
                                        myrad.ordning = myordning
                                        myavi.avirader.Add(myrad)
                                    Next
                                    myordning = myordning + 1
                                    mySamavi = myavi2
                                    For Each myavi3 As Avisering.avi In MyAviBatch.avier
                                        If myavi3.id = myavi2.id Then
                                            myavi3.samaviseradmedavi = myavi
                                            Exit For
                                        End If
                                    Next
                                    ' The recordset loop is not left here. Later Samaviserat rows
                                    ' for the same host are still checked, while the partners
                                    ' found so far stay in MySingleAviBatch.
                                    mycolleg.Add(mySamavi)
                                    Exit For
                                End If
                            Next
                            If IsNothing(mySamavi) = False Then

                                myavi.harsamaviseradavier = True
                                ejkvarvarandesamavisering = False
                            End If
                            myrek.MoveNext()
                        Loop
                        myrek.Close()
                        myrek = Nothing
                        ' Partners are removed only after the recordset is closed, and the For
                        ' Each is then left because MySingleAviBatch has changed.
                        ' ejkvarvarandesamavisering is already False, so another pass follows.
                        If mycolleg.Count > 0 Then
                            For Each myavi2 As Avisering.avi In mycolleg
                                MySingleAviBatch.avier.Remove(myavi2)
                            Next
                            Exit For
                        End If


                    Next
                Loop Until ejkvarvarandesamavisering = True
            End If




            Me.Label26.Text = "Beräknar:"
            Label26.Refresh()
            MyAviBatchBatch = New ArrayList

            ' Groups are formed exactly as in the three-part layout: adjacent avis with the same
            ' avtal.ID, with 0 in myavtalsid meaning no group is open.
            Dim myAvibatchGrupp As Avisering.Avibatch

            Try


                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = MySingleAviBatch.avier.Count
                ProgressBar1.Visible = True


                For Each myavi In MySingleAviBatch.avier
                    myavi.avimall = 3
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    If myavi.avtal.ID <> myavtalsid And myavtalsid <> 0 Then
                        MyAviBatchBatch.Add(myAvibatchGrupp)
                        myAvibatchGrupp = New Avisering.Avibatch
                        myAvibatchGrupp.avier = New Avisering.AviCollection
                        myAvibatchGrupp.avier.Add(myavi)
                        myavtalsid = myavi.avtal.ID
                    Else
                        If myavtalsid = 0 Then

                            myAvibatchGrupp = New Avisering.Avibatch
                            myAvibatchGrupp.avier = New Avisering.AviCollection
                        End If
                        myAvibatchGrupp.avier.Add(myavi)
                        myavtalsid = myavi.avtal.ID
                    End If
                Next
                If Not IsNothing(myAvibatchGrupp) Then
                    MyAviBatchBatch.Add(myAvibatchGrupp)
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när avierna skulle sorteras")
                ProgressBar1.Visible = False
                Return False
            End Try


            Try

                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = MyAviBatchBatch.Count
                ProgressBar1.Visible = True

                ' Each group gets one PDF in which the BGPGFörsätt pages come first and the
                ' rendered slip pages are appended after them.
                For Each myAvibatchGrupp In MyAviBatchBatch
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    Dim mybgocrExportbatch As New BGAvi3delad
                    Dim mypgExportbatch As New PGAvi3delad
                    Dim mybgocrExportbatchOcr As New BGOCRAvi3delad
                    Dim mypgExportbatchOcr As New PGOCRAvi3delad
                    Dim myBGPGExportbatch As New BGPGFörsätt
                    Dim myförstaavi As Avisering.avi

                    Dim myavigruvensipluren As New Avisering.AviColl

                    ' Item(0) is the group's first avi. A group is never empty, since each one is
                    ' created together with the avi that opens it.
                    myavi = myAvibatchGrupp.avier.Item(0)

                    myår = CDate(myavi.from).Year & "\"
                    mymånad = myavi.period & "\"
                    If System.IO.Directory.Exists(myföreningskonto & myår & mymånad) = False Then
                        System.IO.Directory.CreateDirectory(myföreningskonto & myår & mymånad)
                    End If

                    myblankettDB = 1
                    myfilnamn = myföreningskonto & myår & mymånad & "avi" & myavi.nr & ".pdf"
                    Do Until System.IO.File.Exists(myfilnamn) = False
                        myfilnamn = myföreningskonto & myår & mymånad & "avi" & myavi.nr & "_" & myblankettDB & ".pdf"
                        myblankettDB = myblankettDB + 1
                    Loop
                    ' Here too myavi ends on the group's last avi, which then picks the branch and
                    ' the email entry.
                    For Each myavi In myAvibatchGrupp.avier
                        myavi.fil = myfilnamn
                    Next

                    ' BGPGFörsätt is run on the group before the slip renderer, because its
                    ' Document is the one the slip pages are added to and the one that is
                    ' exported.
                    If myavi.avtal.Betsätt = "bg" Or myavi.avtal.Betsätt = "ag" Then
                        Dim mybgocrExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        myBGPGExportbatch.progsetting = DalrorioMDI.progsetting
                        myBGPGExportbatch.avibatchen = myAvibatchGrupp
                        myBGPGExportbatch.Run()

                        mybgocrExportbatch.avibatchen = myAvibatchGrupp
                        mybgocrExportbatch.progsetting = DalrorioMDI.progsetting
                        mybgocrExportbatch.Run()


                        ' The slip pages are added to myBGPGExportbatch's Document, so its page
                        ' count becomes the sum of both. That combined Document is both the
                        ' exported PDF and the source of printed pages.
                        For Each mypage As Document.Section.Page In mybgocrExportbatch.Document.Pages
                            myBGPGExportbatch.Document.Pages.Add(mypage)
                        Next

                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGPGExportbatch.Document
                        MyAviReport.bs = myavi.Betsätt
                        MyAviReport.fil = myfilnamn
                        mybgocrExport.Export(myBGPGExportbatch.Document, myfilnamn)



                        ' The email entry is made per group inside each arm. The print decision
                        ' comes once after the branch.
                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        Else

                        End If

                        mybgocrExportbatch = Nothing

                        mybgocrExport = Nothing

                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "pg" Then
                        Dim mypgExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        myBGPGExportbatch.avibatchen = myAvibatchGrupp
                        myBGPGExportbatch.progsetting = DalrorioMDI.progsetting
                        myBGPGExportbatch.Run()


                        mypgExportbatch.avibatchen = myAvibatchGrupp
                        mypgExportbatch.progsetting = DalrorioMDI.progsetting
                        mypgExportbatch.Run()

                        For Each mypage As Document.Section.Page In mypgExportbatch.Document.Pages
                            myBGPGExportbatch.Document.Pages.Add(mypage)
                        Next
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGPGExportbatch.Document
                        MyAviReport.fil = myfilnamn
                        mypgExport.Export(myBGPGExportbatch.Document, myfilnamn)

                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        Else

                        End If

                        mypgExportbatch = Nothing
                        mypgExport = Nothing
                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "bgocr" Then
                        Dim mybgocrExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        myBGPGExportbatch.avibatchen = myAvibatchGrupp
                        myBGPGExportbatch.progsetting = DalrorioMDI.progsetting
                        myBGPGExportbatch.Run()


                        mybgocrExportbatchOcr.avibatchen = myAvibatchGrupp
                        mybgocrExportbatchOcr.progsetting = DalrorioMDI.progsetting
                        mybgocrExportbatchOcr.inst = DalrorioMDI.avimargbgocr3
                        mybgocrExportbatchOcr.Run()

                        For Each mypage As Document.Section.Page In mybgocrExportbatchOcr.Document.Pages
                            myBGPGExportbatch.Document.Pages.Add(mypage)
                        Next
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGPGExportbatch.Document
                        MyAviReport.fil = myfilnamn
                        mybgocrExport.Export(myBGPGExportbatch.Document, myfilnamn)

                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        Else
                        End If
                        mybgocrExportbatchOcr = Nothing
                        mybgocrExport = Nothing
                        MyAviReport = Nothing
                    ElseIf myavi.avtal.Betsätt = "pgocr" Then
                        Dim mypgExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        myBGPGExportbatch.avibatchen = myAvibatchGrupp
                        myBGPGExportbatch.progsetting = DalrorioMDI.progsetting
                        myBGPGExportbatch.Run()


                        mypgExportbatchOcr.avibatchen = myAvibatchGrupp
                        mypgExportbatchOcr.progsetting = DalrorioMDI.progsetting
                        mypgExportbatchOcr.inst = DalrorioMDI.avimargpgocr3
                        mypgExportbatchOcr.Run()


                        For Each mypage As Document.Section.Page In mypgExportbatchOcr.Document.Pages
                            myBGPGExportbatch.Document.Pages.Add(mypage)
                        Next
                        Dim MyAviReport As New Avisering.AVIReport
                        MyAviReport.avi = myBGPGExportbatch.Document
                        MyAviReport.fil = myfilnamn
                        mypgExport.Export(myBGPGExportbatch.Document, myfilnamn)


                        If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then
                            Dim myavi2 As New Avisering.Epostavier
                            myavi2.avi = myavi
                            myavi2.fil = myfilnamn
                            myepostaviercoll.Add(myavi2)
                        Else

                        End If
                        mypgExportbatchOcr = Nothing
                        mypgExport = Nothing
                        MyAviReport = Nothing
                    End If


                    ' Printing differs from the other layouts: every page of the combined Document
                    ' is added to mypos, not just page 0, so both the BGPGFörsätt pages and all
                    ' slip pages are printed. The Skickaavipåepost and skrivejutAG rules still
                    ' apply.
                    If myavi.avtal.Hyresgäster(0).Skickaavipåepost = True Then

                    Else
                        If myavi.Betsätt = "ag" And myavi.avtal.Hyresobjekt.Fastighet.Ägare.skrivejutAG = -1 Then

                        Else
                            For Each mypage As Document.Section.Page In myBGPGExportbatch.Document.Pages
                                mypos.Document.Pages.Add(mypage)
                            Next
                        End If
                    End If

                Next

                ' Printing runs once for all groups when kreboxml is off. Print failures are
                ' reported without changing the result.
                If mypos.Document.Pages.Count > 0 And DalrorioMDI.progsetting.kreboxml = False Then
                    Try
                        GrapeCity.ActiveReports.PrintExtension.Print(mypos.Document, True, True)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel vid utskrift")

                    End Try
                End If


                ' The XML export uses the merged MySingleAviBatch, as in the other layouts.
                If DalrorioMDI.progsetting.kreboxml = True Then
                    Dim myxmlexport As New Avisering.Class1
                    myxmlexport.SkapaKreboXMLfil(MySingleAviBatch)
                End If


                mypos = Nothing
                SkrivBGInvoiceAvisering = True
            Catch ex As Exception
                SkrivBGInvoiceAvisering = False
                Me.Cursor = Cursors.Default
                MsgBox("Aviseringen kunde inte skrivas ut beroende på följande fel:" & myladdmeddelande & myladdmeddelande & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        End If


        ' Undoes the merge on MyAviBatch. A row whose aviid differs from its avi's id came from a
        ' partner: it is removed, and the partner whose id equals that aviid gets the host's fil,
        ' because its rows were rendered into the host's PDF. Each removal leaves the For Each and
        ' rescans that avi. Example: host id 10 holds rows with aviid 10, 10, 11. The first scan
        ' drops the 11 row and sets avi 11's fil to the host's path; the second scan finds nothing
        ' and moves on.
        If DalrorioMDI.progsetting.stegversion > 1 Or DalrorioMDI.progsetting.harsamavisering = True Then
            For Each myavi As Avisering.avi In MyAviBatch.avier
                Do
                    ejkvarvarandesamavisering = True
                    For Each myrad As Avisering.avirad In myavi.avirader
                        If myrad.aviid <> myavi.id Then
                            myavi.avirader.Remove(myrad)
                            ejkvarvarandesamavisering = False
                            For Each myavi2 As Avisering.avi In MyAviBatch.avier
                                If myavi2.id = myrad.aviid Then
                                    myavi2.fil = myavi.fil
                                End If
                            Next
                            Exit For
                        End If
                    Next

                Loop Until ejkvarvarandesamavisering = True
            Next
        End If
        mytid = CStr(Now)
        ' The UI reset runs on every path that reaches the end, including after a caught rendering
        ' error, but not after the early Return False of a grouping failure.
        Me.Cursor = Cursors.Default
        ProgressBar1.Visible = False
        Label26.Text = ""
        Label26.Visible = False
        Label26.Refresh()

    End Function

End Class
