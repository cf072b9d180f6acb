' Builds a move-in/move-out list of lease agreements for a period and serves it through the
' IRapportData interface, either interactively or as a scheduled job. In the interactive path,
' GetRapportSelektering creates a selection control once and caches it. GetRapport then reads that
' control's radio buttons, checkbox, period and choice and passes them to Print_Resklista.
' Print_Resklista builds the SQL, records it and its parameters on the shared progsettings, and
' then either stops there (auto-generation mode) or fills a DataSet and runs rpt_infutf. In the
' scheduled path, PrintRapport loads a saved AutoGenRapporter row, moves its embedded dates to the
' current period and runs the same report. It then e-mails it as a PDF, prints it or uploads it to
' the portal, and writes the row's next run date back. GetRapport returns Nothing until
' GetRapportSelektering has created the control.
Imports ADODB

Public Class MovementListReport
    Implements Rapporter.RapportData.IRapportData


    ''' <summary>
    ''' Decides whether the no-data and error message boxes are shown; GetRapport overwrites it with
    ''' its showmess argument before each run.
    ''' </summary>
    Dim visamess As Boolean = True
    Dim myprog As cl_skapa.progsettings
    Dim myhg As cl_skapa.hyresgäst
    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport for every later report request.
    ''' </summary>
    Dim myselektering As SelKontroll
    Dim connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection

    ''' <summary>
    ''' Set through the version property and passed to the report as progversion.
    ''' </summary>
    Dim myver As String
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mynyckel As String = ""
    Dim mybrf As Boolean


    ''' <summary>
    ''' Returns a finished report, or Nothing when there is nothing to show, an error occurs or only
    ''' the parameters are being recorded. visa chooses the rows: 1 gives move-ins and move-outs, 2
    ''' gives move-ins only, and any other value gives move-outs only. When ägcoll is not Nothing it
    ''' is used and fastcoll is ignored. If both are Nothing, no query is built and selstring stays
    ''' empty.
    ''' </summary>
    Public Function Print_Resklista(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal visa As Integer, ByVal repdat As Rapporter.Rapportdatum, ByVal visaejuppsagda As Boolean, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        ' bestämmer 1=alla, 2=alla endast in- , 3=alla endast utfl
        Dim Rs As ADODB.Recordset = Nothing
        Dim Report As New rpt_infutf
        Dim selstring As String = ""

        Dim ds As New DataSet

        ' Any exception while building, querying or running the report lands in the Catch below
        ' and becomes Nothing; the Finally closes Rs whenever it was left open.
        Try
            ' temporär kod =================================================

            progsettings.rapportägare = Nothing
            progsettings.rapportfastighet = Nothing
            ' ============================================
            If ägcoll IsNot Nothing Then
                ' An empty selection is rejected here even when visamess is False; this check also
                ' guarantees that the filter loops below add at least one " OR " for the Substring
                ' to strip.
                If ägcoll.Count = 0 Then
                    ' Ingen ägare är markerad
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                           "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    ' Ingen fastighet är markerad
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & _
                           "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                    Return Nothing
                End If
            End If


            ' Collects the selected IDs into one parenthesised OR filter, which every WHERE
            ' variant below combines with its date conditions.
            Dim mtgt As String = "("
            If ägcoll IsNot Nothing Then
                ' Det är ägare som är markerada
                For Each ä As cl_skapa.Fastägare In ägcoll
                    mtgt = mtgt & "((Fastigheter.[Fastighetsägare-ID])=" & ä.ID & ") OR "
                Next
                ' Drops the trailing " OR " and closes the group. For owners 3 and 7 the result is
                ' "(((Fastigheter.[Fastighetsägare-ID])=3) OR
                ' ((Fastigheter.[Fastighetsägare-ID])=7))".
                mtgt = mtgt.Substring(0, mtgt.Length - 4) & ")"

                ' The three Namn columns get the aliases ÄGNamn, HONamn and HGNamn so that owner,
                ' rental object and tenant names stay distinct in the DataSet.
                selstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Uppsagt, Avtal.Omförhandling, Avtal.Tomdatum, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn"
                ' All joins are inner, so an agreement appears only if its rental object,
                ' property, owner, tenant, type and category rows all exist.
                selstring = selstring & " FROM (((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                ' The period bounds are inserted as quoted text, and both ends are inclusive. A
                ' move-out is an agreement whose Tomdatum falls in the period with
                ' Omförhandling=0; a move-in is one whose Fromdatum falls in the period.
                If visa = 1 Then
                    ' Visa alla som flyttar in eller ut
                    If visaejuppsagda Then
                        ' Both halves of the OR repeat the ID filter; without the second copy,
                        ' every move-in in the database would pass regardless of owner or
                        ' property.
                        selstring = selstring & " WHERE (((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "') AND " & mtgt & ") OR (((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "') AND (" & mtgt & "))"
                    Else
                        ' Same as the branch above, but also requires Uppsagt=-1, the stored True
                        ' of a Yes/No field, so only agreements marked Uppsagt count as move-outs.
                        selstring = selstring & " WHERE (((Avtal.Uppsagt)=-1) AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "') AND " & mtgt & ") OR (((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "') AND (" & mtgt & "))"
                    End If

                ElseIf visa = 2 Then
                    ' Visa alla som flyttar in
                    selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "'))"
                Else
                    ' Visa alla som flyttar ut
                    If visaejuppsagda Then
                        ' With visaejuppsagda set, move-outs are not required to have Uppsagt set.
                        selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "'))"
                    Else
                        selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Uppsagt)=-1) AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "'))"
                    End If

                End If
                ' Rows are sorted by owner name, then property name, then rental object name.
                selstring = selstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"


            ElseIf fastcoll IsNot Nothing Then
                ' Det är fastigheter som är markerade
                For Each f As cl_skapa.Fastighet In fastcoll
                    ' Same construction as the owner branch, but filtering on property IDs. The
                    ' SQL below repeats the owner branch word for word, so any change to one
                    ' branch has to be made in the other too.
                    mtgt = mtgt & "((Fastigheter.[Fastighets-ID])=" & f.ID & ") OR "
                Next
                mtgt = mtgt.Substring(0, mtgt.Length - 4) & ")"

                selstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastighetsägare.Namn AS ÄGNamn, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Uppsagt, Avtal.Omförhandling, Avtal.Tomdatum, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn"
                selstring = selstring & " FROM (((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                If visa = 1 Then
                    ' Visa alla som flyttar in eller ut
                    If visaejuppsagda Then
                        selstring = selstring & " WHERE (((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "') AND " & mtgt & ") OR (((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "') AND (" & mtgt & "))"
                    Else
                        selstring = selstring & " WHERE (((Avtal.Uppsagt)=-1) AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "') AND " & mtgt & ") OR (((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "') AND (" & mtgt & "))"
                    End If
                ElseIf visa = 2 Then
                    ' Visa alla som flyttar in
                    selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Fromdatum)>='" & repdat.From & "' And (Avtal.Fromdatum)<='" & repdat.Tom & "'))"
                Else
                    ' Visa alla som flyttar ut
                    If visaejuppsagda Then
                        selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "'))"
                    Else
                        selstring = selstring & " WHERE (" & mtgt & " AND ((Avtal.Uppsagt)=-1) AND ((Avtal.Omförhandling)=0) AND ((Avtal.Tomdatum)>='" & repdat.From & "' And (Avtal.Tomdatum)<='" & repdat.Tom & "'))"

                    End If

                End If
                selstring = selstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

            End If
            ' Records the query and its inputs on the shared settings so that an automatic report
            ' can be saved from them. The selection is stored as "visa=N", the same form
            ' PrintRapport parses from a saved row's parametrar field by reading from character 5.
            progsettings.genereraautorapport_sql = selstring
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            ' The mottagare slot receives the ID filter text built above.
            progsettings.genereraautorapport_mottagare = mtgt
            progsettings.genereraautorapport_selektion = "visa=" & visa
            ' Starts both stored collections as empty ones, then overwrites them with the
            ' arguments, which may be Nothing. Each assignment is wrapped so that a failure while
            ' storing it does not stop the report.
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

            ' In auto-generation mode the caller only wants the parameters captured above, so no
            ' query runs.
            If progsettings.genereraautorapport Then
                Return Nothing
            End If

            Rs = New ADODB.Recordset

            ' This recordset only tests whether any row exists; the report's data is fetched again
            ' through OleDb below.
            Rs.Open(selstring, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If Rs.EOF = False Then

                ' A separate OleDb connection is built from the same connection string; the data
                ' adapter opens and closes it itself during Fill.
                Dim MyConn As New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)


                Dim da As New System.Data.OleDb.OleDbDataAdapter(selstring, MyConn)
                da.Fill(ds)
                ' The report receives the connection, the agreements, the period, the visa choice,
                ' the version and the settings before it runs.
                Report.Conn = Conn
                Report.avtcoll = avtcol
                Report.datum = repdat
                Report.visa = visa
                Report.progversion = myver
                Report.progsetting = progsettings

                Report.DataSource = ds
                ' Binds the report to the first table that Fill created.
                Report.DataMember = ds.Tables(0).TableName

                ' Run generates the pages here, so the caller receives a finished document.
                Report.Run()
                Return Report
            Else
                If visamess Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Skriv ut")
                End If
                Return Nothing
            End If

        Catch
            If visamess Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Skriv ut")
            End If

            Return Nothing

        Finally
            ' Rs stays Nothing if the code returned before the query, so the check guards the
            ' Close.
            If Rs IsNot Nothing AndAlso Rs.State <> ObjectStateEnum.adStateClosed Then Rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Print_Resklista's query goes through this property, so it must hold an open connection
    ''' before a report is built; GetRapport and GetRapportSelektering set it.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    Public Property hyresgäst() As cl_skapa.hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal Value As cl_skapa.hyresgäst)
            myhg = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets Conn and builds the selection control only on the first call. Later calls return the
    ''' same control without calling Populate again, so a different selektion passed on a later call
    ''' is not applied.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        ' Returnera en selekteringskonroll som implementerar IRapportselektering
        If myselektering Is Nothing Then
            myselektering = New SelKontroll()
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return _
          "Visar en lista på in- resp. avflyttningar för angiven period."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "In-/Avflyttningslista"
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
    ''' Stores showmess in visamess first so Print_Resklista follows it. RadioButton1 sends the
    ''' control's owner collection and RadioButton2 its property collection; visavad becomes visa
    ''' and CheckBox1 becomes visaejuppsagda. If neither button is checked, or no control exists
    ''' yet, Nothing is returned.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        visamess = showmess
        Me.Conn = conn

        If myselektering IsNot Nothing Then

            If myselektering.RadioButton1.Checked Then
                ' Hela fastigheten
                Return Print_Resklista(myselektering.ägcoll, Nothing, myselektering.visavad, myselektering.period, myselektering.CheckBox1.Checked, Avtcol)
            ElseIf myselektering.RadioButton2.Checked Then
                ' Specificera ägare/fastigheter
                Return Print_Resklista(Nothing, myselektering.fastcoll, myselektering.visavad, myselektering.period, myselektering.CheckBox1.Checked, Avtcol)
            Else
            End If
        Else
            Return Nothing
        End If
        Return Nothing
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
    ''' The getter always reports step version 1; an assigned value is only kept in mysteg.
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
    ''' The getter always returns False; an assigned value is only kept in mytf.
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


    ''' <summary>
    ''' The getter always returns False; an assigned value is only kept in mybrf.
    ''' </summary>
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' Always returns Nothing, and assignments are discarded.
    ''' </summary>
    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Runs one saved automatic report, identified by the Auto-ID that arrives as text in sqlexp,
    ''' and returns a status string. "-1:" means the report was delivered, "1:" means the query
    ''' found nothing, "0:" followed by text means a failure, and Nothing means no row has that ID.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' The conversion happens before any Try, so a non-numeric sqlexp throws straight to the
        ' caller.
        Dim hanobj As Long = CLng(sqlexp)
        Dim datobj As New Rapporter.Rapportdatum
        Dim rapp As New rpt_infutf
        Dim progstring As String = vbCrLf
        Dim sqlstring As String = ""

        Dim Rs As ADODB.Recordset = Nothing, Rs2 As ADODB.Recordset
        Dim ds As New DataSet
        Dim visa As Integer = 0 ' bestämmer 1=alla, 2=alla endast in- , 3=alla endast utfl
        Dim ret As String = "-1:"

        Dim pdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        ' Defaults the period to today; it is replaced by the computed bounds once the saved row
        ' has been read.
        datobj.From = Now.ToShortDateString
        datobj.Tom = Now.ToShortDateString

        sqlstring = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & hanobj & ";"
        Rs2 = New ADODB.Recordset
        ' Opened with an optimistic lock because the row's Datum field is written back through
        ' Rs2.Update once the report is done.
        Rs2.Open(sqlstring, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Rs2.EOF = False Then

            Try

                If CStr(Rs2.Fields("parametrar").Value).IndexOf("visa") > -1 Then
                    ' For "visa=3", Substring(5) yields "3", so visa becomes 3; without "visa" in
                    ' the text, visa stays 0.
                    visa = CInt(CStr(Rs2.Fields("parametrar").Value).Substring(5, CStr(Rs2.Fields("parametrar").Value).Length - 5))
                End If

                sqlstring = CStr(Rs2.Fields("rappsql").Value)

                Dim mya As String = ""
                Dim myt As String = ""
                ' The månader code picks the period. -900 keeps the saved from and to dates, -800
                ' uses the current month and -700 the current year. Any other value leaves mya and
                ' myt empty.
                If Rs2.Fields("månader").Value = -900 Then
                    mya = CStr(Rs2.Fields("rappfrom").Value)
                    myt = CStr(Rs2.Fields("rapptom").Value)
                ElseIf Rs2.Fields("månader").Value = -800 Then
                    Dim tildat As Date = Now
                    ' Keeps the first eight characters of today's short date and appends "01".
                    ' That gives the month's first day only when the short date has the yyyy-MM-dd
                    ' form.
                    mya = tildat.ToShortDateString.Substring(0, 8) & "01"
                    tildat = CDate(mya)
                    tildat = tildat.AddMonths(1)
                    ' One month after the first day, minus one day, is the last day of this month:
                    ' a 30-day month ends on the 30th, and a 31-day month on the 31st.
                    myt = CStr(tildat.AddDays(-1))
                ElseIf Rs2.Fields("månader").Value = -700 Then
                    Dim tildat As Date = Now
                    ' The first five characters are the year and its dash, so appending "01-01"
                    ' gives the first of January. Adding one year and subtracting one day below
                    ' gives the last of December.
                    mya = tildat.ToShortDateString.Substring(0, 5) & "01-01"
                    tildat = CDate(mya)
                    tildat = tildat.AddYears(1)
                    myt = CStr(tildat.AddDays(-1))
                End If

                ' The saved query holds the original dates as literal text, so each occurrence of
                ' the stored from-date is swapped for the newly computed one; the to-date is
                ' handled the same way below.
                If mya <> Rs2.Fields("rappfrom").Value Then
                    Do While sqlstring.IndexOf(CStr(Rs2.Fields("rappfrom").Value)) <> -1
                        sqlstring = sqlstring.Replace(CStr(Rs2.Fields("rappfrom").Value), mya)
                    Loop
                End If

                If myt <> Rs2.Fields("rapptom").Value Then
                    Do While sqlstring.IndexOf(CStr(Rs2.Fields("rapptom").Value)) <> -1
                        sqlstring = sqlstring.Replace(CStr(Rs2.Fields("rapptom").Value), myt)
                    Loop
                End If

                datobj.From = mya
                datobj.Tom = myt

                Rs = New ADODB.Recordset
                ' As in Print_Resklista, this recordset only checks for rows; the data itself
                ' comes through the OleDb adapter.
                Rs.Open(sqlstring, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Rs.EOF = False Then
                    Dim MyConn As New System.Data.OleDb.OleDbConnection(conn.ConnectionString)
                    Dim da As New System.Data.OleDb.OleDbDataAdapter(sqlstring, MyConn)
                    da.Fill(ds)
                    rapp.Conn = conn
                    rapp.avtcoll = Avtcol
                    rapp.datum = datobj
                    rapp.visa = visa
                    rapp.progsetting = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = ds
                    rapp.DataMember = ds.Tables(0).TableName
                    rapp.Run()
                Else
                    ' With no rows, rapp becomes Nothing, so every delivery branch below is
                    ' skipped, but the next run date is still advanced.
                    rapp = Nothing
                    ret = "1:"
                End If
                Rs.Close()
                Rs = Nothing

                ' The PDF is written in the folder that contains the running assembly. Any older
                ' file with that name is deleted first, and a reply containing "FEL!" returns "0:"
                ' before the schedule update.
                If Rs2.Fields("media").Value = "epost" And rapp IsNot Nothing Then
                    Dim appdir As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim parentdir As New System.IO.DirectoryInfo(appdir)
                    appdir = parentdir.Parent.FullName
                    ' The report's name holds a "/" (In-/Avflyttningslista), which a file name can't.
                    Dim fil As String = appdir & "\" & Replace(Rs2.Fields("Rapport").Value, "/", "_") & ".pdf"
                    ' först måste vi testa om det finns en fil med det namnet, och i så fall ta bort den
                    If System.IO.File.Exists(fil) = True Then
                        System.IO.File.Delete(fil)
                    End If
                    pdf.Export(rapp.Document, fil)
                    ' nu skapas och sparas rapporten där rapparna normalt lagras. Nu måste vi bara maila dokumentet
                    Dim res As String = ""
                    Dim cl As New cl_skapa.Class1
                    cl.Conn = conn
                    cl.progsetting = progsettings
                    res = cl.SendEmailDirect(fil, Rs2.Fields("Rapport").Value, Rs2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & Rs2.Fields("Rapport").Value, False, -1)
                    If res.IndexOf("FEL!") > -1 Then
                        Return "0:" & res
                    End If
                ElseIf Rs2.Fields("media").Value = "skriv" And rapp IsNot Nothing Then
                    ' så här skriver man ut
                    rapp.Document.Printer.PrinterName = Rs2.Fields("mottagare").Value
                    ' Prints to the printer named in mottagare, with the dialog and progress flags
                    ' both False.
                    GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)

                ElseIf Rs2.Fields("media").Value = "porta" And rapp IsNot Nothing And progsettings.harförvaltarportal Then
                    Dim appdir As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim parentdir As New System.IO.DirectoryInfo(appdir)
                    Dim tempstr As String = ""
                    Dim cl As New cl_skapa.Class1
                    appdir = parentdir.Parent.FullName

                    ' When ersätt is 0 the file name gets the date and time so each upload is a
                    ' new file; otherwise the fixed name lets the portal copy be replaced. The
                    ' time parts are not zero-padded, so 9:05:07 becomes "957".
                    If Rs2.Fields("ersätt").Value = 0 Then
                        ' filnamnet ska innehålla datum och tid
                        tempstr = cl.Replaceåäö(Rs2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        ' filnamnet är slutgiltig (namn_viktig)
                        tempstr = cl.Replaceåäö(Rs2.Fields("Rapport").Value)
                    End If
                    ' Forward and backward slashes are stripped so the name cannot add path
                    ' segments under appdir.
                    Do Until tempstr.IndexOf("/") = -1
                        tempstr = tempstr.Replace("/", "")
                    Loop
                    Do Until tempstr.IndexOf("\") = -1
                        tempstr = tempstr.Replace("\", "")
                    Loop

                    If System.IO.File.Exists(appdir & "\" & tempstr & ".pdf") = True Then
                        System.IO.File.Delete(appdir & "\" & tempstr & ".pdf")
                    End If
                    pdf.Export(rapp.Document, appdir & "\" & tempstr & ".pdf")


                    Dim res As String = ""

                    cl.Conn = conn
                    cl.progsetting = progsettings
                    res = cl.send_förvaltarportal_dokument(appdir & "\" & tempstr & ".pdf", Rs2.Fields("visningsnamn").Value, Rs2.Fields("mottagare").Value, Rs2.Fields("mapp").Value, Rs2.Fields("ersätt").Value)
                    ' Success is judged only by "Uppladdningen lyckades" appearing in the reply;
                    ' any other reply returns "0:" and leaves Datum unchanged.
                    If res.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & res
                    End If
                End If
                ' nu ska vi räkna ut om den ska auto kopieras
                If Rs2.Fields("intervall").Value = "Dagligen" Then
                    ' Steps Datum forward one day at a time until it passes today. The comparison
                    ' is between short-date strings, which sort by date in the yyyy-MM-dd form. A
                    ' Datum three days back ends up tomorrow, after four steps.
                    Do Until CDate(Rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        Rs2.Fields("Datum").Value = CDate(Rs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    Rs2.Update()
                ElseIf CStr(Rs2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' "Var=N" steps Datum by N days until it passes today; with Var=7 and Datum
                    ' today, the next run is a week from today.
                    Dim antaldagar As Integer = CInt(CStr(Rs2.Fields("intervall").Value).Substring(4, CStr(Rs2.Fields("intervall").Value).Length - 4))
                    Do Until CDate(Rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        Rs2.Fields("Datum").Value = CDate(Rs2.Fields("Datum").Value).AddDays(antaldagar).ToShortDateString
                    Loop
                    Rs2.Update()
                ElseIf CStr(Rs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' N is a DayOfWeek number from 0 for Sunday to 6 for Saturday. Starting from
                    ' the later of Datum and today, the next seven days are scanned and Datum is
                    ' set to the one that matches. With Vecka=1 this is the first Monday strictly
                    ' after that start.
                    Dim antaldagar As Integer = CInt(CStr(Rs2.Fields("intervall").Value).Substring(6, CStr(Rs2.Fields("intervall").Value).Length - 6))
                    Dim uppdat As Date = CDate(Rs2.Fields("Datum").Value)
                    If uppdat < Now.Date Then uppdat = Now.Date

                    For i As Integer = 1 To 7
                        If CInt(uppdat.AddDays(i).DayOfWeek) = antaldagar Then
                            Rs2.Fields("Datum").Value = uppdat.AddDays(i).ToShortDateString
                        End If
                    Next
                    Rs2.Update()
                ElseIf CStr(Rs2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' "Dag=N" always moves one month past the stored Datum, not past today. -1
                    ' gives the first of that month, 0 its last day, and any other N gives day N
                    ' capped at the month's length, so Dag=31 in a 30-day month gives the 30th.
                    Dim antaldagar As Integer = CInt(CStr(Rs2.Fields("intervall").Value).Substring(4, CStr(Rs2.Fields("intervall").Value).Length - 4))
                    Dim uppdat As Date = CDate(Rs2.Fields("Datum").Value)

                    If antaldagar = -1 Then
                        ' kör första varje månad
                        uppdat = uppdat.AddMonths(1)
                        uppdat = CDate(uppdat.ToShortDateString.Substring(0, 8) & "01")
                        Rs2.Fields("Datum").Value = uppdat.ToShortDateString
                    ElseIf antaldagar = 0 Then
                        ' kör sista dagen varje månad
                        uppdat = uppdat.AddMonths(1)
                        ' Swaps the day part of the short date for the number of days in that
                        ' month, giving its last day.
                        uppdat = CDate(uppdat.ToShortDateString.Substring(0, 8) & System.DateTime.DaysInMonth(uppdat.Year, uppdat.Month).ToString())
                        Rs2.Fields("Datum").Value = uppdat.ToShortDateString
                    Else
                        ' kör en viss dag varje månad
                        uppdat = uppdat.AddMonths(1)
                        uppdat = CDate(uppdat.ToShortDateString.Substring(0, 8) & Math.Min(antaldagar, Date.DaysInMonth(uppdat.Year, uppdat.Month)).ToString)
                        Rs2.Fields("Datum").Value = uppdat.ToShortDateString

                    End If
                    Rs2.Update()
                End If
                ' An early "0:" return above skips the Datum update, so that job's date stays
                ' where it was.
                Return ret

            Catch ex As Exception
                ' Any failure from reading the row through delivery and scheduling returns "0:"
                ' plus the exception text; the Finally passes both recordsets to
                ' cl_skapa.StängRecordset.
                Return "0:" & ex.Message.ToString
            Finally
                cl_skapa.StängRecordset(Rs)
                cl_skapa.StängRecordset(Rs2)
            End Try
        Else
            ' No saved row has this ID: the recordset is closed and the method falls through to
            ' return Nothing.
            Rs2.Close()
            Rs2 = Nothing
        End If

        Return Nothing
    End Function
End Class
