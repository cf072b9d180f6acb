' Builds the "Trapplista" section report, which lists properties, addresses, rental objects,
' categories and agreements active on a chosen date, and exposes it through the IRapportData
' interface. In interactive use, GetRapportSelektering creates the selection control once, and
' GetRapport then passes that control's choices to Print_Trapplista, which builds the SQL, loads
' it into a DataSet and runs a rep_trappa report. Print_Trapplista also copies its query into the
' progsettings genereraautorapport fields, so a scheduled report can be defined from the same
' selection. PrintRapport is the scheduled path: it reloads a saved query by Auto-ID, shifts its
' date, delivers the result and moves the schedule's next date forward. Conn, progsettings,
' version and Avtcol must be set before either path runs.
Imports GrapeCity.ActiveReports
Imports System.Data.OleDb
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports Rapporter
Public Class TrapplistaReport
    Implements Rapporter.RapportData.IRapportData
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created lazily by GetRapportSelektering and then reused. GetRapport returns Nothing while
    ''' this is still unset.
    ''' </summary>
    Private myselektering As SelKontroll
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean

    ''' <summary>
    ''' Returns a run report, or Nothing for an empty property selection, when genereraautorapport
    ''' is set, when no rows match, or after any error. Each of these cases except
    ''' genereraautorapport shows a message box first.
    ''' </summary>
    Public Function Print_Trapplista(ByVal fastcoll As cl_skapa.FastCollection, ByVal sorterapå As String, ByVal fallande As Boolean, ByVal katcoll As Collection, ByVal datum As String, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim selektion As String = ""
        ' Ascending order needs no keyword, so the default only ends the statement. The DESC
        ' suffix applies only to the last ORDER BY key.
        Dim orderby As String = ";"
        Dim rappobjekt As New rep_trappa
        Dim br As String = Chr(13) + Chr(10)
        Dim rapporttext As String = ""
        Dim ds As New DataSet
        Dim rappdatum As Date
        ' The date text is converted implicitly. Text that cannot be parsed falls back to the
        ' current date and time instead of failing the report.
        Try
            rappdatum = datum
        Catch ex As Exception
            rappdatum = Now
        End Try
        Try
            If fallande = True Then
                orderby = " DESC;"
            End If
            Dim ÄGColl As New cl_skapa.ÄGCollection
            ' An empty collection is refused here. A Nothing collection passes this check and is
            ' handled by the else branch further down.
            If Not fastcoll Is Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If


            ' For IDs 3 and 7, the loop produces "(((Fastigheter.[Fastighets-ID])=3) OR
            ' ((Fastigheter.[Fastighets-ID])=7) OR ", and the trim below turns it into
            ' "(((Fastigheter.[Fastighets-ID])=3) OR ((Fastigheter.[Fastighets-ID])=7))".
            Dim fastselekt As String = "("
            ' Starts with " AND (" so that it can be appended directly after fastselekt. It
            ' becomes empty when no categories are given, which drops the category filter.
            Dim katselekt As String = " AND ("
            If Not fastcoll Is Nothing Then
                rapporttext = "fast="
                For Each post As Object In fastcoll
                    rapporttext = rapporttext & post.ID & ","
                    fastselekt = fastselekt & "((Fastigheter.[Fastighets-ID])=" & post.ID & ") OR "
                Next
                ' Removes the trailing " OR " (4 characters). This is safe only because the Count
                ' = 0 check above guarantees at least one property.
                fastselekt = fastselekt.Substring(0, fastselekt.Length - 4)
                fastselekt = fastselekt & ")"

                If Not katcoll Is Nothing Then
                    If katcoll.Count > 0 Then
                        For Each post As String In katcoll
                            ' Single quotes are doubled so that a category name containing an
                            ' apostrophe stays inside its SQL string literal.
                            katselekt = katselekt & "((Kategorier.[KategoriNamn])=" & "'" & Replace(post, "'", "''") & "') OR "
                        Next
                        katselekt = katselekt.Substring(0, katselekt.Length - 4)
                        katselekt = katselekt & ")"
                    Else
                        katselekt = ""
                    End If
                Else
                    katselekt = ""
                End If
                If rapporttext.IndexOf(",") > -1 Then
                    rapporttext = rapporttext.Substring(0, rapporttext.Length - 1)
                End If
                If selektion <> "" Then selektion = "(" & selektion & ")"
                sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, Hyresobjekt.Lghnr, Kategorier.KategoriNamn, Hyresobjekt.Våning, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"

                sql = sql & " FROM ((Fastigheter INNER JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID]) INNER JOIN (Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) ON (FastighetsAdresser.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) AND (FastighetsAdresser.[Adress-ID] = Hyresobjekt.[Adress-ID])) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                ' An agreement is included when it started on or before the report date and either
                ' ends on or after it or has the literal Tomdatum value compared here. The date is
                ' embedded as current-culture short date text. PrintRapport later searches the
                ' saved SQL for exactly this text.
                sql = sql & " WHERE (" & fastselekt & katselekt & " AND ((Avtal.Fromdatum)<='" & rappdatum.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & rappdatum.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                ' "Våning" sorts the last key by floor. Any other value sorts it by Lghnr.
                If sorterapå = "Våning" Then
                    sql = sql & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, FastighetsAdresser.Gata, " & "Hyresobjekt.Våning" & orderby
                Else
                    sql = sql & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, FastighetsAdresser.Gata, " & "Hyresobjekt.Lghnr" & orderby
                End If
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
            ' Stores the query and its date text so that a scheduled report can be created from
            ' this selection. The property filter itself goes into the mottagare field.
            progsettings.genereraautorapport_sql = sql
            progsettings.genereraautorapport_dat = rappdatum.ToShortDateString
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            progsettings.genereraautorapport_mottagare = fastselekt
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try
            ' In this mode the caller only needs the captured query, so no database read or report
            ' run takes place.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If
            rs = New Recordset
            ' This recordset only tests whether any row exists. The report data is loaded
            ' separately through OleDb, using the same SQL and connection string.
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Dim da As New OleDb.OleDbConnection(Conn.ConnectionString)
                Dim dat As New OleDb.OleDbDataAdapter(sql, da)
                dat.Fill(ds)
                ' A failure while configuring the report is shown, but Run is still called below.
                Try
                    rappobjekt.conn = Conn
                    rappobjekt.avtcoll = avtcol
                    rappobjekt.progsetting = progsettings
                    rappobjekt.progversion = myver
                    rappobjekt.DataSource = ds
                    rappobjekt.DataMember = ds.Tables(0).TableName

                Catch ex As Exception
                    MsgBox("Ett fel uppstod när rapporten skulle skrivas." & br & br & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
                ' Run generates the document pages before the report is returned to the caller.
                rappobjekt.Run()
                Return rappobjekt
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        Finally
            ' Closes the recordset only if it was actually opened, because an early return or an
            ' exception can leave it Nothing or closed.
            If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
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
    ''' Later calls return the same control without calling Populate again, so a different selektion
    ''' passed on a later call has no effect.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New SelKontroll
            ' The settings are assigned before Populate so that the control has them while it
            ' fills itself.
            myselektering.myprog = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Visar boende på en viss adress."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Trapplista"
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

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the current choices from the selection control. Any exception is swallowed and
    ''' returned as Nothing.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Try
            Me.Conn = conn
            If Not myselektering Is Nothing Then
                ' The date picker's text is passed as a string and parsed inside Print_Trapplista.
                Return Print_Trapplista(myselektering.fastcoll, myselektering.sorterapå, myselektering.fallande, myselektering.kategoricoll, myselektering.DateTimeInput1.Text, Me.Avtcol)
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
    ''' The getter always reports 1, whatever value was set.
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
    ''' The getter always reports False, whatever value was set.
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
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports False, whatever value was set.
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
    ''' Always reads as Nothing, and assigned values are discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property
    ''' <summary>
    ''' Returns a status string: "-1:" when a report was produced and handled, "1:" when the query
    ''' returned no rows, and "0:" plus a message for an error or a failed delivery. It returns
    ''' Nothing when no AutoGenRapporter row has this ID.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' sqlexp carries the Auto-ID. A non-numeric value throws here, outside the Try, so the
        ' exception reaches the caller.
        Dim i As Long = CLng(sqlexp)
        Dim rapdat As New Rapportdatum
        Dim rapp As New rep_trappa
        Dim br As String = Chr(13) + Chr(10)
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim autorapp As ADODB.Recordset
        Dim ds As New DataSet
        Dim ret As String = "-1:"
        Dim section As New PdfExport()
        rapdat.From = Now.ToShortDateString
        rapdat.Tom = Now.ToShortDateString
        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & i & ";"
        autorapp = New ADODB.Recordset
        autorapp.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If autorapp.EOF = False Then
            Try
                sql = autorapp.Fields("rappsql").Value
                Dim dats As String
                ' The saved SQL contains the stored rappdatum text. If today plus "dagar" gives a
                ' different date (for example, dagar = -1 gives yesterday), every occurrence is
                ' replaced. The loop ends after the first Replace, which removes all matches.
                If Now.AddDays(autorapp.Fields("dagar").Value).ToShortDateString <> CStr(autorapp.Fields("rappdatum").Value) Then
                    Do Until sql.IndexOf(CStr(autorapp.Fields("rappdatum").Value)) = -1
                        Dim orgdat As String = autorapp.Fields("rappdatum").Value
                        dats = Now.AddDays(autorapp.Fields("dagar").Value).ToShortDateString
                        sql = sql.Replace(orgdat, dats)
                    Loop
                End If
                rs = New ADODB.Recordset
                rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    Dim cndb As New OleDb.OleDbConnection(conn.ConnectionString)
                    Dim dataadapter As New OleDb.OleDbDataAdapter(sql, cndb)
                    dataadapter.Fill(ds)
                    rapp.conn = conn
                    rapp.avtcoll = Avtcol
                    rapp.progsetting = progsettings
                    rapp.progversion = myver
                    rapp.DataSource = ds
                    rapp.DataMember = ds.Tables(0).TableName
                    rapp.Run()
                Else
                    ' Without rows, no delivery branch runs. The schedule date is still advanced
                    ' below.
                    rapp = Nothing
                    ret = "1:"
                End If
                rs.Close()
                rs = Nothing
                ' The PDF is written next to the executing assembly and named after the Rapport
                ' field. Any existing file is deleted first. A send result containing "FEL!"
                ' returns before the schedule is advanced, so Datum stays unchanged.
                If autorapp.Fields("media").Value = "epost" And Not rapp Is Nothing Then
                    Dim [assembly] As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
                    Dim path As String = [assembly].Location
                    ' Building a DirectoryInfo on the assembly file's path makes Parent the folder
                    ' that holds the assembly.
                    Dim divide As IO.DirectoryInfo = New IO.DirectoryInfo(path)
                    path = divide.Parent.FullName
                    If IO.File.Exists(path & "\" & autorapp.Fields("Rapport").Value & ".pdf") Then
                        IO.File.Delete(path & "\" & autorapp.Fields("Rapport").Value & ".pdf")
                    End If
                    section.Export(rapp.Document, path & "\" & autorapp.Fields("Rapport").Value & ".pdf")
                    Dim retstr As String = ""
                    Dim mail As New cl_skapa.Class1
                    mail.Conn = conn
                    mail.progsetting = progsettings
                    retstr = mail.SendEmailDirect(path & "\" & autorapp.Fields("Rapport").Value & ".pdf", autorapp.Fields("Rapport").Value, autorapp.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & autorapp.Fields("Rapport").Value, False, -1)
                    If retstr.IndexOf("FEL!") > -1 Then
                        Return "0:" & retstr
                    End If
                Else
                    ' Prints to the printer named in mottagare, with both print options turned
                    ' off.
                    If autorapp.Fields("media").Value = "skriv" And Not rapp Is Nothing Then
                        rapp.Document.Printer.PrinterName = autorapp.Fields("mottagare").Value
                        GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)
                    Else
                        ' Portal upload runs only when the settings report a förvaltarportal.
                        If autorapp.Fields("media").Value = "porta" And Not rapp Is Nothing And progsettings.harförvaltarportal = True Then
                            Dim [assembly] As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
                            Dim path As String = [assembly].Location
                            Dim divide As IO.DirectoryInfo = New IO.DirectoryInfo(path)
                            Dim filen As String = ""
                            Dim mail As New cl_skapa.Class1
                            path = divide.Parent.FullName
                            ' When ersätt is 0, a date and time suffix keeps each upload distinct.
                            ' The time parts are not zero-padded, so 9:05:07 becomes "957".
                            ' Otherwise a fixed name lets the upload replace the earlier file.
                            If autorapp.Fields("ersätt").Value = 0 Then
                                filen = mail.Replaceåäö(autorapp.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                            Else
                                filen = mail.Replaceåäö(autorapp.Fields("Rapport").Value)
                            End If
                            If IO.File.Exists(path & "\" & filen & ".pdf") Then
                                IO.File.Delete(path & "\" & filen & ".pdf")
                            End If
                            section.Export(rapp.Document, path & "\" & filen & ".pdf")
                            Dim retstr As String = ""

                            mail.Conn = conn
                            mail.progsetting = progsettings
                            retstr = mail.send_förvaltarportal_dokument(path & "\" & filen & ".pdf", autorapp.Fields("visningsnamn").Value, autorapp.Fields("mottagare").Value, autorapp.Fields("mapp").Value, autorapp.Fields("ersätt").Value)
                            ' Success is recognised only by this text in the response. Any other
                            ' response returns "0:" before Datum is advanced.
                            If retstr.IndexOf("Uppladdningen lyckades") = -1 Then
                                Return "0:" & retstr
                            End If

                        End If

                    End If

                End If
                ' Datum is compared as short date text. This orders correctly only for a
                ' year-first format such as yyyy-MM-dd. "Dagligen" steps one day at a time until
                ' Datum is after today.
                If autorapp.Fields("intervall").Value = "Dagligen" Then
                    Do Until CDate(autorapp.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        autorapp.Fields("Datum").Value = CDate(autorapp.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    autorapp.Update()


                Else
                    ' "Var=N" steps N days at a time. For example, "Var=7" moves weekly until the
                    ' date passes today. An intervall shorter than four characters throws and ends
                    ' as "0:".
                    If CStr(autorapp.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                        Dim dat1 As Integer = CStr(autorapp.Fields("intervall").Value).Substring(4, CStr(autorapp.Fields("intervall").Value).Length - 4)
                        Do Until CDate(autorapp.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                            autorapp.Fields("Datum").Value = CDate(autorapp.Fields("Datum").Value).AddDays(dat1).ToShortDateString
                        Loop
                        autorapp.Update()
                    Else
                        ' N is compared with DayOfWeek (Sunday = 0 to Saturday = 6), starting from
                        ' the later of Datum and today. With "Vecka=1" starting on a Wednesday, a
                        ' = 5 gives the following Monday. For N outside 0 to 6, no day matches and
                        ' Datum keeps its value.
                        If CStr(autorapp.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                            Dim vecka As Integer = CStr(autorapp.Fields("intervall").Value).Substring(6, CStr(autorapp.Fields("intervall").Value).Length - 6)
                            Dim datum As Date
                            datum = autorapp.Fields("Datum").Value
                            If datum < Now.Date Then datum = Now.Date
                            For a As Integer = 1 To 7
                                If datum.AddDays(a).DayOfWeek = vecka Then
                                    autorapp.Fields("Datum").Value = datum.AddDays(a).ToShortDateString
                                End If
                            Next
                            autorapp.Update()
                        Else
                            If CStr(autorapp.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                                Dim dag As Integer = CStr(autorapp.Fields("intervall").Value).Substring(4, CStr(autorapp.Fields("intervall").Value).Length - 4)
                                Dim datum As Date
                                datum = autorapp.Fields("Datum").Value
                                ' Substring(0, 8) assumes the short date starts with "yyyy-MM-",
                                ' so appending "01" gives the first day of the month after Datum.
                                If dag = -1 Then
                                    datum = datum.AddMonths(1)
                                    datum = datum.ToShortDateString.Substring(0, 8) & "01"
                                    autorapp.Fields("Datum").Value = datum.ToShortDateString
                                Else
                                    ' "Dag=0" gives the last day of the next month. A January
                                    ' Datum becomes February 28 or 29, depending on DaysInMonth.
                                    If dag = 0 Then
                                        datum = datum.AddMonths(1)
                                        datum = datum.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(datum.Year, datum.Month).ToString
                                        autorapp.Fields("Datum").Value = datum.ToShortDateString
                                    Else
                                        ' Any other value is that day of the next month, for
                                        ' example "Dag=15" gives the 15th. A day past the month's
                                        ' end is taken as the month's last day.
                                        datum = datum.AddMonths(1)
                                        datum = datum.ToShortDateString.Substring(0, 8) & Math.Min(dag, DateTime.DaysInMonth(datum.Year, datum.Month)).ToString
                                        autorapp.Fields("Datum").Value = datum.ToShortDateString
                                    End If

                                End If
                                autorapp.Update()
                            End If
                        End If
                    End If
                End If
                Return ret
            Catch ex As Exception
                ' Any failure inside the Try, including a malformed intervall or a missing field,
                ' is reported as "0:" followed by the exception message.
                Return "0:" & ex.Message.ToString
            Finally
                If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
                ' Cancels pending field edits, for example from an exception during the interval
                ' update, before the row is closed.
                If autorapp.EditMode <> ADODB.EditModeEnum.adEditNone Then autorapp.CancelUpdate()
                autorapp.Close()
            End Try
        Else
            ' When no row matches, execution falls through without a Return, so the function
            ' yields Nothing.
            autorapp.Close()
            autorapp = Nothing
        End If
    End Function

End Class
