' Builds the planned-cost section report, either interactively from a selection control or as a
' stored job run by PrintRapport. For interactive use, GetRapportSelektering must be called first
' to create the SelKontroll. GetRapport then reads which radio button is checked and passes either
' the owners or the properties, with the chosen period, to Print_PAkost. Print_PAkost turns that
' selection into a property query and records it on progsettings. Unless
' progsettings.genereraautorapport is set, it then feeds the report one yearfast entry per
' property and calendar year. PrintRapport loads a job row from AutoGenRapporter, runs that row's
' stored SQL the same way, delivers the result by e-mail, printer or portal, advances the job's
' next date and returns a status string starting with -1:, 1: or 0:.
Imports cl_skapa
Imports ADODB
Imports Rapporter
Imports System.Windows.Forms 
Imports DevComponents.DotNetBar2

Public Class PlannedCostReport
    Implements RapportData.IRapportData

    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Controls whether failures and empty results are shown in message boxes; GetRapport
    ''' overwrites it with its showmess argument on every call.
    ''' </summary>
    Dim visamess As Boolean = True
    ''' <summary>
    ''' Created once by GetRapportSelektering and read by GetRapport; while it is Nothing,
    ''' GetRapport returns Nothing.
    ''' </summary>
    Dim myselektering As SelKontroll
    Dim nl As String = vbCrLf
    Dim connobj As ADODB.Connection
    Private myavtcol As AvtalCollection
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean


    ''' <summary>
    ''' Exactly one of ägcoll and fastcoll is expected to be non-Nothing; if both are given, the
    ''' owner collection wins in each branch below. Returns the run report, or Nothing on an empty
    ''' selection, no rows, an error, or when only the auto-report settings are being recorded.
    ''' </summary>
    Function Print_PAkost(ByVal ägcoll As ÄGCollection, ByVal fastcoll As FastCollection, ByVal repdat As Rapporter.Rapportdatum) As GrapeCity.ActiveReports.SectionReport
        Dim rpt As New rpt_pakostnad

        Dim sqlstring As String = ""
        Dim rs As ADODB.Recordset
        Dim ds As New DataSet
        Try

            ' A collection that exists but is empty stops here with a warning, so the WHERE clause
            ' below is never built from zero IDs.
            If ägcoll IsNot Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf &
                           "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll IsNot Nothing Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf &
                           "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If
            ' The clause is an OR chain of ID equalities. For owner IDs 4 and 7 it becomes
            ' "(((Fastigheter.[Fastighetsägare-ID])=4) OR
            ' ((Fastigheter.[Fastighetsägare-ID])=7))".
            Dim wherepart As String = "("
            If ägcoll IsNot Nothing Then
                For Each fastäg As Fastägare In ägcoll
                    wherepart = wherepart & "((Fastigheter.[Fastighetsägare-ID])=" & fastäg.ID & ") OR "
                Next
                ' Cuts the trailing " OR " (four characters) left by the last loop pass before the
                ' closing parenthesis is added.
                wherepart = wherepart.Substring(0, wherepart.Length - 4)
                wherepart = wherepart & ")"

                sqlstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn"

                sqlstring = sqlstring & " FROM Fastigheter"
                sqlstring = sqlstring & " WHERE (" & wherepart & ")"
                sqlstring = sqlstring & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"

            ElseIf fastcoll IsNot Nothing Then
                For Each fast As Fastighet In fastcoll
                    wherepart = wherepart & "((Fastigheter.[Fastighets-ID])=" & fast.ID & ") OR "
                Next
                wherepart = wherepart.Substring(0, wherepart.Length - 4)
                wherepart = wherepart & ")"

                sqlstring = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn"

                sqlstring = sqlstring & " FROM Fastigheter"
                sqlstring = sqlstring & " WHERE (" & wherepart & ")"
                sqlstring = sqlstring & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
            End If
            ' The query, period and selection are copied onto progsettings before the
            ' genereraautorapport check, so they are set even when no report is built.
            progsettings.genereraautorapport_sql = sqlstring
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = wherepart
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            ' Both collections are first replaced with new empty instances and then overwritten by
            ' the arguments, so the one not used for this call ends up as Nothing.
            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try

            ' When progsettings.genereraautorapport is True, the call ends here without opening a
            ' recordset or building a report.
            If progsettings.genereraautorapport = True Then Return Nothing

            rs = New ADODB.Recordset
            ' The cursor must allow MoveFirst, because the year loop below rewinds the same
            ' recordset once per year.
            rs.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                Dim fastcoll_ As New yearfastcoll
                Dim yearfas As yearfast
                Dim year_ As Integer
                Dim dval As DateTime = repdat.From
                year_ = dval.Year()
                ' The outer loop runs once per calendar year from the year of From to the year of
                ' Tom, and the inner loop adds one entry per property row. A period spanning two
                ' years with three properties gives six entries, grouped by year.
                While year_ <= CDate(repdat.Tom).Year
                    While rs.EOF = False
                        yearfas = New yearfast()
                        yearfas.year = year_
                        yearfas.fastighet = rs.Fields("Fastighets-ID").Value
                        fastcoll_.Add(yearfas)
                        rs.MoveNext()
                    End While
                    rs.MoveFirst()
                    ' Building the first of January of the current year and adding one year
                    ' amounts to year_ + 1.
                    dval = CDate(year_ & "-01-01")
                    dval = dval.AddYears(1)
                    year_ = dval.Year

                End While
                ' A failure while wiring up the report only shows a message; execution still goes
                ' on to rpt.Run below.
                Try
                    rpt.Conn = Conn
                    rpt.prog = progsettings
                    rpt.datum = repdat
                    rpt.progversion = myver

                    rpt.DataSource = fastcoll_


                Catch ex As Exception
                    If visamess = True Then MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try

                rpt.Run()

                Return rpt

            Else
                If visamess = True Then MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

        Catch ex As Exception
            If visamess = True Then MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        Finally
            ' rs is still Nothing if the failure came before the recordset was created, which the
            ' check guards against; an open recordset is always closed here, whichever path
            ' returned.
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End Try

    End Function

    Public Property Conn As ADODB.Connection Implements RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' The control is created and populated only on the first call. Later calls reuse it as it is
    ''' and ignore a different selektion value.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As System.Windows.Forms.Control Implements RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then

            myselektering = New SelKontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)

        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Viser en summering per åtgärdskod över de planerade åtgärder som finns för angiven period.."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements RapportData.IRapportData.Rapportnamn
        Get
            Return "Kostnader för planerade åtgärder"
        End Get
    End Property

    Public Property nyckel() As String Implements RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    Public Function GetRapport(conn As ADODB.Connection, Optional showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements RapportData.IRapportData.GetRapport
        Try
            visamess = showmess
            Me.Conn = conn
            If myselektering IsNot Nothing Then
                ' RadioButton2 selects the report by owner and RadioButton3 by property; with
                ' neither checked, no report is produced.
                If myselektering.RadioButton2.Checked = True Then
                    Return Print_PAkost(myselektering.ägcoll, Nothing, myselektering.period)
                ElseIf myselektering.RadioButton3.Checked = True Then
                    Return Print_PAkost(Nothing, myselektering.fastcoll, myselektering.period)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("getrapport" & ex.Message)
            Return Nothing
        End Try

    End Function

    Public Property version() As String Implements RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 1 whatever value was last set.
    ''' </summary>
    Public Property stegversion() As Integer Implements RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns True, independent of the stored value.
    ''' </summary>
    Public Property tf() As Boolean Implements RapportData.IRapportData.tf
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property

    Public Property progsettings() As cl_skapa.progsettings Implements RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns False, independent of the stored value.
    ''' </summary>
    Public Property brf() As Boolean Implements RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' Any read or write of this property throws NotImplementedException.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements RapportData.IRapportData.rapportinfo
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As cl_skapa.reportdata)
            Throw New NotImplementedException
        End Set
    End Property

#Region " Tidschemalagd utskrift"

    ''' <summary>
    ''' sqlexp carries the numeric job ID, not SQL. The return value is "-1:" after a delivered
    ''' report, "1:" when the stored query found no rows, and "0:" followed by a message on failure.
    ''' </summary>
    Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements RapportData.IRapportData.PrintRapport
        ' This implicit conversion sits outside any Try, so a non-numeric sqlexp throws to the
        ' caller instead of producing a "0:" status.
        Dim id As Long = sqlexp
        Dim repdat As New Rapportdatum
        Dim rpt As New rpt_pakostnad
        Dim nl As String = vbCrLf
        Dim sql As String = ""
        Dim rest As Recordset
        Dim ds As New DataSet
        Dim stus As String = "-1:"
        Dim export As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        ' Today is only a default; the period is replaced further down from the job's månader
        ' setting.
        repdat.From = Now.ToShortDateString
        repdat.Tom = Now.ToShortDateString

        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & id & ";"

        Dim rs As New Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            Try
                sql = CStr(rs.Fields("rappsql").Value)

                Dim fromzsql As String = ""
                Dim tomzsql As String = ""
                ' -900 uses the period stored on the job row. -800 runs from the first to the last
                ' day of the current month, and -700 covers the whole current year. Any other
                ' value leaves both strings empty.
                If rs.Fields("månader").Value = -900 Then
                    fromzsql = rs.Fields("rappfrom").Value
                    tomzsql = rs.Fields("rapptom").Value
                ElseIf rs.Fields("månader").Value = -800 Then  'innevarande månad
                    ' Appending "01" to the first eight characters gives the first of the month
                    ' only when the short date pattern is yyyy-MM-dd.
                    fromzsql = Now.ToShortDateString.Substring(0, 8) + "01"
                    Dim zdat1 As Date = fromzsql
                    ' Going to the first of the next month and stepping back one day gives the
                    ' last day of the current month, for example the 30th in a 30-day month.
                    zdat1 = zdat1.AddMonths(1)
                    tomzsql = zdat1.AddDays(-1)
                ElseIf rs.Fields("månader").Value = -700 Then
                    fromzsql = Now.ToShortDateString.Substring(0, 5) + "01-01"
                    Dim zdat1 As Date = fromzsql
                    zdat1 = zdat1.AddYears(1)
                    tomzsql = zdat1.AddDays(-1)
                End If
                repdat.From = fromzsql
                repdat.Tom = tomzsql

                rest = New Recordset
                rest.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If rest.EOF = False Then

                    ' Uses the same per-year expansion as Print_PAkost, driven by the job's period
                    ' instead of the selection control.
                    Dim fastcoll_ As New yearfastcoll
                    Dim yearfas As yearfast
                    Dim year_ As Integer
                    Dim dval As DateTime = fromzsql
                    year_ = dval.Year()
                    While year_ <= CDate(tomzsql).Year
                        While rest.EOF = False
                            yearfas = New yearfast()
                            yearfas.year = year_
                            yearfas.fastighet = rest.Fields("Fastighets-ID").Value
                            fastcoll_.Add(yearfas)
                            rest.MoveNext()
                        End While
                        rest.MoveFirst()
                        dval = CDate(year_ & "-01-01")
                        dval = dval.AddYears(1)
                        year_ = dval.Year

                    End While

                    Try
                        rpt.Conn = conn
                        rpt.prog = progsettings
                        ' The report gets the stored or computed period of the job.
                        rpt.datum = repdat
                        rpt.progversion = myver

                        rpt.DataSource = fastcoll_


                    Catch ex As Exception
                        If visamess = True Then MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try

                    rpt.Run()

                Else
                    ' With no rows, rpt becomes Nothing, so every delivery branch below is
                    ' skipped, and the status turns to "1:" while the job date is still advanced.
                    rpt = Nothing
                    stus = "1:"
                End If

                rest.Close()
                rest = Nothing

                If rs.Fields("media").Value = "epost" And rpt IsNot Nothing Then
                    Dim runpath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim di As New IO.DirectoryInfo(runpath)
                    runpath = di.Parent.FullName
                    ' The PDF goes into the folder of the executing assembly, named after the
                    ' job's Rapport field. An existing file with that name is deleted first, so
                    ' the export writes a fresh file.
                    If IO.File.Exists(runpath & "\" & rs.Fields("Rapport").Value & ".pdf") Then IO.File.Delete(runpath & "\" & rs.Fields("Rapport").Value & ".pdf")
                    export.Export(rpt.Document, runpath & "\" & rs.Fields("Rapport").Value & ".pdf")
                    Dim resstring As String = ""
                    Dim clskapa As New cl_skapa.Class1
                    clskapa.Conn = conn
                    clskapa.progsetting = progsettings
                    resstring = clskapa.SendEmailDirect(runpath & "\" & rs.Fields("Rapport").Value & ".pdf", rs.Fields("Rapport").Value, rs.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs.Fields("Rapport").Value, False, -1)
                    ' Returning here skips the date update below, so the job keeps its current
                    ' date; the Finally block still closes rs.
                    If resstring.IndexOf("FEL!") > -1 Then Return "0:" & resstring

                ElseIf rs.Fields("media").Value = "skriv" And rpt IsNot Nothing Then
                    ' For printing, the mottagare field holds a printer name instead of a
                    ' recipient.
                    rpt.Document.Printer.PrinterName = rs.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, False, False)
                ElseIf rs.Fields("media").Value = "porta" And rpt IsNot Nothing And progsettings.harförvaltarportal = True Then
                    Dim runpath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim di As New IO.DirectoryInfo(runpath)
                    Dim resstring As String = ""
                    Dim clskapa As New cl_skapa.Class1
                    Dim reppath As String
                    runpath = di.Parent.FullName
                    ' When ersätt is 0, the file name gets the short date and a time suffix so
                    ' that each upload is distinct. Otherwise the same name is reused on every
                    ' run.
                    If rs.Fields("ersätt").Value = 0 Then
                        reppath = clskapa.Replaceåäö(rs.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        reppath = clskapa.Replaceåäö(rs.Fields("Rapport").Value)
                    End If
                    If IO.File.Exists(runpath & "\" & reppath & ".pdf") Then IO.File.Delete(runpath & "\" & reppath & ".pdf")
                    export.Export(rpt.Document, runpath & "\" & reppath & ".pdf")

                    clskapa.Conn = conn
                    clskapa.progsetting = progsettings
                    resstring = clskapa.send_förvaltarportal_dokument(runpath & "\" & reppath & ".pdf", rs.Fields("visningsnamn").Value, rs.Fields("mottagare").Value, rs.Fields("mapp").Value, rs.Fields("ersätt").Value)
                    ' Success is recognised only by this text in the upload result; anything else
                    ' returns "0:" before the date update.
                    If resstring.IndexOf("Uppladdningen lyckades") = -1 Then Return "0:" & resstring
                End If


                'uppdatera tiden
                If rs.Fields("intervall").Value = "Dagligen" Then

                    ' Moves Datum forward one day at a time until it is after today. The
                    ' comparison is between short date strings, so the order holds only for a
                    ' pattern that sorts by date, such as yyyy-MM-dd.
                    While CDate(rs.Fields("Datum").Value).ToShortDateString() <= Now.ToShortDateString
                        rs.Fields("Datum").Value = CDate(rs.Fields("Datum").Value).AddDays(1).ToShortDateString
                    End While
                    rs.Update()

                ElseIf CStr(rs.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' The number after "Var=" is the step in days; "Var=3" with Datum two days ago
                    ' moves Datum to tomorrow.
                    Dim ant As Integer = CInt(CStr(rs.Fields("intervall").Value).Substring(4, CStr(rs.Fields("intervall").Value).Length - 4))
                    While CDate(rs.Fields("Datum").Value).ToShortDateString() <= Now.ToShortDateString
                        rs.Fields("Datum").Value = CDate(rs.Fields("Datum").Value).AddDays(ant).ToShortDateString
                    End While
                    rs.Update()
                ElseIf CStr(rs.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number after "Vecka=" is compared with DayOfWeek, where Sunday is 0 and
                    ' Saturday is 6.
                    Dim vec As Integer = CInt(CStr(rs.Fields("intervall").Value).Substring(6, CStr(rs.Fields("intervall").Value).Length - 6))
                    Dim ny As DateTime = rs.Fields("Datum").Value
                    ' The search starts from the later of the stored date and today, and looks at
                    ' the next seven days. Exactly one of them matches a value from 0 to 6, so the
                    ' new date is always after the start. A value outside that range leaves Datum
                    ' unchanged.
                    If ny < Now.Date Then ny = Now.Date
                    For i As Integer = 1 To 7
                        If ny.AddDays(i).DayOfWeek = vec Then
                            rs.Fields("Datum").Value = ny.AddDays(i).ToShortDateString()
                        End If
                    Next
                    rs.Update()
                ElseIf CStr(rs.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim dagid As Integer = CInt(CStr(rs.Fields("intervall").Value).Substring(4, CStr(rs.Fields("intervall").Value).Length - 4))
                    Dim ny As DateTime = rs.Fields("Datum").Value
                    ' -1 gives the first day of next month, 0 the last day of next month, and any
                    ' other value that day number in next month, or its last day when it has fewer.
                    If dagid = -1 Then
                        ny = ny.AddMonths(1)
                        ny = CDate(ny.ToShortDateString.Substring(0, 8) & "01")
                        rs.Fields("Datum").Value = ny.ToShortDateString

                    ElseIf dagid = 0 Then
                        ny = ny.AddMonths(1)
                        ny = CDate(ny.ToShortDateString.Substring(0, 8) & CStr(System.DateTime.DaysInMonth(ny.Year, ny.Month)))
                        rs.Fields("Datum").Value = ny.ToShortDateString
                    Else
                        ny = ny.AddMonths(1)
                        ' Math.Min clamps the day to the length of the month, so "Dag=31" in a
                        ' 30-day month gives the 30th.
                        ny = CDate(ny.ToShortDateString.Substring(0, 8) & CStr(Math.Min(dagid, System.DateTime.DaysInMonth(ny.Year, ny.Month))))
                        rs.Fields("Datum").Value = ny.ToShortDateString
                    End If

                    rs.Update()
                End If

                Return stus

            Catch ex As Exception
                Return "0:" & ex.Message.ToString
            Finally
                ' If an exception came after a field was changed but before Update, the pending
                ' edit is discarded so the job row is not left half-modified.
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End Try

        Else
            rs.Close()
            rs = Nothing
            ' An unknown job ID is reported back as a "0:" status and does not raise an error.
            Return "0:Jobbet " & id & " hittades inte."

        End If

    End Function
#End Region

End Class
