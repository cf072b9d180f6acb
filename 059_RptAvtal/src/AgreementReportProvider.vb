''' <summary>
''' Produces the "Avtal- och debiteringslista" report for a host through IRapportData, either
''' interactively or from a stored AutoGenRapporter row. Interactively, GetRapportSelektering builds
''' and caches a Selkontroll, and GetRapport reads it and passes an owner set, a property set or a
''' tenant to Print_Avt. Print_Avt builds the SQL, checks for rows, fills a DataSet and runs an
''' avtrep on it. Print_Avt also saves the SQL and a parameter string in progsettings, and stops
''' there when progsettings.genereraautorapport is set. PrintRapport reruns a stored row's SQL for
''' today, delivers the result by e-mail, printer or portal, and advances the row's Datum.
''' </summary>
Public Class AgreementReportProvider
    Implements Rapporter.RapportData.IRapportData
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Selection control built once by GetRapportSelektering and reused; GetRapport returns Nothing
    ''' while it is still unset.
    ''' </summary>
    Dim myselektering As Selkontroll
    Public autrapport As Boolean = False
    ''' <summary>
    ''' When False, Print_Avt suppresses its no-data and error message boxes; the empty-selection
    ''' warnings are shown regardless. GetRapport sets it from showmess.
    ''' </summary>
    Dim visamess As Boolean = True
    Dim connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection
    Dim myver As String
    Dim mysteg As Integer
    Dim myåtgcol As cl_teknik.ÅtgColl
    Dim mytf As Boolean
    Dim mynyckel As String = ""
    Dim mybrf As Boolean
    ''' <summary>
    ''' The modes are checked in order: owner collection, property collection, then tenant, and the
    ''' first non-Nothing argument wins. Returns the run report, or Nothing when the selection is
    ''' empty, no rows match, generate-only mode is on, or any exception occurs. avisätt values 1 to
    ''' 4 choose the billing period passed to the report; any other value leaves it unset.
    ''' </summary>
    Function Print_Avt(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal hg As cl_skapa.hyresgäst, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection, ByVal avisätt As Integer) As GrapeCity.ActiveReports.SectionReport
        Dim fastäg As cl_skapa.Fastägare
        Dim fast As cl_skapa.Fastighet
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim myrep As New avtrep
        Dim rst As String = vbNewLine
        Dim ds As DataSet = New DataSet
        Try

            ' Cleared so that the loops below record the first owner or property of this run, not
            ' one left from an earlier call.
            progsettings.rapportägare = Nothing
            progsettings.rapportfastighet = Nothing
            ' An empty but non-Nothing collection stops with a warning; a Nothing collection falls
            ' through to the next mode.
            If ägcoll IsNot Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            ' Builds a parenthesised OR list of ID tests. For owners 3 and 7 the loop gives
            ' "(((X)=3) OR ((X)=7) OR ", then the trailing four characters " OR " are cut and ")"
            ' is appended, giving "(((X)=3) OR ((X)=7))". In tenant mode it stays "(".
            Dim mottagare As String = "("
            If ägcoll IsNot Nothing Then
                For Each fastäg In ägcoll
                    If progsettings.rapportägare Is Nothing Then
                        progsettings.rapportägare = fastäg
                    End If
                    mottagare &= "((Fastighetsägare.[Fastighetsägare-ID])=" & fastäg.ID & ") OR "
                Next
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"

                ' Lists the rental objects of the chosen owners whose Tom string is not less than
                ' today's short-date string, or equals the literal '____-__-__', ordered by owner,
                ' property number and object name.
                sqlstr = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
                sqlstr &= " FROM ((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                sqlstr &= " WHERE (" & mottagare & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__')"
                sqlstr &= " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Hyresobjekt.Namn;"
            ElseIf fastcoll IsNot Nothing Then
                For Each fast In fastcoll
                    If progsettings.rapportfastighet Is Nothing Then
                        progsettings.rapportfastighet = fast
                    End If
                    mottagare &= "((Fastigheter.[Fastighets-ID])=" & fast.ID & ") OR "
                Next
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"

                ' Same columns and filter as the owner query, but keyed on property IDs and
                ' ordered by owner name first.
                sqlstr = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
                sqlstr &= " FROM ((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                sqlstr &= " WHERE (" & mottagare & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__')"
                sqlstr &= " ORDER BY Fastighetsägare.Namn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.[Fastighets-ID], Hyresobjekt.Namn;"
            ElseIf hg IsNot Nothing Then
                ' When progsettings.CurrentUser is set, the query also joins AnvÅtkomst and keeps
                ' only owners for which that user's row has Åtkomst = -1; otherwise the tenant's
                ' objects are listed from every owner.
                If progsettings.CurrentUser IsNot Nothing Then
                    ' Reaches rental objects through Medboende and Avtal, so only objects on
                    ' agreements that list this tenant ID appear, together with each agreement's
                    ' Fromdatum and Tomdatum.
                    sqlstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Medboende.[Hyresgäst-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlstr &= " FROM (Medboende INNER JOIN ((((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                    sqlstr &= " WHERE (((Medboende.[Hyresgäst-ID])=" & hg.HyresgästID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__') AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlstr &= " ORDER BY Fastighetsägare.Namn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.[Fastighets-ID], Hyresobjekt.Namn;"
                Else
                    sqlstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Medboende.[Hyresgäst-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn"
                    sqlstr &= " FROM (Medboende INNER JOIN (((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                    sqlstr &= " WHERE (((Medboende.[Hyresgäst-ID])=" & hg.HyresgästID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__'))"
                    sqlstr &= " ORDER BY Fastighetsägare.Namn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.[Fastighets-ID], Hyresobjekt.Namn;"
                End If
            Else
                MsgBox("Inget urval gjordes och ingen rapport kan visas.", MsgBoxStyle.Exclamation, "Fel")
                Return Nothing
            End If
            ' Records the query and its parameters in progsettings before any data access. The
            ' selection string is "avisätt=N", plus ";hg=ID" in tenant mode, which is the shape
            ' PrintRapport splits on ';' and reads after the eight- and three-character prefixes.
            progsettings.genereraautorapport_sql = sqlstr
            progsettings.genereraautorapport_dat = Now.ToShortDateString
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_mottagare = mottagare
            progsettings.genereraautorapport_selektion = "avisätt=" & avisätt
            ' Each is first given an empty collection, then replaced by the argument, which is
            ' Nothing for a mode not used in this call.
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
            If hg IsNot Nothing Then
                progsettings.genereraautorapport_selektion = progsettings.genereraautorapport_selektion & ";hg=" & hg.HyresgästID
            End If
            ' In generate-only mode the method ends here and returns Nothing after saving the SQL
            ' and parameters; no query is run.
            If progsettings.genereraautorapport Then Exit Function

            ' A recordset opened on the same SQL only tests for at least one row and is closed
            ' before the DataSet is filled, so the query runs twice when data exists.
            rs = New ADODB.Recordset
            rs.Open(sqlstr, Conn, 2, 3)
            Dim harrader As Boolean = Not rs.EOF
            rs.Close()
            rs = Nothing
            If harrader Then
                ' The report is bound to a DataSet filled through OleDb using the ADODB connection
                ' string, not to the recordset.
                Dim dbconn As OleDb.OleDbConnection = New OleDb.OleDbConnection(Conn.ConnectionString)
                Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlstr, dbconn)
                adp.Fill(ds)
                myrep.Conn = Conn
                If hg IsNot Nothing Then myrep.hgid = hg.HyresgästID
                myrep.Avtcol = Me.Avtcol
                ' Maps the period code to a name and a count per year: 1 "Månadsvis" 12, 2
                ' "Kvartalsvis" 4, 3 "Halvårsvis" 2, 4 "Årsvis" 1. GetRapport passes
                ' ComboBox1.SelectedIndex, so index 0 leaves avisätt unset on the report.
                If avisätt = 1 Then
                    myrep.avisätt = New cl_skapa.Avisätt("Månadsvis", 12)
                ElseIf avisätt = 2 Then
                    myrep.avisätt = New cl_skapa.Avisätt("Kvartalsvis", 4)
                ElseIf avisätt = 3 Then
                    myrep.avisätt = New cl_skapa.Avisätt("Halvårsvis", 2)
                ElseIf avisätt = 4 Then
                    myrep.avisätt = New cl_skapa.Avisätt("Årsvis", 1)
                End If
                myrep.datum = repdat
                myrep.progsettings = progsettings
                myrep.progversion = myver
                myrep.DataSource = ds
                myrep.DataMember = ds.Tables(0).TableName
                ' Run renders the pages before the report is returned, so the caller receives a
                ' finished document.
                myrep.Run()
                Return myrep
            Else
                If visamess Then MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
        Catch ex As Exception
            If visamess Then MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        End Try
    End Function

    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the connection, then creates and populates the selection control on the first call
    ''' only. Later calls return the cached control and ignore a new selektion string.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function
    Public ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar alla avtal för angivet datum med aktuell debitering och fördelning på kategori och tilläggskod."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Avtal- och debiteringslista"
        End Get
    End Property

    Public Property Avtcol As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Needs GetRapportSelektering to have run first. RadioButton1 sends the control's owner
    ''' collection, RadioButton2 its property collection, and RadioButton3 the tenant selected in
    ''' ComboBox3. The period and the ComboBox1 index go along as the report date and the avisätt
    ''' code. With no button checked it returns Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Me.Conn = conn
        visamess = showmess
        If myselektering IsNot Nothing Then
            If myselektering.RadioButton1.Checked = True Then
                Return Print_Avt(myselektering.ägcoll, Nothing, Nothing, myselektering.period, Me.Avtcol, myselektering.ComboBox1.SelectedIndex)
            ElseIf myselektering.RadioButton2.Checked = True Then
                Return Print_Avt(Nothing, myselektering.fastcoll, Nothing, myselektering.period, Me.Avtcol, myselektering.ComboBox1.SelectedIndex)
            ElseIf myselektering.RadioButton3.Checked = True Then
                Return Print_Avt(Nothing, Nothing, myselektering.ComboBox3.SelectedItem, myselektering.period, Me.Avtcol, myselektering.ComboBox1.SelectedIndex)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Public Property nyckel As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property

    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 2 whatever value was set.
    ''' </summary>
    Public Property stegversion As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 2
        End Get
        Set(value As Integer)
            mysteg = value
        End Set
    End Property

    Public Property tf As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mytf = value
        End Set
    End Property

    Public Property progsettings As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    Public Property brf As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get

            Return False
        End Get
        Set(value As Boolean)
            mybrf = value
        End Set
    End Property

    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Throw New NotImplementedException()
        End Get
        Set(value As cl_skapa.reportdata)
            Throw New NotImplementedException()
        End Set
    End Property

    ''' <summary>
    ''' Runs one AutoGenRapporter row, whose Auto-ID arrives in sqlexp. Returns "-1:" after a report
    ''' is produced and delivered, "1:" when the stored query finds no rows, "0:" plus a message on
    ''' a delivery or runtime failure, and Nothing when no row has that ID. The other parameters are
    ''' not read here.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' sqlexp is converted implicitly to Long before the Try below, so a non-numeric value
        ' raises its exception to the caller.
        Dim rautoid As Long = sqlexp
        Dim myrapportdatum As New Rapporter.Rapportdatum
        Dim private_Avtrep As New avtrep
        Dim rapporterad As String = vbNewLine
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim ds As DataSet = New DataSet
        Dim delar() As String
        Dim skickadepost As String = "-1:"
        Dim myPdfExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        ' The report period is today to today, whatever the stored row holds.
        myrapportdatum.From = Now.ToShortDateString
        myrapportdatum.Tom = Now.ToShortDateString
        sqlstr = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & rautoid & ";"

        rs2 = New ADODB.Recordset
        rs2.Open(sqlstr, conn, 2, 3)
        If rs2.EOF = False Then
            Try
                Dim hgid As Long = 0
                Dim avisätt As Long = 0
                ' parametrar follows the Print_Avt selection format. For "avisätt=2;hg=15", the
                ' text after the eight-character prefix gives avisätt 2, and the text after the
                ' three-character "hg=" gives hgid 15. An empty value leaves both at 0, so neither
                ' a billing period nor a tenant is set on the report.
                If rs2.Fields("parametrar").Value <> "" Then
                    delar = CStr(rs2.Fields("parametrar").Value).Split(";")
                    avisätt = delar(0).Substring(8, delar(0).Length - 8)
                    If delar.Count > 1 Then
                        hgid = delar(1).Substring(3, delar(1).Length - 3)
                    End If
                End If
                sqlstr = rs2.Fields("rappsql").Value
                ' The stored SQL holds its generation date as a literal. Each occurrence of
                ' rappdatum is replaced with today's short date, so the Tom filter compares
                ' against the current day; Replace already substitutes every occurrence, so the
                ' loop ends after one pass.
                If Now.ToShortDateString <> CStr(rs2.Fields("rappdatum").Value) Then
                    Do Until sqlstr.IndexOf(CStr(rs2.Fields("rappdatum").Value)) = -1
                        sqlstr = sqlstr.Replace(CStr(rs2.Fields("rappdatum").Value), Now.ToShortDateString)
                    Loop
                End If
                rs = New ADODB.Recordset
                rs.Open(sqlstr, conn, 2, 3)
                ' With no rows the report is dropped and the result becomes "1:". Delivery is then
                ' skipped, but the Datum update below still runs.
                If Not rs.EOF Then
                    Dim dbconn As OleDb.OleDbConnection = New OleDb.OleDbConnection(conn.ConnectionString)
                    Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sqlstr, dbconn)
                    adp.Fill(ds)
                    private_Avtrep.Conn = conn
                    If hgid > 0 Then private_Avtrep.hgid = hgid
                    private_Avtrep.Avtcol = Avtcol
                    If avisätt = 1 Then
                        private_Avtrep.avisätt = New cl_skapa.Avisätt("Månadsvis", 12)
                    ElseIf avisätt = 2 Then
                        private_Avtrep.avisätt = New cl_skapa.Avisätt("Kvartalsvis", 4)
                    ElseIf avisätt = 3 Then
                        private_Avtrep.avisätt = New cl_skapa.Avisätt("Halvårsvis", 2)
                    ElseIf avisätt = 4 Then
                        private_Avtrep.avisätt = New cl_skapa.Avisätt("Årsvis", 1)
                    End If
                    private_Avtrep.datum = myrapportdatum
                    private_Avtrep.progsettings = progsettings
                    private_Avtrep.progversion = myver
                    private_Avtrep.DataSource = ds
                    private_Avtrep.DataMember = ds.Tables(0).TableName
                    private_Avtrep.Run()
                Else
                    private_Avtrep = Nothing
                    skickadepost = "1:"
                End If
                rs.Close()
                rs = Nothing
                ' Delivery depends on media: "epost" exports a PDF and mails it, "skriv" prints to
                ' the printer named in mottagare, and "porta" uploads a PDF when
                ' progsettings.harförvaltarportal is True. Any other value delivers nothing.
                If rs2.Fields("media").Value = "epost" And private_Avtrep IsNot Nothing Then
                    Dim executingAssemblyPath As String
                    executingAssemblyPath = System.Reflection.Assembly.GetExecutingAssembly.Location
                    ' DirectoryInfo on the assembly file path makes Parent the folder that
                    ' contains the assembly, which is where the PDF is written.
                    Dim di As New System.IO.DirectoryInfo(executingAssemblyPath)
                    executingAssemblyPath = di.Parent.FullName
                    ' An existing PDF with the report's name is deleted first, so the export
                    ' writes a fresh file.
                    If System.IO.File.Exists(executingAssemblyPath & "\" & rs2.Fields("Rapport").Value & ".pdf") = True Then System.IO.File.Delete(executingAssemblyPath & "\" & rs2.Fields("Rapport").Value & ".pdf")
                    myPdfExport.Export(private_Avtrep.Document, executingAssemblyPath & "\" & rs2.Fields("Rapport").Value & ".pdf")
                    Dim returkod As String = ""
                    Dim myfunc As cl_skapa.Class1 = New cl_skapa.Class1
                    myfunc.Conn = conn
                    myfunc.progsetting = progsettings
                    returkod = myfunc.SendEmailDirect(executingAssemblyPath & "\" & rs2.Fields("Rapport").Value & ".pdf", rs2.Fields("Rapport").Value, rs2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2.Fields("Rapport").Value, False, -1)
                    ' A reply containing "FEL!" counts as failure. Returning here skips the Datum
                    ' update, so the row keeps its date; rs2 is still closed by the Finally.
                    If returkod.IndexOf("FEL!") > -1 Then
                        Return "0:" & returkod
                    End If
                ElseIf rs2.Fields("media").Value = "skriv" And private_Avtrep IsNot Nothing Then
                    private_Avtrep.Document.Printer.PrinterName = rs2.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(private_Avtrep.Document, False, False)
                ElseIf rs2.Fields("media").Value = "porta" And private_Avtrep IsNot Nothing And progsettings.harförvaltarportal = True Then
                    Dim executingAssemblyPath As String
                    executingAssemblyPath = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim di As New System.IO.DirectoryInfo(executingAssemblyPath)
                    Dim pdfnamn As String = ""
                    Dim myfunc As cl_skapa.Class1 = New cl_skapa.Class1
                    executingAssemblyPath = di.Parent.FullName
                    ' With ersätt = 0 the file name gets "_", today's short date, "_" and the
                    ' hour, minute and second without padding, so 14:03:09 gives "1439". Otherwise
                    ' the bare name is reused and the old file is replaced.
                    If rs2.Fields("ersätt").Value = 0 Then
                        pdfnamn = myfunc.Replaceåäö(rs2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        pdfnamn = myfunc.Replaceåäö(rs2.Fields("Rapport").Value)
                    End If
                    If System.IO.File.Exists(executingAssemblyPath & "\" & pdfnamn & ".pdf") = True Then System.IO.File.Delete(executingAssemblyPath & "\" & pdfnamn & ".pdf")
                    myPdfExport.Export(private_Avtrep.Document, executingAssemblyPath & "\" & pdfnamn & ".pdf")
                    Dim returkod As String = ""
                    myfunc.Conn = conn
                    myfunc.progsetting = progsettings
                    returkod = myfunc.send_förvaltarportal_dokument(executingAssemblyPath & "\" & pdfnamn & ".pdf", rs2.Fields("visningsnamn").Value, rs2.Fields("mottagare").Value, rs2.Fields("mapp").Value, rs2.Fields("ersätt").Value)
                    ' Upload success is recognised only by the text "Uppladdningen lyckades" in
                    ' the reply. Anything else returns "0:" and leaves Datum unchanged.
                    If returkod.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & returkod
                    End If
                End If
                ' "Dagligen" steps Datum one day at a time until its short-date string compares
                ' greater than today's, so a row several days behind is moved past today in one
                ' call.
                If rs2.Fields("intervall").Value = "Dagligen" Then

                    Do Until CDate(rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim dag As Integer = CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4)
                    Do Until CDate(rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(dag).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' N is compared with DayOfWeek, where 0 is Sunday. Exactly one of the seven
                    ' days after the stored date, or after today if that date is past, has that
                    ' weekday, so Datum becomes that day. For example, "Vecka=1" gives the first
                    ' Monday after the stored date.
                    Dim veckodag As Integer = CStr(rs2.Fields("intervall").Value).Substring(6, CStr(rs2.Fields("intervall").Value).Length - 6)
                    Dim datum As Date = rs2.Fields("Datum").Value
                    If datum < Now.Date Then datum = Now.Date
                    Dim räknare As Integer
                    For räknare = 1 To 7
                        If datum.AddDays(räknare).DayOfWeek = veckodag Then
                            rs2.Fields("Datum").Value = datum.AddDays(räknare).ToShortDateString
                        End If
                    Next
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim dag As Integer = CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4)
                    Dim datum As Date = rs2.Fields("Datum").Value
                    If dag = -1 Then
                        datum = datum.AddMonths(1)
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & "01")
                        rs2.Fields("Datum").Value = datum.ToShortDateString
                    ElseIf dag = 0 Then
                        datum = datum.AddMonths(1)
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(datum.Year, datum.Month).ToString)
                        rs2.Fields("Datum").Value = datum.ToShortDateString
                    Else
                        datum = datum.AddMonths(1)
                        datum = CDate(datum.ToShortDateString.Substring(0, 8) & Math.Min(dag, Date.DaysInMonth(datum.Year, datum.Month)).ToString)
                        rs2.Fields("Datum").Value = datum.ToShortDateString
                    End If
                    rs2.Update()
                End If
                ' Reached after delivery and the Datum update; the value is "-1:" unless the query
                ' found no rows.
                Return skickadepost
            Catch ex As Exception
                ' Any exception inside the Try, including database, export or parsing errors,
                ' becomes "0:" plus its message.
                Return "0:" & ex.Message.ToString
            Finally
                ' The Finally closes rs2 on every path through the Try, including the early "0:"
                ' returns.
                cl_skapa.StängRecordset(rs2)
                rs2 = Nothing
            End Try
        Else
            ' With no row for that Auto-ID the recordset is closed and the function ends without a
            ' return value, so the caller receives Nothing.
            rs2.Close()
            rs2 = Nothing
        End If
    End Function
End Class
