Imports ADODB
Imports System.IO
Imports System.Reflection
Imports Rapporter

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The start: the licence check on the key of the program's registration (Användarinformation), then the
    ''' database and the minute timer. A key that fails the check starts no reports.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        namn = GetSetting("Dalrorio", "Användarinformation", "username", "")
        comp = GetSetting("Dalrorio", "Användarinformation", "company", "")
        lic = GetSetting("Dalrorio", "Användarinformation", "productid", "")
        ' Kontrollera cannot read a key shorter than its "99-".
        If lic.Length < 3 OrElse Not Kontrollera() Then
            Me.Cursor = Cursors.Default
            Logga("Produktid stämmer inte med Namn och företag. Inga rapporter tas ut.")
            TabControl1.SelectedTab = TabPage2
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
        ÖppnaDatabas()
        If conn Is Nothing Then Exit Sub
        VisaRapporter()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        KörRapporter()
        VisaRapporter()
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' The program's database as Dalrorio keeps it: the setting databassökväg is the connection string when the key
    ''' gives SQL Server, else the Access file. The first Settings row gives the mail server, the unlocked reports and the
    ''' managers' portal customer number and folder;
    ''' the reports are sent from the sender the program's mail form keeps (Minaobjekt\epostnamn, epost).
    ''' </summary>
    Private Sub ÖppnaDatabas()
        Dim sökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        Try
            conn = New ADODB.Connection
            If progsetting.SQL Then
                conn.ConnectionString = sökväg
            Else
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";"
            End If
            conn.Open()
            rst = New Recordset
            rst.Open("SELECT smtp, egnarapporter, portalkundnummer, portalkundkatalog FROM Settings;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rst.EOF Then
                progsetting.smtp = "" & rst.Fields("smtp").Value
                progsetting.egnarapporter = "" & rst.Fields("egnarapporter").Value
                progsetting.portalkundnummer = "" & rst.Fields("portalkundnummer").Value
                progsetting.portalkundkatalog = "" & rst.Fields("portalkundkatalog").Value
            End If
            rst.Close()
            rst = Nothing
            progsetting.portalförvaltar_namn = GetSetting("Dalrorio", "Minaobjekt", "epostnamn", "")
            progsetting.portalförvaltar_epost = GetSetting("Dalrorio", "Minaobjekt", "epost", "")
            Logga("Databas öppnad")
        Catch ex As Exception
            conn = Nothing
            Logga("Databasen gick inte att öppna. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs every automatic report whose time has come (AutoGenRapporter's Datum and Tid as frmautoRapport writes
    ''' them) through the plug-in of its report name. PrintRapport exports and delivers the report and moves Datum
    ''' to the next time; a run that fails keeps its time and is tried again at the next check.
    ''' </summary>
    Private Sub KörRapporter()
        Dim tur As New List(Of Long)
        Dim rs As New Recordset
        rs.Open("SELECT [Auto-ID], Datum, Tid FROM AutoGenRapporter ORDER BY Datum, Tid;", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            Try
                If CDate(CStr(rs.Fields("Datum").Value) & " " & CStr(rs.Fields("Tid").Value)) <= Now Then tur.Add(CLng(rs.Fields("Auto-ID").Value))
            Catch ex As Exception
                Logga("Automatrapport " & rs.Fields("Auto-ID").Value & " har ingen läsbar tidpunkt.")
            End Try
            rs.MoveNext()
        Loop
        rs.Close()
        If tur.Count > 0 Then LäsAvtal()
        For Each id As Long In tur
            KörRapport(id)
        Next
    End Sub

    ''' <summary>
    ''' The contracts the report plug-ins read, each built by the notice engine's contract builder (002
    ''' API_Avtal_GetObjektFromID: rows, supplements, index, rent-free periods, tenants and the rental object with
    ''' its category) on the agent's database and settings.
    ''' </summary>
    Private Sub LäsAvtal()
        Avisering.API.API_connobj = conn
        Avisering.API.API_progsetting = progsetting
        AvtCollection = New cl_skapa.AvtalCollection
        Dim rs As New Recordset
        rs.Open("SELECT [Avtals-ID] FROM Avtal;", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            Dim avt As cl_skapa.avtal = Avisering.API.API_Avtal_GetObjektFromID(CLng(rs.Fields("Avtals-ID").Value))
            If avt IsNot Nothing Then AvtCollection.Add(avt)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub KörRapport(ByVal id As Long)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = ?;"
        cmd.Parameters.Append(cmd.CreateParameter("id", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , id))
        Dim rs As New Recordset
        rs.Open(cmd, , CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.Close()
            Exit Sub
        End If
        Dim rapport As String = "" & rs.Fields("Rapport").Value
        Dim intervall As String = "" & rs.Fields("intervall").Value
        Dim dat As String = "" & rs.Fields("rappdatum").Value
        Dim från As String = "" & rs.Fields("rappfrom").Value
        Dim tom As String = "" & rs.Fields("rapptom").Value
        Dim selektion As String = "" & rs.Fields("parametrar").Value
        rs.Close()

        Dim rd As RapportData.IRapportData = HittaRapport(rapport)
        If rd Is Nothing Then
            Logga(rapport & ": rapporten finns inte bland rapporterna.")
            Exit Sub
        End If
        ' frmautoRapport numbers the weekdays Måndag = 1 … Söndag = 7, while every PrintRapport compares the number
        ' with DayOfWeek (Söndag = 0): a Sunday schedule is handed to them as 0.
        If intervall = "Vecka=7" Then
            Dim upd As New ADODB.Command
            upd.ActiveConnection = conn
            upd.CommandText = "UPDATE AutoGenRapporter SET intervall = ? WHERE [Auto-ID] = ?;"
            upd.Parameters.Append(upd.CreateParameter("intervall", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 50, "Vecka=0"))
            upd.Parameters.Append(upd.CreateParameter("id", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , id))
            upd.Execute()
        End If
        rd.Conn = conn
        rd.progsettings = progsetting
        rd.Avtcol = AvtCollection
        rd.version = version
        Dim svar As String
        Try
            svar = rd.PrintRapport(conn, CStr(id), dat, från, tom, selektion)
        Catch ex As Exception
            svar = "0:" & ex.Message
        End Try
        If svar Is Nothing Then
            Logga(rapport & ": inga uppgifter att ta ut rapporten efter.")
        ElseIf svar.StartsWith("0:") Then
            Logga(rapport & ": rapporten kunde inte tas ut. " & svar.Substring(2))
        ElseIf svar.StartsWith("1:") Then
            Logga(rapport & ": inget att skriva ut.")
        Else
            Logga(rapport & ": rapporten är uttagen.")
        End If
    End Sub

    ''' <summary>
    ''' The plug-in whose report name is rapportnamn, among the DLLs of the Rapporter folder beside the program (the
    ''' report plug-ins are copied there at build), gated by the licence as the report host gates them.
    ''' </summary>
    Private Function HittaRapport(ByVal rapportnamn As String) As RapportData.IRapportData
        Dim mapp As String = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), "Rapporter")
        If Not Directory.Exists(mapp) Then Return Nothing
        Dim r As New reports
        r.Conn = conn
        r.progsettings = progsetting
        If progsetting.egnarapporter Is Nothing Then progsetting.egnarapporter = ""
        For Each fil As FileInfo In New DirectoryInfo(mapp).GetFiles("*.dll")
            Dim ri As RapportItem = r.RegisterApplicationModule_enstaka(fil.FullName)
            If ri Is Nothing Then Continue For
            ' A plug-in's name may follow the settings (065 is "Objektlista" with a BRF licence), as the host hands them on.
            ri.iRapportdata.progsettings = progsetting
            If ri.iRapportdata.Rapportnamn = rapportnamn Then Return ri.iRapportdata
        Next
        Return Nothing
    End Function

    ''' <summary>The automatic reports with their next time, in ListView1.</summary>
    Private Sub VisaRapporter()
        ListView1.Items.Clear()
        Try
            Dim rs As New Recordset
            rs.Open("SELECT * FROM AutoGenRapporter ORDER BY Datum, Tid;", conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                Dim rad As ListViewItem = ListView1.Items.Add("" & rs.Fields("Rapport").Value)
                rad.SubItems.Add(rs.Fields("Datum").Value & " " & rs.Fields("Tid").Value)
                rad.SubItems.Add("" & rs.Fields("intervall").Value)
                rad.SubItems.Add(rs.Fields("Media").Value & ": " & rs.Fields("mottagare").Value)
                rs.MoveNext()
            Loop
            rs.Close()
        Catch ex As Exception
            Logga("Automatrapporterna gick inte att läsa. " & ex.Message)
        End Try
    End Sub

    Private Sub Logga(ByVal text As String)
        Dim rad As ListViewItem = ListView2.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
        rad.SubItems.Add(text)
    End Sub
End Class
