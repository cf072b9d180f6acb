' Builds the service-agreement report in two ways: interactively through the IRapportData members,
' and for one stored schedule row in PrintRapport. GetRapportSelektering creates the selection
' control once. GetRapport then reads that control's radio buttons and calls Print_deblista with
' either the chosen properties or the chosen agreement, so the control must exist first. Both
' report paths join Serviceavtal with the contact, termination and extension tables and expand
' each agreement's comma-separated Fastigheter list into one row per property. They then sort the
' rows and bind them to rpt_service or rpt_service1. Print_deblista also writes its query and
' selection into progsettings, in the parameter format that PrintRapport parses.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.File
Imports ADODB
Imports System.Data.OleDb
Imports cl_skapa
Imports DevComponents.AdvTree

Public Class ServiceAgreementReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Read only by Print_deblista, just before its empty-result message. Nothing in this class
    ''' assigns it after this initializer.
    ''' </summary>
    Dim visamess As Boolean = True
    ''' <summary>
    ''' Backing field for progsettings. The same settings object goes to the selection control and
    ''' to both report classes. Print_deblista writes its genereraautorapport_* values into it and
    ''' reads CurrentUser and company from it.
    ''' </summary>
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created by the first GetRapportSelektering call and kept for the object's lifetime.
    ''' GetRapport returns Nothing for as long as this is still Nothing.
    ''' </summary>
    Dim myselektering As SelKontroll
    Dim connobj As ADODB.Connection
    Dim myavtcol As AvtalCollection
    Dim myver As String
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mybrf As Boolean
    Dim mynyckel As String
    ''' <summary>
    ''' Exactly one argument drives the report. A non-Nothing fastcoll selects every agreement that
    ''' lists any of its properties and yields rpt_service, grouped per property. Otherwise savtal
    ''' selects one agreement, or every agreement when its id is -1, and yields rpt_service1. The
    ''' method returns the report after Run. It returns Nothing after a message when nothing matched
    ''' or any error occurred, and it also returns Nothing when progsettings.genereraautorapport is
    ''' True.
    ''' </summary>
    Function Print_deblista(fastcoll As FastCollection, savtal As serviceavtal) As GrapeCity.ActiveReports.SectionReport
        Dim sql As String = ""
        Dim ansluta_rs As ADODB.Recordset
        Dim psumma_rs As ADODB.Recordset
        ' Records which branch ran: 0 for the property list, 1 for the agreement. It later chooses
        ' both the sort order and the report object that is filled and returned.
        Dim fnr As Integer = 0
        Dim myreport1 As New rpt_service
        Dim myreport2 As New rpt_service1
        Dim mydataset As New DataSet
        Dim myfastägare As Fastägare
        Dim myfast As Fastighet

        Avtcol = Avtcol
        Try
            progsettings.genereraautorapport_ägcoll = New ÄGCollection


            ' myfastägare is never assigned and myfast is not yet assigned at this point, so both
            ' lines store Nothing in the shared settings.
            progsettings.rapportägare = myfastägare
            progsettings.rapportfastighet = myfast
            ' An empty but non-Nothing collection is refused with a message. A Nothing collection
            ' skips this check and falls through to the agreement branch below.
            If fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            ' Columns added by name only are String columns, so dates, amounts and ids are all
            ' held as text in this table and in the sorted copy built from it.
            Dim AOtabell As New DataTable("AO")
            With AOtabell
                .Columns.Add("Fastighets-ID")
                .Columns.Add("Fastighetsnamn")
                .Columns.Add("Avtalstyp")
                .Columns.Add("Fromdatum")
                .Columns.Add("Tomdatum")
                .Columns.Add("Belopp")
                .Columns.Add("Beloppstyp")
                .Columns.Add("filnamn")
                .Columns.Add("Uppsagt")
                .Columns.Add("Anteckningar")
                .Columns.Add("Extnamn")
                .Columns.Add("kontaktperson")
                .Columns.Add("Telefonvx")
                .Columns.Add("Telefondirekt")
                .Columns.Add("epost")
                .Columns.Add("Mobil")
                .Columns.Add("Uppsnamn")
                .Columns.Add("Förlnamn")
            End With
            ' Create DataSource for Items detail information.
            Dim myrow As DataRow
            If fastcoll IsNot Nothing Then
                Dim fastlista() As String
                fnr = 0
                progsettings.genereraautorapport_sql = sql 'För autogenererade rapporter
                progsettings.genereraautorapport_dat = ""
                progsettings.genereraautorapport_from = ""
                progsettings.genereraautorapport_tom = ""
                ' The selection starts with typ=0 for the property mode. The fastid part is
                ' appended after the loop, joined with #.
                progsettings.genereraautorapport_selektion = "typ=0"
                Dim myurvalstring As String = "fastid="

                For Each myfast In fastcoll
                    myurvalstring = myurvalstring & myfast.ID & ";"
                    ' Each owner is added once: Contains keeps two properties with the same owner
                    ' from adding that owner twice.
                    If progsettings.genereraautorapport_ägcoll.Contains(myfast.Ägare) = False Then
                        progsettings.genereraautorapport_ägcoll.Add(myfast.Ägare)
                    End If
                Next
                progsettings.genereraautorapport_mottagare = myurvalstring
                'fastighet
                progsettings.genereraautorapport_selektion = progsettings.genereraautorapport_selektion & "#" & myurvalstring
                progsettings.genereraautorapport_fastcoll = New FastCollection
                Try 'alternativ för autogenererade rapporter
                    progsettings.genereraautorapport_fastcoll = fastcoll
                Catch ex As Exception

                End Try
                'selektera poster att fylla tabellen med
                sql = "SELECT Serviceavtal.*, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn"
                sql = sql & " FROM ((Serviceavtal INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]"
                sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                ' The finished query text is stored for scheduled runs before the early exit
                ' below, so the saved settings always carry the full SQL.
                progsettings.genereraautorapport_sql = sql
                ' With genereraautorapport set, the caller gets Nothing plus the
                ' genereraautorapport_* settings just filled. No rows are read and no message is
                ' shown.
                If progsettings.genereraautorapport = True Then
                    Return Nothing
                End If
                ' The full agreement query is reopened once for each selected property, and every
                ' agreement row is scanned each time. The table therefore fills property by
                ' property, and an agreement listing two selected properties yields one row for
                ' each of them.
                For Each myfast In fastcoll
                    ansluta_rs = New ADODB.Recordset
                    ansluta_rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Do While ansluta_rs.EOF = False
                        If ansluta_rs.Fields("Fastigheter").Value Is DBNull.Value = False Then
                            ' Fastigheter holds property ids separated by commas, such as 3,12,40.
                            ' Each piece goes through CLng, so a piece that is not a number
                            ' throws, and the outer Catch reports a failed print. A property
                            ' listed twice in one agreement gives two rows.
                            fastlista = CStr(ansluta_rs.Fields("Fastigheter").Value).Split(",")
                            For Each fastid As String In fastlista
                                If CLng(fastid) = myfast.ID Then
                                    myrow = AOtabell.NewRow
                                    ' The id and name come from the selected property object, not
                                    ' from the database, so no access check or name lookup runs in
                                    ' this branch.
                                    myrow("Fastighets-ID") = myfast.ID
                                    myrow("Fastighetsnamn") = myfast.Namn
                                    myrow("Avtalstyp") = ansluta_rs.Fields("Avtalstyp").Value
                                    myrow("Fromdatum") = ansluta_rs.Fields("Fromdatum").Value
                                    myrow("Tomdatum") = ansluta_rs.Fields("Tomdatum").Value
                                    myrow("Belopp") = ansluta_rs.Fields("Belopp").Value
                                    myrow("Beloppstyp") = ansluta_rs.Fields("Beloppstyp").Value
                                    myrow("filnamn") = ansluta_rs.Fields("filnamn").Value
                                    myrow("Uppsagt") = ansluta_rs.Fields("Uppsagt").Value
                                    myrow("Anteckningar") = ansluta_rs.Fields("Anteckningar").Value
                                    ' An exception while copying these joined fields is shown in a
                                    ' message box. The row is still added, with whatever fields
                                    ' were set before the failure.
                                    Try
                                        myrow("Extnamn") = ansluta_rs.Fields("Extnamn").Value
                                        myrow("kontaktperson") = ansluta_rs.Fields("kontaktperson").Value
                                        myrow("Telefonvx") = ansluta_rs.Fields("Telefonvx").Value
                                        myrow("Telefondirekt") = ansluta_rs.Fields("Telefondirekt").Value
                                        myrow("epost") = ansluta_rs.Fields("epost").Value
                                        myrow("Mobil") = ansluta_rs.Fields("Mobil").Value
                                        myrow("Uppsnamn") = ansluta_rs.Fields("Uppsnamn").Value
                                        myrow("Förlnamn") = ansluta_rs.Fields("Förlnamn").Value
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try

                                    AOtabell.Rows.Add(myrow)

                                End If
                            Next
                        End If
                        ansluta_rs.MoveNext()
                    Loop
                    ' The recordset is closed and released inside the loop, so the next property
                    ' starts with a fresh one and the outer Catch finds nothing left open.
                    ansluta_rs.Close()
                    ansluta_rs = Nothing
                Next

            Else
                ' Agreement branch, taken only when fastcoll is Nothing. If savtal is also
                ' Nothing, the method ends with the nothing-to-print message below.
                If savtal IsNot Nothing Then
                    Dim finnsfastighet As Boolean = False
                    Dim fastighetsnamn As String = ""
                    fnr = 1
                    ' An id of -1 drops the WHERE clause, so every agreement is listed. Any other
                    ' id restricts the query to that Savtal-ID.
                    If savtal.id = -1 Then
                        'selektera poster att fylla tabellen med
                        sql = "SELECT Serviceavtal.Fastigheter, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.Belopp, Serviceavtal.Beloppstyp, Serviceavtal.filnamn, Serviceavtal.Uppsagt, Serviceavtal.Anteckningar, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn"
                        sql = sql & " FROM ((Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]"
                        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                    Else
                        'selektera poster att fylla tabellen med
                        sql = "SELECT Serviceavtal.Fastigheter, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.Belopp, Serviceavtal.Beloppstyp, Serviceavtal.filnamn, Serviceavtal.Uppsagt, Serviceavtal.Anteckningar, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn"
                        sql = sql & " FROM ((Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]"
                        sql = sql & " WHERE Serviceavtal.[Savtal-ID] = " & savtal.id
                        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                    End If
                    progsettings.genereraautorapport_sql = sql
                    progsettings.genereraautorapport_dat = ""
                    progsettings.genereraautorapport_from = ""
                    progsettings.genereraautorapport_tom = ""
                    ' mottagare records AVID= followed by the id. With id -1 no avtalid part is
                    ' appended, so selektion stays typ=1, and PrintRapport then finds no avt part
                    ' and keeps its -999 default.
                    progsettings.genereraautorapport_mottagare = "AVID=" & savtal.id
                    progsettings.genereraautorapport_selektion = "typ=1"
                    If savtal.id <> -1 Then
                        progsettings.genereraautorapport_selektion = progsettings.genereraautorapport_selektion & "#avtalid=" & savtal.id
                    End If
                    ' fastcoll is Nothing in this branch, so the stored collection ends as Nothing
                    ' and the owner collection stays empty.
                    progsettings.genereraautorapport_ägcoll = New ÄGCollection
                    progsettings.genereraautorapport_fastcoll = New FastCollection
                    Try 'alternativ för autogenererade rapporter
                        progsettings.genereraautorapport_fastcoll = fastcoll
                    Catch ex As Exception

                    End Try
                    ' Same early exit as in the property branch: the settings are filled and no
                    ' rows are read.
                    If progsettings.genereraautorapport = True Then
                        Return Nothing
                    End If
                    Dim fastlista() As String
                    ansluta_rs = New ADODB.Recordset
                    ansluta_rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Do While ansluta_rs.EOF = False
                        If ansluta_rs.Fields("Fastigheter").Value Is DBNull.Value = False Then
                            fastlista = CStr(ansluta_rs.Fields("Fastigheter").Value).Split(",")
                            For Each fastid As String In fastlista
                                ' finnsfastighet is reset to True for each listed id, and only the
                                ' access queries below can clear it. Without a CurrentUser, every
                                ' listed property is included.
                                finnsfastighet = True
                                If progsettings.CurrentUser IsNot Nothing Then
                                    ' Two access models apply. When progsettings.company equals
                                    ' the literal here, access is granted per property through
                                    ' AnvÅtkomstFastighet. Otherwise it is granted through
                                    ' AnvÅtkomst, keyed by the property's owner. In both cases
                                    ' only rows for this user with Åtkomst = -1 count, and a
                                    ' missing row drops the property from the report.
                                    If progsettings.company = "ObriMex" Then
                                        sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                                        sql = sql & " FROM Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                                        sql = sql & " WHERE (((Fastigheter.[Fastighets-ID])=" & CLng(fastid) & ") AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"
                                        psumma_rs = New ADODB.Recordset
                                        psumma_rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If psumma_rs.EOF = True Then
                                            finnsfastighet = False
                                        Else
                                            ' The name comes from the same row that proved access,
                                            ' so fastighetsnamn is refreshed for every property
                                            ' that will be added.
                                            fastighetsnamn = psumma_rs.Fields("Fastighetsnamn").Value
                                        End If
                                        psumma_rs.Close()
                                        psumma_rs = Nothing
                                    Else
                                        sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                                        sql = sql & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                        sql = sql & " WHERE (((Fastigheter.[Fastighets-ID])=" & CLng(fastid) & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                                        psumma_rs = New ADODB.Recordset
                                        psumma_rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If psumma_rs.EOF = True Then
                                            finnsfastighet = False
                                        Else
                                            fastighetsnamn = psumma_rs.Fields("Fastighetsnamn").Value
                                        End If
                                        psumma_rs.Close()
                                        psumma_rs = Nothing
                                    End If
                                Else
                                    ' No access check runs here. Fastighetsnamnet returns "" for
                                    ' an unknown id, and the row is still added with an empty
                                    ' name.
                                    fastighetsnamn = Fastighetsnamnet(connobj, CLng(fastid))
                                End If
                                If finnsfastighet = True Then
                                    myrow = AOtabell.NewRow
                                    ' Stores the text piece exactly as split from Fastigheter, not
                                    ' its CLng value. Spaces written around a comma therefore stay
                                    ' in the stored id.
                                    myrow("Fastighets-ID") = fastid
                                    myrow("Fastighetsnamn") = fastighetsnamn
                                    myrow("Avtalstyp") = ansluta_rs.Fields("Avtalstyp").Value
                                    myrow("Fromdatum") = ansluta_rs.Fields("Fromdatum").Value
                                    myrow("Tomdatum") = ansluta_rs.Fields("Tomdatum").Value
                                    myrow("Belopp") = ansluta_rs.Fields("Belopp").Value
                                    myrow("Beloppstyp") = ansluta_rs.Fields("Beloppstyp").Value
                                    myrow("filnamn") = ansluta_rs.Fields("filnamn").Value
                                    myrow("Uppsagt") = ansluta_rs.Fields("Uppsagt").Value
                                    myrow("Anteckningar") = ansluta_rs.Fields("Anteckningar").Value

                                    myrow("Extnamn") = ansluta_rs.Fields("Extnamn").Value
                                    myrow("kontaktperson") = ansluta_rs.Fields("kontaktperson").Value
                                    myrow("Telefonvx") = ansluta_rs.Fields("Telefonvx").Value
                                    myrow("Telefondirekt") = ansluta_rs.Fields("Telefondirekt").Value
                                    myrow("epost") = ansluta_rs.Fields("epost").Value
                                    myrow("Mobil") = ansluta_rs.Fields("Mobil").Value

                                    myrow("Uppsnamn") = ansluta_rs.Fields("Uppsnamn").Value
                                    myrow("Förlnamn") = ansluta_rs.Fields("Förlnamn").Value
                                    AOtabell.Rows.Add(myrow)
                                End If
                            Next
                        End If
                        ansluta_rs.MoveNext()
                    Loop
                    ansluta_rs.Close()
                    ansluta_rs = Nothing
                Else
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
            End If
            ' Zero rows means nothing matched, the user had no access, or the matched agreements
            ' had no Fastigheter value. All of these end in the message below and Nothing.
            If AOtabell.Rows.Count > 0 Then
                'Ordna datatabellen
                If fnr = 0 Then
                    ' The columns hold text, so this sort is textual. Ids 9 and 10 order as 10
                    ' before 9, and Avtalstyp orders alphabetically within each id.
                    AOtabell.DefaultView.Sort = "Fastighets-ID, Avtalstyp"
                ElseIf fnr = 1 Then
                    AOtabell.DefaultView.Sort = "Avtalstyp"
                End If
                ' Values are copied by column name, so Uppsagt and filnamn sitting in swapped
                ' positions here does not mix their values.
                Dim sortedresultträkning As New DataTable("AO1")
                With sortedresultträkning
                    .Columns.Add("Fastighets-ID")
                    .Columns.Add("Fastighetsnamn")
                    .Columns.Add("Avtalstyp")
                    .Columns.Add("Fromdatum")
                    .Columns.Add("Tomdatum")
                    .Columns.Add("Belopp")
                    .Columns.Add("Beloppstyp")
                    .Columns.Add("Uppsagt")
                    .Columns.Add("filnamn")
                    .Columns.Add("Anteckningar")
                    .Columns.Add("Extnamn")
                    .Columns.Add("kontaktperson")
                    .Columns.Add("Telefonvx")
                    .Columns.Add("Telefondirekt")
                    .Columns.Add("epost")
                    .Columns.Add("Mobil")
                    .Columns.Add("Uppsnamn")
                    .Columns.Add("Förlnamn")
                End With
                Dim newrow As DataRow = Nothing
                ' Walking DefaultView yields the rows in Sort order. Copying them into a fresh
                ' table fixes that order in the table's own Rows, and that table is what the
                ' report receives as its data member.
                For Each drv As DataRowView In AOtabell.DefaultView
                    newrow = sortedresultträkning.NewRow
                    'kopiera 
                    newrow("Fastighets-ID") = drv.Row("Fastighets-ID")
                    newrow("Fastighetsnamn") = drv.Row("Fastighetsnamn")
                    newrow("Avtalstyp") = drv.Row("Avtalstyp")
                    newrow("Fromdatum") = drv.Row("Fromdatum")
                    newrow("Tomdatum") = drv.Row("Tomdatum")
                    newrow("Belopp") = drv.Row("Belopp")
                    newrow("Beloppstyp") = drv.Row("Beloppstyp")
                    newrow("filnamn") = drv.Row("filnamn")
                    newrow("Uppsagt") = drv.Row("Uppsagt")
                    newrow("Anteckningar") = drv.Row("Anteckningar")
                    newrow("Extnamn") = drv.Row("Extnamn")
                    newrow("kontaktperson") = drv.Row("kontaktperson")
                    newrow("Telefonvx") = drv.Row("Telefonvx")
                    newrow("Telefondirekt") = drv.Row("Telefondirekt")
                    newrow("epost") = drv.Row("epost")
                    newrow("Mobil") = drv.Row("Mobil")
                    newrow("Uppsnamn") = drv.Row("Uppsnamn")
                    newrow("Förlnamn") = drv.Row("Förlnamn")

                    sortedresultträkning.Rows.Add(newrow)
                Next
                ' AO1 is the only table in mydataset, so Tables(0) below always refers to it.
                mydataset.Tables.Add(sortedresultträkning)
                Try
                    ' The report chosen by fnr gets the connection, the settings, the version text
                    ' in myver and the dataset. Any exception raised while setting these is
                    ' discarded, and the code still continues to Run.
                    If fnr = 0 Then
                        myreport1.conn = Conn
                        myreport1.progsettings = progsettings
                        myreport1.progversion = myver
                        myreport1.DataSource = mydataset
                        myreport1.DataMember = mydataset.Tables(0).TableName
                    ElseIf fnr = 1 Then
                        myreport2.conn = Conn
                        myreport2.progsettings = progsettings
                        myreport2.progversion = myver
                        myreport2.DataSource = mydataset
                        myreport2.DataMember = mydataset.Tables(0).TableName
                    End If
                Catch ex As Exception

                End Try
                ' Run generates the report document before it is returned, so callers receive a
                ' finished report rather than an empty one.
                If fnr = 0 Then
                    myreport1.Run()
                    Return myreport1
                ElseIf fnr = 1 Then
                    myreport2.Run()
                    Return myreport2
                End If
            Else
                If visamess = True Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If

                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            If ansluta_rs IsNot Nothing AndAlso ansluta_rs.State <> ObjectStateEnum.adStateClosed Then ansluta_rs.Close()
            If psumma_rs IsNot Nothing AndAlso psumma_rs.State <> ObjectStateEnum.adStateClosed Then psumma_rs.Close()
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The queries in Print_deblista read the connection through this property's field. GetRapport
    ''' and GetRapportSelektering both assign it from their argument before any query runs.
    ''' </summary>
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The control is created and populated only on the first call. Later calls return the same
    ''' instance, and their selektion is not applied.
    ''' </summary>
    ''' <summary>The name of the property with the given id, or "" when there is none.</summary>
    Private Shared Function Fastighetsnamnet(ByVal conn As ADODB.Connection, ByVal fastid As Long) As String
        ' The id is bound to the ? placeholder as an adInteger input parameter rather than being
        ' joined into the SQL text.
        Dim namncmd As New ADODB.Command
        namncmd.ActiveConnection = conn
        namncmd.CommandText = "SELECT Fastigheter.Fastighetsnamn FROM Fastigheter WHERE Fastigheter.[Fastighets-ID] = ?;"
        namncmd.Parameters.Append(namncmd.CreateParameter("id", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , fastid))
        Dim rs As New ADODB.Recordset
        rs.Open(namncmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Fastighetsnamnet = ""
        ' A matching row whose Fastighetsnamn is Null makes this String assignment throw, and the
        ' exception reaches the caller's Catch.
        If rs.EOF = False Then Fastighetsnamnet = rs.Fields("Fastighetsnamn").Value
        ' Only the recordset is closed. The connection belongs to the caller and stays open.
        rs.Close()
    End Function

    Public Function GetRapportSelektering(connection As ADODB.Connection, Optional selektion As String = "") As Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        ' Conn is assigned on every call, even when the control already exists, so Print_deblista
        ' queries the most recent connection passed in.
        Conn = connection
        'här visas formen för urval av innehållet  
        'skapa urvalskontroll
        If myselektering Is Nothing = True Then
            myselektering = New SelKontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(connection, selektion)

        End If
        Return myselektering
    End Function

    ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar serviceavtal och ansluta fastigheter."
        End Get
    End Property

    Public Property nyckel As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property

    ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Serviceavtal"
        End Get
    End Property

    Public Property Avtcol As AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(value As AvtalCollection)
            myavtcol = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until GetRapportSelektering has created the control. RadioButton1 passes the
    ''' control's fastcoll. RadioButton2 passes the ComboBoxEx1 selection as the agreement. If
    ''' neither is checked, Nothing is returned without a message. An empty collection or a missing
    ''' selection still reaches Print_deblista, which shows its own message.
    ''' </summary>
    Public Function GetRapport(connection As ADODB.Connection, Optional showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Conn = connection
        'Här hämtas den färdiga rapporten
        'bekräfta att urvalskontrollen används
        If myselektering IsNot Nothing = True Then
            If myselektering.RadioButton1.Checked = True Then
                Return Print_deblista(myselektering.fastcoll, Nothing)
            ElseIf myselektering.RadioButton2.Checked = True Then
                Return Print_deblista(Nothing, myselektering.ComboBoxEx1.SelectedItem)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' myver is handed to both report classes as progversion, in Print_deblista and in
    ''' PrintRapport.
    ''' </summary>
    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property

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

    Public Property rapportinfo As reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Runs one scheduled report; sqlexp is the Auto-ID of its AutoGenRapporter row. It returns
    ''' "-1:" when the report had rows, "1:" when it had none, "1" when the parameters named
    ''' nothing, and "0:" with a message on failure, a failed send or a failed portal upload. When no row has that
    ''' Auto-ID the function ends without a Return, which in VB yields Nothing.
    ''' </summary>
    Function PrintRapport(conn As Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' sqlexp must be the numeric Auto-ID. A non-numeric value throws here, before the Try
        ' below, so the exception reaches the caller instead of becoming a "0:" result.
        Dim auto_id As Long = CLng(sqlexp)
        Dim raportd As New Rapporter.Rapportdatum()

        Dim myreport As New rpt_service
        Dim rlf As String = vbCrLf
        Dim myreport2 As New rpt_service1


        Dim sql As String = ""
        Dim ansluta_rs As ADODB.Recordset, kundrs As ADODB.Recordset
        Dim paramrs As ADODB.Recordset
        Dim fastighetsid As Long = -999
        Dim fastighetsnamn As String = ""
        Dim mydataset As New DataSet
        Dim fnr As Integer = 0
        Dim parameter() As String
        Dim tabsparam() As String
        Dim faskoll As New Collection
        Dim fastighet1 As String = "-1:"

        Dim pdfExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        raportd.From = Now.ToShortDateString
        raportd.Tom = Now.ToShortDateString
        'Hämta nästa 
        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & auto_id & ";"
        paramrs = New ADODB.Recordset
        ' The recordset is opened updatable because the end of this method writes the next run
        ' date back into this row with Update. The open happens outside the Try, so a failure here
        ' also goes straight to the caller.
        paramrs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If paramrs.EOF = False Then '
            'kör rapport
            Try
                'hämta sammansatt listningssträng
                sql = paramrs.Fields("rappsql").Value
                ' parametrar holds #-separated parts such as typ=0#fastid=12;15; or
                ' typ=1#avtalid=7. A Null parametrar makes CStr throw, and any part shorter than
                ' three characters makes Substring throw. Both cases end in the Catch as a "0:"
                ' result.
                tabsparam = CStr(paramrs.Fields("parametrar").Value).Split("#")
                For Each prm As String In tabsparam
                    If prm.Substring(0, 3) = "typ" Then
                        ' The typ value parsed here is replaced later: fnr becomes 0 when any
                        ' fastid entries were collected and 1 otherwise.
                        fnr = prm.Substring(4, prm.Length - 4)
                    ElseIf prm.Substring(0, 3) = "fas" Then
                        parameter = prm.Split("=")
                        ' Splitting on ; leaves an empty piece after a trailing ;, which the check
                        ' below skips. For example, fastid=12;15; yields 12 and 15.
                        Dim fast() As String = parameter(1).Split(";")
                        For Each fa As String In fast
                            If fa <> "" Then
                                faskoll.Add(fa)
                            End If
                        Next
                    ElseIf prm.Substring(0, 3) = "avt" Then
                        parameter = prm.Split("=")
                        ' This value is used below as the Savtal-ID in the WHERE clause.
                        ' fastighetsid stays at -999 when no part starts with avt.
                        fastighetsid = parameter(1)
                    End If
                Next
                Dim AOtabell As New DataTable("AO")
                With AOtabell
                    .Columns.Add("Fastighets-ID")
                    .Columns.Add("Fastighetsnamn")
                    .Columns.Add("Avtalstyp")
                    .Columns.Add("Fromdatum")
                    .Columns.Add("Tomdatum")
                    .Columns.Add("Belopp")
                    .Columns.Add("Beloppstyp")
                    .Columns.Add("filnamn")
                    .Columns.Add("Uppsagt")
                    .Columns.Add("Anteckningar")
                    .Columns.Add("Extnamn")
                    .Columns.Add("kontaktperson")
                    .Columns.Add("Telefonvx")
                    .Columns.Add("Telefondirekt")
                    .Columns.Add("epost")
                    .Columns.Add("Mobil")
                    .Columns.Add("Uppsnamn")
                    .Columns.Add("Förlnamn")
                End With
                ' Create DataSource for Items detail information.
                Dim myrow As DataRow
                ' Property mode applies whenever at least one fastid entry exists, even if an
                ' avtalid part is also present.
                If faskoll.Count > 0 Then 'om fastigheter
                    fnr = 0

                    ' Entries are stored as strings and converted to Long by the loop variable. A
                    ' non-numeric entry throws and ends in the Catch.
                    For Each myfast As Long In faskoll
                        'Hämta data från basen och välj fastigheter
                        sql = "SELECT Serviceavtal.*, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Förlängning.Namn AS Förlnamn, Uppsägning.Namn AS Uppsnamn"
                        sql = sql & " FROM ((Serviceavtal INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]) LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]"
                        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                        ' As in Print_deblista, all agreements are rescanned once for each
                        ' property, so an agreement listing two requested properties gives two
                        ' rows.
                        ansluta_rs = New ADODB.Recordset
                        ansluta_rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Dim fastlista() As String
                        Do While ansluta_rs.EOF = False
                            If ansluta_rs.Fields("Fastigheter").Value Is DBNull.Value = False Then
                                fastlista = CStr(ansluta_rs.Fields("Fastigheter").Value).Split(",")
                                For Each fastid As String In fastlista
                                    fastighetsnamn = ""
                                    If CLng(fastid) = myfast Then
                                        myrow = AOtabell.NewRow
                                        myrow("Fastighets-ID") = myfast
                                        ' Only the name is fetched here. This branch applies no
                                        ' user access filter, unlike the agreement branch below.
                                        sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn"
                                        sql = sql & " FROM Fastigheter"
                                        sql = sql & " WHERE (((Fastigheter.[Fastighets-ID])=" & fastid & "));"
                                        kundrs = New ADODB.Recordset
                                        kundrs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If kundrs.EOF = False Then
                                            ' A missing property leaves the name as "", set at the
                                            ' top of each piece. A Null name makes this assignment
                                            ' throw into the Catch.
                                            fastighetsnamn = kundrs.Fields("Fastighetsnamn").Value
                                        End If
                                        kundrs.Close()
                                        kundrs = Nothing
                                        myrow("Fastighetsnamn") = fastighetsnamn
                                        myrow("Avtalstyp") = ansluta_rs.Fields("Avtalstyp").Value
                                        myrow("Fromdatum") = ansluta_rs.Fields("Fromdatum").Value
                                        myrow("Tomdatum") = ansluta_rs.Fields("Tomdatum").Value
                                        myrow("Belopp") = ansluta_rs.Fields("Belopp").Value
                                        myrow("Beloppstyp") = ansluta_rs.Fields("Beloppstyp").Value
                                        myrow("filnamn") = ansluta_rs.Fields("filnamn").Value
                                        myrow("Uppsagt") = ansluta_rs.Fields("Uppsagt").Value
                                        myrow("Anteckningar") = ansluta_rs.Fields("Anteckningar").Value
                                        ' Failures while copying these joined fields are ignored
                                        ' and the row is still added. Print_deblista shows such
                                        ' failures in a message box instead.
                                        Try
                                            myrow("Extnamn") = ansluta_rs.Fields("Extnamn").Value
                                            myrow("kontaktperson") = ansluta_rs.Fields("kontaktperson").Value
                                            myrow("Telefonvx") = ansluta_rs.Fields("Telefonvx").Value
                                            myrow("Telefondirekt") = ansluta_rs.Fields("Telefondirekt").Value
                                            myrow("epost") = ansluta_rs.Fields("epost").Value
                                            myrow("Mobil") = ansluta_rs.Fields("Mobil").Value

                                            myrow("Uppsnamn") = ansluta_rs.Fields("Uppsnamn").Value
                                            myrow("Förlnamn") = ansluta_rs.Fields("Förlnamn").Value
                                        Catch ex As Exception

                                        End Try
                                        AOtabell.Rows.Add(myrow)
                                    End If
                                Next
                            End If
                            ansluta_rs.MoveNext()
                        Loop
                        ansluta_rs.Close()
                        ansluta_rs = Nothing



                    Next
                Else 'om avtalid
                    ' With no fastid and no avtalid part, a message box is shown and "1" is
                    ' returned. No field of the schedule row has been changed at this point, so
                    ' Datum keeps its value.
                    If fastighetsid = -999 Then
                        MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                        Return "1"
                    End If
                    Dim finnsfastighet As Boolean = False
                    fnr = 1
                    ' A value of -1 drops the WHERE clause and lists every agreement. Any other
                    ' value selects that Savtal-ID.
                    If fastighetsid = -1 Then
                        'selektera poster att fylla tabellen med
                        sql = "SELECT Serviceavtal.Fastigheter, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.Belopp, Serviceavtal.Beloppstyp, Serviceavtal.filnamn, Serviceavtal.Uppsagt, Serviceavtal.Anteckningar, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn"
                        sql = sql & " FROM ((Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]"
                        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                    Else
                        'selektera poster att fylla tabellen med
                        sql = "SELECT Serviceavtal.Fastigheter, Serviceavtal.Avtalstyp, Serviceavtal.Fromdatum, Serviceavtal.Tomdatum, Serviceavtal.Belopp, Serviceavtal.Beloppstyp, Serviceavtal.filnamn, Serviceavtal.Uppsagt, Serviceavtal.Anteckningar, Externakontakter.Namn AS Extnamn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Uppsägning.Namn AS Uppsnamn, Förlängning.Namn AS Förlnamn"
                        sql = sql & " FROM ((Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]) INNER JOIN Uppsägning ON Serviceavtal.[Uppsägningstid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Serviceavtal.[Förlängningstid-ID] = Förlängning.[Förlängnings-ID]"
                        sql = sql & " WHERE Serviceavtal.[Savtal-ID] = " & fastighetsid
                        sql = sql & " ORDER BY Serviceavtal.Avtalstyp;"
                    End If
                    ansluta_rs = New ADODB.Recordset
                    ansluta_rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Dim fastlista() As String
                    Do While ansluta_rs.EOF = False
                        If ansluta_rs.Fields("Fastigheter").Value Is DBNull.Value = False Then
                            fastlista = CStr(ansluta_rs.Fields("Fastigheter").Value).Split(",")
                            For Each fastid As String In fastlista
                                finnsfastighet = True
                                ' The access rules are the same as in Print_deblista and use this
                                ' object's progsettings. For a scheduled run, the CurrentUser and
                                ' company held there decide which properties appear.
                                If progsettings.CurrentUser IsNot Nothing Then
                                    If progsettings.company = "ObriMex" Then
                                        sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                                        sql = sql & " FROM Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                                        sql = sql & " WHERE (((Fastigheter.[Fastighets-ID])=" & CLng(fastid) & ") AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"
                                        kundrs = New ADODB.Recordset
                                        kundrs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If kundrs.EOF = True Then
                                            finnsfastighet = False
                                        Else
                                            fastighetsnamn = kundrs.Fields("Fastighetsnamn").Value
                                        End If
                                        kundrs.Close()
                                        kundrs = Nothing
                                    Else
                                        sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                                        sql = sql & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                        sql = sql & " WHERE (((Fastigheter.[Fastighets-ID])=" & CLng(fastid) & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                                        kundrs = New ADODB.Recordset
                                        kundrs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If kundrs.EOF = True Then
                                            finnsfastighet = False
                                        Else
                                            fastighetsnamn = kundrs.Fields("Fastighetsnamn").Value
                                        End If
                                        kundrs.Close()
                                        kundrs = Nothing
                                    End If
                                Else
                                    ' Without a CurrentUser, every listed property is included,
                                    ' with its name taken from Fastighetsnamnet.
                                    fastighetsnamn = Fastighetsnamnet(conn, CLng(fastid))
                                End If
                                If finnsfastighet = True Then
                                    myrow = AOtabell.NewRow
                                    myrow("Fastighets-ID") = fastid
                                    myrow("Fastighetsnamn") = fastighetsnamn
                                    myrow("Avtalstyp") = ansluta_rs.Fields("Avtalstyp").Value
                                    myrow("Fromdatum") = ansluta_rs.Fields("Fromdatum").Value
                                    myrow("Tomdatum") = ansluta_rs.Fields("Tomdatum").Value
                                    myrow("Belopp") = ansluta_rs.Fields("Belopp").Value
                                    myrow("Beloppstyp") = ansluta_rs.Fields("Beloppstyp").Value
                                    myrow("filnamn") = ansluta_rs.Fields("filnamn").Value
                                    myrow("Uppsagt") = ansluta_rs.Fields("Uppsagt").Value
                                    myrow("Anteckningar") = ansluta_rs.Fields("Anteckningar").Value

                                    myrow("Extnamn") = ansluta_rs.Fields("Extnamn").Value
                                    myrow("kontaktperson") = ansluta_rs.Fields("kontaktperson").Value
                                    myrow("Telefonvx") = ansluta_rs.Fields("Telefonvx").Value
                                    myrow("Telefondirekt") = ansluta_rs.Fields("Telefondirekt").Value
                                    myrow("epost") = ansluta_rs.Fields("epost").Value
                                    myrow("Mobil") = ansluta_rs.Fields("Mobil").Value

                                    myrow("Uppsnamn") = ansluta_rs.Fields("Uppsnamn").Value
                                    myrow("Förlnamn") = ansluta_rs.Fields("Förlnamn").Value
                                    AOtabell.Rows.Add(myrow)
                                End If
                            Next
                        End If

                        ansluta_rs.MoveNext()
                    Loop
                    ansluta_rs.Close()
                    ansluta_rs = Nothing
                End If
                ' Sorting and copying work as in Print_deblista. The text columns sort textually,
                ' and AO1 becomes the only table in mydataset.
                If AOtabell.Rows.Count > 0 Then
                    'Ordna datatabellen
                    If fnr = 0 Then
                        AOtabell.DefaultView.Sort = "Fastighets-ID, Avtalstyp"
                    ElseIf fnr = 1 Then
                        AOtabell.DefaultView.Sort = "Avtalstyp"
                    End If
                    Dim sortedresultträkning As New DataTable("AO1")
                    With sortedresultträkning
                        .Columns.Add("Fastighets-ID")
                        .Columns.Add("Fastighetsnamn")
                        .Columns.Add("Avtalstyp")
                        .Columns.Add("Fromdatum")
                        .Columns.Add("Tomdatum")
                        .Columns.Add("Belopp")
                        .Columns.Add("Beloppstyp")
                        .Columns.Add("Uppsagt")
                        .Columns.Add("filnamn")
                        .Columns.Add("Anteckningar")
                        .Columns.Add("Extnamn")
                        .Columns.Add("kontaktperson")
                        .Columns.Add("Telefonvx")
                        .Columns.Add("Telefondirekt")
                        .Columns.Add("epost")
                        .Columns.Add("Mobil")
                        .Columns.Add("Uppsnamn")
                        .Columns.Add("Förlnamn")
                    End With
                    Dim newrow As DataRow = Nothing
                    For Each drv As DataRowView In AOtabell.DefaultView
                        newrow = sortedresultträkning.NewRow
                        'kopiera 
                        newrow("Fastighets-ID") = drv.Row("Fastighets-ID")
                        newrow("Fastighetsnamn") = drv.Row("Fastighetsnamn")
                        newrow("Avtalstyp") = drv.Row("Avtalstyp")
                        newrow("Fromdatum") = drv.Row("Fromdatum")
                        newrow("Tomdatum") = drv.Row("Tomdatum")
                        newrow("Belopp") = drv.Row("Belopp")
                        newrow("Beloppstyp") = drv.Row("Beloppstyp")
                        newrow("filnamn") = drv.Row("filnamn")
                        newrow("Uppsagt") = drv.Row("Uppsagt")
                        newrow("Anteckningar") = drv.Row("Anteckningar")
                        newrow("Extnamn") = drv.Row("Extnamn")
                        newrow("kontaktperson") = drv.Row("kontaktperson")
                        newrow("Telefonvx") = drv.Row("Telefonvx")
                        newrow("Telefondirekt") = drv.Row("Telefondirekt")
                        newrow("epost") = drv.Row("epost")
                        newrow("Mobil") = drv.Row("Mobil")
                        newrow("Uppsnamn") = drv.Row("Uppsnamn")
                        newrow("Förlnamn") = drv.Row("Förlnamn")
                        sortedresultträkning.Rows.Add(newrow)

                    Next
                    mydataset.Tables.Add(sortedresultträkning)
                    Try
                        If fnr = 0 Then
                            myreport.conn = conn
                            myreport.progsettings = progsettings
                            myreport.progversion = myver

                            myreport.DataSource = mydataset
                            myreport.DataMember = mydataset.Tables(0).TableName
                        ElseIf fnr = 1 Then
                            myreport2.conn = conn
                            myreport2.progsettings = progsettings
                            myreport2.progversion = myver

                            myreport2.DataSource = mydataset
                            myreport2.DataMember = mydataset.Tables(0).TableName
                        End If
                    Catch ex As Exception

                    End Try
                    If fnr = 0 Then
                        myreport.Run()
                    ElseIf fnr = 1 Then
                        myreport2.Run()
                    End If
                Else
                    ' With no rows, the result becomes 1: and neither report is run. The code
                    ' below still goes on to the media handling and the date update.
                    fastighet1 = "1:"
                End If
                ' Chooses the report object that matches fnr: rpt_service for property mode and
                ' rpt_service1 for agreement mode.
                Dim utrapport As GrapeCity.ActiveReports.SectionReport = myreport
                If fnr = 1 Then
                    utrapport = myreport2
                End If
                ' For e-mail, the PDF is written next to the running assembly. DirectoryInfo is
                ' built over the assembly's file path, and its Parent is the folder that holds it.
                ' The file is named after the row's Rapport field.
                If (paramrs.Fields("media").Value = "epost") And (utrapport IsNot Nothing) Then
                    'hämta 
                    ' aktuellt katalog
                    Dim sPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim objParentDir As New DirectoryInfo(sPath)
                    sPath = objParentDir.Parent.FullName
                    ' Any earlier file with the same name is deleted first, so the export always
                    ' writes a fresh file.
                    If System.IO.File.Exists(sPath & "\" & paramrs.Fields("Rapport").Value & ".pdf") Then
                        System.IO.File.Delete(sPath & "\" & paramrs.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExport.Export(utrapport.Document, sPath & "\" & paramrs.Fields("Rapport").Value & ".pdf")
                    'Kör initieringsfunktionen i specialklassen och låt den göra sitt jobb
                    Dim retmedd As String = ""
                    Dim MyMail As New cl_skapa.Class1
                    MyMail.Conn = conn
                    MyMail.progsetting = progsettings
                    ' The PDF path, the report name, mottagare and the portalförvaltar settings
                    ' are passed to SendEmailDirect. Its reply is then scanned for the error
                    ' marker.
                    retmedd = MyMail.SendEmailDirect(sPath & "\" & paramrs.Fields("Rapport").Value & ".pdf", paramrs.Fields("Rapport").Value, paramrs.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost,
                                                     "Rapport " & paramrs.Fields("Rapport").Value, False, -1)
                    ' A reply containing FEL! returns 0: followed by that reply. This happens
                    ' before the date update, so Datum keeps its stored value.
                    If retmedd.IndexOf("FEL!") > -1 Then
                        Return "0:" & retmedd
                    End If
                ElseIf (paramrs.Fields("media").Value = "skriv") And (utrapport IsNot Nothing) Then

                    'skriv ut rapport
                    utrapport.Document.Printer.PrinterName = paramrs.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(utrapport.Document, False, False)
                ElseIf (paramrs.Fields("media").Value = "porta") And (utrapport IsNot Nothing) And (progsettings.harförvaltarportal = True) Then
                    'hämta 
                    ' aktuellt katalog
                    Dim sPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim objParentDir As New DirectoryInfo(sPath)
                    Dim filnamn As String = ""

                    Dim MyMail As New cl_skapa.Class1
                    sPath = objParentDir.Parent.FullName
                    ' With ersätt 0, a timestamp suffix is added: the short date, then hour,
                    ' minute and second without zero padding. At 1:05:17, for example, the suffix
                    ' ends in 1517. Any other ersätt value reuses the plain name, so a new upload
                    ' can replace the earlier one.
                    If paramrs.Fields("ersätt").Value = 0 Then
                        filnamn = MyMail.Replaceåäö(paramrs.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        filnamn = MyMail.Replaceåäö(paramrs.Fields("Rapport").Value)
                    End If
                    If System.IO.File.Exists(sPath & "\" & filnamn & ".pdf") Then
                        System.IO.File.Delete(sPath & "\" & filnamn & ".pdf")
                    End If
                    pdfExport.Export(utrapport.Document, sPath & "\" & filnamn & ".pdf")
                    'Kör initieringsfunktionen i specialklassen och låt den göra sitt jobb
                    Dim retmedd As String = ""
                    MyMail.Conn = conn
                    MyMail.progsetting = progsettings
                    ' The portal call receives the file path, visningsnamn, mottagare, mapp and
                    ' ersätt from the schedule row.
                    retmedd = MyMail.send_förvaltarportal_dokument(sPath & "\" & filnamn & ".pdf", paramrs.Fields("visningsnamn").Value, paramrs.Fields("mottagare").Value, paramrs.Fields("mapp").Value, paramrs.Fields("ersätt").Value)
                    ' Only a reply containing Uppladdningen lyckades counts as success. Any other
                    ' reply returns 0: with that text before Datum is advanced.
                    If retmedd.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & retmedd
                    End If
                End If
                'uppdatera parameterposten 
                'Description: = Daglig, kvartal, etc.	 måste vara ifyllt. Fält Datum: = datum som nästa rapport ska skapas.
                If paramrs.Fields("intervall").Value = "Dagligen" Then
                    ' The loop compares short-date strings, which orders dates correctly only
                    ' under a fixed-width year-month-day pattern such as yyyy-MM-dd. Example: a
                    ' Datum three days in the past is advanced four times and ends one day after
                    ' today.
                    Do While CDate(paramrs.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        paramrs.Fields("Datum").Value = CDate(paramrs.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    paramrs.Update()
                ElseIf CStr(paramrs.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' The number after Var= is the step in days. Example: Var=7 with a Datum ten
                    ' days in the past steps twice and ends four days after today.
                    Dim antadagar As Integer = CStr(paramrs.Fields("intervall").Value).Substring(4, CStr(paramrs.Fields("intervall").Value).Length - 4)
                    Do While CDate(paramrs.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        paramrs.Fields("Datum").Value = CDate(paramrs.Fields("Datum").Value).AddDays(antadagar).ToShortDateString
                    Loop
                    paramrs.Update()
                ElseIf CStr(paramrs.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number after Vecka= is compared with DayOfWeek, so 0 is Sunday and 6 is
                    ' Saturday. Exactly one t from 1 to 7 matches, giving the next such weekday
                    ' strictly after the stored Datum, or after today if Datum is past. With Datum on a Monday,
                    ' Vecka=3 gives the Wednesday two days later and Vecka=1 the Monday seven days
                    ' later. A number outside 0 to 6 matches nothing, and Datum keeps its value.
                    Dim antadagar As Integer = CStr(paramrs.Fields("intervall").Value).Substring(6, CStr(paramrs.Fields("intervall").Value).Length - 6)

                    Dim datÄ As Date = paramrs.Fields("Datum").Value
                    If datÄ < Now.Date Then datÄ = Now.Date
                    For t As Integer = 1 To 7
                        If datÄ.AddDays(t).DayOfWeek = antadagar Then
                            paramrs.Fields("Datum").Value = datÄ.AddDays(t).ToShortDateString
                        End If
                    Next
                    paramrs.Update()
                ElseIf CStr(paramrs.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' Dag=-1 means the first day of the month after Datum, Dag=0 its last day, and
                    ' any other N means day N of that month. Example: a January Datum with Dag=0
                    ' gives the 28th or 29th of February from DaysInMonth. A day the month lacks,
                    ' such as 31 for April, gives the month's last day. The step is always one
                    ' month from the stored Datum, whatever today is.
                    Dim antadagar As Integer = CStr(paramrs.Fields("intervall").Value).Substring(4, CStr(paramrs.Fields("intervall").Value).Length - 4)
                    Dim nesta_datum As Date = paramrs.Fields("Datum").Value
                    If antadagar = -1 Then
                        'första dagen i nästa månad
                        nesta_datum = nesta_datum.AddMonths(1)
                        ' Substring(0, 8) keeps the year-month part only under a yyyy-MM-dd
                        ' short-date pattern. Appending 01 then gives the first day of that month.
                        nesta_datum = CDate(nesta_datum.ToShortDateString.Substring(0, 8) & "01")
                        paramrs.Fields("Datum").Value = nesta_datum.ToShortDateString
                    ElseIf antadagar = 0 Then
                        'sista dagen i nästa månad
                        nesta_datum = nesta_datum.AddMonths(1)
                        nesta_datum = CDate(nesta_datum.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(nesta_datum.Year, nesta_datum.Month).ToString)
                        paramrs.Fields("Datum").Value = nesta_datum.ToShortDateString
                    Else
                        'på givet datum nästa månad
                        nesta_datum = nesta_datum.AddMonths(1)
                        ' The month's day count is read after AddMonths, so the limit applies to
                        ' the target month, not to the month of the stored Datum.
                        nesta_datum = CDate(nesta_datum.ToShortDateString.Substring(0, 8) & Math.Min(antadagar, DateTime.DaysInMonth(nesta_datum.Year, nesta_datum.Month)).ToString)
                        paramrs.Fields("Datum").Value = nesta_datum.ToShortDateString
                    End If
                    paramrs.Update()

                End If
                ' Returns -1: when the report had rows and 1: when it had none, after delivery and
                ' the date update have completed.
                Return fastighet1
            Catch ex As Exception
                ' Any exception after the schedule row was read returns 0: with its message. This
                ' includes failures in delivery and in Update. Finally still runs.
                Return "0:" & ex.Message.ToString
            Finally
                ' Field edits made before an interrupted Update are discarded before the row is
                ' closed. A run that stops before Update therefore leaves the stored Datum as it
                ' was.
                If paramrs.EditMode <> EditModeEnum.adEditNone Then paramrs.CancelUpdate()
                paramrs.Close()
                paramrs = Nothing
            End Try
        Else
            paramrs.Close()
            paramrs = Nothing
        End If


    End Function

End Class
