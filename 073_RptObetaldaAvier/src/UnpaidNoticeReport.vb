' Builds a report of rent notices (Avier) that fell due before a report date and were either still
' unpaid or paid after that date, and runs it in two ways. Interactively, GetRapportSelektering
' creates and caches a selection control, and GetRapport turns its radio buttons into an owner,
' property or tenant filter for Print_Avt. Print_Avt composes the SQL, records it with its filter
' and date in progsettings for scheduled generation, and runs rpt_obetaldaavier over a DataSet
' filled through OleDb. As a scheduled job, PrintRapport reloads a saved query from
' AutoGenRapporter, puts today's date into it, then e-mails, prints or uploads the result and
' moves the row's next run date forward. Print_Avt reads progsettings before anything else, so
' that property has to be assigned before a report is requested.
Imports System.Data.OleDb
Imports GrapeCity.ActiveReports

Public Class UnpaidNoticeReport
    Implements Rapporter.RapportData.IRapportData
    Private myprog As cl_skapa.progsettings
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean


    ''' <summary>
    ''' Only one filter is used: ägcoll wins over fastcoll, and fastcoll over hg. The method returns
    ''' the report after Run. It returns Nothing after showing a message when the selection is empty
    ''' or no rows match. It also returns Nothing when progsettings.genereraautorapport is set, and
    ''' when any exception is thrown.
    ''' </summary>
    Public Function Print_Avt(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal hg As cl_skapa.hyresgäst, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection, ByVal ejgamla As Boolean) As GrapeCity.ActiveReports.SectionReport
        Dim rptsum As New rpt_obetaldaavier
        Dim ds As New DataSet
        Dim myfas As cl_skapa.Fastägare
        Dim myfastighet As cl_skapa.Fastighet
        Dim sql As String = ""
        Try
            ' myfas and myfastighet are still Nothing here, so these lines clear the previous
            ' report owner and property; the loops below then store the first selected item.
            progsettings.rapportägare = myfas
            progsettings.rapportfastighet = myfastighet
            ' The empty check applies only to the first collection that is not Nothing. An empty
            ' ägcoll stops the method without fastcoll being looked at.
            If ägcoll IsNot Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Print_Avt = Nothing
                    Exit Function
                End If
            ElseIf fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                    "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Print_Avt = Nothing
                    Exit Function
                End If
            End If
            ' Builds a parenthesised OR list of ID tests. For owner IDs 3 and 7 it becomes
            ' "(((Fastighetsägare.[Fastighetsägare-ID])=3) OR
            ' ((Fastighetsägare.[Fastighetsägare-ID])=7))".
            Dim mottagare As String = "("
            If ägcoll IsNot Nothing Then
                For Each myfas In ägcoll
                    If progsettings.rapportägare Is Nothing Then
                        progsettings.rapportägare = myfas
                    End If
                    mottagare = mottagare & "((Fastighetsägare.[Fastighetsägare-ID])=" & myfas.ID & ") OR "
                Next
                ' Cuts the trailing " OR " (four characters). This relies on the count check above
                ' having guaranteed at least one term.
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare = mottagare & ")"


                sql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avier.[From], Avier.Tom, Avier.Belopp, Avier.FFDatum, Avier.anståndsdatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Inkasso, Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn"
                sql = sql & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sql = sql & " WHERE (((Avier.Fullbetald) = '____-__-__') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ") OR (((Avier.Fullbetald)>'" & repdat.From & "') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ")"
                sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From], Hyresgäster.Namn;"

                ' The owner query that is kept starts from Fastighetsägare and LEFT JOINs
                ' contracts, tenants and notices. Its third OR branch (Fullbetald and FFDatum both
                ' Null) therefore also lists rental objects without any notices, which the
                ' property and tenant queries do not.
                sql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avier.[From], Avier.Tom, Avier.Belopp, Avier.FFDatum, Avier.anståndsdatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Inkasso, Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn"
                sql = sql & " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) LEFT JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                sql = sql & " WHERE (((Avier.Fullbetald)='____-__-__') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ") OR (((Avier.Fullbetald)>'" & repdat.From & "') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ") OR (((Avier.Fullbetald) Is Null) AND ((Avier.FFDatum) Is Null) AND " & mottagare & ")"
                sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From], Hyresgäster.Namn;"

                ' The filter text is kept so that a scheduled job created from this run can show
                ' which owners it covers.
                progsettings.genereraautorapport_mottagare = mottagare

            ElseIf fastcoll IsNot Nothing Then
                For Each myfastighet In fastcoll
                    If progsettings.rapportfastighet Is Nothing Then
                        progsettings.rapportfastighet = myfastighet
                    End If
                    mottagare = mottagare & "((Fastigheter.[Fastighets-ID])=" & myfastighet.ID & ") OR "
                Next
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare = mottagare & ")"

                sql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avier.[From], Avier.Tom, Avier.Belopp, Avier.FFDatum, Avier.anståndsdatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Inkasso, Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn"
                sql = sql & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                ' A notice matches when it fell due before the report date and either still
                ' carries the unpaid marker '____-__-__' in Fullbetald or was paid after the
                ' report date, so it was outstanding on that day. The comparisons are textual, so
                ' they order correctly only when stored dates and repdat.From share the same
                ' year-month-day layout.
                sql = sql & " WHERE (((Avier.Fullbetald) = '____-__-__') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ") OR (((Avier.Fullbetald)>'" & repdat.From & "') AND ((Avier.FFDatum)<'" & repdat.From & "') AND " & mottagare & ")"
                sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From], Hyresgäster.Namn;"
                progsettings.genereraautorapport_mottagare = mottagare

            ElseIf hg IsNot Nothing Then
                ' A tenant ID of zero or below produces the "nothing to print" message and returns
                ' Nothing.
                If hg.HyresgästID > 0 Then
                    progsettings.genereraautorapport_mottagare = "HGID=" & hg.HyresgästID

                    ' With a logged-in user, the query joins AnvÅtkomst on the owner. It keeps
                    ' only notices of owners for which that user's row has Åtkomst equal to -1
                    ' (True).
                    If progsettings.CurrentUser IsNot Nothing Then
                        sql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avier.[From], Avier.Tom, Avier.Belopp, Avier.FFDatum, Avier.anståndsdatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Inkasso, Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sql = sql & " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sql = sql & " WHERE (((Avier.Fullbetald)='____-__-__') AND ((Avier.FFDatum)<'" & repdat.From & "') AND ((Avtal.[Hyresgäst-ID])=" & hg.HyresgästID & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) OR (((Avier.Fullbetald)>'" & repdat.From & "') AND ((Avier.FFDatum)<'" & repdat.From & "') AND ((Avtal.[Hyresgäst-ID])=" & hg.HyresgästID & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From], Hyresgäster.Namn;"

                    Else

                        sql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avier.[From], Avier.Tom, Avier.Belopp, Avier.FFDatum, Avier.anståndsdatum, Avier.Rest, Avier.Fullbetald, Avier.Tilläggsavi, Avier.Inkasso, Hyresobjekt.Namn AS HONamn, Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn"
                        sql = sql & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sql = sql & " WHERE (((Avier.Fullbetald) = '____-__-__') AND ((Avier.FFDatum)<'" & repdat.From & "') AND ((Avtal.[Hyresgäst-ID])=" & hg.HyresgästID & ")) OR (((Avier.Fullbetald)>'" & repdat.From & "') AND ((Avier.FFDatum)<'" & repdat.From & "') AND ((Avtal.[Hyresgäst-ID])=" & hg.HyresgästID & "))"
                        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From], Hyresgäster.Namn;"

                    End If

                Else
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Print_Avt = Nothing
                    Exit Function
                End If
            End If

            ' Everything needed to rerun this query later is stored in progsettings. The from, tom
            ' and selection values are blanked because this report uses only the single report
            ' date.
            progsettings.genereraautorapport_sql = sql
            progsettings.genereraautorapport_dat = repdat.From
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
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

            ' In auto-generation mode, the values recorded in progsettings above are the only
            ' output; no query is run and no report is built.
            If progsettings.genereraautorapport = True Then
                Print_Avt = Nothing
                Exit Function
            End If

            ' This recordset only tests whether any row matches. The report data is then fetched a
            ' second time through an OleDbDataAdapter on a new connection built from the same
            ' connection string; Fill opens and closes that connection itself.
            Dim utg As New ADODB.Recordset
            utg.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If utg.EOF = False Then
                utg.Close()


                Dim oleConnection As New OleDbConnection(Conn.ConnectionString)
                Dim oledaAvier As New OleDbDataAdapter(sql, oleConnection)
                oledaAvier.Fill(ds)

                ' The report receives the connection, settings, the Avtcol property (not the
                ' avtcol parameter), the report date and the version before Run. DataSource and
                ' DataMember must be set before Run renders the rows.
                rptsum.Conn = Conn
                rptsum.progsettings = progsettings
                rptsum.avtal = Me.Avtcol
                rptsum.datum = repdat
                rptsum.progversion = myver
                rptsum.DataSource = ds
                rptsum.DataMember = ds.Tables(0).TableName
                rptsum.Run()
                Return rptsum
            Else
                utg.Close()
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Print_Avt = Nothing
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception, including a failing query, ends with this generic message and
            ' Nothing; the exception text is not shown.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            Print_Avt = Nothing
        End Try
    End Function


    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The control is created and populated only on the first call. Later calls return the cached
    ''' instance unchanged, even with another connection or selection string; only Conn is updated.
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

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar obetalda, förfallna avier för angivet urval."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Obetalda avier"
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
    ''' Returns Nothing when GetRapportSelektering has not been called yet. It also returns Nothing
    ''' when none of the three radio buttons is checked. The buttons map in turn to owner, property
    ''' and tenant selection, with the control's period as the report date.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Me.Conn = conn
        If Not myselektering Is Nothing Then
            If myselektering.RadioButton1.Checked Then
                'allt för AVI
                Return Print_Avt(myselektering.ägcoll, Nothing, Nothing, myselektering.period, Avtcol, myselektering.CheckBox1.Checked)
            ElseIf myselektering.RadioButton2.Checked Then
                'allt för AVI
                Return Print_Avt(Nothing, myselektering.fastcoll, Nothing, myselektering.period, Avtcol, myselektering.CheckBox1.Checked)
            ElseIf myselektering.RadioButton3.Checked Then
                'allt för AVI
                Return Print_Avt(Nothing, Nothing, CType(myselektering.ComboBox3.SelectedItem, cl_skapa.hyresgäst), myselektering.period, Avtcol, myselektering.CheckBox1.Checked)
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

    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property


    ''' <summary>
    ''' Callers always read 2 through the interface; a value that is set is kept in mysteg without
    ''' changing what the getter returns.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 2
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property


    ''' <summary>
    ''' The getter always returns False whatever was set; the same holds for brf below.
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
    ''' Always reports Nothing; values assigned to it are ignored.
    ''' </summary>
    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' sqlexp carries the Auto-ID of an AutoGenRapporter row and is converted to Long outside any
    ''' Try, so non-numeric text throws to the caller. The result is "-1:" after a run and delivery,
    ''' "1:" when the query returned no rows, and "0:" plus a message on a delivery failure or
    ''' exception. It is Nothing when the row does not exist.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Dim idx As Long = sqlexp
        Dim rdat As New Rapporter.Rapportdatum
        Dim rapport As New rpt_obetaldaavier
        Dim vbcrlf As String = vbNewLine
        Dim sql As String = ""
        Dim sql2nd As String = ""
        Dim rs, rs2 As ADODB.Recordset
        Dim ds As New DataSet
        Dim status As String = "-1:"
        Dim Pdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        ' The report date is always today's short date in the current culture, whatever date the
        ' job was saved with.
        rdat.From = Now.ToShortDateString

        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & idx & ";"
        rs2 = New ADODB.Recordset
        rs2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs2.EOF = False Then

            Try
                sql = rs2.Fields.Item("rappsql").Value

                ' rappdatum holds the date the query was saved with. Every occurrence of it in the
                ' stored SQL is replaced with today's date, so the due-date filter moves forward
                ' with each run.
                If rdat.From <> rs2.Fields.Item("rappdatum").Value Then
                    Do Until sql.IndexOf(rs2.Fields.Item("rappdatum").Value) = -1
                        sql = sql.Replace(rs2.Fields.Item("rappdatum").Value, rdat.From)
                    Loop
                End If


                rs = New ADODB.Recordset
                rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' With no rows the report is dropped and the status becomes "1:". The media
                ' branches below then do nothing, because each requires a report, but the schedule
                ' is still advanced.
                If rs.EOF = False Then


                    Dim oleConnection As New OleDbConnection(conn.ConnectionString)
                    Dim oledaAvier As New OleDbDataAdapter(sql, oleConnection)
                    oledaAvier.Fill(ds)
                    rapport.Conn = conn
                    rapport.datum = rdat
                    rapport.avtal = Avtcol
                    rapport.progsettings = progsettings
                    rapport.progversion = myver
                    rapport.DataSource = ds
                    rapport.DataMember = ds.Tables(0).TableName
                    rapport.Run()
                Else
                    rapport = Nothing
                    status = "1:"
                End If
                rs.Close()
                rs = Nothing


                ' For "epost", a PDF named after the Rapport field is written next to the running
                ' assembly, replacing any earlier file, and mailed to mottagare. A reply
                ' containing "FEL!" returns "0:" at once, so the next run date is not advanced.
                If rs2.Fields.Item("media").Value = "epost" And Not rapport Is Nothing Then

                    'spara pdf

                    Dim YOURPROG As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim di As New System.IO.DirectoryInfo(YOURPROG)
                    YOURPROG = di.Parent.FullName

                    If System.IO.File.Exists(YOURPROG & "\" & rs2.Fields.Item("Rapport").Value & ".pdf") Then
                        System.IO.File.Delete(YOURPROG & "\" & rs2.Fields.Item("Rapport").Value & ".pdf")
                    End If

                    Pdf.Export(rapport.Document, YOURPROG & "\" & rs2.Fields.Item("Rapport").Value & ".pdf")
                    Dim retur As String = "" 'skickad, eller andra status

                    Dim skick As New cl_skapa.Class1
                    skick.Conn = conn
                    skick.progsetting = progsettings
                    retur = skick.SendEmailDirect(YOURPROG & "\" & rs2.Fields.Item("Rapport").Value & ".pdf", rs2.Fields.Item("Rapport").Value, rs2.Fields.Item("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2.Fields.Item("Rapport").Value, False, -1)
                    If retur.IndexOf("FEL!") > -1 Then
                        Return "0:" & retur
                    End If


                ElseIf rs2.Fields.Item("media").Value = "skriv" And Not rapport Is Nothing Then
                    'skicka till annan skrivare
                    rapport.Document.Printer.PrinterName = rs2.Fields.Item("mottagare").Value
                    ' The document goes to the printer named in mottagare, with no print dialog
                    ' and no status dialog.
                    rapport.Document.Print(False, False)
                ElseIf rs2.Fields.Item("media").Value = "porta" And Not rapport Is Nothing And progsettings.harförvaltarportal Then
                    'spara pdf

                    Dim YOURPROG As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim di As New System.IO.DirectoryInfo(YOURPROG)
                    Dim nyttfilnamn As String = ""
                    Dim replacer As New cl_skapa.Class1
                    YOURPROG = di.Parent.FullName
                    ' When ersätt is 0 the file name gets a date and time suffix. The hour, minute
                    ' and second are joined unpadded, so 9:05:07 gives "957". Otherwise the same
                    ' name is reused each run; ersätt is also passed on to the upload.
                    If rs2.Fields.Item("ersätt").Value = 0 Then
                        nyttfilnamn = replacer.Replaceåäö(rs2.Fields.Item("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        nyttfilnamn = replacer.Replaceåäö(rs2.Fields.Item("Rapport").Value)
                    End If

                    If System.IO.File.Exists(YOURPROG & "\" & nyttfilnamn & ".pdf") Then
                        System.IO.File.Delete(YOURPROG & "\" & nyttfilnamn & ".pdf")
                    End If

                    Pdf.Export(rapport.Document, YOURPROG & "\" & nyttfilnamn & ".pdf")

                    Dim retur As String = "" 'skickad, eller andra status

                    Dim skick As cl_skapa.Class1 = replacer
                    skick.Conn = conn
                    skick.progsetting = progsettings
                    retur = skick.send_förvaltarportal_dokument(YOURPROG & "\" & nyttfilnamn & ".pdf", rs2.Fields.Item("visningsnamn").Value, rs2.Fields.Item("mottagare").Value, rs2.Fields.Item("mapp").Value, rs2.Fields.Item("ersätt").Value)

                    ' Success is recognised only by the text "Uppladdningen lyckades" in the
                    ' reply. Anything else returns "0:" and skips the schedule update.
                    If retur.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & retur
                    End If

                End If

                ' The interval field holds "Dagligen", "Var=n", "Vecka=d" or "Dag=n". The daily
                ' and every-n-days cases keep adding days until Datum is past today, comparing
                ' short-date strings. For example, with Var=3 and Datum two days ago, one step of
                ' three days lands on tomorrow.
                If rs2.Fields.Item("intervall").Value = "Dagligen" Then
                    Do While CDate(rs2.Fields.Item("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2.Fields.Item("Datum").Value = CDate(rs2.Fields.Item("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf rs2.Fields.Item("intervall").Value.ToString.Substring(0, 4) = "Var=" Then
                    Dim dagar As Integer = rs2.Fields.Item("intervall").Value.ToString.Substring(4, rs2.Fields.Item("intervall").Value.ToString.Length - 4)
                    Do While CDate(rs2.Fields.Item("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2.Fields.Item("Datum").Value = CDate(rs2.Fields.Item("Datum").Value).AddDays(dagar).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf rs2.Fields.Item("intervall").Value.ToString.IndexOf("Vecka=") > -1 Then
                    ' d is compared with DayOfWeek, where Sunday is 0 and Saturday 6. The search
                    ' starts from the later of Datum and today and checks the next one to seven
                    ' days. A start on a Monday with Vecka=1 therefore gives the following Monday.
                    ' A d outside 0–6 leaves Datum unchanged before Update.
                    Dim vecka As Integer = rs2.Fields.Item("intervall").Value.ToString.Substring(6, rs2.Fields.Item("intervall").Value.ToString.Length - 6)

                    Dim datepart As Date = CDate(rs2.Fields.Item("Datum").Value)
                    If datepart < Now.Date Then datepart = Now.Date

                    For I As Integer = 1 To 7
                        If datepart.AddDays(I).DayOfWeek = vecka Then
                            rs2.Fields.Item("Datum").Value = datepart.AddDays(I).ToShortDateString
                        End If
                    Next
                    rs2.Update()

                ElseIf rs2.Fields.Item("intervall").Value.ToString.Substring(0, 4) = "Dag=" Then
                    Dim nskdag As Integer = rs2.Fields.Item("intervall").Value.ToString.Substring(4, rs2.Fields.Item("intervall").Value.ToString.Length - 4)
                    Dim datepart As Date = CDate(rs2.Fields.Item("Datum").Value)

                    If nskdag = -1 Then
                        datepart = datepart.AddMonths(1)
                        ' The first eight characters of the short date are taken as the year-month
                        ' prefix, as in a yyyy-MM-dd layout, and the chosen day is appended to
                        ' them.
                        datepart = CDate(datepart.ToShortDateString.Substring(0, 8) & "01")
                        rs2.Fields.Item("Datum").Value = datepart.ToShortDateString

                    ElseIf nskdag = 0 Then
                        datepart = datepart.AddMonths(1)
                        datepart = CDate(datepart.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(datepart.Year, datepart.Month).ToString)
                        rs2.Fields.Item("Datum").Value = datepart.ToShortDateString
                    Else
                        datepart = datepart.AddMonths(1)
                        datepart = CDate(datepart.ToShortDateString.Substring(0, 8) & Math.Min(nskdag, Date.DaysInMonth(datepart.Year, datepart.Month)).ToString)
                        rs2.Fields.Item("Datum").Value = datepart.ToShortDateString
                    End If

                    rs2.Update()
                End If

                ' The Finally block closes rs2 on every path through this Try, including the early
                ' "0:" returns.
                Return status
            Catch ex As Exception
                Return "0:" & ex.Message.ToString

            Finally
                cl_skapa.StängRecordset(rs2)
                rs2 = Nothing
            End Try

        Else
            ' When no AutoGenRapporter row has that ID, nothing is run and the function ends
            ' without a Return, yielding Nothing.
            rs2.Close()
            rs2 = Nothing
        End If

    End Function
End Class
