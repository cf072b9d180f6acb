' Builds a debit list for a period and a chosen set of property owners or properties, behind the
' report interface from Rapporter. In the interactive path, GetRapportSelektering creates and
' caches a selection control. GetRapport then reads which radio button is checked and passes the
' control's collections and period to Print_deblista. Print_deblista builds the SQL, records its
' parameters in the shared progsettings object and runs rpt_deblista over a filled DataSet. In the
' scheduled path, PrintRapport loads a saved AutoGenRapporter row, recomputes its period, reruns
' the saved SQL, delivers the result by e-mail, printer or portal, and moves the row's next run
' date forward. Both paths hand Conn, progsettings, Avtcol and the version text to the report, so
' these should be set first.
Imports cl_skapa
Imports Rapporter
Imports cyvovel
Imports System.Windows.Forms
Imports System.Reflection
Imports GrapeCity.ActiveReports.Export.Pdf.Section


Public Class DebitListReport
    Implements Rapporter.RapportData.IRapportData
    Private myprog As cl_skapa.progsettings

    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport; while it is Nothing,
    ''' GetRapport returns Nothing.
    ''' </summary>
    Private myselektering As SelKontroll
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Passed to the report as progversion by both Print_deblista and PrintRapport.
    ''' </summary>
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mybrf As Boolean
    Private mynyckel As String

    ''' <summary>
    ''' Returns Nothing whenever the selection is empty, auto-generation mode is on, the query has
    ''' no rows or an exception occurs; each of these cases except auto-generation first shows a
    ''' message box. When both collections are given, only ägcoll is used.
    ''' </summary>
    Public Function Print_deblista(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim rpt As New rpt_deblista()
        Dim ds As New DataSet
        Me.Avtcol = avtcol

        Try

            Dim ä As cl_skapa.Fastägare
            Dim f As cl_skapa.Fastighet

            ' Both locals are still Nothing here, so these two settings are cleared at the start
            ' of every call; the loops below then set them to the first owner or the first
            ' property in the selection.
            progsettings.rapportägare = ä
            progsettings.rapportfastighet = f

            ' A collection passed as Nothing means that branch was not chosen, while a non-null
            ' but empty collection means the user ticked nothing. Only the second case gets this
            ' message; the case where both are Nothing is handled further down.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            ElseIf Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            End If

            ' Builds one parenthesised OR list of ID tests. For owner IDs 3 and 7 the loop leaves
            ' a trailing " OR ", which the Substring removes (4 characters), and the closing
            ' parenthesis gives "(((Fastighetsägare.[Fastighetsägare-ID])=3) OR
            ' ((Fastighetsägare.[Fastighetsägare-ID])=7))".
            Dim mottagare As String = "("
            If Not ägcoll Is Nothing Then
                For Each ä In ägcoll
                    If progsettings.rapportägare Is Nothing Then
                        progsettings.rapportägare = ä
                    End If
                    mottagare &= "((Fastighetsägare.[Fastighetsägare-ID])=" & ä.ID & ") OR "
                Next
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"

                ' The inner joins keep only rental objects of the selected owners' properties. The
                ' left joins keep objects that have no agreement or no tenant, and such rows carry
                ' NULL agreement columns.
                sqlstr = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Storlek, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresgäster.Namn AS HGNamn"
                sqlstr &= " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                ' The first alternative keeps agreements that overlap the period: they start on or
                ' before Tom and end on or after From, or have Tomdatum equal to the literal
                ' '____-__-__'. The second alternative keeps rental objects with no agreement at
                ' all. The period bounds are inserted as quoted text, so the comparison is made on
                ' the stored text form.
                sqlstr &= " WHERE (" & mottagare & " AND ((Avtal.Fromdatum)<='" & repdat.Tom & "') AND ((Avtal.Tomdatum)>='" & repdat.From & "' Or (Avtal.Tomdatum)='____-__-__')) OR"
                sqlstr &= " (" & mottagare & " AND (Avtal.Fromdatum IS NULL) AND (Avtal.Tomdatum IS NULL))"

                sqlstr &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avtal.Fromdatum;"
            Else
                If Not fastcoll Is Nothing Then
                    For Each f In fastcoll
                        If progsettings.rapportfastighet Is Nothing Then
                            progsettings.rapportfastighet = f
                        End If
                        ' Same construction as the owner branch, except that each term tests
                        ' Fastigheter.[Fastighets-ID].
                        mottagare &= "((Fastigheter.[Fastighets-ID])=" & f.ID & ") OR "
                    Next
                    mottagare = mottagare.Substring(0, mottagare.Length - 4)
                    mottagare &= ")"

                    sqlstr = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Storlek, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresgäster.Namn AS HGNamn"
                    sqlstr &= " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                    sqlstr &= " WHERE (" & mottagare & " AND ((Avtal.Fromdatum)<='" & repdat.Tom & "') AND ((Avtal.Tomdatum)>='" & repdat.From & "' Or (Avtal.Tomdatum)='____-__-__')) OR"
                    sqlstr &= " (" & mottagare & " AND (Avtal.Fromdatum IS NULL) AND (Avtal.Tomdatum IS NULL))"
                    sqlstr &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avtal.Fromdatum;"
                Else
                    ' Reached when both ägcoll and fastcoll are Nothing, so there is nothing to
                    ' filter on.
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Skriv ut")
                    Return Nothing
                End If
            End If

            ' The finished SQL, the period, the ID list and the selection are stored in the shared
            ' progsettings object. This happens before the auto-generation check below, so they
            ' are recorded even when no report is run.
            progsettings.genereraautorapport_sql = sqlstr
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = mottagare
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try

            ' In auto-generation mode the call ends here, after the parameters have been recorded
            ' and before any database query.
            If progsettings.genereraautorapport = True Then Return Nothing

            rs = New ADODB.Recordset
            ' This recordset is opened only to find out whether the query returns any rows. It is
            ' closed again before the data is loaded a second time through OleDb.
            rs.Open(sqlstr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Close()
                rs = Nothing

                ' The DataSet is filled on a new OleDb connection built from the ADO connection
                ' string, because the report binds to a DataSet rather than to an ADO recordset.
                Dim adapter As New System.Data.OleDb.OleDbDataAdapter(sqlstr, New System.Data.OleDb.OleDbConnection(Conn.ConnectionString))
                adapter.Fill(ds)

                ' These values are handed to the report before Run, which renders it from
                ' DataSource and DataMember. ds.Tables(0) is the single table the adapter filled.
                rpt.Conn = Conn
                rpt.progsettings = progsettings
                rpt.datum = repdat
                rpt.progversion = myver
                rpt.AvtColl = Me.Avtcol

                rpt.DataSource = ds
                rpt.DataMember = ds.Tables(0).TableName
                rpt.Run()

                Return rpt
            Else
                rs.Close()
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Skriv ut")
                Return Nothing
            End If

        Catch ex As Exception
            ' Any exception in building, querying or rendering ends here with a generic message
            ' and Nothing.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Skriv ut")
            Return Nothing
        End Try
    End Function

    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property


    ''' <summary>
    ''' Conn is updated on every call, but the control is built and populated only on the first
    ''' call. Later calls return the cached control without populating it again, whatever selektion
    ''' they pass.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New SelKontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If

        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar debiteringen för angiven period och selekterade fastigheter."
        End Get
    End Property

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.Nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Debiteringslista (Specifik)"
        End Get
    End Property

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' RadioButton1 selects by owner and RadioButton2 selects by property; the collection for the
    ''' other choice is passed as Nothing. If neither button is checked, or no selection control
    ''' exists yet, the result is Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Me.Conn = conn
        If Not myselektering Is Nothing Then
            If myselektering.RadioButton1.Checked = True Then
                Return Print_deblista(myselektering.ägcoll, Nothing, myselektering.period, Avtcol)
            ElseIf myselektering.RadioButton2.Checked = True Then
                Return Print_deblista(Nothing, myselektering.fastcoll, myselektering.period, Avtcol)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function


    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 1 whatever value has been set.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns False whatever value has been set, as does the getter of brf below.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reads as Nothing, and values assigned to it are discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' sqlexp carries the schedule's Auto-ID as text, and CLng throws before any Try if it is not
    ''' numeric. The return is "-1:" when a report was produced, "1:" when the query had no rows,
    ''' and "0:" plus a message on error or failed send or upload. When no schedule row exists, the result
    ''' is Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport

        Dim sid As Long = CLng(sqlexp)
        ' The period starts as today for both bounds and is replaced from the schedule row once
        ' that row is read.
        Dim rd As Rapporter.Rapportdatum = New Rapporter.Rapportdatum
        Dim rpt As rpt_deblista = New rpt_deblista
        Dim tb As String = "" & vbCrLf
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim ds As New DataSet

        ' Stays "-1:" unless the query returns no rows (which sets "1:") or a later step returns
        ' "0:" early.
        Dim retur As String = "-1:"
        Dim swedishPDFExport As New PdfExport()

        rd.From = Now.ToShortDateString
        rd.Tom = Now.ToShortDateString

        ' sid is a Long, so the concatenated WHERE clause holds only a number.
        sqlstr = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & sid & ";"

        rs2 = New ADODB.Recordset
        rs2.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs2.EOF = False Then
            Try
                sqlstr = CStr(rs2.Fields.Item("rappsql").Value)

                Dim testfrom As String = ""
                Dim testtom As String = ""

                ' The value of månader decides the period. -900 reuses the stored rappfrom and
                ' rapptom. -800 takes the current month, and -700 takes the current calendar year.
                ' Any other value leaves both bounds as empty text, and that empty text flows into
                ' rd and into the replacement below.
                If rs2.Fields.Item("månader").Value = -900 Then
                    testfrom = CStr(rs2.Fields.Item("rappfrom").Value)
                    testtom = CStr(rs2.Fields.Item("rapptom").Value)
                ElseIf rs2.Fields.Item("månader").Value = -800 Then
                    ' This relies on a year-first short date such as yyyy-MM-dd. The first eight
                    ' characters keep the year and month, so appending 01 gives the first of the
                    ' month; adding one month and subtracting one day then gives the month's last
                    ' day.
                    testfrom = Now.ToShortDateString.Substring(0, 8) & "01"
                    testtom = CStr(CDate(testfrom).AddMonths(1).AddDays(-1))
                ElseIf rs2.Fields.Item("månader").Value = -700 Then
                    ' With the same year-first format, the first five characters keep the year and
                    ' the hyphen, so appending "01-01" gives the first day of the year. Adding a
                    ' year and subtracting a day gives the last day.
                    testfrom = Now.ToShortDateString.Substring(0, 5) & "01-01"
                    testtom = CStr(CDate(testfrom).AddYears(1).AddDays(-1))
                End If

                rd.From = testfrom
                rd.Tom = testtom

                ' The saved SQL holds the period bounds as literal text, so every comparison
                ' against a stored bound is rewritten with the recomputed one before the query runs.
                If testfrom <> rs2.Fields.Item("rappfrom").Value Then
                    Do While sqlstr.IndexOf(">='" & CStr(rs2.Fields.Item("rappfrom").Value) & "'") <> -1
                        sqlstr = sqlstr.Replace(">='" & CStr(rs2.Fields.Item("rappfrom").Value) & "'", ">='" & testfrom & "'")
                    Loop
                End If

                ' Same rewrite for the upper bound, matching only text written as <='…'.
                If testtom <> rs2.Fields.Item("rapptom").Value Then
                    Do While sqlstr.IndexOf("<='" & CStr(rs2.Fields.Item("rapptom").Value) & "'") <> -1
                        sqlstr = sqlstr.Replace("<='" & CStr(rs2.Fields.Item("rapptom").Value) & "'", "<='" & testtom & "'")
                    Loop
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' With rows, the report is filled and run exactly as in Print_deblista. Without
                ' rows, rpt becomes Nothing and the result is "1:". Every delivery branch below
                ' requires rpt, so nothing is sent, but the next run date is still moved forward.
                If rs.EOF = False Then

                    Dim adapter As New System.Data.OleDb.OleDbDataAdapter(sqlstr, New System.Data.OleDb.OleDbConnection(conn.ConnectionString))
                    adapter.Fill(ds)

                    rpt.Conn = conn
                    rpt.datum = rd
                    rpt.AvtColl = Me.Avtcol
                    rpt.progsettings = progsettings
                    rpt.progversion = myver

                    rpt.DataSource = ds
                    rpt.DataMember = ds.Tables(0).TableName
                    rpt.Run()
                Else
                    rpt = Nothing
                    retur = "1:"
                End If
                rs.Close()
                rs = Nothing

                If rs2.Fields.Item("media").Value = "epost" And Not rpt Is Nothing Then
                    ' DirectoryInfo is built from the assembly file path, so Parent is the folder
                    ' that holds the assembly. The PDF is written there, named after the Rapport
                    ' field, and any file already present under that name is deleted first.
                    Dim strExeFilePath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim strWorkPath As New System.IO.DirectoryInfo(strExeFilePath)
                    strExeFilePath = strWorkPath.Parent.FullName
                    If System.IO.File.Exists(strExeFilePath & "\" & rs2.Fields.Item("Rapport").Value & ".pdf") Then
                        System.IO.File.Delete(strExeFilePath & "\" & rs2.Fields.Item("Rapport").Value & ".pdf")
                    End If

                    swedishPDFExport.Export(rpt.Document, strExeFilePath & "\" & rs2.Fields.Item("Rapport").Value & ".pdf")

                    Dim res As String = ""
                    Dim xx As New cl_skapa.Class1
                    xx.Conn = conn
                    xx.progsetting = progsettings
                    res = xx.SendEmailDirect(strExeFilePath & "\" & rs2.Fields.Item("Rapport").Value & ".pdf", _
                                             rs2.Fields.Item("Rapport").Value, _
                                             rs2.Fields.Item("mottagare").Value, _
                                             progsettings.portalförvaltar_namn, _
                                             progsettings.portalförvaltar_epost, _
                                             "Rapport " & rs2.Fields.Item("Rapport").Value, _
                                             False, _
                                             -1)
                    ' A send result containing "FEL!" returns "0:" straight away. This skips the
                    ' date update below, so the schedule keeps its current run date.
                    If res.IndexOf("FEL!") > -1 Then
                        Return "0:" & res
                    End If
                ElseIf rs2.Fields.Item("media").Value = "skriv" And Not rpt Is Nothing Then
                    ' For printing, the mottagare field holds the printer name rather than an
                    ' address.
                    rpt.Document.Printer.PrinterName = rs2.Fields.Item("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, False, False)
                ElseIf rs2.Fields.Item("media").Value = "porta" And Not rpt Is Nothing And progsettings.harförvaltarportal Then
                    Dim strExeFilePath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim strWorkPath As New System.IO.DirectoryInfo(strExeFilePath)
                    Dim filenamn As String = ""
                    Dim xx As New cl_skapa.Class1

                    strExeFilePath = strWorkPath.Parent.FullName
                    ' When ersätt is 0, the file name gets the short date and an unpadded hour,
                    ' minute and second, which gives a new name on each run. Otherwise the name is
                    ' fixed, and ersätt is also passed to the upload call.
                    If rs2.Fields.Item("ersätt").Value = 0 Then
                        filenamn = xx.Replaceåäö(rs2.Fields.Item("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        filenamn = xx.Replaceåäö(rs2.Fields.Item("Rapport").Value)
                    End If
                    If System.IO.File.Exists(strExeFilePath & "\" & filenamn & ".pdf") Then
                        System.IO.File.Delete(strExeFilePath & "\" & filenamn & ".pdf")
                    End If

                    swedishPDFExport.Export(rpt.Document, strExeFilePath & "\" & filenamn & ".pdf")
                    Dim res As String = ""
                    xx.Conn = conn
                    xx.progsetting = progsettings
                    res = xx.send_förvaltarportal_dokument(strExeFilePath & "\" & filenamn & ".pdf", _
                                                           rs2.Fields.Item("visningsnamn").Value, _
                                                           rs2.Fields.Item("mottagare").Value, _
                                                           rs2.Fields.Item("mapp").Value, _
                                                           rs2.Fields.Item("ersätt").Value)
                    ' Only a result that contains "Uppladdningen lyckades" counts as success.
                    ' Anything else returns "0:" together with the message and leaves the run date
                    ' unchanged.
                    If res.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & res
                    End If
                End If

                ' Datum is moved one day at a time until it is later than today, so runs that were
                ' missed are skipped rather than caught up. The loop compares short date strings,
                ' which order like dates only when the short format is year-first.
                If rs2.Fields.Item("intervall").Value = "Dagligen" Then
                    Do While CDate(rs2.Fields.Item("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2.Fields.Item("Datum").Value = CDate(rs2.Fields.Item("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields.Item("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' The step in days is the number after "Var=". For example, "Var=3" moves
                    ' Datum forward in 3-day steps until it passes today.
                    Dim num As Integer = CInt(CStr(rs2.Fields.Item("intervall").Value).Substring(4, CStr(rs2.Fields.Item("intervall").Value).Length - 4))
                    Do While CDate(rs2.Fields.Item("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2.Fields.Item("Datum").Value = CDate(rs2.Fields.Item("Datum").Value).AddDays(num).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields.Item("intervall").Value).IndexOf("Vecka=") > -1 Then
                    Dim num As Integer = CInt(CStr(rs2.Fields.Item("intervall").Value).Substring(6, CStr(rs2.Fields.Item("intervall").Value).Length - 6))
                    Dim nu As Date = CDate(rs2.Fields.Item("Datum").Value)
                    If nu < Now.Date Then nu = Now.Date
                    For x As Integer = 1 To 7
                        If CInt(nu.AddDays(x).DayOfWeek) = num Then
                            rs2.Fields.Item("Datum").Value = nu.AddDays(x).ToShortDateString
                        End If
                    Next
                    rs2.Update()
                ElseIf CStr(rs2.Fields.Item("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' The Dag= value picks the day within the next month. -1 gives the first day
                    ' and 0 gives the last day. Any other number gives that day capped by the
                    ' month's length, so Dag=31 in a 30-day month gives day 30. Each of these
                    ' rebuilds the date from the year-first short date text.
                    Dim num As Integer = CInt(CStr(rs2.Fields.Item("intervall").Value).Substring(4, CStr(rs2.Fields.Item("intervall").Value).Length - 4))
                    Dim nu As Date = CDate(rs2.Fields.Item("Datum").Value)
                    If num = -1 Then
                        nu = nu.AddMonths(1)
                        nu = CDate(nu.ToShortDateString.Substring(0, 8) & "01")
                        rs2.Fields.Item("Datum").Value = nu.ToShortDateString
                    ElseIf num = 0 Then
                        nu = nu.AddMonths(1)
                        nu = CDate(nu.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(nu.Year, nu.Month).ToString)
                        rs2.Fields.Item("Datum").Value = nu.ToShortDateString
                    Else
                        nu = nu.AddMonths(1)
                        nu = CDate(nu.ToShortDateString.Substring(0, 8) & Math.Min(num, Date.DaysInMonth(nu.Year, nu.Month)).ToString)
                        rs2.Fields.Item("Datum").Value = nu.ToShortDateString
                    End If
                    rs2.Update()
                End If

                Return retur
            Catch ex As Exception
                Return "0:" & ex.Message.ToString
            Finally
                ' The Finally block closes the schedule recordset on every exit path inside the
                ' Try, including the early "0:" returns.
                cl_skapa.StängRecordset(rs2)
                rs2 = Nothing
            End Try
        Else
            rs2.Close()
            rs2 = Nothing
        End If
    End Function

End Class
