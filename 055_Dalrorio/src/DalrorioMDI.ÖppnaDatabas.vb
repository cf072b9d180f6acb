Imports System.IO
Imports System.Data.SqlClient

' The program's start: the MDI sets Timer1 going once it is shown (Timer1_Tick, DalrorioMDI.Starta.vb, is
' the start sequence); opening the database the registry settings name, the first-run database,
' the load through the LäsDatabas splash, rights and the user timer.
Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    Private Sub DalrorioMDI_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If MyRegisterinfo Is Nothing Then MyRegisterinfo = New cl_skapa.registerinfo
        progsetting.col1 = Registerfärg("col1", "194,184,124")
        progsetting.col2 = Registerfärg("col2", "224,221,188")
        progsetting.col3 = Registerfärg("col3", "221,182,81")
        progsetting.färg_linjer = Registerfärg("linjer", "192,192,192")
        ' The managers' sender, where the mail form and Rapporter's automatic-report wizard keep it and the report agent reads it.
        progsetting.portalförvaltar_namn = GetSetting("Dalrorio", "Minaobjekt", "epostnamn", "")
        progsetting.portalförvaltar_epost = GetSetting("Dalrorio", "Minaobjekt", "epost", "")
        myver = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString()
        Timer1.Enabled = True
    End Sub

    ''' <summary>A colour saved as "R,G,B" under Dalrorio\färger.</summary>
    Private Shared Function Registerfärg(ByVal namn As String, ByVal standard As String) As Color
        Dim d() As String = GetSetting("Dalrorio", "färger", namn, standard).Split(",")
        If d.Length < 3 Then d = standard.Split(",")
        Return Color.FromArgb(CByte(d(0)), CByte(d(1)), CByte(d(2)))
    End Function

    ''' <summary>
    ''' Opens the database the settings name through ADODB: an Access file (Databas\databassökväg,
    ''' Jet string) or, in SQL mode, the SQL Server database (SQLserver/SQLdatabas). With no database
    ''' file yet, the first-run path makes one. Sets dbsopen, the Shared connobj and conn.
    ''' </summary>
    Private Sub ÖppnaDatabas()
        Dim sökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        dbsopen = False
        Try
            If progsetting.SQL Then
                progsetting.SQLserver = GetSetting("Dalrorio", "Databas", "SQLserver", "")
                progsetting.SQLdatabas = GetSetting("Dalrorio", "Databas", "SQLdatabas", "")
                progsetting.SQLuser = GetSetting("Dalrorio", "Databas", "SQLuser", "")
                progsetting.SQLpassword = GetSetting("Dalrorio", "Databas", "SQLpassword", "")
                progsetting.huvudkatalog = GetSetting("Dalrorio", "Databas", "huvudkatalog", "")
                progsetting.databaspath = progsetting.huvudkatalog
                connstr = "Provider=SQLOLEDB;Data Source=" & progsetting.SQLserver & ";Initial Catalog=" & progsetting.SQLdatabas
                If progsetting.SQLuser <> "" Then
                    connstr = connstr & ";User ID=" & progsetting.SQLuser & ";Password=" & progsetting.SQLpassword
                Else
                    connstr = connstr & ";Integrated Security=SSPI"
                End If
            Else
                If sökväg = "" OrElse Not File.Exists(sökväg) Then
                    sökväg = SkapaNyDatabas(sökväg)
                    If sökväg = "" Then Exit Sub
                End If
                progsetting.databaspath = sökväg.Substring(0, sökväg.LastIndexOfAny("\/".ToCharArray()) + 1)
                connstr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";"
            End If
            conn = New ADODB.Connection
            conn.ConnectionString = connstr
            conn.Open()
            conn1 = conn
            dbsopen = True
        Catch ex As Exception
            MsgBox("Databasen kunde inte öppnas." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Databas")
            dbsopen = False
        End Try
    End Sub

    ''' <summary>
    ''' The first run: a new database file df_db.mdb, in the folder the settings name or one the user
    ''' picks, gets every table and its seed rows (cl_sql.DatabaseCreator.Skapatabeller). Its path is
    ''' saved under Databas\databassökväg. Returns "" when the user declines.
    ''' </summary>
    Private Function SkapaNyDatabas(ByVal sökväg As String) As String
        If sökväg = "" Then
            If MsgBox("Det finns ingen databas för dinafastigheter." & vbCrLf & vbCrLf & "Vill Ni skapa en ny databas?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Ny databas") <> MsgBoxResult.Yes Then Return ""
            FolderBrowserDialog1.Description = "Välj katalog för databasen"
            If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Return ""
            sökväg = Path.Combine(FolderBrowserDialog1.SelectedPath, "df_db.mdb")
        Else
            If MsgBox("Databasen " & sökväg & " finns inte." & vbCrLf & vbCrLf & "Vill Ni skapa en ny databas?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Ny databas") <> MsgBoxResult.Yes Then Return ""
        End If
        Dim ny As New ADODB.Connection
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(sökväg))
            ny.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            Dim creator As New cl_sql.DatabaseCreator
            creator.conn = ny
            creator.progsetting = progsetting
            creator.Skapatabeller(ny)
            ny.Close()
        Catch ex As Exception
            MsgBox("Databasen kunde inte skapas." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Ny databas")
            Try
                ny.Close()
                File.Delete(sökväg)
            Catch
            End Try
            Return ""
        End Try
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        Return sökväg
    End Function

    ''' <summary>SQL mode: the SqlClient connection (sqlconnobj) to SQLserver/SQLdatabas.</summary>
    Private Sub ÖppnaSQLDatabas()
        Dim server As String = GetSetting("Dalrorio", "Databas", "SQLserver", "")
        Dim databas As String = GetSetting("Dalrorio", "Databas", "SQLdatabas", "")
        Dim user As String = GetSetting("Dalrorio", "Databas", "SQLuser", "")
        Dim builder As New SqlConnectionStringBuilder
        builder.DataSource = server
        builder.InitialCatalog = databas
        If user <> "" Then
            builder.UserID = user
            builder.Password = GetSetting("Dalrorio", "Databas", "SQLpassword", "")
        Else
            builder.IntegratedSecurity = True
        End If
        Try
            sqlconnobj = New SqlConnection(builder.ConnectionString)
            sqlconnobj.Open()
        Catch ex As Exception
            sqlconnobj = Nothing
            MsgBox("Kunde inte ansluta till SQL-servern " & server & "." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Databas")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the LäsDatabas splash (it makes the data folders and fills the field tables), then
    ''' loads the Shared collections. True when the user has at least one owner to work with.
    ''' </summary>
    Private Function LäsInDatabas() As Boolean
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim splash As New LäsDatabas
            splash.Licensdatum = mylicensdatum
            splash.ShowDialog()
            splash.Dispose()
            LäsAllt()
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return Database_ägarecoll IsNot Nothing AndAlso Database_ägarecoll.Count > 0
    End Function

    ''' <summary>The data folders under databaspath (Dokument, Journaler, Avier, Backup …).</summary>
    Private Shared Sub Kollakataloger()
        For Each katalog As String In New String() {"Dokument", "Journaler", "Avier", "Backup", "Bilder", "Kontrakt", "Mallar", "Påminnelser", "Krav"}
            Try
                If Not Directory.Exists(progsetting.databaspath & "\" & katalog) Then Directory.CreateDirectory(progsetting.databaspath & "\" & katalog)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Turns menus and buttons on or off by the user's rights. Nothing (a single-user licence) leaves
    ''' everything enabled.
    ''' </summary>
    Private Sub Sätträttigheter(ByVal user As cl_skapa.user)
        Dim r As cl_skapa.rights = Nothing
        If user IsNot Nothing Then r = user.rights
        If r Is Nothing Then
            r = New cl_skapa.rights
            Dim alla As Boolean = (user Is Nothing) OrElse user.admin
            r.ChangeHOFAOW = alla : r.ChangeHG = alla : r.ChangeAvtal = alla : r.SkapaKontrakt = alla
            r.SkapaKontraktförslag = alla : r.ChangeRegister = alla : r.UtföraAvisering = alla
            r.UtföraInbetalningar = alla : r.UtföraHyresförändringar = alla : r.Inställningar = alla
            r.Nycklar = alla : r.AnvändaTF = alla : r.Databas = alla
            If user IsNot Nothing Then user.rights = r
        End If
        Dim baraläs As Boolean = user IsNot Nothing AndAlso user.baraläs
        But_SkapaÄgare.Enabled = r.ChangeHOFAOW And Not baraläs
        But_SkapaFastighet.Enabled = r.ChangeHOFAOW And Not baraläs
        But_SkapaHyresobjekt.Enabled = r.ChangeHOFAOW And Not baraläs
        But_SkapaHyresgäst.Enabled = r.ChangeHG And Not baraläs
        But_SkapaAvtal.Enabled = r.ChangeAvtal And Not baraläs
        Skapa_Ägare.Enabled = But_SkapaÄgare.Enabled
        Skapa_fastighet.Enabled = But_SkapaFastighet.Enabled
        Skapa_Hyresobjekt.Enabled = But_SkapaHyresobjekt.Enabled
        Skapa_Hyresgäst.Enabled = But_SkapaHyresgäst.Enabled
        Skapa_Avtal.Enabled = But_SkapaAvtal.Enabled
        mykanejavisera = Not r.UtföraAvisering Or baraläs
        But_Avisering.Enabled = Not mykanejavisera
        But_Påminnelse.Enabled = Not mykanejavisera
        But_Inbetalningar.Enabled = r.UtföraInbetalningar And Not baraläs
        But_Hyresförändring.Enabled = r.UtföraHyresförändringar And Not baraläs
        Visa_Inställningar.Enabled = r.Inställningar
        MenuNycklar.Enabled = r.Nycklar
        Visa_Nyckeltyper.Enabled = r.Nycklar
        TF.Enabled = r.AnvändaTF
        Getdatabase.Enabled = r.Databas
        Återställenbackup.Enabled = r.Databas
    End Sub

    ''' <summary>
    ''' Every minute: shows a message waiting for the logged-in user, and logs out a user who has
    ''' been idle longer than the user's logout time (0 = never, then 15, 30, 45, 60, 120, 180, 240
    ''' minutes). A click on the toolbar (ToolStrip1_Click) resets UserTimerCount.
    ''' </summary>
    Private Sub UserTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserTimer.Tick
        Dim us As cl_skapa.user = progsetting.CurrentUser
        If us Is Nothing OrElse connobj Is Nothing Then
            UserTimer.Enabled = False
            Exit Sub
        End If
        UserTimerCount += 1
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM Användare WHERE [Användar-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , us.ID))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            Dim medd As String = Värde(rs, "Meddelande", "")
            If medd <> "" Then
                Dim från As Long = Värde(rs, "Meddelandefrån", 0)
                rs.Fields("Meddelande").Value = ""
                rs.Fields("Meddelandefrån").Value = 0
                rs.Update()
                Dim rubrik As String = "Meddelande"
                If från > 0 AndAlso Database_Usercol.GetObjektFromID(från) IsNot Nothing Then rubrik = "från " & Database_Usercol.GetObjektFromID(från).Namn
                MsgBox(medd, MsgBoxStyle.Information, rubrik)
            End If
        End If
        rs.Close()
        Dim minuter() As Integer = {0, 15, 30, 45, 60, 120, 180, 240}
        If us.utloggningstid > 0 AndAlso us.utloggningstid < minuter.Length AndAlso UserTimerCount >= minuter(us.utloggningstid) Then
            UserTimer.Enabled = False
            cmd = New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "UPDATE Användare SET inloggad = 0 WHERE [Användar-ID] = ?"
            cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , us.ID))
            cmd.Execute()
            us.inloggad = False
            MsgBox("Ni har inte använt dinafastigheter på " & minuter(us.utloggningstid) & " minuter och loggas därför ut.", MsgBoxStyle.Information, "Utloggning")
            Me.Close()
        End If
    End Sub

    ''' <summary>The KPI table changed form: the index figures are read in again.</summary>
    Private Sub UppdateraKPItal()
        LäsInKPI()
        NewKPICalc = False
    End Sub

    ''' <summary>Visa > Mina objekt (toolbar, F4): the register browser as an MDI child, one at a time.</summary>
    Private Sub But_Minaobjekt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Minaobjekt.Click, Menu_Visa_MO.Click
        If Myfrmminaobjekt Is Nothing OrElse Myfrmminaobjekt.IsDisposed Then
            Myfrmminaobjekt = New frm_minaobjekt
            Myfrmminaobjekt.MdiParent = Me
        End If
        mina_obj = Myfrmminaobjekt
        Myfrmminaobjekt.WindowState = FormWindowState.Maximized
        Myfrmminaobjekt.Show()
        Myfrmminaobjekt.Activate()
    End Sub

    ''' <summary>Kom ihåg (toolbar): the reminders window as an MDI child, its tree built afresh.</summary>
    Private Sub But_Komihåg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Komihåg.Click
        Dim komihåg As frmGlömej = Nothing
        For Each f As Form In Me.MdiChildren
            If TypeOf f Is frmGlömej Then komihåg = CType(f, frmGlömej)
        Next
        If komihåg Is Nothing Then
            komihåg = New frmGlömej
            komihåg.MdiParent = Me
        End If
        komihåg.Show()
        komihåg.Activate()
        komihåg.Visa()
    End Sub

End Class
