' Builds the autogiro tenant list report, either interactively or as a scheduled automatic report,
' behind the IRapportData interface. The host first calls GetRapportSelektering to create the
' selection control, then GetRapport, which maps the checked radio button to a list mode and runs
' Print_Aghglista. Print_Aghglista builds a query over the properties in progsettings.fastcoll,
' loads the result into a DataSet and binds it to a Solrania_Lista report. PrintRapport instead
' reads a stored query from an AutoGenRapporter row and renders it the same way. It then delivers
' the result by e-mail, printer or portal upload and moves that row's next run date forward. The
' connection, contract collection, settings and version are shared state, set through properties
' before these calls.
Imports GrapeCity.ActiveReports.Viewer.Win

'- fil för utskrifter
Public Class AutogiroReport : Implements Rapporter.RapportData.IRapportData

    ''' <summary>
    ''' Created on first use by GetRapportSelektering and read by GetRapport; while it is Nothing,
    ''' GetRapport returns Nothing.
    ''' </summary>
    Private myselektering As Selkontroll
    ''' <summary>
    ''' When False, Print_Aghglista shows no message boxes; GetRapport sets it from its showmess
    ''' argument.
    ''' </summary>
    Private visamess As Boolean = True
    ''' <summary>
    ''' Print_Aghglista reads the property collection from these settings and writes the
    ''' genereraautorapport values back into them.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private myåtgcol As cl_teknik.ÅtgColl
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean

      ''' <summary>
      ''' Returns a run report for mode visaalla 1, 2 or 3. It returns Nothing when there are no
      ''' rows, when only the query is being captured, or on any error, which is shown as a message
      ''' if visamess is True. A visaalla other than 1 to 3 leaves sql empty, so opening the
      ''' recordset fails and the error path is taken.
      ''' </summary>
      Public Function Print_Aghglista(ByVal visaalla As Integer) As GrapeCity.ActiveReports.SectionReport

        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim rpt As New Solrania_Lista
        Dim vs As String = vbNewLine

      Dim datasource As New System.Data.DataSet

    Try

      ' Builds a parenthesised OR list with one ID test per property in fastcoll; for IDs 5 and 8
      ' it becomes ( ((...)=5) OR ((...)=8) ) once the trailing separator is cut.
      Dim tempstr As String = "("
      For Each fast As cl_skapa.Fastighet In progsettings.fastcoll
        ' The first property in the collection becomes the report property when none has been
        ' chosen yet.
        If (progsettings.rapportfastighet Is Nothing) Then
          progsettings.rapportfastighet = fast
        End If
        tempstr &= "((Fastigheter.[Fastighets-ID])=" & fast.ID & ") OR "
      Next
      ' Drops the final four-character " OR ". With an empty fastcoll the string is just "(", so
      ' Substring gets a negative length and throws, and the catch branch reports the error.
      tempstr = tempstr.Substring(0, tempstr.Length - 4)
      tempstr &= ")"

      ' Mode 1 uses inner joins throughout, so only autogiro rows linked through a contract,
      ' rental object and property to an owner appear.
      If visaalla = 1 Then
        sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastighetsägare.KundnrAG, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Autogiro.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Autogiro.clearing, Autogiro.Konto, Autogiro.Betaldag, Autogiro.betnr, Autogiro.sekel, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.Namn AS HONamn"
        sql = sql & " FROM ((((Autogiro INNER JOIN Hyresgäster ON Autogiro.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtal ON Autogiro.[Hyresgäst-ID] = Avtal.SOLRANIA) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        sql = sql & " WHERE " & tempstr
        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Autogiro.betnr, Hyresgäster.Namn;"
      ElseIf visaalla = 2 Then
        ' Mode 2 selects the same columns but joins contract, rental object, property and owner
        ' with LEFT JOIN; the WHERE clause still filters on the property ID.
        sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastighetsägare.KundnrAG, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Autogiro.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Autogiro.clearing, Autogiro.Konto, Autogiro.Betaldag, Autogiro.betnr, Autogiro.sekel, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.Namn AS HONamn"
        sql = sql & " FROM ((((Autogiro INNER JOIN Hyresgäster ON Autogiro.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN Avtal ON Autogiro.[Hyresgäst-ID] = Avtal.SOLRANIA) LEFT JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) LEFT JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) LEFT JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        sql = sql & " WHERE " & tempstr
        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Autogiro.betnr, Hyresgäster.Namn;"
      ElseIf visaalla = 3 Then
        'visa alla avtal som inte gäller för ny hyresgäst
        sql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastighetsägare.KundnrAG, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Autogiro.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Autogiro.clearing, Autogiro.Konto, Autogiro.Betaldag, Autogiro.betnr, Autogiro.sekel, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.Namn AS HONamn"
        'ett villkor till i SQL-satsen för att rapporten ska visa alla angivna fastigheters avtal som inte gäller för ny hyresgäst
        sql = sql & " FROM ((((Autogiro INNER JOIN Hyresgäster ON Autogiro.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtal ON Autogiro.[Hyresgäst-ID] = Avtal.SOLRANIA) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        ' Mode 3 keeps contracts whose Tomdatum is today or later, compared as text against
        ' today's short date string, or that hold the literal placeholder value.
        sql = sql & " WHERE " & tempstr & " AND (Avtal.Tomdatum >= '" & Now().ToShortDateString & "' OR Avtal.Tomdatum = '____-__-__')"
        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Autogiro.betnr, Hyresgäster.Namn;"
      End If

      ' This recordset is only used to test for rows; the report data itself is loaded again
      ' through OleDb below.
      rs = New ADODB.Recordset
      rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

      ' Records the query and its selection in the settings and resets the owner and property
      ' collections before any rendering, so the values are in place whether or not a report is
      ' built.
      progsettings.genereraautorapport_sql = sql
      progsettings.genereraautorapport_dat = ""
      progsettings.genereraautorapport_from = ""
      progsettings.genereraautorapport_tom = ""
      progsettings.genereraautorapport_mottagare = tempstr
      progsettings.genereraautorapport_selektion = "Visaalla=" & visaalla & ";"
      progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
      progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection

      ' When the settings request only the capture of an automatic report, no report is built and
      ' Nothing is returned.
      If (progsettings.genereraautorapport = True) Then
        rs.Close()
        Return Nothing
      End If

      If Not rs.EOF Then

        ' A separate OleDb connection with the same connection string fills the DataSet, and the
        ' report binds to its first table.
        Dim oConn As New OleDb.OleDbConnection(Conn.ConnectionString)
        Dim da As New OleDb.OleDbDataAdapter(sql, oConn)
        da.Fill(datasource)

        ' The report receives the same connection, contract collection, settings and version that
        ' PrintRapport passes, so both paths render alike.
        rpt.Conn = Conn
        rpt.AvtColl = Avtcol
        rpt.progsetting = progsettings
        rpt.progversion = myver
        rpt.DataSource = datasource
        rpt.DataMember = datasource.Tables(0).TableName
        rpt.Run()
        rs.Close()
        Return rpt
      Else
        If Me.visamess = True Then
          MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
        End If
      End If
      rs.Close()
      Return Nothing
    Catch ex As Exception
      If Me.visamess = True Then
        MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & vs & vs & "Beskrivning: " & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
      End If
      Return Nothing
    End Try

  End Function

  Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
    Get
      Return connobj
    End Get
    Set(value As ADODB.Connection)
      connobj = value
    End Set
  End Property

  ''' <summary>
  ''' Stores the connection and message flag, then maps RadioButton1, 2 and 3 to modes 1, 2 and 3.
  ''' If the control has not been created yet, or no button is checked, the function ends with
  ''' Nothing.
  ''' </summary>
  Public Function GetRapport(conn As ADODB.Connection, Optional showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
    Me.Conn = conn
    Me.visamess = showmess
    If Not (myselektering Is Nothing) Then
      If (myselektering.RadioButton1.Checked = True) Then
        Return Print_Aghglista(1)
      ElseIf (myselektering.RadioButton2.Checked = True) Then
        Return Print_Aghglista(2)
      ElseIf (myselektering.RadioButton3.Checked = True) Then
        Return Print_Aghglista(3)
      End If
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' Creates and populates the selection control only on the first call. Later calls return the
  ''' same control without repopulating it, so a new selektion value has no effect.
  ''' </summary>
  Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
    Me.Conn = conn
    If (Me.myselektering Is Nothing) Then
      Me.myselektering = New Selkontroll
      myselektering.Populate(conn, selektion)
    End If
    Return myselektering
  End Function

  ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
    Get
      Return "Visar en lista över de hyresgäster som använder autogiro"
    End Get
  End Property

  ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
    Get
      Return "Autogiro - hyresgäster"
    End Get
  End Property

  Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
    Get
      Return myavtcol
    End Get
    Set(value As cl_skapa.AvtalCollection)
      myavtcol = value
    End Set
  End Property
  Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
    Get
      Return mynyckel
    End Get
    Set(value As String)
      mynyckel = value
    End Set
  End Property
  Property version() As String Implements Rapporter.RapportData.IRapportData.version
    Get
      Return myver
    End Get
    Set(value As String)
      myver = value
    End Set
  End Property

  ''' <summary>
  ''' The getter returns the constant 1 whatever value was set.
  ''' </summary>
  Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
    Get
      Return 1
    End Get
    Set(value As Integer)
      mysteg = value
    End Set
  End Property

  ''' <summary>
  ''' tf and brf both read as False regardless of the value set.
  ''' </summary>
  Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
    Get
      Return False
    End Get
    Set(value As Boolean)
      mytf = value
    End Set
  End Property

  Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
    Get
      Return myprog
    End Get
    Set(value As cl_skapa.progsettings)
      myprog = value
    End Set
  End Property

  Property brf As Boolean Implements Rapporter.RapportData.IRapportData.brf
    Get
      Return False
    End Get
    Set(value As Boolean)
      mybrf = value
    End Set
  End Property

  ''' <summary>
  ''' Always reads as Nothing; assigned values are discarded.
  ''' </summary>
  Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
    Get
      Return Nothing
    End Get
    Set(value As cl_skapa.reportdata)
    End Set
  End Property

    ''' <summary>
    ''' Runs one stored automatic report, with sqlexp carrying the numeric Auto-ID of its
    ''' AutoGenRapporter row. The result starts with a status prefix: "-1:" when a report was
    ''' produced and delivered, "1:" when the stored query returned no rows, and "0:" plus a message
    ''' on a delivery or runtime failure. When no row has that ID, the function ends without a
    ''' Return and gives Nothing.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport

        ' CLng runs before the Try, so a non-numeric sqlexp raises an exception to the caller
        ' instead of a "0:" result.
        Dim nr As Long = CLng(sqlexp)
        Dim datintervall As New Rapporter.Rapportdatum
        Dim rpt2 As New Solrania_Lista
        Dim vs As String = vbNewLine
        Dim autorapp As String = ""
        Dim rs As ADODB.Recordset
        Dim rsKopia As ADODB.Recordset
        Dim datasource As New System.Data.DataSet
        Dim returstr As String = "-1:"

        Dim pdfexport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        datintervall.From = Now.ToShortDateString
        datintervall.Tom = Now.ToShortDateString

        autorapp = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & nr & ";"
        rsKopia = New ADODB.Recordset
        ' This recordset stays open for the whole run because its Datum field is updated at the
        ' end.
        rsKopia.Open(autorapp, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rsKopia.EOF Then

            Try
                'hämta sql:n och öppna igen
                autorapp = rsKopia.Fields("rappsql").Value
                rs = New ADODB.Recordset
                rs.Open(autorapp, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If Not rs.EOF Then
                    Dim oConn As New OleDb.OleDbConnection(conn.ConnectionString)
                    Dim da As New OleDb.OleDbDataAdapter(autorapp, oConn)
                    da.Fill(datasource)
                    rpt2.Conn = conn
                    rpt2.AvtColl = Avtcol
                    rpt2.progsetting = progsettings
                    rpt2.progversion = myver
                    rpt2.DataSource = datasource
                    rpt2.DataMember = datasource.Tables(0).TableName
                    rpt2.Run()
                Else
                    ' Setting rpt2 to Nothing skips every delivery branch below, but the run date
                    ' is still advanced.
                    rpt2 = Nothing
                    returstr = "1:"
                End If
                rs.Close()
                rs = Nothing

                'kolla mediatyp och skicka till rätt plats
                If rsKopia.Fields("media").Value = "epost" And Not rpt2 Is Nothing Then
                    'hämta aktuell katalog och skapa pdf-fil och skicka med epost
                    Dim currentFolder As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    ' Location is the assembly file path, so its Parent is the folder the PDF is
                    ' written to; an existing file of the same name is deleted first.
                    Dim info As New System.IO.DirectoryInfo(currentFolder)
                    currentFolder = info.Parent.FullName
                    If IO.File.Exists(currentFolder & "\" & rsKopia.Fields("Rapport").Value & ".pdf") Then
                        IO.File.Delete(currentFolder & "\" & rsKopia.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfexport.Export(rpt2.Document, currentFolder & "\" & rsKopia.Fields("Rapport").Value & ".pdf")
                    Dim retStr As String = ""
                    Dim cl As New cl_skapa.Class1
                    cl.Conn = conn
                    cl.progsetting = progsettings
                    ' The mail goes from the portal manager's name and address in the settings to
                    ' the recipient stored in mottagare.
                    retStr = cl.SendEmailDirect(currentFolder & "\" & rsKopia.Fields("Rapport").Value & ".pdf", rsKopia.Fields("Rapport").Value, rsKopia.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rsKopia.Fields("Rapport").Value, False, -1)
                    ' A failed send returns at once, so the Finally block closes the row without
                    ' advancing Datum.
                    If retStr.IndexOf("FEL!") > -1 Then
                        Return "0:" & retStr
                    End If
                ElseIf rsKopia.Fields("media").Value = "skriv" And Not rpt2 Is Nothing Then
                    'skriv till angiven skrivare
                    rpt2.Document.Printer.PrinterName = rsKopia.Fields("mottagare").Value
                    ' For printer output, mottagare holds the printer name set just above.
                    GrapeCity.ActiveReports.PrintExtension.Print(rpt2.Document, False, False)

                ElseIf rsKopia.Fields("media").Value = "porta" And Not rpt2 Is Nothing And progsettings.harförvaltarportal Then
                    'förvaltarportalen
                    Dim currentFolder As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim info As New System.IO.DirectoryInfo(currentFolder)
                    Dim replacedfilnamn As String = ""
                    Dim cl As New cl_skapa.Class1
                    currentFolder = info.Parent.FullName

                    ' When ersätt is 0, today's short date and the time are appended, so each
                    ' upload is a separate file; the time parts are not padded, so 9:05:03 gives
                    ' 953. Otherwise the same name is reused on every run, and ersätt is also
                    ' passed to the upload.
                    If rsKopia.Fields("ersätt").Value = 0 Then
                        replacedfilnamn = cl.Replaceåäö(rsKopia.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        replacedfilnamn = cl.Replaceåäö(rsKopia.Fields("Rapport").Value)
                    End If

                    If IO.File.Exists(currentFolder & "\" & replacedfilnamn & ".pdf") Then
                        IO.File.Delete(currentFolder & "\" & replacedfilnamn & ".pdf")
                    End If
                    pdfexport.Export(rpt2.Document, currentFolder & "\" & replacedfilnamn & ".pdf")
                    Dim retStr As String = ""
                    cl.Conn = conn
                    cl.progsetting = progsettings
                    retStr = cl.send_förvaltarportal_dokument(currentFolder & "\" & replacedfilnamn & ".pdf", rsKopia.Fields("visningsnamn").Value, rsKopia.Fields("mottagare").Value, rsKopia.Fields("mapp").Value, rsKopia.Fields("ersätt").Value)
                    ' Only a reply containing the success text counts as success; any other reply
                    ' is returned with the "0:" prefix, leaving Datum unchanged.
                    If (retStr.IndexOf("Uppladdningen lyckades") > -1) Then
                    Else
                        Return "0:" & retStr
                    End If
                End If

                'Vid skapandet av autorapporter för autogiro kommer inte 'Datum' uppdateras vid skapandet och därmed inte fungera som den skall.
                'Detta har åtgärdats och man förväntas att köra denna funktion varje dag.
                If rsKopia.Fields("intervall").Value = "Dagligen" Then
                    'lägg till dagar tills Datum > dagsdatum
                    While CDate(rsKopia.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        ' Moves Datum forward one day at a time until it is after today; the
                        ' comparison is between short date strings.
                        rsKopia.Fields("Datum").Value = CDate(rsKopia.Fields("Datum").Value).AddDays(1).ToShortDateString
                    End While
                    rsKopia.Update()
                ElseIf CStr(rsKopia.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' Var=x steps Datum by x days until it passes today; with x=2 and Datum five
                    ' days ago, it moves to three days ago, one day ago, then tomorrow.
                    Dim x As Integer = CStr(rsKopia.Fields("intervall").Value).Substring(4, CStr(rsKopia.Fields("intervall").Value).Length - 4)
                    'lägg till x antal dagar tills Datum > dagsdatum
                    While CDate(rsKopia.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rsKopia.Fields("Datum").Value = CDate(rsKopia.Fields("Datum").Value).AddDays(x).ToShortDateString
                    End While
                    rsKopia.Update()
                ElseIf CStr(rsKopia.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' Vecka=x holds a DayOfWeek number, 0 for Sunday to 6 for Saturday. The loop
                    ' starts from Datum, or from today if Datum is earlier, and checks the next
                    ' seven days, which contain each weekday once. It stores the day matching x,
                    ' so from a Wednesday with x=1 it picks the Monday five days later.
                    Dim x As Integer = CStr(rsKopia.Fields("intervall").Value).Substring(6, CStr(rsKopia.Fields("intervall").Value).Length - 6)
                    Dim curdate As Date = CType(rsKopia.Fields("Datum").Value, Date)
                    If curdate < Now.Date Then curdate = Now.Date
                    For i As Integer = 1 To 7
                        If curdate.AddDays(i).DayOfWeek = x Then
                            rsKopia.Fields("Datum").Value = curdate.AddDays(i).ToShortDateString
                        End If
                    Next
                    rsKopia.Update()
                ElseIf CStr(rsKopia.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' Dag=x moves Datum one month ahead regardless of today: -1 means the first
                    ' day, 0 the last day, and any other value that day of the month.
                    Dim x As Integer = CStr(rsKopia.Fields("intervall").Value).Substring(4, CStr(rsKopia.Fields("intervall").Value).Length - 4)
                    Dim curdate As Date = rsKopia.Fields("Datum").Value
                    If x = -1 Then
                        'addera en månad och sätt datum till första dagen i månaden
                        curdate = curdate.AddMonths(1)
                        ' The first eight characters of the short date string are kept as the year
                        ' and month prefix before the day is appended, which needs a year-first
                        ' format of that length.
                        curdate = CType(curdate.ToShortDateString.Substring(0, 8) & "01", Date)
                        rsKopia.Fields("Datum").Value = curdate.ToShortDateString
                    ElseIf x = 0 Then
                        'sista dagen i månaden, addera en månad och sätt datum till sista dagen i månaden
                        curdate = curdate.AddMonths(1)
                        ' With x=0 the day is DaysInMonth of the new month, for example 30 for a
                        ' 30-day month and 28 or 29 for February.
                        curdate = CType(curdate.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(curdate.Year, curdate.Month).ToString, Date)
                        rsKopia.Fields("Datum").Value = curdate.ToShortDateString
                    Else
                        'angiven dag, addera en månad och sätt datum till angiven dag i månaden
                        curdate = curdate.AddMonths(1)
                        ' A day that the month does not have, such as Dag=31 in a 30-day month,
                        ' gives the month's last day.
                        curdate = CType(curdate.ToShortDateString.Substring(0, 8) & Math.Min(x, Date.DaysInMonth(curdate.Year, curdate.Month)).ToString, Date)
                        rsKopia.Fields("Datum").Value = curdate.ToShortDateString
                    End If
                    rsKopia.Update()
                End If
                ' Returns "-1:" or "1:"; the Finally block still runs and closes rsKopia.
                Return returstr
            Catch ex As Exception
                ' Any exception, including from the export, upload or date parsing, becomes a "0:"
                ' result.
                Return "0:" & ex.Message.ToString
            Finally
                ' If a field was changed but Update was not reached, the pending edit is cancelled
                ' before the recordset is closed, so no partly advanced Datum is saved.
                If rsKopia.EditMode <> ADODB.EditModeEnum.adEditNone Then
                    rsKopia.CancelUpdate()
                End If
                rsKopia.Close()
            End Try
        Else
            rsKopia.Close()
            rsKopia = Nothing
        End If

    End Function

End Class
