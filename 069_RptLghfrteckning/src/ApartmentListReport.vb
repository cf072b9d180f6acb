' Builds an apartment list for housing objects whose category has Brf = -1, with owner, property,
' address, object type, association data and the share value valid on a chosen date, and binds the
' rows to an ActiveReports section report. A host first calls GetRapportSelektering to create and
' cache the selection control, then GetRapport reads that control's choices and hands them to
' Print_Lghför. Print_Lghför builds the SQL and stores it in the shared progsettings; when
' automatic generation is on it stops there, otherwise it runs the query and returns the report.
' PrintRapport later replays a stored AutoGenRapporter row: it rewrites the date in the saved SQL,
' runs it, delivers the result by e-mailed PDF, printer or portal upload, and moves the row's
' Datum forward by its interval.
Imports System.IO
Imports System.Data.OleDb
Imports GrapeCity.ActiveReports.Export.Pdf.Section

''' <summary>
''' Exposes the report to the host through IRapportData; Conn, Avtcol, progsettings and the cached
''' selection control are the state its methods share.
''' </summary>
Public Class ApartmentListReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Decides whether Print_Lghför shows message boxes; GetRapport overwrites it from its showmess
    ''' argument before each run.
    ''' </summary>
    Dim visamess As Boolean = True
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport; while it is Nothing,
    ''' GetRapport takes its fallback path.
    ''' </summary>
    Dim myselektering As SelKontroll

    ''' <summary>
    ''' Works in one of two modes: a non-Nothing ägcoll selects every matching object of those
    ''' owners, otherwise ho selects one object. If both are Nothing it shows a message and returns
    ''' Nothing. Nothing is also returned on an empty result, on any error, and in
    ''' automatic-generation mode.
    ''' </summary>
    Public Function Print_Lghför(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal ho As cl_skapa.hyresobjekt, ByVal avtalcol As cl_skapa.AvtalCollection, ByVal datum As Date, ByVal avnot As Boolean) As GrapeCity.ActiveReports.SectionReport

        Dim SQLstring As String = ""
        Dim Reader As adodb.Recordset
        Dim rep As New rep_maklarbild
        Dim r As String = vbNewLine
        Dim ds As New DataSet
        Dim ägare As cl_skapa.Fastägare


        progsettings.rapportägare = ägare

        Try
            If ägcoll Is Nothing = False Then
                ' An empty collection is rejected here, so the OR list built below always has at
                ' least one term before its tail is cut off.
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & r & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            Dim villkor As String = "("

            If ägcoll Is Nothing = False Then
                For Each ägare In ägcoll
                    ' Each owner adds one OR term. For owners 3 and 7 the text ends in "...=7) OR
                    ' ", and the next two steps make it "(((...)=3) OR ((...)=7))".
                    villkor = villkor & "((Fastighetsägare.[Fastighetsägare-ID])=" & ägare.ID & ") OR "
                Next
                ' Removes the trailing " OR ", which is four characters.
                villkor = villkor.Substring(0, villkor.Length - 4)
                villkor = villkor & ")"
                ' The bare owner condition is kept in progsettings next to the SQL, so the
                ' recipient field holds the same filter the query uses.
                progsettings.genereraautorapport_mottagare = villkor
                ' The INNER JOINs drop objects that have no address, category, object type or
                ' association row for their owner. The LEFT JOIN to the dated share subquery keeps
                ' objects that have no valid share value and leaves their Andelstal null. Rows are
                ' ordered by owner name, property name and object name.
                SQLstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Lghnr, Hyresobjekt.Lghnr, Hyresobjekt.altan, Hyresobjekt.balkong, Hyresobjekt.Våning, Fråga10.Värde AS Andelstal, Föreningsuppgifter.ekonomiskplan, Föreningsuppgifter.Bildades, Hyresobjekt.Storlek, Hyresobjekt.insats, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                SQLstring = SQLstring & " FROM ((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN (SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                SQLstring = SQLstring & " FROM Andelstal"
                ' The date goes in as its short-date text and is compared as text with Fromdatum
                ' and Tomdatum. A share row also matches when its Tomdatum is the literal
                ' '____-__-__'.
                SQLstring = SQLstring & " WHERE (((Andelstal.Fromdatum)<='" & datum.ToShortDateString & "') AND ((Andelstal.Tomdatum)>='" & datum.ToShortDateString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                SQLstring = SQLstring & ") AS Fråga10 ON Hyresobjekt.[HyresObjekt-ID] = Fråga10.[Hyresobjekt-ID]) INNER JOIN Föreningsuppgifter ON Fastighetsägare.[Fastighetsägare-ID] = Föreningsuppgifter.[Fastighetsägare-ID]"
                ' Brf = -1 is Access's stored form of True, so only categories flagged as Brf
                ' pass.
                SQLstring = SQLstring & " WHERE " & villkor & " AND Kategorier.Brf = -1"
                SQLstring = SQLstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            ElseIf ho Is Nothing = False Then
                ' Same SELECT and joins as the owner branch; only the WHERE clause below differs.
                SQLstring = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Lghnr, Hyresobjekt.Lghnr, Hyresobjekt.altan, Hyresobjekt.balkong, Hyresobjekt.Våning, Fråga10.Värde AS Andelstal, Föreningsuppgifter.ekonomiskplan, Föreningsuppgifter.Bildades, Hyresobjekt.Storlek, Hyresobjekt.insats, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                SQLstring = SQLstring & " FROM ((((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) LEFT JOIN (SELECT Andelstal.[Hyresobjekt-ID], Andelstal.Värde, Andelstal.Fromdatum, Andelstal.Tomdatum"
                SQLstring = SQLstring & " FROM Andelstal"
                SQLstring = SQLstring & " WHERE (((Andelstal.Fromdatum)<='" & datum.ToShortDateString & "') AND ((Andelstal.Tomdatum)>='" & datum.ToShortDateString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                SQLstring = SQLstring & ") AS Fråga10 ON Hyresobjekt.[HyresObjekt-ID] = Fråga10.[Hyresobjekt-ID]) INNER JOIN Föreningsuppgifter ON Fastighetsägare.[Fastighetsägare-ID] = Föreningsuppgifter.[Fastighetsägare-ID]"
                SQLstring = SQLstring & " WHERE ((Hyresobjekt.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND Kategorier.Brf = -1"
                SQLstring = SQLstring & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

                ' In single-object mode the recipient field gets "HOID=" plus the object id
                ' instead of an owner condition.
                progsettings.genereraautorapport_mottagare = "HOID=" & ho.HyresobjektID
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
            ' Saves the SQL and the date text so a later automatic run can replay this query. The
            ' from, to and selection fields are cleared, and the owner collection is replaced by
            ' ägcoll, which is Nothing in single-object mode.
            progsettings.genereraautorapport_sql = SQLstring
            progsettings.genereraautorapport_dat = datum.ToShortDateString
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try

            ' In automatic-generation mode the method only records the settings above and returns
            ' Nothing without querying.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If

            Reader = New adodb.Recordset
            ' This recordset is used only to test for rows. The report data itself is fetched
            ' again through OleDb, using the ADODB connection string.
            Reader.Open(SQLstring, Conn, adodb.CursorTypeEnum.adOpenDynamic, adodb.LockTypeEnum.adLockOptimistic)
            If Reader.EOF = False Then
                'Fyll rapporten med data'
                Dim conndotnet As New OleDbConnection(Conn.ConnectionString)
                Dim da As New OleDbDataAdapter(SQLstring, conndotnet)
                da.Fill(ds)
                Try

                    ' If any of these assignments throws, the message is shown but the report
                    ' still runs and is returned.
                    rep.Conn = Conn
                    rep.datum = datum
                    rep.Avtcol = Avtcol
                    rep.progversion = myver
                    rep.progsettings = progsettings
                    rep.DataSource = ds
                    rep.DataMember = ds.Tables(0).TableName

                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & r & r & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
                ' Run generates the report pages before the report goes back to the caller.
                rep.Run()

                Return rep

            Else
                If visamess = True Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If
                Return Nothing
            End If
        Catch ex As Exception
            ' Any failure while building or running the report ends here and gives Nothing, with a
            ' message only when visamess is set.
            If visamess = True Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & r & r & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            End If
            Return Nothing
        End Try

    End Function

    Private connobj As ADODB.Connection
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar lägenhetsförteckning för angivet urval"
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Lägenhetsförteckning"
        End Get
    End Property
    Dim mynyckel As String = ""
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores showmess and the connection, then dispatches on the selection control. RadioButton1
    ''' passes the control's owner collection, RadioButton2 passes the object chosen in ComboBox3,
    ''' and neither returns Nothing. Without a control it uses the first agreement's object and the
    ''' current time. If Avtcol is empty or Nothing, that throws and is reported by the catch below.
    ''' </summary>
    Public Function GetRapport(ByVal connection As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        'Vi kan nu skapa rapporten

        Try
            visamess = showmess
            Conn = connection
            If myselektering Is Nothing = False Then
                If myselektering.RadioButton1.Checked = True Then
                    Return Print_Lghför(myselektering.ägcoll, Nothing, Avtcol, myselektering.DateTimePicker1.Value, myselektering.CheckBox1.Checked)
                ElseIf myselektering.RadioButton2.Checked = True Then
                    Return Print_Lghför(Nothing, CType(myselektering.ComboBox3.SelectedItem, cl_skapa.hyresobjekt), Avtcol, myselektering.DateTimePicker1.Value, myselektering.CheckBox1.Checked)
                Else
                    Return Nothing
                End If
            Else
                Return Print_Lghför(Nothing, Avtcol(0).Hyresobjekt, Avtcol, Now, False)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function
    Dim myver As String
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mybrf As Boolean
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the fixed value 1, whatever was assigned.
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
    ''' Reports False and Brf below reports True, regardless of the values set through the setters.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return (False)
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return (True)
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property
    Public ho As cl_skapa.hyresobjekt = Nothing

    ''' <summary>
    ''' Creates and populates the control only on the first call. Later calls return the same
    ''' control without re-populating, so their selektion is not applied. progsettings must be set
    ''' before the first call because it is copied into the control at creation.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal connection As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = connection
        If myselektering Is Nothing = True Then
            myselektering = New SelKontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(connection, selektion)
        End If

        Return myselektering
    End Function
    ''' <summary>
    ''' Passed to the report as Avtcol, and its first element feeds GetRapport's fallback path.
    ''' </summary>
    Dim myavtcol As cl_skapa.AvtalCollection
    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal value As cl_skapa.AvtalCollection)
            myavtcol = value
        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return (myprog)
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    ''' <summary>
    ''' Always reads as Nothing; assigned values are discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' sqlexp carries the [Auto-ID] of the AutoGenRapporter row, converted to Long outside the Try.
    ''' The reply is "-1:" when handled, "1:" when the query had no rows, and "0:" plus a message on
    ''' error or failed send or upload. When no row matches, no Return is reached and the caller gets
    ''' Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal connection As adodb.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Dim sqlret As Long = sqlexp
        Dim rapdat As New Rapporter.Rapportdatum
        Dim myrapport As New rep_maklarbild
        Dim nyrad As String = vbNewLine
        Dim myautoreader As adodb.Recordset
        Dim reader As adodb.Recordset
        Dim sql As String = ""
        Dim ds As New DataSet
        ' Stays "-1:" unless the query returns no rows; the failure paths return their own "0:"
        ' text directly.
        Dim retstring As String = "-1:"
        ' One exporter serves both the e-mail and the portal branches.
        Dim pdfExport As New PdfExport


        rapdat.From = Now.ToShortDateString
        rapdat.Tom = Now.ToShortDateString

        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & sqlret & ";"
        myautoreader = New adodb.Recordset
        myautoreader.Open(sql, connection, adodb.CursorTypeEnum.adOpenDynamic, adodb.LockTypeEnum.adLockOptimistic)
        If myautoreader.EOF = False Then
            Try
                sql = myautoreader.Fields("rappsql").Value
                Dim d1 As Date
                d1 = CDate(Now)

                ' d1 is today plus the row's dagar offset, the date the replayed report is meant
                ' to cover.
                d1 = d1.AddDays(CDbl(myautoreader.Fields("dagar").Value))
                ' When the stored rappdatum text differs from that target date, each occurrence of
                ' it in the saved SQL is replaced with the new short date. This works because
                ' Print_Lghför wrote the date into the SQL as short-date text.
                If d1.ToShortDateString <> CStr(myautoreader.Fields("rappdatum").Value) Then

                    ' Gör det till imorgon....
                    Do Until sql.IndexOf(CStr(myautoreader.Fields("rappdatum").Value)) = -1
                        sql = sql.Replace(CStr(myautoreader.Fields("rappdatum").Value), Now.AddDays(CDbl(myautoreader.Fields("dagar").Value)).ToShortDateString)
                    Loop
                End If

                reader = New adodb.Recordset
                reader.Open(sql, connection, adodb.CursorTypeEnum.adOpenDynamic, adodb.LockTypeEnum.adLockOptimistic)
                ' With rows, the data is fetched through OleDb and the report is run. Without
                ' rows, myrapport becomes Nothing so none of the delivery branches fire, but the
                ' schedule below is still advanced and "1:" is returned.
                If reader.EOF = False Then
                    Dim conndotnet As New OleDbConnection(connection.ConnectionString)
                    Dim da As New OleDbDataAdapter(sql, conndotnet)


                    da.Fill(ds)

                    myrapport.Conn = connection
                    myrapport.Avtcol = Avtcol
                    myrapport.progsettings = progsettings
                    myrapport.progversion = myver
                    myrapport.DataSource = ds

                    myrapport.DataMember = ds.Tables(0).TableName

                    myrapport.Run()


                Else
                    myrapport = Nothing
                    retstring = "1:"
                End If
                reader.Close()
                reader = Nothing
                ' "Media","Epost","Skriv","Porta"

                If myautoreader.Fields("media").Value = "epost" And myrapport Is Nothing = False Then
                    Dim asm As System.Reflection.Assembly
                    asm = System.Reflection.Assembly.GetExecutingAssembly()
                    ' The folder containing the executing assembly receives the PDF, named after
                    ' the row's Rapport field; an existing file of that name is deleted first.
                    Dim dirinfo As New DirectoryInfo(asm.Location)
                    Dim path As String
                    path = dirinfo.Parent.FullName

                    If File.Exists(path & "\" & myautoreader.Fields("Rapport").Value & ".pdf") = True Then
                        File.Delete(path & "\" & myautoreader.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExport.Export(myrapport.Document, (path & "\" & myautoreader.Fields("Rapport").Value & ".pdf"))
                    Dim eposttext As String = ""
                    Dim myinst As New cl_skapa.Class1
                    myinst.Conn = connection
                    myinst.progsetting = progsettings
                    eposttext = myinst.SendEmailDirect(path & "\" & myautoreader.Fields("Rapport").Value & ".pdf", myautoreader.Fields("Rapport").Value, myautoreader.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & myautoreader.Fields("Rapport").Value, False, -1)
                    ' Text containing "FEL!" counts as a failed send. The early return skips the
                    ' schedule update, so Datum keeps its value.
                    If eposttext.IndexOf("FEL!") > -1 Then
                        Return "0:" & eposttext
                    End If

                ElseIf myautoreader.Fields("media").Value = "skriv" And myrapport Is Nothing = False Then
                    ' The mottagare field holds a printer name here, while in the e-mail branch it
                    ' holds the recipient address.
                    myrapport.Document.Printer.PrinterName = myautoreader.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(myrapport.Document, False, False)
                ElseIf myautoreader.Fields("media").Value = "porta" And myrapport Is Nothing = False And progsettings.harförvaltarportal = True Then
                    Dim asm As System.Reflection.Assembly
                    asm = System.Reflection.Assembly.GetExecutingAssembly()
                    Dim dirinfo As New DirectoryInfo(asm.Location)

                    Dim path As String
                    Dim retfil As String = ""
                    Dim mytostr As New cl_skapa.Class1
                    path = dirinfo.Parent.FullName

                    ' When ersätt is 0, the file name gets the date and an unpadded time appended;
                    ' for example 9:05:07 gives "957". Otherwise the fixed name is reused. ersätt
                    ' is also passed on to the upload.
                    If myautoreader.Fields("ersätt").Value = 0 Then
                        retfil = mytostr.Replaceåäö(myautoreader.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        retfil = mytostr.Replaceåäö(myautoreader.Fields("Rapport").Value)
                    End If

                    If File.Exists(path & "\" & retfil & ".pdf") = True Then
                        File.Delete(path & "\" & retfil & ".pdf")
                    End If

                    pdfExport.Export(myrapport.Document, path & "\" & retfil & ".pdf")

                    Dim retportres As String = ""
                    mytostr.Conn = connection
                    mytostr.progsetting = progsettings
                    retportres = mytostr.send_förvaltarportal_dokument(path & "\" & retfil & ".pdf", myautoreader.Fields("visningsnamn").Value, myautoreader.Fields("mottagare").Value, myautoreader.Fields("mapp").Value, myautoreader.Fields("ersätt").Value)

                    ' Success is recognized only by the text "Uppladdningen lyckades" in the
                    ' reply. Any other reply returns "0:" before the schedule update.
                    If retportres.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & retportres

                    End If


                End If
                ' Moves the next run date according to intervall. A value matching none of the
                ' forms leaves Datum unchanged. A value shorter than four characters makes
                ' Substring throw, which ends in the "0:" reply.
                If myautoreader.Fields("intervall").Value = "Dagligen" Then
                    ' Adds one day at a time until Datum is after today; a Datum two days back
                    ' takes three steps and lands on tomorrow. The comparison is between
                    ' short-date strings, which matches date order for a yyyy-MM-dd format.
                    Do Until CDate(myautoreader.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString

                        myautoreader.Fields("Datum").Value = CDate(myautoreader.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    myautoreader.Update()
                ElseIf CType(myautoreader.Fields("intervall").Value, String).Substring(0, 4) = "Var=" Then
                    ' "Var=N" steps Datum by N days until it passes today. With Var=3 and Datum
                    ' one day back, a single step lands two days ahead.
                    Dim vartdedyesnikka As Integer = CType(CType(myautoreader.Fields("intervall").Value, String).Substring(4, CType(myautoreader.Fields("intervall").Value, String).Length - 4), Integer)

                    Do Until CDate(myautoreader.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString

                        myautoreader.Fields("Datum").Value = CDate(myautoreader.Fields("Datum").Value).AddDays(vartdedyesnikka).ToShortDateString
                    Loop
                    myautoreader.Update()

                ElseIf CType(myautoreader.Fields("intervall").Value, String).IndexOf("Vecka=") > -1 Then

                    ' The text after "Vecka=" is the weekday number compared with DayOfWeek in the
                    ' loop below.
                    Dim myvecka As Integer = CType(CType(myautoreader.Fields("intervall").Value, String).Substring(6, CType(myautoreader.Fields("intervall").Value, String).Length - 6), Integer)

                    Dim tmpdate As Date = CType(myautoreader.Fields("Datum").Value, Date)
                    If tmpdate < Now.Date Then tmpdate = Now.Date

                    ' Seven consecutive days cover each weekday exactly once, so exactly one f
                    ' matches. Datum moves to the next day after its own value, or after today if later,
                    ' that falls on DayOfWeek myvecka (0 = Sunday to 6 = Saturday).
                    For f As Integer = 1 To 7
                        If tmpdate.AddDays(f).DayOfWeek = myvecka Then
                            myautoreader.Fields("Datum").Value = tmpdate.AddDays(f).ToShortDateString

                        End If

                    Next

                    myautoreader.Update()

                ElseIf CType(myautoreader.Fields("intervall").Value, String).Substring(0, 4) = "Dag=" Then

                    ' "Dag=N" moves exactly one month from the stored Datum with no catch-up loop,
                    ' so a Datum several months behind stays behind. Substring(0, 8) keeps the
                    ' year and month part when the short date format is yyyy-MM-dd.
                    Dim myintervall As Integer = CType(CType(myautoreader.Fields("intervall").Value, String).Substring(4, CType(myautoreader.Fields("intervall").Value, String).Length - 4), Integer)


                    Dim tmpdate As Date = CType(myautoreader.Fields("Datum").Value, Date)
                    ' With -1, the day part becomes 01, giving the first of the following month.
                    If myintervall = -1 Then
                        tmpdate = tmpdate.AddMonths(1)
                        tmpdate = CType(tmpdate.ToShortDateString.Substring(0, 8) & "01", Date)

                        myautoreader.Fields("Datum").Value = tmpdate.ToShortDateString
                    ElseIf myintervall = 0 Then
                        tmpdate = tmpdate.AddMonths(1)
                        tmpdate = CType(tmpdate.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(tmpdate.Year, tmpdate.Month).ToString, Date)
                        myautoreader.Fields("Datum").Value = tmpdate.ToShortDateString

                    Else
                        ' Any other N sets day N of the following month; Dag=15 gives the 15th.
                        tmpdate = tmpdate.AddMonths(1)
                        ' A day number past the end of next month (for example 31 in a 30-day
                        ' month) gives that month's last day.
                        tmpdate = CType(tmpdate.ToShortDateString.Substring(0, 8) & Math.Min(myintervall, Date.DaysInMonth(tmpdate.Year, tmpdate.Month)).ToString, Date)
                        myautoreader.Fields("Datum").Value = tmpdate.ToShortDateString

                    End If
                    myautoreader.Update()

                End If
                ' Reached after delivery and schedule update, with "-1:", or "1:" when the query
                ' was empty.
                Return retstring

            Catch ex As Exception
                Return "0:" & ex.Message.ToString
            End Try

        Else
            ' No AutoGenRapporter row matched the id, so only the recordset is closed.
            myautoreader.Close()
            myautoreader = Nothing

        End If

    End Function
End Class
