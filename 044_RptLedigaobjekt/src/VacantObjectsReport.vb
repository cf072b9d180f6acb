' Implements the "Lediga objekt" report behind the IRapportData interface by listing rental
' objects with their property, owner, address, type, category and rent. GetRapportSelektering must
' run first: it creates and caches the selection control, and GetRapport returns Nothing until
' that control exists. GetRapport reads the owner or property choice, category, type and a check
' box from that control and passes them to Print_LO. Print_LO builds the SQL, records it in
' progsettings for scheduled runs, then fills a DataSet and runs the report section. PrintRapport
' later loads a saved AutoGenRapporter row, runs its stored SQL, delivers the result by email,
' printer or portal, and moves the row's next run date forward.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Partial Public Class VacantObjectsReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Backing field for the progsettings property, which is handed on to the selection control,
    ''' the report section and the mail helper.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Cached selection control. It is created once by GetRapportSelektering and read by GetRapport
    ''' to learn what the user picked.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Backing field for Avtcol, passed to every report section this class builds.
    ''' </summary>
    Private myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Version string passed to the report section as progversion.
    ''' </summary>
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean
    Public Function Print_LO(ägcoll As cl_skapa.ÄGCollection, fastcoll As cl_skapa.FastCollection, kat As cl_skapa.Kategori, typ As cl_skapa.Typ, avtalcol As cl_skapa.AvtalCollection, fanewp As Boolean) As GrapeCity.ActiveReports.SectionReport
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim hsql As String = ""
        Dim hsql2 As String = ""
        Dim AktuellFastighetsägare As cl_skapa.Fastägare
        Dim AktuellFastighet As cl_skapa.Fastighet
        Dim rapp As New VacantObjectsReportSection
        Dim vnr As String = vbNewLine
        Dim ds As New DataSet
        progsettings.rapportägare = AktuellFastighetsägare
        progsettings.rapportfastighet = AktuellFastighet
        Try
            ' Category and type filter: an ID of zero or less means no filter on that column. For
            ' example, category 3 with type 0 gives hsql = " AND (Hyresobjekt.[Kategori-ID] = 3)",
            ' which is appended after the owner or property list.
            If kat.KategoriID > 0 And typ.TypID > 0 Then
                hsql2 = ":hgid=" & kat.KategoriID & ":dokid=" & typ.TypID
                hsql = " AND (Hyresobjekt.[Kategori-ID] = " & kat.KategoriID & " AND Hyresobjekt.[HyresobjektTyp-ID] = " & typ.TypID & ")"
            ElseIf kat.KategoriID > 0 Then
                hsql2 = ":hgid=" & kat.KategoriID
                hsql = " AND (Hyresobjekt.[Kategori-ID] = " & kat.KategoriID & ")"
            ElseIf typ.TypID > 0 Then
                hsql2 = ":dokid=" & typ.TypID
                hsql = " AND (Hyresobjekt.[HyresobjektTyp-ID] = " & typ.TypID & ")"
            End If
            progsettings.rapportägare = AktuellFastighetsägare
            progsettings.rapportfastighet = AktuellFastighet
            ' The owner collection takes precedence, so the property collection is checked only
            ' when ägcoll is Nothing. An empty collection warns and returns Nothing before any SQL
            ' is built.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            ElseIf Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            End If
            ' Builds an OR list of ID tests and strips the trailing " OR " (four characters). For
            ' owners 5 and 8 this gives "(((Fastighetsägare.[Fastighetsägare-ID])=5) OR
            ' ((Fastighetsägare.[Fastighetsägare-ID])=8))". The Count check above guarantees at
            ' least one term.
            Dim fastigheterval As String = "("
            If Not ägcoll Is Nothing Then
                For Each AktuellFastighetsägare In ägcoll
                    fastigheterval = fastigheterval & "((Fastighetsägare.[Fastighetsägare-ID])=" & AktuellFastighetsägare.ID & ") OR "
                Next
                fastigheterval = fastigheterval.Substring(0, fastigheterval.Length - 4)
                fastigheterval = fastigheterval & ")"

                strSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Hyresobjekt.Hyra"
                strSQL = strSQL & " FROM ((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"

                ' The ID list and the optional category or type clause are combined inside one
                ' parenthesised WHERE, so the filter narrows the selected owners rather than
                ' widening them.
                strSQL = strSQL & " WHERE (" & fastigheterval & hsql & ")"
                strSQL = strSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            ElseIf Not fastcoll Is Nothing Then
                For Each AktuellFastighet In fastcoll
                    fastigheterval = fastigheterval & "((Fastigheter.[Fastighets-ID])=" & AktuellFastighet.ID & ") OR "
                Next
                fastigheterval = fastigheterval.Substring(0, fastigheterval.Length - 4)
                fastigheterval = fastigheterval & ")"

                strSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Hyresobjekt.Hyra"
                strSQL = strSQL & " FROM ((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"

                strSQL = strSQL & " WHERE (" & fastigheterval & hsql & ")"
                strSQL = strSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            Else
                ' Reached only when both collections are Nothing, so there is no selection to
                ' print.
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Skriv ut")
                Return Nothing
            End If
            ' Records the query and selection in progsettings so the caller can save them as a
            ' scheduled report. The mottagare slot receives the ID clause, and the date fields are
            ' cleared.
            progsettings.genereraautorapport_sql = strSQL
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_mottagare = fastigheterval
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

            ' In auto-generate mode the method stops after recording the query and builds no
            ' report.
            If progsettings.genereraautorapport Then
                Return Nothing
            End If

            ' The ADODB recordset is opened only to test whether any row exists and is closed at
            ' once. The data itself is loaded through an OleDb adapter on a new connection built
            ' from the same connection string.
            rs = New ADODB.Recordset
            rs.Open(strSQL, Conn, 2, 3)
            Dim harrader As Boolean = Not rs.EOF
            rs.Close()
            If harrader Then
                Dim adp As New System.Data.OleDb.OleDbDataAdapter(strSQL, New System.Data.OleDb.OleDbConnection(Conn.ConnectionString))
                adp.Fill(ds)
                ' If any of these assignments throws, a message is shown but the report still runs
                ' with whatever was set.
                Try
                    rapp.fanp = fanewp
                    rapp.Conn = Conn
                    rapp.Avtcol = Avtcol
                    rapp.progsettings = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = ds
                    rapp.DataMember = ds.Tables(0).TableName
                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & vnr & vnr & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
                ' Run generates the document before the section is returned, so callers receive a
                ' finished report.
                rapp.Run()
                Return rapp
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Skriv ut")
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        End Try

    End Function
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Conn = connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The control is built and populated only on the first call. Later calls only replace Conn and
    ''' ignore the selektion argument.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal dbconn As ADODB.Connection, Optional selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = dbconn
        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(dbconn, selektion)
        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            ' The wording depends on progsettings.brf, not on this class's brf property, whose
            ' getter always returns False.
            If progsettings.brf Then
                RapportBeskrivning = "Visar objekt som är lediga eller är uppsagda och kommer bli lediga."
            Else
                RapportBeskrivning = "Visar hyresobjekt som är lediga eller är uppsagda och kommer bli lediga."
            End If

        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Rapportnamn = "Lediga objekt"
        End Get
    End Property

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Avtcol = myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            nyckel = mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    ''' <summary>
    ''' RadioButton1 selects owner mode and RadioButton2 property mode. ComboBox4 supplies the
    ''' category, ComboBox3 the type, and CheckBox1 the fanewp flag. On an exception the message is
    ''' shown and the function ends without a Return, giving Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal dbconn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Try
            Conn = dbconn
            If Not myselektering Is Nothing Then
                If myselektering.RadioButton1.Checked Then
                    Return Print_LO(myselektering.ägcoll, Nothing, myselektering.ComboBox4.SelectedItem, myselektering.ComboBox3.SelectedItem, Avtcol, myselektering.CheckBox1.Checked)
                ElseIf myselektering.RadioButton2.Checked Then
                    Return Print_LO(Nothing, myselektering.fastcoll, myselektering.ComboBox4.SelectedItem, myselektering.ComboBox3.SelectedItem, Avtcol, myselektering.CheckBox1.Checked)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox("getrapport" & ex.Message)
        End Try

    End Function
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            version = myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter always reports 1 whatever was set.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            stegversion = 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter always returns False.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            tf = False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property
    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            brf = False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property
    ''' <summary>
    ''' Always Nothing, and assignments are discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property
    ''' <summary>
    ''' Runs one saved scheduled report, delivers it, and moves its next run date forward. The
    ''' result is "code:text". It is "-1:" after a run with rows, "1:" when the query returned none,
    ''' and "0:" plus a message on a failed send or upload or an exception. When no saved row matches, the
    ''' function ends without a Return, so the caller gets Nothing.
    ''' </summary>
    Public Function PrintRapport(dbconn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' The sqlexp argument carries the AutoGenRapporter row ID. The conversion runs before any
        ' Try, so a non-numeric value throws to the caller.
        Dim rappid As Long = sqlexp
        Dim datfrom As New Rapporter.Rapportdatum
        Dim rapp As New VacantObjectsReportSection
        Dim vnr As String = vbNewLine
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim rsx As ADODB.Recordset
        Dim ds As New DataSet
        ' Stays "-1:" unless the stored query returns no rows. A failed delivery or an exception
        ' returns "0:" directly instead.
        Dim res = "-1:"
        Dim pdfex As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        datfrom.From = Now.ToShortDateString
        datfrom.Tom = Now.ToShortDateString
        strSQL = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & rappid & ";"
        rsx = New ADODB.Recordset
        rsx.Open(strSQL, dbconn, 2, 3)
        If Not rsx.EOF Then
            Try
                ' The stored query is the one Print_LO recorded in
                ' progsettings.genereraautorapport_sql when the schedule was saved.
                strSQL = rsx.Fields("rappsql").Value
                rs = New ADODB.Recordset
                rs.Open(strSQL, dbconn, 2, 3)
                If Not rs.EOF Then
                    Dim adp As New System.Data.OleDb.OleDbDataAdapter(strSQL, New System.Data.OleDb.OleDbConnection(dbconn.ConnectionString))
                    adp.Fill(ds)
                    rapp.Conn = dbconn
                    rapp.Avtcol = Avtcol
                    rapp.progsettings = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = ds
                    rapp.DataMember = ds.Tables(0).TableName
                    rapp.Run()
                Else 'tom lista
                    ' With no rows rapp becomes Nothing, so every delivery branch below is skipped
                    ' but the next run date is still advanced.
                    rapp = Nothing
                    res = "1:"
                End If
                rs.Close()
                rs = Nothing
                'rapporten ska nu skiftas till epost
                If rsx.Fields("media").Value = "epost" And Not rapp Is Nothing Then
                    Dim appDir As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim di As New IO.DirectoryInfo(appDir)
                    appDir = di.Parent.FullName
                    If IO.File.Exists(appDir & "\" & rsx.Fields("Rapport").Value & ".pdf") Then
                        IO.File.Delete(appDir & "\" & rsx.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfex.Export(rapp.Document, appDir & "\" & rsx.Fields("Rapport").Value & ".pdf")
                    Dim eres As String = ""
                    Dim sdhand As New cl_skapa.Class1
                    sdhand.Conn = dbconn
                    sdhand.progsetting = progsettings
                    eres = sdhand.SendEmailDirect(appDir & "\" & rsx.Fields("Rapport").Value & ".pdf", rsx.Fields("Rapport").Value, rsx.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rsx.Fields("Rapport").Value, False, -1)
                    If eres.IndexOf("FEL!") > -1 Then
                        Return "0:" & eres
                    End If
                End If
                ' For printing, the mottagare column holds the printer name instead of an address.
                If rsx.Fields("media").Value = "skriv" And Not rapp Is Nothing Then
                    'skriver ut
                    rapp.Document.Printer.PrinterName = rsx.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)
                End If
                ' Portal delivery runs only when progsettings.harförvaltarportal is set.
                If rsx.Fields("media").Value = "porta" And Not rapp Is Nothing And progsettings.harförvaltarportal Then
                    'ska till en förvaltarportal
                    Dim appDir As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim di As New IO.DirectoryInfo(appDir)
                    Dim sfilename As String = ""
                    Dim sdhand As New cl_skapa.Class1
                    appDir = di.Parent.FullName
                    ' When ersätt is 0 the file name gets the current date and time appended, so
                    ' each upload is distinct. Otherwise a fixed name is used. The same ersätt
                    ' value is passed to the upload call.
                    If rsx.Fields("ersätt").Value = 0 Then
                        sfilename = sdhand.Replaceåäö(rsx.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        sfilename = sdhand.Replaceåäö(rsx.Fields("Rapport").Value)
                    End If
                    If IO.File.Exists(appDir & "\" & sfilename & ".pdf") Then
                        IO.File.Delete(appDir & "\" & sfilename & ".pdf")
                    End If
                    pdfex.Export(rapp.Document, appDir & "\" & sfilename & ".pdf")
                    Dim res1 As String = ""
                    sdhand.Conn = dbconn
                    sdhand.progsetting = progsettings
                    res1 = sdhand.send_förvaltarportal_dokument((appDir & "\" & sfilename & ".pdf"), rsx.Fields("visningsnamn").Value, rsx.Fields("mottagare").Value, rsx.Fields("mapp").Value, rsx.Fields("ersätt").Value)
                    ' Success is recognised only by the text "Uppladdningen lyckades" in the
                    ' reply. Any other reply returns "0:" before the date moves.
                    If res1.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0" & ":" & res1
                    End If
                End If
                ' For "Dagligen" the GoTo loop first tests the stored date and adds one day at a
                ' time until it lies after today. For example, a date three days back is stepped
                ' four times, to tomorrow. The comparison is between short date strings as text,
                ' so it follows calendar order only when the format puts the year first.
                If rsx.Fields("intervall").Value = "Dagligen" Then
                    GoTo nästa
startom:
                    rsx.Fields("Datum").Value = CDate(rsx.Fields("Datum").Value).AddDays(1).ToShortDateString
nästa:
                    If CDate(rsx.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString Then
                        rsx.Update()
                        GoTo slut
                    Else
                        GoTo startom
                    End If
                ElseIf rsx.Fields("intervall").Value.Substring(0, 4) = "Var=" Then
                    'alla dagar
                    Dim antaldagar As Integer = CInt(rsx.Fields("intervall").Value.Substring(4, rsx.Fields("intervall").Value.Length - 4))
                    GoTo nästaData2
Data2:
                    rsx.Fields("Datum").Value = CDate(rsx.Fields("Datum").Value).AddDays(antaldagar).ToShortDateString
nästaData2:
                    If CDate(rsx.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString Then
                        rsx.Update()
                        GoTo slut
                    Else
                        GoTo Data2
                    End If
                ElseIf rsx.Fields("intervall").Value.IndexOf("Vecka=") > -1 Then
                    ' N is compared with DayOfWeek, where 0 is Sunday and 6 is Saturday. Datum
                    ' moves to the next such weekday 1 to 7 days ahead, once, counted from today if
                    ' Datum is past. An N outside 0 to 6 matches nothing, so Datum is saved unchanged.
                    Dim nydag As Integer = CInt(rsx.Fields("intervall").Value.Substring(6, rsx.Fields("intervall").Value.Length - 6))
                    Dim jmf As Date = CDate(rsx.Fields("Datum").Value)
                    If jmf < Now.Date Then jmf = Now.Date
                    For ax As Integer = 1 To 7
                        If jmf.AddDays(ax).DayOfWeek = nydag Then rsx.Fields("Datum").Value = jmf.AddDays(ax).ToShortDateString
                    Next
                    rsx.Update()
                ElseIf rsx.Fields("intervall").Value.Substring(0, 4) = "Dag=" Then
                    'alla månader
                    Dim nydag As Integer = CInt(rsx.Fields("intervall").Value.Substring(4, rsx.Fields("intervall").Value.Length - 4))
                    Dim jmf As Date = CDate(rsx.Fields("Datum").Value)
                    If nydag = -1 Then
                        jmf = jmf.AddMonths(1)
                        ' The day is replaced by keeping the first eight characters of the short
                        ' date, which keeps year and month only when the format starts with them,
                        ' as in yyyy-MM-.
                        jmf = CDate(jmf.ToShortDateString.Substring(0, 8) & "01")
                        rsx.Fields("Datum").Value = jmf.ToShortDateString
                    ElseIf nydag = 0 Then
                        jmf = jmf.AddMonths(1)
                        ' Date.DaysInMonth of the already advanced month gives the last day. For
                        ' example, 28 or 29 for February.
                        jmf = CDate(jmf.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(jmf.Year, jmf.Month).ToString)
                        rsx.Fields("Datum").Value = jmf.ToShortDateString
                    Else
                        jmf = jmf.AddMonths(1)
                        ' A day past the month's length is taken as the last day of that month.
                        jmf = CDate(jmf.ToShortDateString.Substring(0, 8) & Math.Min(nydag, Date.DaysInMonth(jmf.Year, jmf.Month)).ToString)
                        rsx.Fields("Datum").Value = jmf.ToShortDateString
                    End If
                    rsx.Update()
                End If
' Every interval branch reaches here, either by GoTo after Update or by falling through. An
' unrecognised interval returns without saving a new date.
slut:
                Return res
            Catch ex As Exception
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & vnr & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
                Return "0" & ":" & ex.Message.ToString
            Finally
                ' Finally also runs on the early Return paths. It discards a field change left
                ' pending when an exception hits between setting Datum and Update, then closes the
                ' schedule recordset.
                If rsx.EditMode <> ADODB.EditModeEnum.adEditNone Then rsx.CancelUpdate()
                rsx.Close()
            End Try
        Else
            rsx.Close()
            rsx = Nothing
        End If
    End Function
End Class
