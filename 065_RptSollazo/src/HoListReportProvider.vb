''' <summary>
''' Supplies the HO_Lista report of rental objects through the IRapportData interface, either on
''' screen or as a scheduled job. GetRapportSelektering must run first, because it creates and
''' populates the selection control once. GetRapport then reads that control's radio buttons, owner
''' or property collection and category, and calls Print_HO_Lista. Print_HO_Lista builds the SQL,
''' records it and the selection in progsettings and, unless progsettings.genereraautorapport is
''' set, fills a DataSet and runs the report. PrintRapport instead loads a stored query from
''' AutoGenRapporter by job ID, runs it, delivers the result by e-mail, printer or portal upload,
''' and moves the job's next date forward.
''' </summary>
Public Class HoListReportProvider
    Implements Rapporter.RapportData.IRapportData
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created by the first call to GetRapportSelektering; until then GetRapport returns Nothing.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    ''' <summary>
    ''' Set by GetRapport; when False, Print_HO_Lista hides its no-rows and error messages, but the
    ''' empty-selection messages still show.
    ''' </summary>
    Private visamess As Boolean = True
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private myåtgcol As cl_teknik.ÅtgColl
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean

    ''' <summary>
    ''' Only one collection is read, and ägcoll wins when both are set. It returns the finished
    ''' report, or Nothing for an empty selection, no rows, auto-generation mode or any exception.
    ''' </summary>
    Public Function Print_HO_Lista(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal kat As cl_skapa.Kategori) As GrapeCity.ActiveReports.SectionReport
        Dim ägare As cl_skapa.Fastägare
        Dim fastighet As cl_skapa.Fastighet
        Dim rec As ADODB.Recordset
        Dim str As String = ""
        Dim myrep As New HO_Lista
        Dim strsel As String
        Dim objDataSet As New DataSet

        Try
            progsettings.rapportägare = ägare
            progsettings.rapportfastighet = fastighet
            'Kontrollera att fastigheter finns att välja
            If ägcoll IsNot Nothing Then
                ' An empty collection must stop here, because the OR list built below would then
                ' be just "(" and its Substring call would throw.
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf + "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", vbExclamation + vbOKOnly, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf + "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", vbExclamation + vbOKOnly, "Fel")
                    Return Nothing
                End If
            End If


            'Börja med att kolla om det finns poster att skriva ut
            Dim vworld As String = "("
            If ägcoll IsNot Nothing Then
                For Each ägare In ägcoll
                    vworld = vworld & "((Fastighetsägare.[Fastighetsägare-ID])=" & ägare.ID & ") OR "
                Next
                ' For owner IDs 3 and 7 the loop gives "(((...)=3) OR ((...)=7) OR ". The
                ' Substring drops the trailing " OR ", and the added ")" balances the group.
                vworld = vworld.Substring(0, vworld.Length - 4)
                vworld = vworld & ")"
                strsel = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Lghnr, Hyresobjekt.Hyra, Hyresobjekt.odisponibel"
                strsel = strsel & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                If kat Is Nothing Then
                    ' Keeps objects whose From is on or before today and whose Tom is on or after
                    ' today or equals the all-underscore mask. Both comparisons use today's short
                    ' date as quoted text.
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__'))"
                ElseIf kat.KategoriID <= 0 Then
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__'))"
                Else
                    ' Filters on the category's name, not its ID, and doubles any apostrophe so
                    ' the name stays inside its SQL string literal.
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__')) AND Kategorier.KategoriNamn = '" & Replace(kat.Namn, "'", "''") & "'"
                End If
                ' Sorts by owner ID, property number and property name, then by object name.
                strsel = strsel & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            ElseIf fastcoll IsNot Nothing Then
                For Each fastighet In fastcoll
                    ' This is the same query as the owner branch, but the OR list matches property
                    ' IDs instead.
                    vworld = vworld & "((Fastigheter.[Fastighets-ID])=" & fastighet.ID & ") OR "
                Next
                vworld = vworld.Substring(0, vworld.Length - 4)
                vworld = vworld & ")"
                strsel = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Lghnr, Hyresobjekt.Hyra, Hyresobjekt.odisponibel"
                strsel = strsel & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                If kat Is Nothing Then
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__'))"
                ElseIf kat.KategoriID <= 0 Then
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__'))"
                Else
                    strsel = strsel & " WHERE " & vworld & " AND (Hyresobjekt.[From] <= '" & Now.ToShortDateString & "' AND (Hyresobjekt.[Tom] >= '" & Now.ToShortDateString & "' OR Hyresobjekt.[Tom] = '____-__-__')) AND Kategorier.KategoriNamn = '" & Replace(kat.Namn, "'", "''") & "'"
                End If
                strsel = strsel & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            Else
                ' Reached when both collections are Nothing; this message ignores visamess.
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", vbInformation, "Skriv ut")
                Return Nothing
            End If

            ' The query, today's date and the OR list are recorded in progsettings before any
            ' database access, and from, tom and selektion are cleared.
            progsettings.genereraautorapport_sql = strsel
            progsettings.genereraautorapport_dat = Now.ToShortDateString
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_mottagare = vworld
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

            ' In auto-generation mode the method ends once the values above are recorded, and
            ' returns Nothing without querying.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If

            rec = New ADODB.Recordset
            ' This recordset only tests for rows; 2 and 3 are ADO's dynamic cursor and optimistic
            ' lock. It is closed on both paths before the DataSet is filled.
            rec.Open(strsel, Conn, 2, 3)

            If rec.EOF = False Then
                rec.Close()
                'Fyll dataset
                Dim objConn As New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
                ' A separate OleDb connection on the same connection string feeds the DataSet, and
                ' the adapter opens and closes it during Fill.
                Dim MyCommand2 As New System.Data.OleDb.OleDbDataAdapter(strsel, objConn)
                MyCommand2.Fill(objDataSet)

                myrep.Conn = Conn
                myrep.kate = kat
                myrep.progsettings = progsettings
                myrep.progversion = myver
                myrep.DataSource = objDataSet
                ' The report binds to the table that Fill created from the single SELECT.
                myrep.DataMember = objDataSet.Tables(0).TableName
                ' Run renders the pages before the report is returned, so the caller receives a
                ' generated document.
                myrep.Run()
                Return myrep
            Else
                rec.Close()
                If visamess Then _
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", vbInformation, "Skriv ut")
                Return Nothing
            End If
        Catch ex As Exception
            ' Any exception from the database or the report ends here; the message follows
            ' visamess and the result is Nothing.
            If visamess Then _
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", vbCritical, "Skriv ut")
            Return Nothing
        End Try

    End Function



    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
        Get
            Return connobj
        End Get
    End Property

    ''' <summary>
    ''' Stores showmess for Print_HO_Lista and the connection in Conn, then reads the selection
    ''' control. It returns Nothing if that control does not exist yet or if neither radio button is
    ''' checked.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        visamess = showmess
        Me.Conn = conn
        If myselektering IsNot Nothing Then
            If myselektering.RadioButton1.Checked = True Then
                ' RadioButton1 selects by owner and RadioButton2 by property; the combo's selected
                ' item is passed as the category.
                Return Print_HO_Lista(myselektering.ägcoll, Nothing, myselektering.ComboBoxEx1.SelectedItem)
            ElseIf myselektering.RadioButton2.Checked = True Then
                Return Print_HO_Lista(Nothing, myselektering.fastcoll, myselektering.ComboBoxEx1.SelectedItem)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The control is created and populated only on the first call. Later calls return the same
    ''' control without repopulating it, so a different selektion then changes nothing.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New Selkontroll
            ' The control receives whatever progsettings holds at this first call, before Populate
            ' runs.
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)

        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar en lista över Era hyresobjekt."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Try
                ' The Catch covers progsettings being Nothing and falls back to
                ' "Hyresobjektlista".
                If progsettings.brf = True Then
                    Return "Objektlista"
                Else
                    Return "Hyresobjektlista"
                End If
            Catch ex As Exception
                Return "Hyresobjektlista"
            End Try
        End Get
    End Property

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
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

    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            ' The getter returns 1 whatever value was set.
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            ' The getter returns False whatever value was set.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    ''' <summary>
    ''' The same object is handed to the selection control and to every report this class runs, and
    ''' Print_HO_Lista writes its autogen fields.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.Progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            ' The getter returns False whatever value was set; Rapportnamn reads progsettings.brf
            ' instead.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            ' The getter always returns Nothing, and the setter discards its value.
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' sqlexp carries the job's Auto-ID; a non-numeric value throws before the Try. The return
    ''' prefix tells the outcome: "-1:" means handled, "1:" means the query found no rows, and "0:"
    ''' plus a message means an error, a failed send or a failed upload. If no job row matches, no value is set and
    ''' the caller receives Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Dim myID As Long = sqlexp
        Dim myrapdat As New Rapporter.Rapportdatum
        Dim myrapport As New HO_Lista
        Dim mess As String = vbCrLf
        Dim sql As String = ""
        Dim rec As ADODB.Recordset
        Dim sqlrec As ADODB.Recordset
        Dim ds As New DataSet
        Dim strreturn As String = "-1:"
        Dim pdfExp As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        myrapdat.From = Now.ToShortDateString
        myrapdat.Tom = Now.ToShortDateString

        ' The recordset is opened with an updatable cursor because the job's Datum field is
        ' rewritten and saved below.
        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & myID & ";"
        sqlrec = New ADODB.Recordset
        sqlrec.Open(sql, conn, 2, 3)
        If sqlrec.EOF = False Then
            Try
                ' rappsql holds the stored query text and rappdatum a date that appears in it. The
                ' query is moved to today plus dagar days when that date no longer matches.
                sql = sqlrec.Fields("rappsql").Value
                Dim testdat As Date
                testdat = Now
                testdat = testdat.AddDays(sqlrec.Fields("dagar").Value)
                If testdat.ToShortDateString <> CStr(sqlrec.Fields("rappdatum").Value) Then

                    ' Replace swaps every occurrence at once, so one pass normally empties the
                    ' loop. With dagar 2, each stored date in the SQL becomes the short date two
                    ' days from now.
                    Do While sql.IndexOf(CStr(sqlrec.Fields("rappdatum").Value)) <> -1
                        Dim olddat As String
                        Dim oldsql As String
                        oldsql = sql
                        olddat = sqlrec.Fields("rappdatum").Value
                        testdat = Now
                        testdat = testdat.AddDays(sqlrec.Fields("dagar").Value)
                        sql = oldsql.Replace(olddat, testdat.ToShortDateString)
                    Loop
                End If
                rec = New ADODB.Recordset
                ' Rows are tested first; only then is the DataSet filled and the report run, set
                ' up as in Print_HO_Lista but without a category.
                rec.Open(sql, conn, 2, 3)
                If rec.EOF = False Then
                    'Fyll dataset
                    Dim objConn As New System.Data.OleDb.OleDbConnection(conn.ConnectionString)
                    Dim MyCommand2 As New System.Data.OleDb.OleDbDataAdapter(sql, objConn)
                    MyCommand2.Fill(ds)

                    myrapport.Conn = conn
                    myrapport.progsettings = progsettings
                    myrapport.progversion = myver
                    myrapport.DataSource = ds
                    myrapport.DataMember = ds.Tables(0).TableName
                    myrapport.Run()

                Else
                    myrapport = Nothing
                    ' With no rows the report is dropped, so no delivery branch below runs, but
                    ' the schedule is still advanced before "1:" is returned.
                    strreturn = "1:"
                End If
                rec.Close()
                rec = Nothing
                If sqlrec.Fields("media").Value = "epost" And Not myrapport Is Nothing Then
                    'göra PDF
                    Dim path As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim dir As New System.IO.DirectoryInfo(path)
                    path = dir.Parent.FullName
                    ' Any earlier file with the same name is deleted first, so the export writes a
                    ' fresh PDF.
                    If System.IO.File.Exists(path & "\" & sqlrec.Fields("Rapport").Value & ".pdf") = True Then
                        System.IO.File.Delete(path & "\" & sqlrec.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExp.Export(myrapport.Document, path & "\" & sqlrec.Fields("Rapport").Value & ".pdf")
                    Dim retstr As String = ""
                    With New cl_skapa.Class1
                        .Conn = conn
                        .progsetting = progsettings
                        ' Sends the PDF to the address in mottagare, with "Rapport " plus the
                        ' report name as subject, passing the portal manager's name and e-mail
                        ' from progsettings.
                        retstr = .SendEmailDirect(path & "\" & sqlrec.Fields("Rapport").Value & ".pdf", sqlrec.Fields("Rapport").Value, sqlrec.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & sqlrec.Fields("Rapport").Value, False, -1)
                    End With
                    ' A failed send says "FEL!" in its reply; it returns "0:" before the schedule
                    ' below, as a failed upload does, so the job remains due.
                    If retstr.IndexOf("FEL!") > -1 Then
                        Return "0:" & retstr
                    End If
                ElseIf sqlrec.Fields("media").Value = "skriv" And Not myrapport Is Nothing Then
                    ' For printing, mottagare holds a printer name rather than an address.
                    myrapport.Document.Printer.PrinterName = sqlrec.Fields("mottagare").Value
                    Call GrapeCity.ActiveReports.PrintExtension.Print(myrapport.Document, False, False)
                ElseIf sqlrec.Fields("media").Value = "porta" And Not myrapport Is Nothing And progsettings.harförvaltarportal = True Then
                    Dim path As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim dir As New System.IO.DirectoryInfo(path)
                    Dim namn As String = ""
                    Dim myrep As New cl_skapa.Class1
                    path = dir.Parent.FullName
                    ' When ersätt is 0, the date and the unpadded hour, minute and second are
                    ' appended, so 9:05:07 adds "_957" after the date and each upload gets its own
                    ' file. Otherwise the fixed name is reused.
                    If sqlrec.Fields("ersätt").Value = 0 Then
                        namn = myrep.Replaceåäö(sqlrec.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        namn = myrep.Replaceåäö(sqlrec.Fields("Rapport").Value)
                    End If
                    If System.IO.File.Exists(path & "\" & namn & ".pdf") = True Then
                        System.IO.File.Delete(path & "\" & namn & ".pdf")
                    End If
                    pdfExp.Export(myrapport.Document, path & "\" & namn & ".pdf")
                    Dim retstr As String = ""
                    With myrep
                        .Conn = conn
                        .progsetting = progsettings
                        retstr = .send_förvaltarportal_dokument(path & "\" & namn & ".pdf", sqlrec.Fields("visningsnamn").Value, sqlrec.Fields("mottagare").Value, sqlrec.Fields("mapp").Value, sqlrec.Fields("ersätt").Value)
                    End With
                    If retstr.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & retstr
                    End If

                End If
                If sqlrec.Fields("intervall").Value = "Dagligen" Then
                    ' Datum steps forward one day at a time until it passes today, comparing
                    ' short-date text, so that format must sort like the date. A Datum three days
                    ' back loops four times and lands on tomorrow.
                    Do While CDate(sqlrec.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        sqlrec.Fields("Datum").Value = CDate(sqlrec.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    sqlrec.Update()

                ElseIf CStr(sqlrec.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' With "Var=7" and Datum today, Datum moves one week ahead; an older Datum
                    ' advances in whole steps of N until it passes today.
                    Dim intervall As Integer = CStr(sqlrec.Fields("intervall").Value).Substring(4, CStr(sqlrec.Fields("intervall").Value).Length - 4)
                    Do While CDate(sqlrec.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        sqlrec.Fields("Datum").Value = CDate(sqlrec.Fields("Datum").Value).AddDays(intervall).ToShortDateString
                    Loop
                    sqlrec.Update()
                ElseIf CStr(sqlrec.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number after "Vecka=" is compared with a .NET DayOfWeek value, which
                    ' runs from 0 for Sunday to 6 for Saturday.
                    Dim veckodag As Integer = CStr(sqlrec.Fields("intervall").Value).Substring(6, CStr(sqlrec.Fields("intervall").Value).Length - 6)
                    Dim nextdat As Date = sqlrec.Fields("Datum").Value
                    ' Counting starts from the later of Datum and today, and for a value from 0 to
                    ' 6 exactly one of the seven following days matches. From a Wednesday, Vecka=1
                    ' gives the Monday five days later.
                    If nextdat < Now.Date Then nextdat = Now.Date
                    For i As Integer = 1 To 7
                        If CInt(nextdat.AddDays(i).DayOfWeek) = veckodag Then
                            sqlrec.Fields("Datum").Value = nextdat.AddDays(i).ToShortDateString
                        End If
                    Next
                    sqlrec.Update()
                ElseIf CStr(sqlrec.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' "Dag=" sets the day in the month after Datum: -1 is the first, 0 is the
                    ' last, and any other number is that day. Substring(0, 8) keeps the "yyyy-MM-"
                    ' prefix, so the short date format must start that way. A day the month lacks,
                    ' such as 31 in a 30-day month, gives the month's last day.
                    Dim datum As Integer = CStr(sqlrec.Fields("intervall").Value).Substring(4, CStr(sqlrec.Fields("intervall").Value).Length - 4)
                    Dim nextdat As Date = sqlrec.Fields("Datum").Value
                    If datum = -1 Then
                        ' AddMonths shortens a day the next month lacks, but the day is replaced
                        ' next, so a Datum on the 31st still yields only the next month's year and
                        ' month.
                        nextdat = nextdat.AddMonths(1)
                        nextdat = CDate(nextdat.ToShortDateString.Substring(0, 8) & "01")
                        sqlrec.Fields("Datum").Value = nextdat.ToShortDateString
                    ElseIf datum = 0 Then
                        nextdat = nextdat.AddMonths(1)
                        nextdat = CDate(nextdat.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(nextdat.Year, nextdat.Month).ToString)
                        sqlrec.Fields("Datum").Value = nextdat.ToShortDateString
                    Else
                        nextdat = nextdat.AddMonths(1)
                        nextdat = CDate(nextdat.ToShortDateString.Substring(0, 8) & Math.Min(datum, Date.DaysInMonth(nextdat.Year, nextdat.Month)).ToString)
                        sqlrec.Fields("Datum").Value = nextdat.ToShortDateString
                    End If
                    sqlrec.Update()
                End If

                ' Reached on success after any schedule update; an intervall that matches none of
                ' the forms leaves Datum unchanged.
                Return strreturn
            Catch ex As Exception
                ' Errors from the query, export, send or date arithmetic return "0:" with the
                ' message, and an error thrown before sqlrec.Update leaves Datum unsaved.
                Return "0:" & ex.Message.ToString
            Finally
                ' This runs for every return inside the Try, including the early "0:" returns, so
                ' the job recordset is passed to cl_skapa.StängRecordset on each of those paths.
                cl_skapa.StängRecordset(sqlrec)
                sqlrec = Nothing
            End Try
        Else
            ' With no matching job row the recordset is closed here, because the Finally covers
            ' only the branch that found a row.
            sqlrec.Close()
            sqlrec = Nothing
        End If
    End Function

End Class
