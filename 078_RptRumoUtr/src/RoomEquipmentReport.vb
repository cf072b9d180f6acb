' Supplies the "Rum och utrustning" report to a report host through IRapportData. The host first
' gets a Selkontroll selection control from GetRapportSelektering, then calls GetRapport, which
' reads that control's radio buttons, collections, date picker and checkbox and passes them to
' Print_RumoUtr. Print_RumoUtr builds a SQL query for the chosen owners, properties or rental
' object and records it and the selection in the shared progsettings. Unless auto-generation is
' on, it then fills a DataSet and runs a Rumoutr section report on it. PrintRapport is the
' scheduled path: it loads a stored query by AutoGenRapporter ID, runs the same report, delivers
' it by e-mail, printer or portal upload, and moves the row's next Datum forward by its intervall.
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Reflection

Public Class RoomEquipmentReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' GetRapport sets this from showmess. It gates only the no-rows box and the error box in
    ''' Print_RumoUtr, while the empty-selection and nothing-selected boxes always show.
    ''' </summary>
    Private visamess As Boolean = True
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport, so GetRapport returns Nothing
    ''' until the control exists.
    ''' </summary>
    Private myselektering As Selkontroll
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean
    ''' <summary>
    ''' Only one selection source is used, checked in the order ägcoll, fastcoll, ho, so a
    ''' non-Nothing ägcoll wins even when fastcoll is also passed. Returns the run report, or
    ''' Nothing when the selection is empty, nothing matches, auto-generation is on or an error
    ''' occurs.
    ''' </summary>
    Public Function Print_RumoUtr(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal ho As cl_skapa.hyresobjekt, ByVal datum As Date, ByVal historik As Boolean) As GrapeCity.ActiveReports.SectionReport
        Dim markeradäg As cl_skapa.Fastägare
        Dim markeradfast As cl_skapa.Fastighet
        Dim sqlexp As String = ""
        Dim ds As ADODB.Recordset

        Dim rapp As New Rumoutr
        Dim datumen As New Rapporter.Rapportdatum
        Dim mydset As New DataSet
        Try
            progsettings.rapportägare = markeradäg
            progsettings.rapportfastighet = markeradfast

            ' An empty but non-Nothing collection is rejected here. A Nothing collection falls
            ' through to the next source instead.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            ' The filter starts as "(" and each ID appends "((column)=ID) OR ". Trimming the last
            ' four characters drops the final " OR " before ")" closes it, so owners 3 and 7 give
            ' (((Fastigheter.[Fastighetsägare-ID])=3) OR ((Fastigheter.[Fastighetsägare-ID])=7)).
            Dim sqltillägg As String = "("

            If Not ägcoll Is Nothing Then
                For Each markeradäg In ägcoll
                    sqltillägg = sqltillägg & "((Fastigheter.[Fastighetsägare-ID])=" & markeradäg.ID & ") OR "
                Next
                sqltillägg = sqltillägg.Substring(0, sqltillägg.Length - 4)
                sqltillägg = sqltillägg & ")"
                ' The same filter text is kept in genereraautorapport_mottagare, alongside the SQL
                ' stored further down.
                progsettings.genereraautorapport_mottagare = sqltillägg

                sqlexp = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Hyresobjekt.Hyra"
                ' The owner query also inner-joins FastighetsAdresser on the object's Adress-ID,
                ' so rental objects without a matching address row are left out here. The property
                ' query below has no address join or address columns.
                sqlexp = sqlexp & " FROM ((((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
                sqlexp = sqlexp & " WHERE (" & sqltillägg & ")"
                sqlexp = sqlexp & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            ElseIf Not fastcoll Is Nothing Then
                For Each markeradfast In fastcoll
                    sqltillägg = sqltillägg & "((Fastigheter.[Fastighets-ID])=" & markeradfast.ID & ") OR "
                Next
                sqltillägg = sqltillägg.Substring(0, sqltillägg.Length - 4)
                sqltillägg = sqltillägg & ")"
                progsettings.genereraautorapport_mottagare = sqltillägg

                sqlexp = "SELECT Fastighetsägare.Namn AS ÄGNamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.Storlek, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Hyresobjekt.Hyra"
                sqlexp = sqlexp & " FROM (((Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                sqlexp = sqlexp & " WHERE (" & sqltillägg & ")"
                sqlexp = sqlexp & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
            ElseIf Not ho Is Nothing Then
                ' A HyresobjektID of -1 selects every rental object instead of one, and is
                ' recorded as "ALLA".
                If ho.HyresobjektID <> -1 Then
                    progsettings.genereraautorapport_mottagare = "HOID=" & ho.HyresobjektID
                    sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra"
                    sqlexp = sqlexp & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    sqlexp = sqlexp & " WHERE Hyresobjekt.[HyresObjekt-ID] = " & ho.HyresobjektID
                    sqlexp = sqlexp & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
                Else
                    progsettings.genereraautorapport_mottagare = "ALLA"
                    ' With a current user, the inner join on AnvÅtkomstFastighet keeps only
                    ' properties where that user's Åtkomst is -1. Without one there is no WHERE
                    ' clause and every object is listed.
                    If Not progsettings.CurrentUser Is Nothing Then
                        sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                        sqlexp = sqlexp & " FROM ((((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                        sqlexp = sqlexp & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                        sqlexp = sqlexp & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
                    Else
                        sqlexp = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn, Hyresobjekt.[HyresobjektTyp-ID], HyresobjektTyper.TypNamn, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra"
                        sqlexp = sqlexp & " FROM (((Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sqlexp = sqlexp & " ORDER BY Fastigheter.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
                    End If
                End If
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
            ' The query and selection are recorded before anything runs. From, tom and selektion
            ' are blanked and both collections are replaced by the arguments, which may be
            ' Nothing, so values from an earlier call do not linger.
            progsettings.genereraautorapport_sql = sqlexp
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
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try


            ' In auto-generation mode the method stops after recording and returns Nothing without
            ' touching the database.
            If progsettings.genereraautorapport Then
                Return Nothing
            End If
            ds = New ADODB.Recordset
            ' This recordset only tests whether the query yields rows. The data is read again
            ' through OleDb below, so Conn's connection string must also work for an
            ' OleDbConnection.
            ds.Open(sqlexp, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not ds.EOF Then
                ds.Close()
                Dim oleconn As New OleDb.OleDbConnection(Conn.ConnectionString)
                Dim da As New OleDb.OleDbDataAdapter(sqlexp, oleconn)
                ' Fill opens and closes oleconn itself and puts the rows in the DataSet's first
                ' table, which DataMember then names.
                da.Fill(mydset)

                ' Errors while configuring the report are swallowed, and Run is still called with
                ' whatever had been set by then.
                Try

                    ' Only From is filled, with the chosen date. The report also receives the
                    ' historik flag from the checkbox.
                    datumen.From = datum.ToShortDateString.ToString


                    rapp.Conn = Conn
                    rapp.historik = historik
                    rapp.datum = datumen
                    rapp.prog = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = mydset
                    rapp.DataMember = mydset.Tables(0).TableName

                Catch ex As Exception


                End Try
                rapp.Run()


                Return rapp

            Else
                ds.Close()
                If visamess Then MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")

                Return Nothing
            End If


        Catch ex As Exception
            ' Any failure, including a query error, ends as Nothing. ex.Message is appended
            ' directly after the sentence.
            If visamess Then MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        End Try

    End Function

    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The control is built and populated only on the first call. Later calls reuse it and ignore
    ''' the new selektion, though Conn is still replaced. progsettings must be set before the first
    ''' call because it is handed to the control.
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

    Public ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar rum och utrustning i repektive hyresobjekt för valt kriteria."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Rum och utrustning"
        End Get
    End Property

    Property nyckel As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property

    Property Avtcol As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(value As cl_skapa.AvtalCollection)
            myavtcol = value
        End Set
    End Property

    ''' <summary>
    ''' RadioButton1, 2 and 3 pick owners, properties or the rental object in ComboBox3. The date
    ''' comes from DateTimePicker1 and historik from CheckBox1. With no control, no checked button
    ''' or any exception, the result is Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Try
            ' showmess stays in visamess and so also applies to later Print_RumoUtr calls.
            visamess = showmess
            Me.Conn = conn
            If Not myselektering Is Nothing Then
                If myselektering.RadioButton1.Checked Then
                    GetRapport = Print_RumoUtr(myselektering.ägcoll, Nothing, Nothing, myselektering.DateTimePicker1.Value, myselektering.CheckBox1.Checked)
                ElseIf myselektering.RadioButton2.Checked Then
                    GetRapport = Print_RumoUtr(Nothing, myselektering.fastcoll, Nothing, myselektering.DateTimePicker1.Value, myselektering.CheckBox1.Checked)
                ElseIf myselektering.RadioButton3.Checked Then
                    ' If ComboBox3 has no selection, ho is Nothing and Print_RumoUtr shows its
                    ' nothing-to-print box and returns Nothing.
                    GetRapport = Print_RumoUtr(Nothing, Nothing, CType(myselektering.ComboBox3.SelectedItem, cl_skapa.hyresobjekt), myselektering.DateTimePicker1.Value, myselektering.CheckBox1.Checked)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Property version As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property


    Property stegversion As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(value As Integer)
            mysteg = value
        End Set
    End Property


    Property tf As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return True
        End Get
        Set(value As Boolean)
            mytf = value
        End Set
    End Property

    ''' <summary>
    ''' Print_RumoUtr writes its genereraautorapport_* values into this object, so any other holder
    ''' of the same object sees them.
    ''' </summary>
    Property progsettings As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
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

    Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' The sqlexp argument carries the AutoGenRapporter Auto-ID, not SQL. Results are "-1:"
    ''' when the report ran, "1:" when it had no rows, and "0:" plus a message on an error or a
    ''' failed send or upload. When the ID has no row, Nothing is returned.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' CLng runs before any Try, so a non-numeric argument raises an exception to the caller
        ' rather than returning a "0:" result.
        Dim autoid As Long = CLng(sqlexp)

        Dim datumen As New Rapporter.Rapportdatum
        Dim rapp As New Rumoutr
        Dim textmess As String = vbCrLf
        Dim mydatasetsql As String = ""
        Dim rs2, rs As ADODB.Recordset
        Dim myds As New DataSet
        ' resultat starts as "-1:" and changes only to "1:" when the stored query returns no rows.
        Dim resultat As String = "-1:"
        Dim pdfExport As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        datumen.From = Now.ToShortDateString
        datumen.Tom = Now.ToShortDateString

        mydatasetsql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & autoid & ";"
        rs = New ADODB.Recordset
        rs.Open(mydatasetsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            Try
                mydatasetsql = rs.Fields("rappsql").Value
                ' dagar is added to today, so dagar = -7 gives a From date seven days back. Tom
                ' stays today.
                datumen.From = Now.AddDays(CDbl(rs.Fields("dagar").Value)).ToShortDateString

                rs2 = New ADODB.Recordset
                ' As in Print_RumoUtr, rs2 only tests for rows, and OleDb then reads the data into
                ' myds.
                rs2.Open(mydatasetsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rs2.EOF Then
                    Dim oleconn As New OleDb.OleDbConnection(conn.ConnectionString)
                    Dim da As New OleDb.OleDbDataAdapter(mydatasetsql, oleconn)
                    da.Fill(myds)

                    rapp.Conn = conn
                    rapp.datum = datumen
                    rapp.prog = progsettings
                    rapp.progversion = myver


                    rapp.DataSource = myds
                    rapp.DataMember = myds.Tables(0).TableName
                    rapp.Run()
                Else
                    ' With no rows, rapp becomes Nothing, so no delivery branch below runs, but
                    ' the schedule is still advanced.
                    rapp = Nothing
                    resultat = "1:"
                End If
                rs2.Close()
                rs2 = Nothing


                ' media selects delivery: epost e-mails the PDF to mottagare, skriv prints to the
                ' printer named in mottagare, and porta uploads only when harförvaltarportal is
                ' set. Any other value delivers nothing.
                If rs.Fields("media").Value = "epost" And Not rapp Is Nothing Then

                    Dim s As String = Assembly.GetExecutingAssembly.Location
                    ' A DirectoryInfo over the assembly's file path makes Parent its folder, which
                    ' is where the PDF is written.
                    Dim fisub As New DirectoryInfo(s)

                    s = fisub.Parent.FullName

                    ' Any earlier file with the same name is deleted first, so the export writes a
                    ' fresh one.
                    If File.Exists(s & "\" & rs.Fields("Rapport").Value & ".pdf") Then
                        File.Delete(s & "\" & rs.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExport.Export(rapp.Document, s & "\" & rs.Fields("Rapport").Value & ".pdf")

                    Dim mittacc As String = ""
                    Dim svar1 As New cl_skapa.Class1
                    svar1.Conn = conn
                    svar1.progsetting = progsettings
                    mittacc = svar1.SendEmailDirect(s & "\" & rs.Fields("Rapport").Value & ".pdf", rs.Fields("Rapport").Value, rs.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs.Fields("Rapport").Value, False, -1)
                    ' A send result containing "FEL!" returns at once, before Datum is advanced.
                    ' Finally still closes both recordsets.
                    If mittacc.IndexOf("FEL!") > -1 Then
                        Return "0:" & mittacc
                    End If


                ElseIf rs.Fields("media").Value = "skriv" And Not rapp Is Nothing Then
                    rapp.Document.Printer.PrinterName = rs.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)
                ElseIf rs.Fields("media").Value = "porta" And Not rapp Is Nothing And progsettings.harförvaltarportal Then

                    Dim s As String = Assembly.GetExecutingAssembly.Location
                    Dim fisub As New DirectoryInfo(s)
                    Dim filenamn As String = ""
                    Dim svar1 As New cl_skapa.Class1

                    s = fisub.Parent.FullName

                    ' When ersätt is 0, the short date and the unpadded hour, minute and second
                    ' are appended, so 9:05:07 gives the suffix 957 and each run gets its own
                    ' file. Otherwise the plain name is reused.
                    If rs.Fields("ersätt").Value = 0 Then
                        filenamn = svar1.Replaceåäö(rs.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        filenamn = svar1.Replaceåäö(rs.Fields("Rapport").Value)
                    End If

                    If File.Exists(s & "\" & filenamn & ".pdf") Then
                        File.Delete(s & "\" & filenamn & ".pdf")
                    End If
                    pdfExport.Export(rapp.Document, s & "\" & filenamn & ".pdf")

                    Dim mittacc As String = ""
                    svar1.Conn = conn
                    svar1.progsetting = progsettings
                    mittacc = svar1.send_förvaltarportal_dokument(s & "\" & filenamn & ".pdf", rs.Fields("visningsnamn").Value, rs.Fields("mottagare").Value, rs.Fields("mapp").Value, rs.Fields("ersätt").Value)
                    ' Only a result containing "Uppladdningen lyckades" counts as success.
                    ' Anything else returns "0:" with that text and leaves Datum unchanged.
                    If mittacc.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & mittacc
                    End If
                End If

                ' The next run date is moved past today. The comparisons are on short date
                ' strings, which sort like dates only in a year-first form such as yyyy-MM-dd.
                ' With Dagligen and a Datum two days back, three one-day steps land on tomorrow.
                If rs.Fields("intervall").Value = "Dagligen" Then
                    Do While CDate(rs.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs.Fields("Datum").Value = CDate(rs.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs.Update()


                ElseIf CStr(rs.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim antal As Integer = CStr(rs.Fields("intervall").Value).Substring(4, CStr(rs.Fields("intervall").Value).Length - 4)
                    Do While CDate(rs.Fields("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs.Fields("Datum").Value = CDate(rs.Fields("Datum").Value).AddDays(antal).ToShortDateString
                    Loop
                    rs.Update()


                ElseIf CStr(rs.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number is a DayOfWeek value, 0 for Sunday to 6 for Saturday. Exactly
                    ' one of the next seven days matches it. "Vecka=1" from a Wednesday gives
                    ' the Monday five days later. It counts from the stored Datum, or from
                    ' today if Datum is past.
                    Dim ukedag As Integer = CStr(rs.Fields("intervall").Value).Substring(6, CStr(rs.Fields("intervall").Value).Length - 6)
                    Dim dag_ As Date = rs.Fields("Datum").Value
                    If dag_ < Now.Date Then dag_ = Now.Date
                    For j As Integer = 1 To 7
                        If dag_.AddDays(j).DayOfWeek = ukedag Then
                            rs.Fields("Datum").Value = dag_.AddDays(j).ToShortDateString
                        End If
                    Next
                    rs.Update()


                ElseIf CStr(rs.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    ' -1 means the first and 0 the last day of the following month; any other
                    ' value is that day of the following month. A day past the month's end,
                    ' such as 31 in a 30-day month, gives the month's last day.
                    Dim månadag As Integer = CStr(rs.Fields("intervall").Value).Substring(4, CStr(rs.Fields("intervall").Value).Length - 4)
                    ' Unlike the other intervals, this adds one month to the stored Datum with no
                    ' loop against today, so a Datum several months old moves forward only one
                    ' month per run.
                    Dim dag_ As Date = rs.Fields("Datum").Value
                    If månadag = -1 Then
                        dag_ = dag_.AddMonths(1)
                        ' The date is rebuilt from the first eight characters of the short date,
                        ' which hold the year, month and a dash only in the yyyy-MM-dd form.
                        dag_ = CDate(dag_.ToShortDateString.Substring(0, 8) & "01")
                        rs.Fields("Datum").Value = dag_.ToShortDateString
                    ElseIf månadag = 0 Then
                        dag_ = dag_.AddMonths(1)
                        dag_ = CDate(dag_.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(dag_.Year, dag_.Month).ToString)
                        rs.Fields("Datum").Value = dag_.ToShortDateString
                    Else
                        dag_ = dag_.AddMonths(1)
                        dag_ = CDate(dag_.ToShortDateString.Substring(0, 8) & Math.Min(månadag, Date.DaysInMonth(dag_.Year, dag_.Month)).ToString)
                        rs.Fields("Datum").Value = dag_.ToShortDateString
                    End If
                    rs.Update()

                End If

                ' An intervall matching none of these forms leaves Datum as it was.
                Return resultat


            Catch ex As Exception
                ' Any failure in the query, export, delivery or date update returns "0:" with the
                ' exception text.
                Return "0:" & ex.Message.ToString
            Finally
                cl_skapa.StängRecordset(rs2)
                cl_skapa.StängRecordset(rs)
            End Try
        Else
            rs.Close()
            rs = Nothing

        End If

    End Function

End Class
