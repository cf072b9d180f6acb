' Builds a report of fault reports over a date range, either from the user's current selection or
' from a saved schedule entry. GetRapportSelektering creates and caches a selection control.
' GetRapport reads which radio button is checked and hands owners, properties or a single rental
' unit to Print_Fel. Print_Fel builds the SQL, records it and its parameters in progsettings, and,
' unless auto-generation is switched on, fills a DataSet and runs rep_fel over it. PrintRapport
' reloads a saved query by its ID, shifts its date literals to a new range, then emails, prints or
' uploads the result and moves the schedule's next date forward.
Imports Rapporter.RapportData
Imports cl_skapa
Imports ADODB
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section


''' <summary>
''' The properties below satisfy IRapportData, and the three report functions are the working part.
''' Print_Fel reads connection and settings from this instance's state rather than from its
''' parameters.
''' </summary>
Public Class FaultReport
    Implements Rapporter.RapportData.IRapportData
    Private myprog As cl_skapa.progsettings


    ''' <summary>
    ''' Created once by GetRapportSelektering and then reused. GetRapport returns Nothing for as
    ''' long as this is still Nothing.
    ''' </summary>
    Private myselektering As SelKontroll

    ''' <summary>
    ''' Backing field of Conn. Print_Fel queries through Conn rather than a parameter, so GetRapport
    ''' assigns it before calling Print_Fel.
    ''' </summary>
    Private connobj As ADODB.Connection
    Private myavtcol As AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    ''' <summary>
    ''' Initialised to an empty string so that nyckel reads "" rather than Nothing before anything
    ''' assigns it.
    ''' </summary>
    Private mynyckel As String = ""
    Private mybrf As Boolean


    ''' <summary>
    ''' The first non-Nothing of ägcoll, fastcoll and ho chooses the scope, tested in that order, so
    ''' an owner collection wins even when the others are also set. A status of 1 keeps open faults,
    ''' 2 keeps completed ones, and any other value adds no status filter. Returns the run report,
    ''' or Nothing after a message box when the selection is empty, no row matches, auto-generation
    ''' mode is on, or anything throws.
    ''' </summary>
    Public Function Print_Fel(ByVal ägcoll As ÄGCollection, ByVal fastcoll As FastCollection, ByVal ho As hyresobjekt, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As AvtalCollection, ByVal visaåtg As Boolean, ByVal ansvarig As ansvarig, ByVal status As Integer) As SectionReport
        Dim strsql As String = ""

        Dim mykont As ADODB.Recordset
        Dim myvalda As String = ""
        Dim myreport As New rep_fel
        Dim radhopp As String = vbCrLf
        Dim utskriftsomr = ""
        Dim myds As New DataSet

        Try


            Dim myvalobj As cl_skapa.obj
            Dim myägcoll As New ÄGCollection
            ' An empty collection is rejected here. This guarantees that the OR-list loop below
            ' appends at least one " OR ", which the Substring then cuts off.
            If ägcoll IsNot Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & radhopp & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then

                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & radhopp & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If

            ' Collects the chosen IDs as a parenthesised OR list. For owners 3 and 7 the loop
            ' gives "(((Fastighetsägare.[Fastighetsägare-ID])=3) OR
            ' ((Fastighetsägare.[Fastighetsägare-ID])=7) OR ", and the trimming below turns this
            ' into a closed group.
            Dim mottagare As String = "("
            If ägcoll IsNot Nothing Then
                For Each pp In ägcoll
                    mottagare &= "((Fastighetsägare.[Fastighetsägare-ID])=" & pp.ID & ") OR "
                Next
                ' Removes the four characters of the final " OR " before the closing parenthesis
                ' is added.
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"
                strsql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Felanmälningar.[Fastighets-ID] AS FelFastID, Felanmälningar.[HyresObjekt-ID] AS FelHOID, Felanmälningar.[Fel-ID], Felanmälningar.Skapad, Hyresobjekt.Namn AS HONamn, Felanmälningar.Beskrivning, Felanmälningar.Namn AS Anmäldav, Felanmälningar.Telefon, Felanmälningar.Mobil, Felanmälningar.epost, Felanmälningar.Utförd, Felanmälningar.Löpnr, Användare.Namn AS User_Namn, Externakontakter.Namn AS Ext_Namn"
                strsql &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                ' The dates are embedded as quoted text right after >= and <=. PrintRapport later
                ' searches for exactly ">='From'" and "<='Tom'" in the saved SQL to swap in a new
                ' range, so changing this literal format would break the scheduled rewriting.
                strsql &= " WHERE (" & mottagare & " AND ((Felanmälningar.Skapad)>='" & repdat.From & "' And (Felanmälningar.Skapad)<='" & repdat.Tom & "')"
                ' Open means Utförd is null or empty, and completed means it is neither. Any other
                ' status value leaves both kinds in.
                If status = 1 Then
                    strsql &= " AND (Felanmälningar.Utförd IS Null OR Felanmälningar.Utförd = '')"
                ElseIf status = 2 Then
                    strsql &= " AND (Not Felanmälningar.Utförd IS Null AND Felanmälningar.Utförd <> '')"
                End If
                ' A responsible user takes precedence over an external contact. When ansvarig is
                ' Nothing, or has neither member set, no responsibility filter is added.
                If ansvarig IsNot Nothing Then
                    If ansvarig.användare IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Användare = " & ansvarig.användare.ID & ")"
                    ElseIf ansvarig.extern IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Extern = " & ansvarig.extern.ID & ")"
                    End If

                End If
                ' Closes the parenthesis opened right after WHERE, which wraps the scope, date,
                ' status and responsibility conditions.
                strsql &= ")"
                ' The second half covers faults filed directly on a property (no object). Fastighets-ID and
                ' Fastighetsnummer fill the unit ID and unit name columns, so both halves keep the
                ' same column count and order. UNION also drops rows that are identical in both
                ' halves.
                strsql &= " UNION SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Felanmälningar.[Fastighets-ID] AS FelFastID, Felanmälningar.[HyresObjekt-ID] AS FelHOID, Felanmälningar.[Fel-ID], Felanmälningar.Skapad, Fastigheter.Fastighetsnummer AS HONamn, Felanmälningar.Beskrivning, Felanmälningar.Namn AS Anmäldav, Felanmälningar.Telefon, Felanmälningar.Mobil, Felanmälningar.epost, Felanmälningar.Utförd, Felanmälningar.Löpnr, Användare.Namn AS User_Namn, Externakontakter.Namn AS Ext_Namn"
                strsql &= " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Felanmälningar ON Fastigheter.[Fastighets-ID] = Felanmälningar.[Fastighets-ID]) LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                ' This half only takes faults with no unit (null or 0). The first half reaches
                ' faults through an inner join on the unit, so each fault falls into at most one
                ' half.
                strsql &= " WHERE (" & mottagare & " AND ((Felanmälningar.Skapad)>='" & repdat.From & "' And (Felanmälningar.Skapad)<='" & repdat.Tom & "') AND (Felanmälningar.[Hyresobjekt-ID] IS NULL OR Felanmälningar.[Hyresobjekt-ID] = 0)"
                If status = 1 Then
                    strsql &= " AND (Felanmälningar.Utförd IS Null OR Felanmälningar.Utförd = '')"
                ElseIf status = 2 Then
                    strsql &= " AND (Not Felanmälningar.Utförd IS Null AND Felanmälningar.Utförd <> '')"
                End If
                If ansvarig IsNot Nothing Then
                    If ansvarig.användare IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Användare = " & ansvarig.användare.ID & ")"
                    ElseIf ansvarig.extern IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Extern = " & ansvarig.extern.ID & ")"
                    End If

                End If
                strsql &= ")"
                ' Uses the alias ÄGNamn because the ORDER BY sorts the combined UNION result, not
                ' either half alone.
                strsql &= " ORDER BY ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad, Felanmälningar.Utförd, User_Namn, Ext_Namn;"
            ElseIf fastcoll IsNot Nothing Then
                ' Same construction as the owner branch, but the OR list matches on
                ' Fastigheter.[Fastighets-ID] instead of the owner ID.
                For Each pp In fastcoll
                    mottagare &= "((Fastigheter.[Fastighets-ID])=" & pp.ID & ") OR "
                Next
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"
                strsql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Felanmälningar.[Fastighets-ID] AS FelFastID, Felanmälningar.[HyresObjekt-ID] AS FelHOID, Felanmälningar.[Fel-ID], Felanmälningar.Skapad, Hyresobjekt.Namn AS HONamn, Felanmälningar.Beskrivning, Felanmälningar.Namn AS Anmäldav, Felanmälningar.Telefon, Felanmälningar.Mobil, Felanmälningar.epost, Felanmälningar.Utförd, Felanmälningar.Löpnr, Användare.Namn AS User_Namn, Externakontakter.Namn AS Ext_Namn"
                strsql &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                strsql &= " WHERE (" & mottagare & " AND ((Felanmälningar.Skapad)>='" & repdat.From & "' And (Felanmälningar.Skapad)<='" & repdat.Tom & "')"
                If status = 1 Then
                    strsql &= " AND (Felanmälningar.Utförd IS Null OR Felanmälningar.Utförd = '')"
                ElseIf status = 2 Then
                    strsql &= " AND (Not Felanmälningar.Utförd IS Null AND Felanmälningar.Utförd <> '')"
                End If
                If ansvarig IsNot Nothing Then
                    If ansvarig.användare IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Användare = " & ansvarig.användare.ID & ")"
                    ElseIf ansvarig.extern IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Extern = " & ansvarig.extern.ID & ")"
                    End If

                End If
                strsql &= ")"

                strsql &= " UNION SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Felanmälningar.[Fastighets-ID] AS FelFastID, Felanmälningar.[HyresObjekt-ID] AS FelHOID, Felanmälningar.[Fel-ID], Felanmälningar.Skapad, Fastigheter.Fastighetsnummer AS HONamn, Felanmälningar.Beskrivning, Felanmälningar.Namn AS Anmäldav, Felanmälningar.Telefon, Felanmälningar.Mobil, Felanmälningar.epost, Felanmälningar.Utförd, Felanmälningar.Löpnr, Användare.Namn AS User_Namn, Externakontakter.Namn AS Ext_Namn"
                strsql &= " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Felanmälningar ON Fastigheter.[Fastighets-ID] = Felanmälningar.[Fastighets-ID]) LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                strsql &= " WHERE (" & mottagare & " AND ((Felanmälningar.Skapad)>='" & repdat.From & "' And (Felanmälningar.Skapad)<='" & repdat.Tom & "') AND (Felanmälningar.[Hyresobjekt-ID] IS NULL OR Felanmälningar.[Hyresobjekt-ID] = 0)"
                If status = 1 Then
                    strsql &= " AND (Felanmälningar.Utförd IS Null OR Felanmälningar.Utförd = '')"
                ElseIf status = 2 Then
                    strsql &= " AND (Not Felanmälningar.Utförd IS Null AND Felanmälningar.Utförd <> '')"
                End If
                If ansvarig IsNot Nothing Then
                    If ansvarig.användare IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Användare = " & ansvarig.användare.ID & ")"
                    ElseIf ansvarig.extern IsNot Nothing Then
                        strsql &= " AND (Felanmälningar.Ansvarig_Extern = " & ansvarig.extern.ID & ")"
                    End If

                End If
                strsql &= ")"
                strsql &= " ORDER BY ÄGNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad, Felanmälningar.Utförd, User_Namn, Ext_Namn;"
            ElseIf ho IsNot Nothing Then
                ' A single rental unit needs no UNION, since property-level faults have no unit.
                ' An ID of -1 counts as no selection.
                If ho.HyresobjektID <> -1 Then
                    ' Returns a narrower column set than the UNION queries. There is no FelFastID,
                    ' and the unit ID appears under the alias FelHOID.
                    strsql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID] AS FelHOID, Felanmälningar.[Fel-ID], Felanmälningar.Skapad, Hyresobjekt.Namn AS HONamn, Felanmälningar.Beskrivning, Felanmälningar.Namn AS Anmäldav, Felanmälningar.Telefon, Felanmälningar.Mobil, Felanmälningar.epost, Felanmälningar.Utförd, Felanmälningar.Löpnr, Användare.Namn AS User_Namn, Externakontakter.Namn AS Ext_Namn"
                    strsql &= " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Felanmälningar ON Hyresobjekt.[HyresObjekt-ID] = Felanmälningar.[Hyresobjekt-ID]) LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]"
                    strsql &= " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & ") AND ((Felanmälningar.Skapad)>='" & repdat.From & "' And (Felanmälningar.Skapad)<='" & repdat.Tom & "')"
                    If status = 1 Then
                        strsql &= " AND (Felanmälningar.Utförd IS Null OR Felanmälningar.Utförd = '')"
                    ElseIf status = 2 Then
                        strsql &= " AND (Not Felanmälningar.Utförd IS Null AND Felanmälningar.Utförd <> '')"
                    End If
                    If ansvarig IsNot Nothing Then
                        If ansvarig.användare IsNot Nothing Then
                            strsql &= " AND (Felanmälningar.Ansvarig_Användare = " & ansvarig.användare.ID & ")"
                        ElseIf ansvarig.extern IsNot Nothing Then
                            strsql &= " AND (Felanmälningar.Ansvarig_Extern = " & ansvarig.extern.ID & ")"
                        End If

                    End If
                    strsql &= ")"

                    ' No UNION is involved here, so the sort can name table columns directly
                    ' instead of aliases.
                    strsql &= " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Felanmälningar.Skapad, Felanmälningar.Utförd, Användare.Namn, Externakontakter.Namn, Hyresobjekt.Namn;"

                Else
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

            ' The SQL and its parameters are stored before the report is run or skipped.
            ' PrintRapport later reuses this exact SQL text through its date-literal replacement.
            progsettings.genereraautorapport_sql = strsql
            progsettings.genereraautorapport_dat = "" 'Datum 
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = mottagare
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

            ' Stores the marker "Visa". PrintRapport turns visaåtg on when a saved row's
            ' parametrar contains that same word.
            If visaåtg = True Then
                progsettings.genereraautorapport_selektion = "Visa" 'selektion 
            End If
            ' In auto-generation mode only the recording above is wanted, so no query runs and
            ' Nothing is returned.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If

            ' A quick ADODB read only tests whether any row matches. The same SQL is then run
            ' again through OleDb, because the report binds to a DataSet.
            mykont = New ADODB.Recordset
            mykont.Open(strsql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim harrader As Boolean = Not mykont.EOF
            mykont.Close()
            mykont = Nothing

            If harrader Then
                ' A separate OleDb connection built from the ADODB connection string. The data
                ' adapter's Fill opens and closes it on its own.
                Dim myconn As New OleDb.OleDbConnection(Conn.ConnectionString)

                Dim mycomm As New OleDb.OleDbDataAdapter(strsql, myconn)
                mycomm.Fill(myds)
                Try
                    myreport.conn = Conn
                    myreport.progsettings = progsettings
                    myreport.myrepdat = repdat
                    myreport.progversion = myver
                    myreport.visaåtg = visaåtg
                    myreport.DataSource = myds
                    ' The report binds to the first table of the DataSet, which is the only one
                    ' that Fill creates from this single query.
                    myreport.DataMember = myds.Tables(0).TableName

                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & radhopp & radhopp & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End Try
                ' Run builds the pages before returning, so the caller receives a finished
                ' document.
                myreport.Run()
                Return myreport
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Skriv ut")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The connection that Print_Fel uses for its probe recordset and as the source of the OleDb
    ''' connection string.
    ''' </summary>
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value


        End Set
    End Property


    ''' <summary>
    ''' Always updates Conn, but builds and populates the control only on the first call. Later
    ''' calls return the same control, keep its selections, and ignore a new selektion value.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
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
            Return "Visar felanmälningar på hyresobjekt och fastighet för ett visst datumintervall."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Felanmälningar"
        End Get
    End Property

    Property Avtcol() As AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns the cached control's state into a Print_Fel call. Gives Nothing when the control was
    ''' never created, when none of the three radio buttons is checked, or when anything throws.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Try
            Me.Conn = conn
            If myselektering IsNot Nothing Then

                ' RadioButton1, 2 and 3 select the owner, property and single-unit scopes. Each
                ' passes Nothing for the other two scope arguments, so Print_Fel's precedence
                ' order never matters here.
                If myselektering.RadioButton1.Checked = True Then
                    ' ComboBoxEx2.SelectedIndex becomes status, so index 1 filters to open faults,
                    ' index 2 to completed ones, and index 0 to all.
                    Return Print_Fel(myselektering.ägcoll, Nothing, Nothing, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.ComboBoxEx1.SelectedItem, myselektering.ComboBoxEx2.SelectedIndex)
                ElseIf myselektering.RadioButton2.Checked = True Then
                    Return Print_Fel(Nothing, myselektering.fastcoll, Nothing, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.ComboBoxEx1.SelectedItem, myselektering.ComboBoxEx2.SelectedIndex)
                ElseIf myselektering.RadioButton3.Checked = True Then

                    ' The selected ComboBox3 item is passed as the rental unit. An ID of -1 there
                    ' makes Print_Fel show "nothing to print".
                    Return Print_Fel(Nothing, Nothing, myselektering.ComboBox3.SelectedItem, myselektering.period, Avtcol, myselektering.CheckBox1.Checked, myselektering.ComboBoxEx1.SelectedItem, myselektering.ComboBoxEx2.SelectedIndex)
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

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
    ''' The getter ignores the stored value and always reports 1.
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
    ''' The getter always reports True, whatever was assigned.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return True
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
    ''' <summary>
    ''' The getter always reports False, whatever was assigned.
    ''' </summary>
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property
    Public Property rapportinfo As reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As reportdata)
        End Set
    End Property
    ''' <summary>
    ''' Runs one saved scheduled report. sqlexp holds its Auto-ID. The result is "-1:" when the
    ''' report ran, "1:" when the saved query returned no rows, and "0:" plus a message on an error
    ''' or a failed send or portal upload. When no schedule row exists, the function ends without a Return
    ''' and gives Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String _
            Implements Rapporter.RapportData.IRapportData.PrintRapport

        ' sqlexp is converted to Long before the Try. A non-numeric value therefore throws to the
        ' caller instead of producing a "0:" result.
        Dim id As Long = sqlexp
        Dim mydat As New Rapporter.Rapportdatum
        Dim myreport As New rep_fel
        Dim radhopp As String = vbCrLf
        Dim selektstr As String = ""
        Dim recset As ADODB.Recordset
        Dim recset2 As ADODB.Recordset
        Dim datset As New DataSet
        Dim visaåtg As Boolean = False
        Dim returstr As String = "-1:"
        Dim myexp As New PdfExport
        ' Starts as today but is overwritten by the computed range before the report runs.
        mydat.From = Now.ToShortDateString
        mydat.Tom = Now.ToShortDateString
        selektstr = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & id & ";"
        recset2 = New ADODB.Recordset
        recset2.Open(selektstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not recset2.EOF Then
            Try
                ' visaåtg is set from the same "Visa" marker that Print_Fel stores when the
                ' actions option is ticked.
                If CStr(recset2.Fields("parametrar").Value).IndexOf("Visa") > -1 Then
                    visaåtg = True
                End If
                selektstr = recset2.Fields("rappsql").Value
                Dim newfrom As String = ""
                Dim newtom As String = ""
                ' The value -900 keeps the saved rappfrom and rapptom range unchanged.
                If recset2.Fields("månader").Value = -900 Then

                    newfrom = recset2.Fields("rappfrom").Value
                    newtom = recset2.Fields("rapptom").Value
                ElseIf recset2.Fields("månader").Value = -800 Then
                    ' For -800, taking eight characters plus "01" gives the first of the current
                    ' month when the short date has the yyyy-MM-dd shape. Adding one month and
                    ' stepping back one day then gives that month's last day.
                    newfrom = Now.ToShortDateString.Substring(0, 8) & "01"
                    Dim fromdate As Date = CDate(newfrom)
                    fromdate = (fromdate.AddMonths(1))
                    newtom = CStr(fromdate.AddDays(-1))

                ElseIf recset2.Fields("månader").Value = -700 Then
                    ' For -700, keeping five characters (year and dash) plus "01-01" gives January
                    ' 1 of the current year. Adding a year and stepping back a day gives December
                    ' 31.
                    newfrom = Now.ToShortDateString.Substring(0, 5) & "01-01"
                    Dim fromdate As Date = CDate(newfrom)
                    fromdate = (fromdate.AddYears(1))
                    newtom = CStr(fromdate.AddDays(-1))

                End If
                ' Each UNION half carries its own copy of the date literal. Replace rewrites every
                ' occurrence, and the loop repeats while the old literal can still be found.
                If newfrom <> CStr(recset2.Fields("rappfrom").Value) Then
                    Do While selektstr.IndexOf(">='" & CStr(recset2.Fields("rappfrom").Value) & "'") <> -1
                        selektstr = selektstr.Replace(">='" & CStr(recset2.Fields("rappfrom").Value) & "'", ">='" & newfrom & "'")
                    Loop
                End If
                If newtom <> CStr(recset2.Fields("rapptom").Value) Then
                    Do While selektstr.IndexOf("<='" & CStr(recset2.Fields("rapptom").Value) & "'") <> -1
                        selektstr = selektstr.Replace("<='" & CStr(recset2.Fields("rapptom").Value) & "'", "<='" & newtom & "'")
                    Loop

                End If
                mydat.From = newfrom
                mydat.Tom = newtom
                recset = New ADODB.Recordset
                ' Probes with ADODB for any row, then fills a DataSet through OleDb for binding,
                ' as in Print_Fel.
                recset.Open(selektstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not recset.EOF Then
                    Dim myconn As New OleDb.OleDbConnection(conn.ConnectionString)

                    Dim mycomm As New OleDb.OleDbDataAdapter(selektstr, myconn)
                    mycomm.Fill(datset)
                    myreport.conn = conn
                    myreport.myrepdat = mydat
                    myreport.visaåtg = visaåtg
                    myreport.progsettings = progsettings
                    myreport.progversion = myver
                    myreport.DataSource = datset
                    myreport.DataMember = datset.Tables(0).TableName
                    myreport.Run()
                Else
                    ' With no rows there is no report, so every media branch below is skipped. The
                    ' schedule date is still advanced, and the result is "1:".
                    myreport = Nothing
                    returstr = "1:"
                End If
                recset.Close()
                recset = Nothing
                If recset2.Fields("media").Value = "epost" And myreport IsNot Nothing Then
                    'Exportera rapporten till PDF och skicka med epost
                    Dim mymapp As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    ' Location is the assembly's file path, so Parent is the folder that holds it.
                    ' All exported PDFs are written there.
                    Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(mymapp)
                    mymapp = di.Parent.FullName

                    ' An older file of the same name is deleted before the export writes a new
                    ' one.
                    If System.IO.File.Exists(mymapp & "\" & recset2.Fields("Rapport").Value & ".pdf") Then
                        System.IO.File.Delete(mymapp & "\" & recset2.Fields("Rapport").Value & ".pdf")

                    End If
                    myexp.Export(myreport.Document, (mymapp & "\" & recset2.Fields("Rapport").Value & ".pdf"))
                    Dim mysvar As String = ""

                    Dim myskicka As New cl_skapa.Class1
                    myskicka.Conn = conn
                    myskicka.progsetting = progsettings
                    mysvar = myskicka.SendEmailDirect(mymapp & "\" & recset2.Fields("Rapport").Value & ".pdf",
                                                                  recset2.Fields("Rapport").Value,
                                                                  recset2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost,
                                                                               "Rapport " & recset2.Fields("Rapport").Value, False, -1)
                    ' The mail helper signals failure with "FEL!" in its reply. Returning here
                    ' also skips the schedule update below, so Datum stays as it was.
                    If mysvar.IndexOf("FEL!") > -1 Then
                        Return "0:" & mysvar
                    End If

                ElseIf recset2.Fields("media").Value = "skriv" And myreport IsNot Nothing Then
                    ' For printing, the mottagare column holds the printer name rather than a
                    ' recipient.
                    myreport.Document.Printer.PrinterName = recset2.Fields("mottagare").Value

                    GrapeCity.ActiveReports.PrintExtension.Print(myreport.Document, False, False)
                ElseIf recset2.Fields("media").Value = "porta" And myreport IsNot Nothing And progsettings.harförvaltarportal = True Then
                    Dim mymapp As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(mymapp)

                    Dim myfil As String = ""
                    Dim mysändare As New cl_skapa.Class1
                    mymapp = di.Parent.FullName
                    ' When ersätt is 0, a date-and-time suffix makes each upload a new file. Any
                    ' other value reuses one fixed name and asks the portal to replace it.
                    If recset2.Fields("ersätt").Value = 0 Then
                        myfil = mysändare.Replaceåäö(recset2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        myfil = mysändare.Replaceåäö(recset2.Fields("Rapport").Value)
                    End If

                    If System.IO.File.Exists(mymapp & "\" & myfil & ".pdf") Then
                        System.IO.File.Delete(mymapp & "\" & myfil & ".pdf")
                    End If
                    myexp.Export(myreport.Document, (mymapp & "\" & myfil & ".pdf"))

                    Dim mysvar As String = ""
                    mysändare.Conn = conn
                    mysändare.progsetting = progsettings
                    mysvar = mysändare.send_förvaltarportal_dokument(mymapp & "\" & myfil & ".pdf", recset2.Fields("visningsnamn").Value, recset2.Fields("mottagare").Value, recset2.Fields("mapp").Value, CBool(recset2.Fields("ersätt").Value))

                    ' The upload counts as successful only when the reply contains "Uppladdningen
                    ' lyckades". Any other reply returns "0:" with the reply and leaves Datum
                    ' unchanged.
                    If mysvar.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & mysvar
                    End If
                End If
                ' The loop compares short-date strings and advances one day at a time until Datum
                ' is past today, so several missed days are skipped in one run. String order
                ' matches date order only when the format is year-first.
                If recset2.Fields("intervall").Value = "Dagligen" Then
                    Do Until CDate(recset2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        recset2.Fields("Datum").Value = CDate(recset2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    recset2.Update()
                ElseIf CStr(recset2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim vilketdatum As Integer = CInt(CStr(recset2.Fields("intervall").Value).Substring(4, CStr(recset2.Fields("intervall").Value).Length - 4))
                    Do Until CDate(recset2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        recset2.Fields("Datum").Value = CDate(recset2.Fields("Datum").Value).AddDays(vilketdatum).ToShortDateString
                    Loop
                    recset2.Update()
                ElseIf CStr(recset2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' N is compared with DayOfWeek, where Sunday is 0 and Saturday 6, so "Vecka=1"
                    ' schedules the next Monday.
                    Dim veckodag As Integer = CStr(recset2.Fields("intervall").Value).Substring(6, CStr(recset2.Fields("intervall").Value).Length - 6)
                    Dim senastedatum As Date = CDate(recset2.Fields("Datum").Value)
                    ' Counting from today when Datum is in the past means the next run lands after
                    ' today rather than on an already missed day.
                    If senastedatum < Now.Date Then senastedatum = Now.Date
                    ' Any seven consecutive days contain each weekday exactly once, so one of the
                    ' next seven days always matches.
                    For i As Integer = 1 To 7
                        If senastedatum.AddDays(i).DayOfWeek = veckodag Then
                            recset2.Fields("Datum").Value = senastedatum.AddDays(i).ToShortDateString
                        End If
                    Next
                    recset2.Update()
                ElseIf CStr(recset2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim vilketdatum As Integer = CInt(CStr(recset2.Fields("intervall").Value).Substring(4, CStr(recset2.Fields("intervall").Value).Length - 4))
                    Dim senastedatum As Date = CDate(recset2.Fields("Datum").Value)
                    ' -1 means the first of the next month and 0 the last day of the next month.
                    ' Any other N means day N of the next month, so "Dag=15" gives the 15th. A day
                    ' that the month does not have gives the month's last day.
                    If vilketdatum = -1 Then
                        senastedatum = senastedatum.AddMonths(1)
                        ' Keeps the first eight characters of the short date (year, month and both
                        ' dashes) and appends the day number. This relies on the same yyyy-MM-dd
                        ' shape as the range rewriting above.
                        senastedatum = CDate(senastedatum.ToShortDateString.Substring(0, 8) & "01")
                        recset2.Fields("Datum").Value = senastedatum.ToShortDateString
                    ElseIf vilketdatum = 0 Then
                        senastedatum = senastedatum.AddMonths(1)
                        senastedatum = CDate(senastedatum.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(senastedatum.Year, senastedatum.Month).ToString)
                        recset2.Fields("Datum").Value = senastedatum.ToShortDateString
                    Else
                        senastedatum = senastedatum.AddMonths(1)
                        senastedatum = CDate(senastedatum.ToShortDateString.Substring(0, 8) & Math.Min(vilketdatum, Date.DaysInMonth(senastedatum.Year, senastedatum.Month)).ToString)
                        recset2.Fields("Datum").Value = senastedatum.ToShortDateString
                    End If
                    recset2.Update()
                End If
                ' Reached after a successful send, print or upload, or when no media branch
                ' applied. The result is "-1:" when a report ran and "1:" when there were no rows.
                Return returstr
            Catch ex As Exception
                ' Any failure, from a missing field to a bad date conversion, is reported as "0:"
                ' plus the message, and the schedule is not updated.
                Return "0:" & ex.Message.ToString
            Finally
                ' Finally also runs after the early "0:" returns inside the Try, so the schedule
                ' recordset is closed on every path that found a row.
                cl_skapa.StängRecordset(recset2)
                recset2 = Nothing
            End Try
        Else
            recset2.Close()
            recset2 = Nothing
        End If

    End Function


End Class
