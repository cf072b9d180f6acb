' Builds the applicant-and-wishes report behind the IRapportData interface. When the program
' settings enable the interest portal it fills an Excel sheet that the user saves; otherwise it
' builds an ActiveReports section report. The host first calls GetRapportSelektering, which
' creates and caches a selection control. It then calls GetRapport, which passes that control's
' category, area and type collections into Print_Sökande. Conn, progsettings, Avtcol and version
' are shared state set through properties and handed on to the rpt_sokande report. PrintRapport
' serves scheduled runs: it reads a stored query by ID, runs it, delivers the result by e-mail,
' printer or portal upload, and moves the schedule's next date forward.
Imports Rapporter.RapportData
Imports GrapeCity.ActiveReports

Public Class ApplicantReport
    Implements IRapportData
    ''' <summary>
    ''' Set from GetRapport's showmess; when False, an error while binding the report's data source
    ''' is not shown in a message box.
    ''' </summary>
    Dim visamess As Boolean = True
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created once by GetRapportSelektering and reused; GetRapport reads its katcoll, omrcoll and
    ''' typcoll, so it must exist before a report can be produced.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    ''' <summary>
    ''' mysteg, mytf and mybrf hold the values set through stegversion, tf and brf, whose getters
    ''' return constants rather than these fields.
    ''' </summary>
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean

    ''' <summary>
    ''' Returns a run section report on the normal path. It returns Nothing for the Excel export,
    ''' for auto-report capture, on an empty result and on any error, which is shown in a message
    ''' box rather than thrown. On the normal path a Nothing katcoll selects every applicant.
    ''' </summary>
    Public Function Print_Sökande(ByVal katcoll As cl_skapa.KategoriCollection, ByVal omrcoll As cl_skapa.områdescoll, ByVal typcoll As cl_skapa.TypCollection, ByVal avtcoll As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim kat As cl_skapa.Kategori = Nothing
        Dim rpt As New rpt_sokande
        Dim crlf As String = vbNewLine
        Dim omr As cl_skapa.område
        Dim typ As cl_skapa.Typ
        Dim ds As New DataSet
        Dim aravgift As New ArrayList
        ' Declared outside the Try so the Catch can quit and release Excel if anything fails after
        ' it has been started.
        Dim excelapp As Microsoft.Office.Interop.Excel.Application = Nothing
        Try
            Dim katstr As String = "("
            ' The interest-portal setting picks the output: an Excel sheet built cell by cell
            ' here, or else a data-bound ActiveReports report.
            If progsettings.intresseportal Then
                'Intresseportalen - generera Excel-fil
                Dim MyApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass()
                excelapp = MyApp
                Dim visarpost As Boolean = False
                Dim wbk As Microsoft.Office.Interop.Excel.Workbook = Nothing
                Dim wsk As Microsoft.Office.Interop.Excel.Worksheet = Nothing
                Dim dec() As String
                Dim ko As String = ""
                Dim omnss As String = ""
                Dim onskemal() As String
                Dim första As Boolean = True
                Dim kolla As Boolean = True
                ' radnr is the current worksheet row: headers go in row 1 and each shown applicant
                ' on the next row. colnr is reset to 1 at the start of every row.
                Dim radnr As Integer = 1
                Dim colnr As Integer = 1
                wbk = MyApp.Workbooks.Add
                wsk = wbk.Worksheets.Add
                'Lista ut årsavgiftens-År
                sqlstr = "Select SK_årsavgifter.Avserår FROM SK_årsavgifter"
                sqlstr = sqlstr & " GROUP BY SK_årsavgifter.Avserår"
                sqlstr = sqlstr & " ORDER BY SK_årsavgifter.Avserår;"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    aravgift.Add(rs.Fields("Avserår").Value)
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
                ' Empty collections replace missing ones, so the Count > 0 checks below treat them
                ' as no restriction.
                If IsNothing(typcoll) Then
                    typcoll = New cl_skapa.TypCollection
                End If
                If IsNothing(omrcoll) Then
                    omrcoll = New cl_skapa.områdescoll
                End If
                If IsNothing(katcoll) Then
                    'Sök igenom ALLA sökande och kategorier
                    katcoll = New cl_skapa.KategoriCollection
                End If
                ' The LEFT JOIN keeps applicants without a category; the INNER JOIN drops any
                ' applicant whose tenant row is missing.
                sqlstr = "SELECT Sökande.Inlagd, Sökande.Tom, Sökande.[Hyresgäst-ID], Hyresgäster.Namn, Kategorier.KategoriNamn, Sökande.webönskemål, Sökande.sk_regavgift, Sökande.sk_regavgift_betald, Sökande.sk_regavgift_könamn, Sökande.sk_regavgift_kö2namn, Sökande.sk_regavgift_kö2, Sökande.sk_regavgift_kö2_betald"
                sqlstr &= " FROM (Sökande INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Kategorier ON Sökande.[Kategori-ID] = Kategorier.[Kategori-ID]"
                sqlstr &= " ORDER BY Sökande.Inlagd;"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    While Not rs.EOF
                        visarpost = True
                        ko = ""
                        omnss = ""
                        ' webönskemål holds semicolon-separated key:value pairs. For example
                        ' "Kö:Centrum;Rum/Typ:2 rok" gives ko = "Centrum" and omnss = "2 rok". The
                        ' split limit of 2 keeps any further colons inside the value. Both KÖ and
                        ' OMRÅDE keys fill ko, so a later one overwrites an earlier one.
                        onskemal = CStr(rs.Fields("webönskemål").Value).Split(";")
                        For Each onsk As String In onskemal
                            dec = onsk.Split(New Char() {":"c}, 2)
                            If dec(0).ToUpper = "KÖ" Then
                                ko = dec(1)
                            ElseIf dec(0).ToUpper = "OMRÅDE" Then
                                ko = dec(1)
                            ElseIf dec(0).ToUpper = "RUM/TYP" Then
                                omnss = dec(1)
                            End If
                        Next
                        ' Area filter: the applicant is kept only if some selected area name
                        ' occurs anywhere in ko, ignoring case, so area "Centrum" also matches
                        ' "Södra Centrum". With no selected areas, or no area wish, the row
                        ' passes.
                        If omrcoll.Count > 0 And ko <> "" Then
                            'Kolla att detta omrade finns
                            visarpost = False
                            For Each omr In omrcoll
                                If ko.ToUpper.IndexOf(omr.Namn.ToUpper) > -1 Then
                                    visarpost = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' The type filter works the same way on omnss and only runs when the area
                        ' filter has already passed the row.
                        If typcoll.Count > 0 And visarpost = True And omnss <> "" Then
                            'Kolla att denna typ finns
                            visarpost = False
                            For Each typ In typcoll
                                If omnss.ToUpper.IndexOf(typ.Namn.ToUpper) > -1 Then
                                    visarpost = True
                                    Exit For
                                End If
                            Next
                        End If
                        If visarpost Then
                            'Skriv ut selektionen
                            colnr = 1
                            ' The header row is written once, from the first applicant that passes
                            ' the filters, and its wish columns are that applicant's keys. Later
                            ' rows are placed by position, so their values line up only when their
                            ' wishes come in the same order and count.
                            If första Then
                                wsk.Cells(radnr, colnr) = "Inlagd"
                                colnr += 1
                                ' The fee columns are added only when progsettings.company equals
                                ' one specific name. With two fee years, column 1 holds Inlagd,
                                ' column 2 the paid flag and columns 3 and 4 the years, and the
                                ' wishes start at column 5.
                                If progsettings.company = "Norrviken Bostadsstiftelse" Then
                                    wsk.Cells(radnr, colnr) = "Reg. avgift betald"
                                    For Each ÅrsAvg As String In aravgift
                                        colnr += 1
                                        wsk.Cells(radnr, colnr) = "Års.avg " & ÅrsAvg
                                    Next
                                    colnr += 1
                                End If
                                första = False
                                For Each onsk As String In onskemal
                                    dec = onsk.Split(":")
                                    wsk.Cells(radnr, colnr) = dec(0)
                                    colnr += 1
                                Next
                            End If
                            ' Data row, built with the same colnr steps as the header so the two
                            ' stay aligned.
                            colnr = 1
                            radnr += 1
                            Try
                                ' If reading or writing the value throws, the cell gets an empty
                                ' string and the export goes on.
                                wsk.Cells(radnr, colnr) = rs.Fields("Inlagd").Value
                            Catch ex As Exception
                                wsk.Cells(radnr, colnr) = ""
                            End Try
                            colnr += 1
                            If progsettings.company = "Norrviken Bostadsstiftelse" Then
                                Try
                                    wsk.Cells(radnr, colnr) = rs.Fields("sk_regavgift_betald").Value
                                Catch ex As Exception
                                    wsk.Cells(radnr, colnr) = ""
                                End Try
                                For Each ÅrsAvg As String In aravgift
                                    colnr += 1
                                    ' One query per applicant and fee year looks up the paid
                                    ' amount; when there is no matching row the cell is left
                                    ' empty.
                                    sqlstr = "SELECT SK_årsavgifter.Avserår, SK_årsavgifter.[Hyresgäst-ID], SK_årsavgifter.Inbetald"
                                    sqlstr &= " FROM(SK_årsavgifter)"
                                    sqlstr &= " WHERE (((SK_årsavgifter.Avserår)='" & Replace(ÅrsAvg, "'", "''") & "') AND ((SK_årsavgifter.[Hyresgäst-ID])=" & rs.Fields("Hyresgäst-ID").Value & "));"
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sqlstr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    If Not rs2.EOF Then
                                        Try
                                            wsk.Cells(radnr, colnr) = rs2.Fields("Inbetald").Value
                                        Catch ex As Exception
                                            wsk.Cells(radnr, colnr) = ""
                                        End Try
                                    Else
                                        wsk.Cells(radnr, colnr) = ""
                                    End If
                                    rs2.Close()
                                    rs2 = Nothing
                                Next
                                ' Steps past the last year column, matching the header's extra
                                ' step, so wish values start in the same column as their headers.
                                colnr += 1
                            End If
                            For Each onsk As String In onskemal
                                dec = onsk.Split(New Char() {":"c}, 2)
                                wsk.Cells(radnr, colnr) = dec(1)
                                colnr += 1
                            Next
                        End If
                        rs.MoveNext()
                    End While
                Else
                    ' No applicant rows at all: the workbook is closed unsaved, Excel quits and
                    ' the method returns before any dialog.
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    rs.Close()
                    rs = Nothing
                    wbk.Close(False)
                    MyApp.Quit()
                    Return Nothing
                End If
                rs.Close()
                rs = Nothing
                ' On cancel nothing is written. Either way the workbook is then closed unsaved,
                ' Excel quits and the method ends returning Nothing.
                Dim savessendlg As New System.Windows.Forms.SaveFileDialog
                savessendlg.Filter = "Excel (*.xls)|*.xls"
                savessendlg.Title = "Spara fil som"
                savessendlg.FileName = "*.xls"
                If savessendlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' xlExcel8 writes the older .xls format that matches the dialog filter.
                    wsk.SaveAs(savessendlg.FileName, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel8)
                    MsgBox("Filen är sparad." & crlf & savessendlg.FileName, MsgBoxStyle.Information, "Klar")
                End If
                wbk.Close(False)
                MyApp.Quit()
                ' Each COM reference is released separately, with failures ignored, so one failing
                ' release does not stop the others.
                Try
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(MyApp)
                Catch ex As Exception
                End Try
                Try
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(wbk)
                Catch ex As Exception
                End Try
                Try
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(wsk)
                Catch ex As Exception
                End Try
            Else
                'Vanlig Rapport
                If Not IsNothing(katcoll) Then
                    ' Builds an OR list of quoted category names, doubling any single quote. For
                    ' categories A and B the loop yields "(((Kategorier.KategoriNamn)='A') OR
                    ' ((Kategorier.KategoriNamn)='B') OR ". The Substring then drops the trailing
                    ' " OR " and the appended parenthesis closes the group.
                    For Each kat In katcoll
                        katstr &= "((Kategorier.KategoriNamn)='" & Replace(kat.Namn, "'", "''") & "') OR "
                    Next
                    katstr = katstr.Substring(0, katstr.Length - 4)
                    katstr &= ")"
                    ' The INNER JOIN to Kategorier leaves out applicants without a category,
                    ' unlike the Excel query. The co-applicant comes through a LEFT JOIN, so
                    ' applicants without one still appear.
                    sqlstr = "SELECT Sökande.[Sökande-ID], Sökande.[Kategori-ID], Sökande.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn1, Hyresgäster.Personnummer AS PNr1, Sökande.[Medsökande-ID], Hyresgäster_1.Namn AS HGNamn2, Hyresgäster_1.Personnummer AS PNr2, Sökande.Inlagd, Sökande.Tom, Sökande.Maxhyra, Sökande.Minstorlek, Sökande.Typer, Sökande.Område, Kategorier.KategoriNamn"
                    sqlstr &= " FROM ((Sökande INNER JOIN Kategorier ON Sökande.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Hyresgäster AS Hyresgäster_1 ON Sökande.[Medsökande-ID] = Hyresgäster_1.[Hyresgäst-ID]"
                    sqlstr &= " WHERE " & katstr
                    sqlstr &= " ORDER BY Sökande.Inlagd;"
                Else
                    'Sök igenom ALLA sökande och kategorier
                    sqlstr = "SELECT Sökande.[Sökande-ID], Sökande.[Kategori-ID], Sökande.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn1, Hyresgäster.Personnummer AS PNr1, Sökande.[Medsökande-ID], Hyresgäster_1.Namn AS HGNamn2, Hyresgäster_1.Personnummer AS PNr2, Sökande.Inlagd, Sökande.Tom, Sökande.Maxhyra, Sökande.Minstorlek, Sökande.Typer, Sökande.Område, Kategorier.KategoriNamn"
                    sqlstr &= " FROM ((Sökande INNER JOIN Kategorier ON Sökande.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Hyresgäster AS Hyresgäster_1 ON Sökande.[Medsökande-ID] = Hyresgäster_1.[Hyresgäst-ID]"
                    sqlstr &= " ORDER BY Sökande.Inlagd;"
                End If
                ' The query is stored in progsettings before any data is read, so the auto-report
                ' setup can save it. katstr goes into the recipient slot and is just "(" when
                ' katcoll was Nothing.
                progsettings.genereraautorapport_sql = sqlstr
                progsettings.genereraautorapport_from = ""
                progsettings.genereraautorapport_tom = ""
                progsettings.genereraautorapport_mottagare = katstr
                progsettings.genereraautorapport_selektion = ""
                progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
                progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
                Try
                    progsettings.genereraautorapport_katcoll = katcoll

                Catch ex As Exception

                End Try

                ' In auto-report capture mode the caller needs only the stored query, so no data
                ' is read and Nothing is returned.
                If progsettings.genereraautorapport Then
                    Return Nothing
                End If

                ' The ADODB recordset only checks for rows. The report data is then read again
                ' through an OleDb adapter on the same connection string into a DataSet.
                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs.Close()
                    rs = Nothing
                    Dim MyConnToAccess As New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
                    Dim MyCommandToAccess As New System.Data.OleDb.OleDbDataAdapter(sqlstr, MyConnToAccess)
                    MyCommandToAccess.Fill(ds)

                    ' A binding error is shown only when visamess is True; Run below executes
                    ' either way.
                    Try
                        rpt.Conn = Me.Conn
                        rpt.Avtcol = Me.Avtcol
                        rpt.omrcoll = omrcoll
                        rpt.progversion = myver
                        rpt.progsettings = progsettings
                        rpt.DataSource = ds
                        rpt.DataMember = ds.Tables(0).TableName
                    Catch ex As Exception
                        If visamess = True Then
                            MsgBox("Ett fel uppstod när rapporten skulle skrivas." & crlf & crlf & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End If
                    End Try

                    ' Run renders the pages before returning, so the caller receives a finished
                    ' report.
                    rpt.Run()
                    Return rpt
                Else
                    rs.Close()
                    rs = Nothing
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
            End If
        Catch Myexc As Exception
            ' Any failure on either path ends here: the message is shown, Excel is quit without
            ' prompts and released if it was started, and Nothing is returned.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & Myexc.Message, MsgBoxStyle.Critical, "Skriv ut")
            If Not excelapp Is Nothing Then
                Try
                    excelapp.DisplayAlerts = False
                    excelapp.Quit()
                Catch ex As Exception
                End Try
                Try
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(excelapp)
                Catch ex As Exception
                End Try
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Both report paths use this connection; GetRapport and GetRapportSelektering overwrite it
    ''' with their argument.
    ''' </summary>
    Public Property Conn As ADODB.Connection Implements IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    ''' <summary>
    ''' The control is made once. Later calls only update Conn and return the cached control, so
    ''' selektion and the group box choice take effect on the first call only. The interest-portal
    ''' setting shows GroupBox2 and hides GroupBox1, otherwise the reverse, and progsettings must
    ''' already be set.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal connection As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements IRapportData.GetRapportSelektering
        Conn = connection
        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            myselektering.progsettings = progsettings
            If progsettings.intresseportal Then
                myselektering.GroupBox1.Visible = False
                myselektering.GroupBox2.Visible = True
            Else
                myselektering.GroupBox2.Visible = False
                myselektering.GroupBox1.Visible = True
            End If
            myselektering.Populate(connection, selektion)
        End If
        Return myselektering
    End Function


    Public ReadOnly Property RapportBeskrivning As String Implements IRapportData.RapportBeskrivning
        Get
            Return "Visar en lita med sökande och deras önskemål. Om Ni har Intresseanmälan via Internet så exporteras alltid rapporten till Excel."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn As String Implements IRapportData.Rapportnamn
        Get
            Return "Sökande och önskemål"
        End Get
    End Property

    Public Property Avtcol As cl_skapa.AvtalCollection Implements IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(value As cl_skapa.AvtalCollection)
            myavtcol = value
        End Set
    End Property


    Public Property nyckel As String Implements IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property
    ''' <summary>
    ''' Needs GetRapportSelektering to have run first; without the cached control it returns
    ''' Nothing. An exception from Print_Sökande also turns into Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal connection As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements IRapportData.GetRapport
        Try
            visamess = showmess
            Conn = connection
            If Not myselektering Is Nothing Then
                Return Print_Sökande(myselektering.katcoll, myselektering.omrcoll, myselektering.typcoll, Avtcol)
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Property version As String Implements IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 2 whatever was set; the setter only stores into mysteg.
    ''' </summary>
    Public Property stegversion As Integer Implements IRapportData.stegversion
        Get
            Return 2
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    ''' <summary>
    ''' tf, and brf below, report False regardless of the value set.
    ''' </summary>
    Public Property tf As Boolean Implements IRapportData.tf
        Get
            Return False
        End Get
        Set(Value As Boolean)
            mytf = Value
        End Set
    End Property


    ''' <summary>
    ''' Must be set before GetRapportSelektering or Print_Sökande, which read intresseportal from
    ''' it; Print_Sökande also writes the auto-report fields into this same object.
    ''' </summary>
    Public Property progsettings As cl_skapa.progsettings Implements IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property brf As Boolean Implements IRapportData.brf
        Get
            Return False
        End Get
        Set(Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing, and the setter discards the value.
    ''' </summary>
    Public Property rapportinfo As cl_skapa.reportdata Implements IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Runs one stored auto-report; sqlexp must be the numeric Auto-ID of an AutoGenRapporter row.
    ''' The result is a code string: "-1:" when a report was produced and delivered, "1:" when the
    ''' query found no rows, and "0:" plus a message on failure. When no row matches the ID the
    ''' method reaches its end without a Return and yields Nothing.
    ''' </summary>
    Public Function PrintRapport(connection As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements IRapportData.PrintRapport
        Dim myauto As Long = CLng(sqlexp)
        Dim mrapdatum As New Rapporter.Rapportdatum
        Dim rpt As New rpt_sokande
        Dim crlf As String = vbNewLine
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim ds As New DataSet
        Dim retur As String = "-1:"
        Dim pdfExport1 As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        ' From and Tom both get today's short date; only From serves as the base for the date
        ' shift below.
        mrapdatum.From = Now.ToShortDateString
        mrapdatum.Tom = Now.ToShortDateString
        sqlstr = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & myauto & ";"
        rs2 = New ADODB.Recordset
        rs2.Open(sqlstr, connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs2.EOF Then
            Try
                'Kan i detta läget ha "(Datum)" i sql-textsträngen
                sqlstr = rs2.Fields("rappsql").Value
                'kolla nu med "datum"-exp. hur många dagar det ska ändras från rapdatumet er
                'i databaserna ligger alltid datum men vi ersätter den med (datum)
                If CDate(mrapdatum.From).AddDays(rs2.Fields("dagar").Value).ToShortDateString <> CStr(rs2.Fields("rappdatum").Value) Then
                    Dim y As String
                    Dim oldrdatum As String
                    'Ersätt alltså datumet med angivna dagar.
                    While Not sqlstr.IndexOf(CStr(rs2.Fields("rappdatum").Value)) = -1
                        y = sqlstr
                        oldrdatum = rs2.Fields("rappdatum").Value
                        sqlstr = y.Replace(oldrdatum, CDate(mrapdatum.From).AddDays(rs2.Fields("dagar").Value).ToShortDateString)
                    End While
                End If
                rs = New ADODB.Recordset
                rs.Open(sqlstr, connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    ' A Fill or Run error returns "0:" with the message, and the schedule date
                    ' is not moved.
                    Try
                        ' Same two-step read as the interactive report: ADODB checks for rows and
                        ' OleDb fills the bound DataSet. datum carries the shifted date into the
                        ' report.
                        Dim MyConnToAccess As New System.Data.OleDb.OleDbConnection(connection.ConnectionString)
                        Dim MyCommandToAccess As New System.Data.OleDb.OleDbDataAdapter(sqlstr, MyConnToAccess)
                        MyCommandToAccess.Fill(ds)

                        rpt.Conn = connection
                        rpt.datum = CDate(mrapdatum.From).AddDays(rs2.Fields("dagar").Value).ToShortDateString
                        rpt.Avtcol = Avtcol
                        rpt.progsettings = progsettings
                        rpt.progversion = myver
                        rpt.DataSource = ds
                        rpt.DataMember = ds.Tables(0).TableName
                        rpt.Run()
                    Catch ex As Exception
                        rs.Close()
                        rs = Nothing
                        Return "0:" & ex.Message.ToString
                    End Try
                Else
                    ' With no rows rpt is cleared, which makes every delivery branch below skip,
                    ' but the schedule date is still advanced.
                    rpt = Nothing
                    retur = ("1:") 'Ingeting att skriva ut
                End If
                rs.Close()
                rs = Nothing

                'vad ska göras med rapporten

                Dim sparapath As String = ""
                Dim versaldat As Integer = 0
                Dim filnamnset As String = ""
                Try
                    ' media chooses the delivery: "epost" mails a PDF, "skriv" prints to the
                    ' printer named in mottagare, and "porta" uploads a PDF when the portal
                    ' setting is on. Any other value delivers nothing.
                    If rs2.Fields("media").Value = "epost" And Not rpt Is Nothing Then 'man vill skicka som epost
                        'spara i temp
                        sparapath = System.Reflection.Assembly.GetExecutingAssembly().Location
                        Dim thisDirectory As System.IO.DirectoryInfo
                        thisDirectory = New System.IO.DirectoryInfo(sparapath)
                        sparapath = thisDirectory.Parent.FullName
                        If System.IO.File.Exists(sparapath & "\" & rs2.Fields("Rapport").Value & ".pdf") Then
                            System.IO.File.Delete(sparapath & "\" & rs2.Fields("Rapport").Value & ".pdf")
                        End If

                        pdfExport1.Export(rpt.Document, sparapath & "\" & rs2.Fields("Rapport").Value & ".pdf")

                        'försök skicka e-posten
                        Dim retur2 As String = ""
                        Dim clEmail As New cl_skapa.Class1
                        clEmail.Conn = connection
                        clEmail.progsetting = progsettings
                        retur2 = clEmail.SendEmailDirect(sparapath & "\" & rs2.Fields("Rapport").Value & ".pdf", rs2.Fields("Rapport").Value, rs2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2.Fields("Rapport").Value, False, -1)
                        ' The mail helper signals failure with "FEL!" in its returned text, which
                        ' returns "0:" before the schedule date is moved.
                        If retur2.IndexOf("FEL!") > -1 Then
                            Return "0:" & retur2
                        End If
                    ElseIf rs2.Fields("media").Value = "skriv" And Not rpt Is Nothing Then
                        ' The mottagare field holds a printer name here, not an address.
                        rpt.Document.Printer.PrinterName = rs2.Fields("mottagare").Value
                        rpt.Document.Print(False, False)


                    ElseIf rs2.Fields("media").Value = "porta" And Not rpt Is Nothing And progsettings.harförvaltarportal Then
                        'kolla om en fil med namnet redan finns och om "ersätt" redan är ikryssad
                        sparapath = System.Reflection.Assembly.GetExecutingAssembly().Location
                        Dim thisDirectory As System.IO.DirectoryInfo
                        thisDirectory = New System.IO.DirectoryInfo(sparapath)
                        Dim clMail As New cl_skapa.Class1
                        sparapath = thisDirectory.Parent.FullName
                        ' versaldat is stepped from 1 to 9 as this branch proceeds, marking how
                        ' far it got.
                        versaldat = 1
                        'Kolla om datumet ska vara med i titeln, med är default (ställd)
                        If rs2.Fields("ersätt").Value = 0 Then
                            filnamnset = clMail.Replaceåäö(rs2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                        Else
                            filnamnset = clMail.Replaceåäö(rs2.Fields("Rapport").Value)
                        End If
                        versaldat = 2
                        If System.IO.File.Exists(sparapath & "\" & filnamnset & ".pdf") Then
                            versaldat = 3
                            System.IO.File.Delete(sparapath & "\" & filnamnset & ".pdf")
                            versaldat = 4
                        End If
                        versaldat = 5

                        Try
                            ' An export failure is ignored here and the upload call still runs.
                            pdfExport1.Export(rpt.Document, sparapath & "\" & filnamnset & ".pdf")
                        Catch ex As Exception

                        End Try

                        'Ladda upp den till förvaltarportalen
                        versaldat = 6
                        Dim retur2 As String = ""
                        clMail.Conn = connection
                        clMail.progsetting = progsettings
                        retur2 = clMail.send_förvaltarportal_dokument(sparapath & "\" & filnamnset & ".pdf", rs2.Fields("visningsnamn").Value, rs2.Fields("mottagare").Value, rs2.Fields("mapp").Value, rs2.Fields("ersätt").Value)
                        versaldat = 7
                        ' Success is recognised only by the text "Uppladdningen lyckades" in the
                        ' reply. Anything else returns "0:" with that reply and leaves the
                        ' schedule date unchanged.
                        If retur2.IndexOf("Uppladdningen lyckades") = -1 Then
                            versaldat = 8
                            Return "0:" & retur2
                        End If
                        versaldat = 9
                    End If
                Catch ex As Exception
                    Return "0:" & ex.Message.ToString
                End Try
                'flytta datum framåt med antal dagar
                If rs2.Fields("intervall").Value = "Dagligen" Then
                    'Med intervall för dagar
                    While CDate(rs2.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        ' Dagligen: Datum moves forward one day at a time until it is past today,
                        ' comparing the two dates as short-date text.
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    End While
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    'Med intervall för dagar
                    Dim antaldagar As Integer = CInt(CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4))
                    While CDate(rs2.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(antaldagar).ToShortDateString
                    End While
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    'Utifrån veckodagar
                    Dim antaldagar As Integer = CInt(CStr(rs2.Fields("intervall").Value).Substring(6, CStr(rs2.Fields("intervall").Value).Length - 6))
                    Dim grunddatum As Date = rs2.Fields("Datum").Value
                    If grunddatum < Now.Date Then grunddatum = Now.Date
                    For i = 1 To 7 '1 - 7
                        If grunddatum.AddDays(i).DayOfWeek = antaldagar Then rs2.Fields("Datum").Value = grunddatum.AddDays(i).ToShortDateString
                    Next
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    'Med intervall för dagar
                    Dim antaldagar As Integer = CInt(CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4))
                    Dim nyttdatum As Date = rs2.Fields("Datum").Value
                    If antaldagar = -1 Then
                        nyttdatum = nyttdatum.AddMonths(1)
                        nyttdatum = CDate(nyttdatum.ToShortDateString.Substring(0, 8) & "01")
                        rs2.Fields("Datum").Value = nyttdatum.ToShortDateString
                    ElseIf antaldagar = 0 Then
                        'sista dagen i månaden
                        nyttdatum = nyttdatum.AddMonths(1)
                        nyttdatum = CDate(nyttdatum.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(nyttdatum.Year, nyttdatum.Month).ToString)
                        rs2.Fields("Datum").Value = nyttdatum.ToShortDateString

                    Else
                        nyttdatum = nyttdatum.AddMonths(1)
                        ' Dag=N gives day N of the next month, or its last day if N is larger than
                        ' that month has.
                        nyttdatum = CDate(nyttdatum.ToShortDateString.Substring(0, 8) & Math.Min(antaldagar, Date.DaysInMonth(nyttdatum.Year, nyttdatum.Month)).ToString)
                        rs2.Fields("Datum").Value = nyttdatum.ToShortDateString
                    End If
                    rs2.Update()
                End If
                ' Reaching this point means delivery did not fail, so retur is "-1:" or, with no
                ' rows, "1:".
                Return retur

            Catch ex As Exception
                Return "0:" & ex.Message.ToString
            Finally
                ' rs2 is passed to cl_skapa.StängRecordset in Finally, so every path through this
                ' Try, including the early returns, ends with it.
                cl_skapa.StängRecordset(rs2)
                rs2 = Nothing
            End Try
        Else
            ' No schedule row for that ID: the recordset is closed and the function falls through,
            ' returning Nothing.
            rs2.Close()
            rs2 = Nothing
        End If
    End Function

End Class
