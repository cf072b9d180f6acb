' Builds the technical-information report (rpt_htinfo) for one rental object or for properties,
' either from an on-screen selection or from a stored AutoGenRapporter row. On the interactive
' path, GetRapportSelektering creates and caches the selection control. GetRapport then reads that
' control's radio buttons, combo boxes and check boxes and passes them to Print_HTinfo.
' Print_HTinfo also writes its query and selection text onto the shared progsettings object, and
' stops early when progsettings.genereraautorapport is set. PrintRapport is the scheduled path: it
' rebuilds and runs the report, delivers it by e-mail, printer or portal upload, then moves the
' row's next run date forward.
Imports System.Data.OleDb
Public Class TechnicalInfoReportProvider
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' When False, Print_HTinfo shows no message boxes; GetRapport overwrites it with its showmess
    ''' argument on every call.
    ''' </summary>
    Dim visamess As Boolean = True
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport; while it is Nothing,
    ''' GetRapport returns Nothing.
    ''' </summary>
    Dim myselektering As SelKontroll
    Dim nl As String = vbNewLine
    Dim connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Version text handed to the report as progversion by both report paths.
    ''' </summary>
    Dim myver As String
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mynyckel As String = ""
    'skriver ut tech info för en hyresgäst
    Public Function Print_HTinfo(ByVal fast As cl_skapa.Fastighet, ByVal ho As cl_skapa.hyresobjekt, ByVal ävenåtg As Boolean, ByVal historik As Boolean) As GrapeCity.ActiveReports.SectionReport
        ' A non-Nothing fast wins over ho: its query lists properties and ho is cleared; otherwise
        ' ho alone selects one rental object. The result is the run report, or Nothing when no
        ' rows match, on an error, or when only the auto-report values are wanted.
        Dim rapp As New rpt_htinfo
        Dim sqlexp As String = ""
        Dim kollrs As ADODB.Recordset
        Dim kollfastcoll As New cl_skapa.FastCollection
        Dim ds As New DataSet
        ' mottagare becomes a parenthesised filter on property ID; it stays just "(" when only ho
        ' is given.
        Dim mottagare As String = "("
        Dim selektion As String = ""
        Try
            ' Set even when fast is Nothing, so a rental-object run clears any property left from
            ' an earlier call.
            progsettings.rapportfastighet = fast
            If fast Is Nothing = False Then 'annars summering till en gemensamm fil
                sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn"
                sqlexp &= " FROM Fastigheter ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                ' An ID of -1 selects no single property: the query is narrowed to properties
                ' whose owner the current user has access flag -1 on, and with no current user the
                ' unfiltered list built just above is kept.
                If fast.ID <> -1 Then 'för att skriva ut många obj som går att identifiera på fast id
                    sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn"
                    sqlexp &= " FROM Fastigheter"
                    sqlexp &= " WHERE (((Fastigheter.[Fastighets-ID])=" & fast.ID & ")) ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                    ' Only a real property goes into kollfastcoll, which later becomes
                    ' genereraautorapport_fastcoll; for ID -1 that collection stays empty.
                    kollfastcoll.Add(fast)
                Else 'för att välja vilka fastigheter
                    If progsettings.CurrentUser Is Nothing = False Then
                        sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sqlexp &= " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sqlexp &= " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                    End If
                End If
                ' Clearing ho makes the report print property data only, even when the caller
                ' passed both objects.
                ho = Nothing
                ' Appending " OR " and then cutting the last four characters removes that
                ' separator again; for ID 12 the result is "(((Fastigheter.[Fastighets-ID])=12))",
                ' and for ID -1 the filter names -1.
                mottagare &= "((Fastigheter.[Fastighets-ID])=" & fast.ID & ") OR "
                mottagare = mottagare.Substring(0, mottagare.Length - 4)
                mottagare &= ")"
            ElseIf ho Is Nothing = False Then
                sqlexp = "SELECT Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Namn, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                sqlexp &= " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
                sqlexp &= " WHERE (((Hyresobjekt.[Hyresobjekt-ID])=" & ho.HyresobjektID & "));"
                ' selektion is key=value pairs joined by semicolons, e.g.
                ' "ho=57;historik=True;ävenåtg=False"; a property run starts with the separator,
                ' as ";historik=False;ävenåtg=True".
                selektion = "ho=" & ho.HyresobjektID
                fast = Nothing
            End If
            selektion &= ";historik=" & historik
            selektion &= ";ävenåtg=" & ävenåtg

            ' Every auto-report field is reset on each call, so values from a previous call do not
            ' carry over.
            progsettings.genereraautorapport_sql = sqlexp
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_mottagare = mottagare
            progsettings.genereraautorapport_selektion = selektion
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection()
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection()
            Try
                progsettings.genereraautorapport_fastcoll = kollfastcoll
            Catch ex As Exception

            End Try

            ' With genereraautorapport set, the method ends here with Nothing, leaving only the
            ' values stored above; no query runs and no message is shown.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If

            kollrs = New ADODB.Recordset
            ' Cursor type 2 and lock type 3 are ADO's dynamic cursor and optimistic locking. This
            ' recordset only tests for at least one row and is closed at once. If both fast and ho
            ' were Nothing, sqlexp is empty, Open fails and the outer Catch handles it.
            kollrs.Open(sqlexp, Conn, 2, 3)
            Dim harrader As Boolean = (kollrs.EOF = False)
            kollrs.Close()
            kollrs = Nothing
            If harrader = True Then
                ' The report rows come through a separate OleDb connection on the same connection
                ' string, so the query runs a second time. Fill opens and closes that connection
                ' itself.
                Dim myconnect As System.Data.OleDb.OleDbConnection = New OleDbConnection(Conn.ConnectionString)
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sqlexp, myconnect)
                'skapa rapport 

                da.Fill(ds)
                Try
                    rapp.Conn = Conn
                    rapp.ho = ho
                    rapp.fast = fast
                    rapp.avtal = Avtcol
                    rapp.datum = Nothing
                    rapp.doåtg = ävenåtg
                    rapp.historik = historik
                    rapp.progversion = myver
                    rapp.progsettings = progsettings
                    rapp.DataSource = ds
                    ' Binds the report to the first table Fill created, which holds the rows of
                    ' sqlexp.
                    rapp.DataMember = ds.Tables(0).TableName

                Catch ex As Exception
                    ' A failure while setting the report's inputs is only reported here; the
                    ' report is still run below with whatever was already set.
                    If visamess = True Then
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End If

                End Try

                ' Run renders the pages, so the caller receives a finished document.
                rapp.Run()
                Return rapp
            Else
                If visamess = True Then
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                End If
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors from the query or from running the report end here, and the method falls
            ' through to return Nothing.
            If visamess = True Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            End If

        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' GetRapportSelektering and GetRapport overwrite this with their connection argument;
    ''' Print_HTinfo reads it for both the row check and the report.
    ''' </summary>
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(value As ADODB.Connection)
            connobj = value
        End Set
    End Property
    Public Function GetRapportSelektering(ByVal connection As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Conn = connection
        ' The control is built and populated only on the first call. Later calls return the same
        ' instance and ignore a new selektion string, though Conn is still replaced.
        If myselektering Is Nothing Then
            myselektering = New SelKontroll()
            myselektering.progsettings = progsettings
            myselektering.Populate(connection, selektion)
        End If
        Return myselektering
    End Function
    Public ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar en teknisk beskrivning av hyresobjektet/fastigheten, åtgärder och noteringar."
        End Get
    End Property
    Public ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Teknisk objekt information"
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
    Public Property Avtcol As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(value As cl_skapa.AvtalCollection)
            myavtcol = value
        End Set
    End Property
    ''' <summary>
    ''' Maps the selection control to Print_HTinfo. RadioButton2 prints the property in ComboBox2,
    ''' RadioButton3 prints the rental object in ComboBox3, CheckBox1 becomes ävenåtg and CheckBox2
    ''' becomes historik. With no control yet, or neither button checked, it returns Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal connection As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Try
            Conn = connection
            visamess = showmess
            If myselektering Is Nothing = False Then
                If myselektering.RadioButton2.Checked = True Then
                    Return Print_HTinfo(myselektering.ComboBox2.SelectedItem, Nothing, myselektering.CheckBox1.Checked, myselektering.CheckBox2.Checked)
                ElseIf myselektering.RadioButton3.Checked = True Then
                    Return Print_HTinfo(Nothing, myselektering.ComboBox3.SelectedItem, myselektering.CheckBox1.Checked, myselektering.CheckBox2.Checked)
                End If
                Return Nothing
            End If
            Return Nothing
        Catch ex As Exception
            ' This handler shows its message box whatever showmess says.
            MsgBox("getrapport" & ex.Message)
            Return Nothing
        End Try
    End Function
    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the constant 1; a value set goes to mysteg and does not change what the
    ''' getter returns.
    ''' </summary>
    Public Property stegversion As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(value As Integer)
            mysteg = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns True regardless of the value set.
    ''' </summary>
    Public Property tf As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return True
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
    Dim mybrf As Boolean
    ''' <summary>
    ''' The getter returns False; assigned values go to mybrf only.
    ''' </summary>
    Public Property brf As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mybrf = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns Nothing, and a value set is discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property
    ''' <summary>
    ''' Runs one scheduled report; the sqlexp argument carries the AutoGenRapporter [Auto-ID], not
    ''' SQL. The reply starts with "-1:" when the run finished, "1:" when the query had no rows,
    ''' "0:" plus a message on an error or failed delivery, and is Nothing when no row has that ID.
    ''' </summary>
    Public Function PrintRapport(connection As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Dim id As Long
        ' Implicit String-to-Long conversion; non-numeric text throws here, before the Try below,
        ' so the exception leaves the method.
        id = sqlexp
        Dim myrapdatum As New Rapporter.Rapportdatum
        Dim rapp As New rpt_htinfo
        Dim lineBreak As String
        lineBreak = vbNewLine
        Dim ho As cl_skapa.hyresobjekt = Nothing
        Dim fast As cl_skapa.Fastighet = Nothing
        Dim sqlstring As String = ""
        Dim kollrs2 As ADODB.Recordset 'används för att kolla om rapport ska skrivas
        Dim ID_ As Long = 0
        Dim avt As cl_skapa.avtal
        Dim ds As New DataSet
        Dim ÄvenÅtg As Boolean = False
        Dim historik As Boolean = False
        Dim retur As String = "-1:"
        Dim pdfexp As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        Dim parametrar As String = ""
        myrapdatum.From = Now.ToShortDateString
        myrapdatum.Tom = Now.ToShortDateString
        'hämta data från autogenrapport som besämmer utskriften
        sqlstring = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & id & ";"
        Dim autokoll As New ADODB.Recordset
        ' Opened dynamic and optimistic so that Datum can be edited and saved with Update at the
        ' end.
        autokoll.Open(sqlstring, connection, 2, 3)
        If autokoll.EOF = False Then
            Try
                ' rappsql holds the report query; any text in it equal to rappdatum is replaced
                ' below by a recomputed date.
                sqlstring = autokoll.Fields("rappsql").Value

                If (autokoll.Fields("parametrar").Value Is System.DBNull.Value) = False Then
                    parametrar = autokoll.Fields("parametrar").Value
                    Dim arrpar As String()
                    Dim arrvarde As String()
                    ' parametrar is split into key:value pairs on ";" and ":". For example,
                    ' "historik:True;ävenåtg:False" sets historik True and ÄvenÅtg False by
                    ' implicit string-to-Boolean conversion. Unknown keys are ignored.
                    arrpar = parametrar.Split(";")
                    For Each mypar In arrpar
                        arrvarde = mypar.Split(":")
                        If arrvarde(0) = "historik" Then
                            historik = arrvarde(1)
                        ElseIf arrvarde(0) = "ävenåtg" Then
                            ÄvenÅtg = arrvarde(1)
                        ElseIf arrvarde(0) = "ho" Then
                            ID_ = arrvarde(1)
                            ' For a positive ID, the first contract in Avtcol whose rental object
                            ' has that ID supplies ho; with no match, ho stays Nothing.
                            If ID_ > 0 Then 'om ett ho är valt
                                'ska ej vara möjligt i dagsläget
                                'få fram rätt avtal/ho att skriva ut
                                For Each avt In Avtcol
                                    If avt.Hyresobjekt.HyresobjektID = ID_ Then
                                        ho = avt.Hyresobjekt
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

                ' Without an ho key, mottagare is read as a property ID, and the first contract
                ' whose rental object lies on that property supplies ho. If mottagare is not a
                ' whole number, TryParse fails for every contract and ho stays Nothing.
                If ID_ = 0 Then
                    Dim mottagarid As Long
                    'få fram rätt avtal/ho att skriva ut
                    For Each avt In Avtcol
                        If Long.TryParse(autokoll.Fields("mottagare").Value.ToString(), mottagarid) AndAlso avt.Hyresobjekt.Fastighet.ID = mottagarid Then
                            ho = avt.Hyresobjekt
                            Exit For
                        End If
                    Next
                End If
                ' The report date is today plus the dagar offset; dagar -7 gives the date one week
                ' ago.
                Dim ändraDatum As Date = Now
                ändraDatum = ändraDatum.AddDays(autokoll.Fields("dagar").Value)
                ' Replacement only runs when the new date text differs from rappdatum; if the two
                ' were equal, Replace would leave the text in place and the loop below would never
                ' end.
                If ändraDatum.ToShortDateString <> CStr(autokoll.Fields("rappdatum").Value) Then
                    Do Until sqlstring.IndexOf(CStr(autokoll.Fields("rappdatum").Value)) = -1
                        ändraDatum = Now
                        ändraDatum = ändraDatum.AddDays(autokoll.Fields("dagar").Value)
                        ' Replace swaps every occurrence at once, so the loop normally ends after
                        ' a single pass.
                        sqlstring = sqlstring.Replace(CStr(autokoll.Fields("rappdatum").Value), ändraDatum.ToShortDateString)
                    Loop
                End If
                ' Row check against the date-adjusted query; only when it returns rows is the same
                ' query filled into a DataSet for the report.
                kollrs2 = New ADODB.Recordset
                kollrs2.Open(sqlstring, connection, 2, 3)


                If kollrs2.EOF = False Then
                    Dim myconnect As System.Data.OleDb.OleDbConnection = New OleDbConnection(connection.ConnectionString)
                    Dim da As OleDbDataAdapter = New OleDbDataAdapter(sqlstring, myconnect)
                    'skapa rapport 
                    da.Fill(ds)
                    ' fast stays Nothing on this path; the report gets only ho and the whole of
                    ' Avtcol.
                    rapp.Conn = connection
                    rapp.ho = ho
                    rapp.fast = fast
                    rapp.avtal = Avtcol
                    rapp.datum = Nothing
                    rapp.doåtg = ÄvenÅtg
                    rapp.historik = historik
                    rapp.progversion = myver
                    rapp.progsettings = progsettings
                    rapp.DataSource = ds
                    rapp.DataMember = ds.Tables(0).TableName
                    rapp.Run()

                Else

                    ' With rapp set to Nothing, every delivery branch below is skipped, but Datum
                    ' is still advanced and "1:" is returned.
                    rapp = Nothing
                    retur = "1:"
                End If
                kollrs2.Close()
                kollrs2 = Nothing

                ' For e-mail, the PDF is written beside the executing assembly and named after the
                ' Rapport field. It is sent to the mottagare address, with the portal manager name
                ' and address from progsettings as sender.
                If autokoll.Fields("media").Value = "epost" And rapp Is Nothing = False Then
                    'kolla såatt flera brev ej finns med samma namn
                    Dim path2 As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    ' DirectoryInfo is built on the assembly's file path, so Parent is the folder
                    ' that holds it.
                    Dim dirInfo2 As New System.IO.DirectoryInfo(path2)
                    path2 = dirInfo2.Parent.FullName
                    ' Deleting first lets this run replace a file left by an earlier run with the
                    ' same report name.
                    If System.IO.File.Exists(path2 & "\" & autokoll.Fields("Rapport").Value & ".pdf") = True Then
                        System.IO.File.Delete(path2 & "\" & autokoll.Fields("Rapport").Value & ".pdf")
                    End If
                    'exportera rappoten
                    pdfexp.Export(rapp.Document, path2 & "\" & autokoll.Fields("Rapport").Value & ".pdf")
                    'sätt path till fil
                    Dim sendMailResult As String = ""
                    Dim [myclass] As New cl_skapa.Class1
                    [myclass].Conn = connection
                    [myclass].progsetting = progsettings
                    ' A failed send (its reply holds FEL!) returns "0:" with the reply.
                    sendMailResult = [myclass].SendEmailDirect(path2 & "\" & autokoll.Fields("Rapport").Value & ".pdf", autokoll.Fields("Rapport").Value, autokoll.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & autokoll.Fields("Rapport").Value, False, -1)
                    ' Returning here skips the Datum update below, so the row keeps its current
                    ' next-run date.
                    If sendMailResult.IndexOf("FEL!") > -1 Then
                        Return "0:" & sendMailResult
                    End If

                ElseIf autokoll.Fields("media").Value = "skriv" And rapp Is Nothing = False Then
                    ' For printing, mottagare holds a printer name rather than an address.
                    rapp.Document.Printer.PrinterName = autokoll.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)

                ElseIf autokoll.Fields("media").Value = "porta" And rapp Is Nothing = False And progsettings.harförvaltarportal = True Then
                    ' This upload branch runs only when progsettings.harförvaltarportal is True;
                    ' otherwise nothing is delivered and the run still ends normally with the
                    ' Datum update.
                    Dim path2 As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim dirInfo2 As New System.IO.DirectoryInfo(path2)
                    Dim reportFileName As String = ""
                    Dim [myclass] As New cl_skapa.Class1
                    path2 = dirInfo2.Parent.FullName
                    ' With ersätt 0, the file name gets the short date and an unpadded hour,
                    ' minute and second, so 9:05:07 appends "957" and each run writes a new file.
                    ' Any other value reuses the plain name, and ersätt is also passed on to the
                    ' upload.
                    If autokoll.Fields("ersätt").Value = 0 Then
                        reportFileName = [myclass].Replaceåäö(autokoll.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        reportFileName = [myclass].Replaceåäö(autokoll.Fields("Rapport").Value)
                    End If
                    If System.IO.File.Exists(path2 & "\" & reportFileName & ".pdf") = True Then
                        System.IO.File.Delete(path2 & "\" & reportFileName & ".pdf")
                    End If
                    'exportera rappoten
                    pdfexp.Export(rapp.Document, path2 & "\" & reportFileName & ".pdf")
                    Dim sendMailResult As String = ""
                    [myclass].Conn = connection
                    [myclass].progsetting = progsettings
                    sendMailResult = [myclass].send_förvaltarportal_dokument(path2 & "\" & reportFileName & ".pdf", autokoll.Fields("visningsnamn").Value, autokoll.Fields("mottagare").Value, autokoll.Fields("mapp").Value, autokoll.Fields("ersätt").Value)
                    ' The upload counts as done only when the reply contains "Uppladdningen
                    ' lyckades"; any other reply is returned after "0:" before Datum is moved.
                    If sendMailResult.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & sendMailResult
                    End If
                End If
                'kolla om rapport ska genereras igen
                If autokoll.Fields("intervall").Value = "Dagligen" Then
                    ' Datum is compared as short-date text with today's and stepped one day at a
                    ' time until its text sorts after today's, then saved with Update.
                    Do Until CDate(autokoll.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        autokoll.Fields("Datum").Value = CDate(autokoll.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    autokoll.Update()
                ElseIf CStr(autokoll.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    'lägg varannan dag
                    Dim antaldagar As Integer = CStr(autokoll.Fields("intervall").Value).Substring(4, CStr(autokoll.Fields("intervall").Value).Length - 4)
                    ' Steps Datum by N days from "Var=N" the same way; "Var=3" applied to a Datum
                    ' two days ago lands one day after today. An intervall shorter than four
                    ' characters makes Substring throw, which returns "0:".
                    Do Until CDate(autokoll.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        autokoll.Fields("Datum").Value = CDate(autokoll.Fields("Datum").Value).AddDays(antaldagar).ToShortDateString
                    Loop
                    autokoll.Update()
                ElseIf CStr(autokoll.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    'varje fredag eller lördag etc
                    Dim dag As Integer = CStr(autokoll.Fields("intervall").Value).Substring(6, CStr(autokoll.Fields("intervall").Value).Length - 6)
                    ' "Vecka=D" takes D as a .NET DayOfWeek number, 0 for Sunday to 6 for
                    ' Saturday. The search starts from Datum, or from today if Datum is earlier.
                    Dim tempdatum As Date = autokoll.Fields("Datum").Value
                    If tempdatum < Now.Date Then tempdatum = Now.Date
                    Dim i As Integer = 1
                    'hitta nästa angivna veckodag efter angivet datum
                    For i = 1 To 7
                        ' Days 1 to 7 after tempdatum cover each weekday once, so for D from 0 to
                        ' 6 exactly one assignment happens, 1 to 7 days later. From a Wednesday
                        ' with D=5 it lands on Friday. Any other D leaves Datum unchanged.
                        If tempdatum.AddDays(i).DayOfWeek = dag Then
                            autokoll.Fields("Datum").Value = tempdatum.AddDays(i).ToShortDateString
                        End If
                    Next
                    autokoll.Update()
                ElseIf CStr(autokoll.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    'den xxx i varje månad
                    Dim dag As Integer = CStr(autokoll.Fields("intervall").Value).Substring(4, CStr(autokoll.Fields("intervall").Value).Length - 4)
                    ' "Dag=N" moves Datum into the next month: -1 means its first day, 0 its last
                    ' day, and any other N that day number.
                    Dim tempdatum As Date = autokoll.Fields("Datum").Value
                    If dag = -1 Then
                        'första dagen i nästa månad
                        tempdatum = tempdatum.AddMonths(1)
                        ' Keeps the first eight characters of the short date, a year-month prefix
                        ' such as "yyyy-MM-", and appends the day; this relies on a year-first
                        ' short date format.
                        tempdatum = CDate(tempdatum.ToShortDateString.Substring(0, 8) & "01")
                        autokoll.Fields("Datum").Value = tempdatum.ToShortDateString
                    ElseIf dag = 0 Then
                        'sista dagen i nästa månad
                        tempdatum = tempdatum.AddMonths(1)
                        ' DaysInMonth gives the last day of the month, e.g. 28 when the next month
                        ' is February in a non-leap year.
                        tempdatum = CDate(tempdatum.ToShortDateString.Substring(0, 8) & System.DateTime.DaysInMonth(tempdatum.Year, tempdatum.Month).ToString)
                        autokoll.Fields("Datum").Value = tempdatum.ToShortDateString
                    Else
                        'vilken dag som helst
                        tempdatum = tempdatum.AddMonths(1)
                        ' A day past the end of the next month, such as 31 in a 30-day month,
                        ' is moved to the last day of that month.
                        tempdatum = CDate(tempdatum.ToShortDateString.Substring(0, 8) & Math.Min(dag, System.DateTime.DaysInMonth(tempdatum.Year, tempdatum.Month)).ToString)
                        autokoll.Fields("Datum").Value = tempdatum.ToShortDateString
                    End If
                    autokoll.Update()
                End If
                ' Reached after delivery and the Datum update; retur is still "-1:" unless the
                ' query had no rows, which makes it "1:".
                Return retur
            Catch ex As Exception
                ' Any failure in parsing, querying, exporting or updating ends here as "0:" plus
                ' the exception message.
                Return "0:" & ex.Message.ToString
            Finally
                ' If an exception came after Datum was changed but before Update, the pending edit
                ' is cancelled so it is not saved; the recordset is closed in every case.
                If autokoll.EditMode <> ADODB.EditModeEnum.adEditNone Then
                    autokoll.CancelUpdate()
                End If
                autokoll.Close()
            End Try
        Else
            ' No row has that ID, so the recordset is closed and the method returns Nothing.
            autokoll.Close()
            autokoll = Nothing
        End If
        Return Nothing
    End Function
End Class
