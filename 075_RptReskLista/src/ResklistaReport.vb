' Supplies the "Reskontralista" report through IRapportData in two ways. Interactively,
' GetRapportSelektering builds a selection control once, and GetRapport reads its radio buttons,
' collections, period and check boxes and passes them to Print_Resklista. Print_Resklista builds
' one SQL query over properties, rental objects, contracts, notices and tenants, and records it
' and the selection in progsettings. It then stops if automatic generation is flagged, or
' otherwise fills a DataSet and runs rpt_resklista. On the scheduled path, PrintRapport loads a
' stored AutoGenRapporter row, re-dates its saved SQL, runs the report, delivers it by e-mail,
' printer or portal, and moves the row's Datum to the next run.
Imports System.IO
Imports cl_skapa
Public Class ResklistaReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Backing field for progsettings, the settings object handed to the selection control and to
    ''' every rpt_resklista built here.
    ''' </summary>
    Dim myprog As progsettings
    Dim myhg As hyresgäst
    ''' <summary>
    ''' Created on the first GetRapportSelektering call and reused after that; GetRapport returns
    ''' Nothing while it is still Nothing.
    ''' </summary>
    Dim myselektering As SelKontroll
    Dim connobj As ADODB.Connection
    Dim myavtcol As AvtalCollection
    Dim myver As String
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mynyckel As String = ""
    Dim mybrf As Boolean

    ''' <summary>
    ''' Exactly one selection kind is used, tested in the order ägcoll, fastcoll, hg, so the first
    ''' non-Nothing argument wins. Returns a report that has already been run, or Nothing when the
    ''' selection is empty, no rows match, automatic generation is flagged, or an exception occurs.
    ''' </summary>
    Public Function Print_Resklista(ByVal ägcoll As ÄGCollection, ByVal fastcoll As FastCollection, ByVal hg As hyresgäst, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As AvtalCollection, ByVal visareskontra As Boolean, ByVal visahändelser As Boolean) As GrapeCity.ActiveReports.SectionReport
        Dim sqlstring As String = ""
        Dim myrs As ADODB.Recordset

        Dim rpt As New rpt_resklista
        Dim ds As New DataSet()
        Dim ägare As Fastägare
        Dim fast As Fastighet

        progsettings.rapportägare = ägare
        progsettings.rapportfastighet = fast
        Try
            'Hantera urvalet så reskontralistan bara visar en ägares del i fastigheten.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", 48, "Fel")
                    Return Nothing
                End If
            ElseIf Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", 48, "Fel")
                    Return Nothing
                End If
            End If
            ' Builds a bracketed OR list. For owner IDs 3 and 7 the loop gives "(((…)=3) OR
            ' ((…)=7) OR ". Substring drops the last four characters, " OR ", and the closing
            ' bracket makes "(((…)=3) OR ((…)=7))". The Count check above guarantees at least one
            ' term before the trim.
            Dim warg As String = "("
            If Not ägcoll Is Nothing Then
                For Each ägare In ägcoll
                    warg = warg & "((Fastighetsägare.[Fastighetsägare-ID])=" & ägare.ID & ") OR "
                Next
                warg = warg.Substring(0, warg.Length - 4)
                warg = warg & ")"

                ' Owners and object types are inner joins. Contracts, notices and tenants are left
                ' joins, but the WHERE tests on Avier.[From] and depositionsavi drop rows without
                ' a notice, and deposit notices are excluded. The period is compared as quoted
                ' text and includes both ends. Rows are sorted by owner name, property number,
                ' object name, FFDatum and notice number.
                sqlstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Belopp, Avier.FFDatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Backad, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn"
                sqlstring = sqlstring & " FROM (((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                sqlstring = sqlstring & " WHERE (" & warg & " AND (((Avier.[From])>='" & repdat.From & "') AND ((Avier.[From])<='" & repdat.Tom & "')) AND ((Avier.depositionsavi)=0))"
                sqlstring = sqlstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Hyresobjekt.Namn, Avier.FFDatum, Avier.Avinummer;"
                ' The same OR list is kept as the recipient selection for automatic generation;
                ' the tenant branch stores "HGID=" and the ID instead.
                progsettings.genereraautorapport_mottagare = warg
            ElseIf Not fastcoll Is Nothing Then
                For Each fast In fastcoll
                    warg = warg & "((Fastigheter.[Fastighets-ID])=" & fast.ID & ") OR "
                Next
                warg = warg.Substring(0, warg.Length - 4)
                warg = warg & ")"
                ' Identical to the owner query except that the WHERE list tests property IDs.
                sqlstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Belopp, Avier.FFDatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Backad, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn"
                sqlstring = sqlstring & " FROM (((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                sqlstring = sqlstring & " WHERE (" & warg & " AND (((Avier.[From])>='" & repdat.From & "') AND ((Avier.[From])<='" & repdat.Tom & "')) AND ((Avier.depositionsavi)=0))"
                sqlstring = sqlstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Hyresobjekt.Namn, Avier.FFDatum, Avier.Avinummer;"
                progsettings.genereraautorapport_mottagare = warg
            ElseIf Not hg Is Nothing Then
                progsettings.genereraautorapport_mottagare = "HGID=" & hg.HyresgästID
                sqlstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Belopp, Avier.FFDatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Backad, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn"
                sqlstring = sqlstring & " FROM (((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                sqlstring = sqlstring & " WHERE (((Hyresgäster.[Hyresgäst-ID])=" & hg.HyresgästID & ") AND (((Avier.[From])>='" & repdat.From & "') AND ((Avier.[From])<='" & repdat.Tom & "')) AND ((Avier.depositionsavi)=0))"
                sqlstring = sqlstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Hyresobjekt.Namn, Avier.FFDatum, Avier.Avinummer;"
            Else
                MsgBox("Inget urval gjordes och ingen rapport kan visas.", 48, "Fel")
                Return Nothing
            End If
            ' Records the final SQL, period and selection in progsettings before the
            ' genereraautorapport flag is checked, so they are set even when no report is built.
            progsettings.genereraautorapport_sql = sqlstring
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_selektion = ""


            ' Fresh empty collections are assigned first and then replaced by the arguments, which
            ' may be Nothing; if an assignment throws, the empty collection stays.
            progsettings.genereraautorapport_ägcoll = New ÄGCollection
            progsettings.genereraautorapport_fastcoll = New FastCollection

            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try
            ' In automatic generation only the recorded values are wanted, so the method returns
            ' before any query runs and shows no message.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If
            ' The ADODB recordset only tests whether rows exist. The data is read a second time
            ' through an OleDb adapter on a new connection built from Conn's connection string,
            ' and Fill opens and closes that connection itself.
            myrs = New ADODB.Recordset
            myrs.Open(sqlstring, Conn, 2, 3)
            If myrs.EOF = False Then
                Dim da As New OleDb.OleDbDataAdapter(sqlstring, New OleDb.OleDbConnection(Conn.ConnectionString))
                da.Fill(ds)
                ' The report gets the connection, the two display flags, the period and the
                ' settings. Run lays out the pages before return, so the caller receives a
                ' finished document.
                rpt.Conn = Conn
                rpt.Visareskontra = visareskontra
                rpt.Visahändelser = visahändelser
                rpt.datum = repdat
                rpt.progversion = myver
                rpt.progsetting = progsettings
                rpt.DataSource = ds
                rpt.DataMember = ds.Tables(0).TableName
                rpt.Run()
                Return rpt
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", 64, "Skriv ut")
                Return Nothing
            End If
        Catch ex As Exception
            ' Every exception in building, querying or running ends here as an error box and a
            ' Nothing result.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", 16, "Skriv ut")
            Return Nothing
        Finally
            ' Runs on every exit. myrs is still Nothing when the method returned before opening
            ' it, and the Nothing test covers that case.
            If Not myrs Is Nothing AndAlso myrs.State <> ADODB.ObjectStateEnum.adStateClosed Then myrs.Close()
        End Try


    End Function
    ''' <summary>
    ''' Print_Resklista reads this connection for the query and the report. GetRapport and
    ''' GetRapportSelektering overwrite it with their own connection argument.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed as hg in all three GetRapport branches, but Print_Resklista uses it only when both
    ''' collections are Nothing. In the tenant branch it takes priority over the combo box.
    ''' </summary>
    Public Property hyresgäst() As hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal Value As hyresgäst)
            myhg = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the first call creates and populates the control, so later calls return the same
    ''' control with its earlier choices and ignore selektion. CheckBox2 is checked at creation and
    ''' later becomes visahändelser, so events are shown by default.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal connection As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering

        Conn = connection
        If myselektering Is Nothing Then
            myselektering = New SelKontroll
            myselektering.CheckBox2.Checked = True
            myselektering.progsettings = progsettings
            myselektering.Populate(connection, selektion)
        End If
        Return myselektering

    End Function
    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar status för avierna för angiven period och urval."
        End Get
    End Property
    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Reskontralista"
        End Get
    End Property
    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Radio buttons 1, 2 and 3 choose owners, properties or tenants. CheckBox1 becomes
    ''' visareskontra and CheckBox2 visahändelser. Having no button checked, or calling this before
    ''' GetRapportSelektering, gives Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal connection As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport

        Conn = connection
        If Not myselektering Is Nothing Then
            If myselektering.RadioButton1.Checked Then 'fastighetsägare
                Return Print_Resklista(myselektering.ägcoll, Nothing, hyresgäst, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.CheckBox2.Checked)
            ElseIf myselektering.RadioButton2.Checked Then ''fastigheter
                Return Print_Resklista(Nothing, myselektering.fastcoll, hyresgäst, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.CheckBox2.Checked)
            ElseIf myselektering.RadioButton3.Checked Then 'hyresgäster
                ' The combo box is read only when the hyresgäst property is Nothing. A selected
                ' item that is not a hyresgäst becomes Nothing, which leads Print_Resklista to its
                ' no-selection message.
                Dim valdhg As hyresgäst = hyresgäst
                If valdhg Is Nothing And Not myselektering.ComboBox3.SelectedItem Is Nothing Then
                    Try
                        valdhg = CType(myselektering.ComboBox3.SelectedItem, hyresgäst)
                    Catch ex As Exception
                        valdhg = Nothing
                    End Try
                End If

                Return Print_Resklista(Nothing, Nothing, valdhg, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.CheckBox2.Checked)
            Else ''hyresgästkontrakt
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property
    ''' <summary>
    ''' myver is passed to each report as progversion.
    ''' </summary>
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the constant 1; the assigned value goes to mysteg and is not returned. tf
    ''' and brf below likewise return False whatever is set.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property
    ''' <summary>
    ''' The same object is given to the selection control and the reports, and Print_Resklista
    ''' writes its generation values into it.
    ''' </summary>
    Public Property progsettings() As progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
            mybrf = value
        End Set
    End Property
    Public Property rapportinfo As reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo

    ''' <summary>
    ''' sqlexp holds the Auto-ID of an AutoGenRapporter row; CLng runs outside any Try, so a
    ''' non-numeric value throws to the caller. The result is "-1:" after a run and delivery, "1:"
    ''' when the query returned no rows, or "0:" plus a message on failure. When no row is found, no
    ''' Return runs and the String result is Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal connection As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport

        Dim auto_id As Long = CLng(sqlexp)
        Dim repdat As New Rapporter.Rapportdatum
        Dim rpt As New rpt_resklista
        Dim retur As String = vbCrLf
        Dim sqlstatement As String = ""
        Dim myrs, myrs2 As ADODB.Recordset
        Dim ds As New DataSet()
        Dim returmedd As String = "-1:"
        Dim eEx As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        ' Today is only a starting period; it is replaced by the computed strings once the row is
        ' read.
        repdat.From = Now.ToShortDateString
        repdat.Tom = Now.ToShortDateString

        ' auto_id is a Long, so the concatenated criterion is always a plain integer.
        sqlstatement = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & auto_id & ";"
        myrs2 = New ADODB.Recordset
        myrs2.Open(sqlstatement, connection, 2, 3)
        If myrs2.EOF = False Then
            Try
                sqlstatement = myrs2.Fields("rappsql").Value
                Dim fromstr As String = ""
                Dim tomstr As String = ""
                ' månader picks the period. -900 keeps the stored rappfrom and rapptom, -800 is
                ' the current month, and -700 is the current year. Any other value leaves fromstr
                ' and tomstr empty.
                If myrs2.Fields("månader").Value = -900 Then
                    fromstr = myrs2.Fields("rappfrom").Value
                    tomstr = myrs2.Fields("rapptom").Value
                ElseIf myrs2.Fields("månader").Value = -800 Then 'innevarande månad
                    ' Assumes a short date shaped like yyyy-MM-dd. The first eight characters
                    ' "yyyy-MM-" get "01" appended, and adding one month then subtracting one day
                    ' gives that month's last day, such as the 30th, 31st, or 28th or 29th for
                    ' February.
                    fromstr = Now.ToShortDateString.Substring(0, 8) & "01"
                    tomstr = CStr(CDate(fromstr).AddMonths(1).AddDays(-1))
                ElseIf myrs2.Fields("månader").Value = -700 Then 'innevarande år
                    ' The first five characters "yyyy-" get "01-01" appended; one year minus one
                    ' day gives the last day of that same year.
                    fromstr = Now.ToShortDateString.Substring(0, 5) & "01-01"
                    tomstr = CStr(CDate(fromstr).AddYears(1).AddDays(-1))
                End If
                ' The saved SQL is updated by text replacement, only when the period changed.
                ' Every occurrence of the stored date text is replaced, wherever it appears in the
                ' statement.
                If myrs2.Fields("rappfrom").Value <> fromstr Then
                    Do Until sqlstatement.IndexOf(myrs2.Fields("rappfrom").Value) = -1
                        sqlstatement = sqlstatement.Replace(myrs2.Fields("rappfrom").Value, fromstr)
                    Loop
                End If
                If myrs2.Fields("rapptom").Value <> tomstr Then
                    Do Until sqlstatement.IndexOf(myrs2.Fields("rapptom").Value) = -1
                        sqlstatement = sqlstatement.Replace(myrs2.Fields("rapptom").Value, tomstr)
                    Loop
                End If
                repdat.From = fromstr
                repdat.Tom = tomstr

                ' Same existence check and second load through OleDb as Print_Resklista. With no
                ' rows, rpt becomes Nothing and the result "1:", which skips every delivery branch
                ' but still advances the schedule below.
                myrs = New ADODB.Recordset
                myrs.Open(sqlstatement, connection, 2, 3)
                If myrs.EOF = False Then
                    Dim da As New OleDb.OleDbDataAdapter(sqlstatement, New OleDb.OleDbConnection(connection.ConnectionString))
                    da.Fill(ds)
                    rpt.Conn = connection
                    rpt.datum = repdat
                    rpt.progsetting = progsettings
                    rpt.progversion = myver
                    rpt.DataSource = ds
                    rpt.DataMember = ds.Tables(0).TableName
                    rpt.Run()
                Else
                    rpt = Nothing
                    returmedd = "1:"
                End If
                myrs.Close()
                myrs = Nothing
                'kolla mediatyp
                If myrs2.Fields("media").Value = "epost" And Not rpt Is Nothing Then
                    Dim filegentemplate As String = Reflection.Assembly.GetExecutingAssembly().Location
                    Dim dinf As DirectoryInfo
                    dinf = New DirectoryInfo(filegentemplate)
                    filegentemplate = dinf.Parent.FullName
                    If IO.File.Exists(filegentemplate & "\" & myrs2.Fields("Rapport").Value & ".pdf") Then
                        File.Delete(filegentemplate & "\" & myrs2.Fields("Rapport").Value & ".pdf")
                    End If
                    eEx.Export(rpt.Document, filegentemplate & "\" & myrs2.Fields("Rapport").Value & ".pdf")
                    Dim returstr As String = ""
                    Dim cl1 As New cl_skapa.Class1
                    cl1.Conn = connection
                    cl1.progsetting = progsettings
                    returstr = cl1.SendEmailDirect(filegentemplate & "\" & myrs2.Fields("Rapport").Value & ".pdf",
                                                myrs2.Fields("Rapport").Value, myrs2.Fields("mottagare").Value,
                                                progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost,
                                                "Rapport " & myrs2.Fields("Rapport").Value, False, -1)
                    If returstr.IndexOf("FEL!") > -1 Then
                        Return "0:" & returstr
                    End If
                ElseIf myrs2.Fields("media").Value = "skriv" And Not rpt Is Nothing Then
                    rpt.Document.Printer.PrinterName = myrs2.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, False, False)
                ElseIf myrs2.Fields("media").Value = "porta" And Not rpt Is Nothing And progsettings.harförvaltarportal Then
                    Dim filegentemplate As String = Reflection.Assembly.GetExecutingAssembly().Location
                    Dim dinf As New DirectoryInfo(filegentemplate)
                    Dim nyttnamn As String = ""
                    Dim cls1 As New cl_skapa.Class1
                    filegentemplate = dinf.Parent.FullName
                    If myrs2.Fields("ersätt").Value = 0 Then 'ny fil varje gång
                        nyttnamn = cls1.Replaceåäö(myrs2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        nyttnamn = cls1.Replaceåäö(myrs2.Fields("Rapport").Value)
                    End If
                    If IO.File.Exists(filegentemplate & "\" & nyttnamn & ".pdf") Then
                        File.Delete(filegentemplate & "\" & nyttnamn & ".pdf")
                    End If
                    eEx.Export(rpt.Document, filegentemplate & "\" & nyttnamn & ".pdf")
                    Dim returstr As String = ""
                    cls1.Conn = connection
                    cls1.progsetting = progsettings
                    returstr = cls1.send_förvaltarportal_dokument(filegentemplate & "\" & nyttnamn & ".pdf",
                                                myrs2.Fields("visningsnamn").Value, myrs2.Fields("mottagare").Value,
                                                myrs2.Fields("mapp").Value, myrs2.Fields("ersätt").Value)
                    If returstr.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & returstr
                    End If
                End If
                'Kolla upp intervall och ändra datum
                If myrs2.Fields("intervall").Value = "Dagligen" Then
                    Do Until CDate(myrs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        myrs2.Fields("Datum").Value = CDate(myrs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    myrs2.Update()
                ElseIf CStr(myrs2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim varnumdays As Integer = CStr(myrs2.Fields("intervall").Value).Substring(4, CStr(myrs2.Fields("intervall").Value).Length - 4)
                    Do Until CDate(myrs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        myrs2.Fields("Datum").Value = CDate(myrs2.Fields("Datum").Value).AddDays(varnumdays).ToShortDateString
                    Loop
                    myrs2.Update()
                ElseIf CStr(myrs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' "Vecka=N" compares N with DayOfWeek, where Sunday is 0 and Saturday is 6.
                    ' Only one of the next seven days matches, so Datum lands 1 to 7 days after
                    ' its stored value, or after today if that value is past.
                    Dim varnumdays As Integer = CStr(myrs2.Fields("intervall").Value).Substring(6, CStr(myrs2.Fields("intervall").Value).Length - 6)
                    Dim startdate As Date = CDate(myrs2.Fields("Datum").Value)
                    If startdate < Now.Date Then startdate = Now.Date
                    ' The loop does not stop at a match. A Vecka value outside 0 to 6 matches no
                    ' day, and Datum is saved unchanged.
                    For i As Integer = 1 To 7
                        If startdate.AddDays(i).DayOfWeek = varnumdays Then
                            myrs2.Fields("Datum").Value = startdate.AddDays(i).ToShortDateString
                        End If
                    Next
                    myrs2.Update()
                ElseIf CStr(myrs2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim varnumdays As Integer = CStr(myrs2.Fields("intervall").Value).Substring(4, CStr(myrs2.Fields("intervall").Value).Length - 4)
                    Dim startdate As Date = CDate(myrs2.Fields("Datum").Value)
                    If varnumdays = -1 Then
                        startdate = startdate.AddMonths(1)
                        ' The day is set by rebuilding the text: the first eight characters
                        ' "yyyy-MM-" followed by the new day number.
                        startdate = CDate(startdate.ToShortDateString.Substring(0, 8) & "01")
                        myrs2.Fields("Datum").Value = startdate.ToShortDateString
                    ElseIf varnumdays = 0 Then 'sista dagen nästa månad
                        startdate = startdate.AddMonths(1)
                        startdate = CDate(startdate.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(startdate.Year, startdate.Month).ToString)
                        myrs2.Fields("Datum").Value = startdate.ToShortDateString
                    Else
                        startdate = startdate.AddMonths(1)
                        startdate = CDate(startdate.ToShortDateString.Substring(0, 8) & Math.Min(varnumdays, Date.DaysInMonth(startdate.Year, startdate.Month)).ToString)
                        myrs2.Fields("Datum").Value = startdate.ToShortDateString
                    End If
                    myrs2.Update()
                End If
                ' Reached after delivery and the schedule update, or after an empty query; both
                ' write Datum before returning.
                Return returmedd
            Catch ex As Exception
                ' Any failure, including a bad intervall or date field, returns "0:" and the
                ' exception text. The Finally clause closes myrs2 on every exit from the Try,
                ' including early returns.
                Return "0:" & ex.Message.ToString
            Finally
                cl_skapa.StängRecordset(myrs2)
                myrs2 = Nothing
            End Try
        Else
            ' No row matched the Auto-ID, so nothing is run or updated, and the method ends
            ' without a return value.
            myrs2.Close()
            myrs2 = Nothing
        End If
    End Function

End Class
