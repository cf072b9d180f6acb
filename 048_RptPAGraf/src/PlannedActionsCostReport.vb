' Builds a chart report of planned-action costs, either from a SelKontroll selection or from a
' stored AutoGenRapporter row. Both paths run a query over PlaneradeÅtgärder. They step each row's
' Senastutförd date forward by its interval's månader until it falls in one of the coming years,
' then add caKostnad to a per-year total and to a per-action-code total. The totals are written
' into Graftabell and Graftabell1 before rpt_pågraf is run, so the tables must be filled first.
' Print_Planåtg records its query and selection in the progsettings genereraautorapport fields,
' and PrintRapport delivers the report by e-mail, printer or portal upload and then moves the
' row's next run date.
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports
Imports Rapporter
Imports Rapporter.RapportData
Imports cl_skapa
Imports ADODB
''' <summary>
''' Keeps the selection control, the connection and the message flag between calls; GetRapport
''' returns Nothing until GetRapportSelektering has created the selection control.
''' </summary>
Public Class PlannedActionsCostReport
    Implements Rapporter.RapportData.IRapportData
    Private myprog As progsettings
    ''' <summary>
    ''' Decides whether Print_Planåtg shows a message box when running the report fails; GetRapport
    ''' overwrites it with its showmess argument on every call.
    ''' </summary>
    Private visamess As Boolean = True
    ''' <summary>
    ''' Created once by GetRapportSelektering; GetRapport reads its radio buttons, collections and
    ''' ComboBox3 from here.
    ''' </summary>
    Private myselektering As SelKontroll
    Private connobj As ADODB.Connection
#Region "Global interface"

    ''' <summary>
    ''' Returns the run report, or Nothing in three cases: an empty selection,
    ''' progsettings.genereraautorapport being set, or an exception while running. When ägcoll is
    ''' not Nothing it takes precedence over fastcoll. år counts the years after the current one, so
    ''' år = 2 covers three calendar years.
    ''' </summary>
    Public Function Print_Planåtg(ägcoll As ÄGCollection, fastcoll As FastCollection, år As Integer) As GrapeCity.ActiveReports.SectionReport


        'Kolla val
        Dim rapp As New rpt_pågraf
        Dim strsql1 As String = ""
        Dim rs As ADODB.Recordset
        Dim selstr As String = "("


        rapp.Conn = Conn

        Dim ds As New Data.DataSet
        ' A collection that is present but empty is rejected with a message, while a Nothing
        ' ägcoll falls through to the fastcoll check.
        If Not ägcoll Is Nothing Then
            If ägcoll.Count = 0 Then
                MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                Return Nothing
            End If
        ElseIf Not fastcoll Is Nothing Then
            If fastcoll.Count = 0 Then
                MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                Return Nothing
            End If
        End If


        If Not ägcoll Is Nothing Then

            Dim fagaro As Fastägare
            For Each fagaro In ägcoll
                ' With owner IDs 5 and 7, selstr becomes
                ' "(((Fastighetsägare.[Fastighetsägare-ID])=5) OR
                ' ((Fastighetsägare.[Fastighetsägare-ID])=7) OR " before trimming.
                selstr = selstr & "((Fastighetsägare.[Fastighetsägare-ID])=" & fagaro.ID & ") OR "
            Next
            ' Removes the trailing " OR " (four characters) left by the last item, and the next
            ' line closes the opening parenthesis.
            selstr = selstr.Substring(0, selstr.Length - 4)
            selstr = selstr & ")"
            ' The first SELECT joins actions to a property through
            ' PlaneradeÅtgärder.[Fastighets-ID], and the second through Hyresobjekt. Actions
            ' placed on a rental object are therefore counted under that object's property, and
            ' UNION drops rows that both halves return.
            strsql1 = "SELECT Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Åtgnamn, PlaneradeÅtgärder.caKostnad, PlaneradeÅtgärder.Senastutförd,"
            strsql1 = strsql1 & " PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn, Intervall.månader FROM (Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN ((PlaneradeÅtgärder INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] "
            strsql1 = strsql1 & " = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) ON Fastigheter.[Fastighets-ID] = PlaneradeÅtgärder.[Fastighets-ID] WHERE (" & selstr & ") UNION SELECT Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn,"
            strsql1 = strsql1 & " Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Åtgnamn, PlaneradeÅtgärder.caKostnad, PlaneradeÅtgärder.Senastutförd, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn, Intervall.månader FROM (Fastigheter"
            strsql1 = strsql1 & " INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN (((PlaneradeÅtgärder INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID])"
            strsql1 = strsql1 & " INNER JOIN Hyresobjekt ON PlaneradeÅtgärder.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID] WHERE (" & selstr & ");"
        ElseIf Not fastcoll Is Nothing Then
            ' Same query as the owner branch, but the OR list filters on
            ' Fastigheter.[Fastighets-ID] instead of the owner ID.
            Dim fastobj As Fastighet
            For Each fastobj In fastcoll
                selstr = selstr & "((Fastigheter.[Fastighets-ID])=" & fastobj.ID & ") OR "
            Next
            selstr = selstr.Substring(0, selstr.Length - 4)
            selstr = selstr & ")"
            strsql1 = "SELECT Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Åtgnamn, PlaneradeÅtgärder.caKostnad, PlaneradeÅtgärder.Senastutförd,"
            strsql1 = strsql1 & " PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn, Intervall.månader FROM (Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN ((PlaneradeÅtgärder INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] "
            strsql1 = strsql1 & " = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) ON Fastigheter.[Fastighets-ID] = PlaneradeÅtgärder.[Fastighets-ID] WHERE (" & selstr & ") UNION SELECT Fastigheter.[Fastighetsägare-ID], Fastighetsägare.Namn,"
            strsql1 = strsql1 & " Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Åtgnamn, PlaneradeÅtgärder.caKostnad, PlaneradeÅtgärder.Senastutförd, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn, Intervall.månader FROM (Fastigheter"
            strsql1 = strsql1 & " INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN (((PlaneradeÅtgärder INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID])"
            strsql1 = strsql1 & " INNER JOIN Hyresobjekt ON PlaneradeÅtgärder.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID] WHERE (" & selstr & ");"
        End If

        ' Stores the finished query, today's date and the selection in progsettings; mottagare
        ' receives the WHERE fragment and selektion gets the text "år=" followed by the year
        ' count.
        progsettings.genereraautorapport_sql = strsql1
        progsettings.genereraautorapport_dat = Now.ToShortDateString
        progsettings.genereraautorapport_from = ""
        progsettings.genereraautorapport_tom = ""
        progsettings.genereraautorapport_mottagare = selstr
        progsettings.genereraautorapport_selektion = "år=" & år
        progsettings.genereraautorapport_ägcoll = New ÄGCollection
        progsettings.genereraautorapport_fastcoll = New FastCollection
        Try
            progsettings.genereraautorapport_ägcoll = ägcoll
        Catch ex As Exception

        End Try
        Try
            progsettings.genereraautorapport_fastcoll = fastcoll
        Catch ex As Exception

        End Try

        ' In this mode only the progsettings fields above are filled; no totals are computed and
        ' no report is built.
        If progsettings.genereraautorapport = True Then
            Return Nothing
        End If

        Dim från As String = ""
        Dim tom As String = ""
        Dim fvarv As String = ""
        Dim datfält As Boolean = False
        Dim årskostnarr As New ÅrskostColl
        Dim åtgkostcol As åtgkostcoll = New åtgkostcoll
        ' Seeds one zero-cost entry per year, so years without any due action still appear in
        ' Graftabell with cost 0.
        For i As Integer = 0 To år
            Dim friii1 As New årskostnad
            friii1.år = Date.Now.AddYears(i).Year.ToString
            friii1.kostnad = 0
            årskostnarr.Add(friii1)
        Next

        ' The query is reopened for each year, so every row is scanned år + 1 times, once against
        ' each year's från–tom window.
        For i As Integer = 0 To år
            från = Date.Now.AddYears(i).Year.ToString & "-01-01"
            tom = Date.Now.AddYears(i).Year.ToString & "-12-31"
            rs = New ADODB.Recordset
            rs.Open(strsql1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not rs.EOF
                ' This is the raw field text; the CDate call below only checks that it parses and
                ' supplies the starting date for stepping.
                fvarv = rs.Fields("Senastutförd").Value
                Dim datum As Date
                Try
                    ' A value that does not parse becomes empty, and the row then adds nothing for
                    ' this year.
                    datum = CDate(fvarv)
                Catch ex As Exception
                    'ibland har vi t ex: 201026 i senastutförd. Då blir det varken utförd eller osv
                    fvarv = ""
                End Try
                datfält = False
                If fvarv <> "" Then
                    ' These are text comparisons against "yyyy-01-01" and "yyyy-12-31", so they
                    ' follow date order only when the date text has the same year-month-day shape.
                    If fvarv < tom Then
                        ' Example: last done in March two years before the current year, with
                        ' månader 12. For the current year the date steps forward twelve months at
                        ' a time until it reaches March of this year, which lies inside the
                        ' window, and the cost is added.
                        Do Until fvarv > tom
                            ' Exit Do after the first hit means an action counts once per year,
                            ' even when its interval is shorter than twelve months.
                            If fvarv >= från And fvarv <= tom Then
                                datfält = True

                                Dim achad As Boolean = False
                                ' Linear search for an existing total with the same Kod-ID; a
                                ' match adds this row's cost, otherwise a new åtgkost entry is
                                ' created below.
                                For Each achtpers As åtgkost In åtgkostcol
                                    If achtpers.åtgärd = rs.Fields("Kod-ID").Value Then
                                        'addera
                                        achtpers.kostnad = achtpers.kostnad + rs.Fields("caKostnad").Value
                                        achad = True
                                        Exit For
                                    End If
                                Next
                                If achad = False Then
                                    Dim nyache As New åtgkost
                                    nyache.åtgärd = rs.Fields("Kod-ID").Value
                                    nyache.namn = rs.Fields("Åtgnamn").Value
                                    nyache.kostnad = rs.Fields("caKostnad").Value
                                    åtgkostcol.Add(nyache)
                                End If

                                ' lägg kostnaden till rätt år
                                For Each kostobj As årskostnad In årskostnarr
                                    ' The year is matched by the first four characters of från,
                                    ' which are the year being scanned.
                                    If kostobj.år = från.Substring(0, 4) Then
                                        kostobj.kostnad = kostobj.kostnad + rs.Fields("caKostnad").Value
                                        Exit For
                                    End If
                                Next

                                Exit Do
                            Else
                                ' Advances by the interval's months from the parsed date and
                                ' rewrites fvarv as short-date text for the next comparison.
                                datum = datum.AddMonths(rs.Fields("månader").Value)
                                fvarv = datum.ToShortDateString.ToString

                            End If
                        Loop
                    End If
                End If
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
        Next

        'rensa bort befintligt
        Conn.Execute("DELETE From Graftabell")
        Conn.Execute("DELETE From Graftabell1")
        strsql1 = "SELECT * FROM Graftabell;"
        rs = New ADODB.Recordset
        rs.Open(strsql1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        For Each suck As årskostnad In årskostnarr
            ' Writes one row per year with its summed cost.
            rs.AddNew()
            rs.Fields("år").Value = suck.år
            rs.Fields("kostnad").Value = suck.kostnad
            rs.Update()
        Next
        rs.Close()
        rs = Nothing


        strsql1 = "SELECT * FROM Graftabell1;"
        rs = New ADODB.Recordset
        rs.Open(strsql1, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        For Each suck As åtgkost In åtgkostcol
            ' Writes one row per action code with its name and summed cost across all scanned
            ' years.
            rs.AddNew()
            rs.Fields("åtgärd").Value = suck.åtgärd
            rs.Fields("kostnad").Value = suck.kostnad
            rs.Fields("namn").Value = suck.namn
            rs.Update()
        Next
        rs.Close()
        rs = Nothing

        Try

            'Anropa rappdesign
            rapp.Conn = Conn
            ' antalår passes the same år the totals were built for.
            rapp.prog = progsettings
            rapp.antalår = år
            rapp.progversion = myver
            rapp.Run()


            Return rapp
        Catch ex As Exception
            If visamess = True Then
                MsgBox("Ett fel uppstod när rapporten skulle skrivas ut." & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Skriv ut")
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Shared by Print_Planåtg and PrintRapport's table writes; set by GetRapport and
    ''' GetRapportSelektering.
    ''' </summary>
    Public Property Conn As ADODB.Connection Implements IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(value As ADODB.Connection)
            connobj = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the selection control on the first call only. Later calls return the same control
    ''' without repopulating it, so selektion is used just once.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As Control Implements IRapportData.GetRapportSelektering
        Me.Conn = conn
        If IsNothing(myselektering) = False Then
        Else
            myselektering = New SelKontroll()
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function
    Public ReadOnly Property RapportBeskrivning As String Implements IRapportData.RapportBeskrivning
        Get
            Return "Visar diagram över planerade åtgärder för angivna år framåt. Diagrammet visar den totala kostnaden per år."
        End Get
    End Property
    Public ReadOnly Property Rapportnamn As String Implements IRapportData.Rapportnamn
        Get
            Rapportnamn = "Planerade åtgärder - Kostnadsdiagram"
        End Get
    End Property
    Public Property nyckel As String Implements IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(value As String)
            mynyckel = value
        End Set
    End Property
    Dim mynyckel As String = ""
    Public Property Avtcol As AvtalCollection Implements IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(value As AvtalCollection)
            myavtcol = value
        End Set
    End Property
    Dim myavtcol As AvtalCollection
    ''' <summary>
    ''' Chooses the owner or property selection from the radio buttons. ComboBox3.SelectedIndex + 2
    ''' gives år, so index 0 means år = 2, which is three years. If neither button is checked, or no
    ''' control exists, the result is Nothing.
    ''' </summary>
    Public Function GetRapport(conn As ADODB.Connection, Optional showmess As Boolean = True) As SectionReport Implements IRapportData.GetRapport
        Try

            visamess = showmess
            Me.Conn = conn
            If IsNothing(myselektering) = False Then
                If myselektering.RadioButton1.Checked = True Then
                    Return Print_Planåtg(myselektering.ägcoll, Nothing, myselektering.ComboBox3.SelectedIndex + 2)
                ElseIf myselektering.RadioButton2.Checked = True Then
                    Return Print_Planåtg(Nothing, myselektering.fastcoll, myselektering.ComboBox3.SelectedIndex + 2)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If showmess = True Then
                MsgBox("getrapport" & ex.Message)
            End If
            Return Nothing
        End Try
    End Function
    Public Property version As String Implements IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property
    Dim myver As String
    ''' <summary>
    ''' The getter always returns 1; the value passed to the setter is stored in mysteg and never
    ''' read back.
    ''' </summary>
    Public Property stegversion As Integer Implements IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(value As Integer)
            mysteg = value
        End Set
    End Property
    Dim mysteg As Integer
    ''' <summary>
    ''' Always reports True, whatever is assigned.
    ''' </summary>
    Public Property tf As Boolean Implements IRapportData.tf
        Get
            Return True
        End Get
        Set(value As Boolean)
            mytf = value
        End Set
    End Property
    Dim mytf As Boolean
    Public Property progsettings As progsettings Implements IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(value As progsettings)
            myprog = value
        End Set
    End Property
    ''' <summary>
    ''' Always reports False, whatever is assigned.
    ''' </summary>
    Public Property brf As Boolean Implements IRapportData.brf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mybrf = value
        End Set
    End Property
    Dim mybrf As Boolean
    ''' <summary>
    ''' Always returns Nothing, and the setter discards its value.
    ''' </summary>
    Public Property rapportinfo As reportdata Implements IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As reportdata)
        End Set
    End Property
    ''' <summary>
    ''' Runs a scheduled report. The result is "-1:" when it ran, "1:" when Graftabell was empty, or
    ''' "0:" followed by a message when the run, the delivery or the scheduling step failed.
    ''' </summary>
    Public Function PrintRapport(conn As Connection, sqlexp As String, dat1 As String, from1 As String, tom1 As String, selektion As String) As String Implements IRapportData.PrintRapport
        ' sqlexp carries the numeric Auto-ID of the AutoGenRapporter row, not SQL text;
        ' non-numeric input makes CLng throw before any record is opened.
        Dim autoid As Long = CLng(sqlexp)
        Dim rptdat As New Rapportdatum
        Dim rapp As New rpt_pågraf
        Dim documentname As String = vbCrLf
        Dim sqlstring As String = ""
        Dim rs As Recordset
        Dim d As Data.DataSet = New Data.DataSet
        Dim antalår As Integer = 0
        Dim errstring As String = "-1:"
        Dim pdfExport1 As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        Dim rs1 As Recordset
        rptdat.From = Now.ToShortDateString
        rptdat.Tom = Now.ToShortDateString

        ' The stored row supplies the query (rappsql), the year count (parametrar), the delivery
        ' medium, the recipient and the schedule fields.
        sqlstring = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & autoid & ";"
        rs1 = New Recordset
        rs1.Open(sqlstring, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs1.EOF = False Then
            Try
                sqlstring = rs1.Fields("rappsql").Value
                Dim param As String = rs1.Fields("parametrar").Value
                ' The first three characters are skipped, so a value such as "år=5" yields 5;
                ' shorter values leave antalår at 0.
                If param.Length > 3 Then
                    Try
                        ' A non-numeric remainder falls back to 0, which still scans the current
                        ' year.
                        antalår = CInt(param.Substring(3, param.Length - 3))
                    Catch ex As Exception
                        antalår = 0
                    End Try
                End If
                Dim i As Integer = 0
                Dim datfält As Boolean = False

                Dim från As String = ""
                Dim tom As String = ""
                Dim fvarv As String = ""
                Dim årskostnarr As New ÅrskostColl
                Dim åtgkostcol As åtgkostcoll = New åtgkostcoll
                For i = 0 To antalår
                    Dim friii1 As New årskostnad
                    friii1.år = Date.Now.AddYears(i).Year.ToString
                    friii1.kostnad = 0
                    årskostnarr.Add(friii1)
                Next

                ' Same yearly stepping and summing as Print_Planåtg, run against the stored query
                ' instead of one built from a selection.
                For i = 0 To antalår
                    från = Date.Now.AddYears(i).Year.ToString & "-01-01"
                    tom = Date.Now.AddYears(i).Year.ToString & "-12-31"
                    rs = New ADODB.Recordset
                    rs.Open(sqlstring, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    While Not rs.EOF
                        fvarv = rs.Fields("Senastutförd").Value
                        Dim datum As Date
                        Try
                            datum = CDate(fvarv)
                        Catch ex As Exception
                            'ibland har vi t ex: 201026 i senastutförd. Då blir det varken utförd eller osv
                            fvarv = ""
                        End Try
                        datfält = False
                        If fvarv <> "" Then
                            If fvarv < tom Then
                                Do Until fvarv > tom
                                    If fvarv >= från And fvarv <= tom Then
                                        datfält = True

                                        Dim achad1 As Boolean = False
                                        For Each achtpers As åtgkost In åtgkostcol
                                            If achtpers.åtgärd = rs.Fields("Kod-ID").Value Then
                                                'addera
                                                achtpers.kostnad = achtpers.kostnad + rs.Fields("caKostnad").Value
                                                achad1 = True
                                                Exit For
                                            End If
                                        Next
                                        If achad1 = False Then
                                            Dim nyache As New åtgkost
                                            nyache.åtgärd = rs.Fields("Kod-ID").Value
                                            nyache.namn = rs.Fields("Åtgnamn").Value
                                            nyache.kostnad = rs.Fields("caKostnad").Value
                                            åtgkostcol.Add(nyache)
                                        End If


                                        ' lägg kostnaden till rätt år
                                        For Each kostobj As årskostnad In årskostnarr
                                            If kostobj.år = från.Substring(0, 4) Then
                                                kostobj.kostnad = kostobj.kostnad + rs.Fields("caKostnad").Value
                                                Exit For
                                            End If
                                        Next
                                        Exit Do
                                    Else
                                        datum = datum.AddMonths(rs.Fields("månader").Value)
                                        fvarv = datum.ToShortDateString.ToString
                                    End If
                                Loop
                            End If
                        End If
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                Next


                Conn.Execute("DELETE From Graftabell")
                Conn.Execute("DELETE From Graftabell1")
                sqlstring = "SELECT * FROM Graftabell;"
                rs = New ADODB.Recordset
                rs.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each suck As årskostnad In årskostnarr
                    rs.AddNew()
                    rs.Fields("år").Value = suck.år
                    rs.Fields("kostnad").Value = suck.kostnad
                    rs.Update()
                Next
                rs.Close()
                rs = Nothing


                sqlstring = "SELECT * FROM Graftabell1;"
                rs = New ADODB.Recordset
                rs.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each suck As åtgkost In åtgkostcol
                    rs.AddNew()
                    rs.Fields("åtgärd").Value = suck.åtgärd
                    rs.Fields("kostnad").Value = suck.kostnad
                    rs.Fields("namn").Value = suck.namn
                    rs.Update()
                Next
                rs.Close()
                rs = Nothing


                sqlstring = "SELECT * FROM Graftabell;"
                rs = New ADODB.Recordset
                rs.Open(sqlstring, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' The report runs only when Graftabell has at least one row; otherwise the status
                ' becomes "1:".
                If rs.EOF = False Then
                    Try
                        rapp.Conn = conn
                        rapp.prog = myprog
                        rapp.antalår = antalår
                        rapp.progversion = myver
                        rapp.Run()
                    Catch ex2 As Exception
                        rapp = Nothing
                        ' A run failure returns at once, skipping delivery and leaving the stored
                        ' Datum unchanged.
                        Return "0:" & ex2.Message.ToString
                    End Try
                Else
                    errstring = "1:"
                End If

                ' The media value selects delivery: "epost" e-mails a PDF, "skriv" prints, and
                ' "porta" uploads when harförvaltarportal is set; any other value delivers
                ' nothing.
                If rs1.Fields("media").Value = "epost" And IsNothing(rapp) = False Then
                    ' The DirectoryInfo wraps the assembly file path, so Parent gives the folder
                    ' that holds the assembly, where the PDF is written.
                    Dim appPath = System.Reflection.Assembly.GetExecutingAssembly().Location()
                    Dim infoDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(appPath)
                    appPath = infoDir.Parent.FullName
                    ' Deletes a previous file with the same name first, so the export writes a
                    ' fresh PDF.
                    If System.IO.File.Exists(appPath & "\" & rs1.Fields("Rapport").Value & ".pdf") = True Then
                        System.IO.File.Delete(appPath & "\" & rs1.Fields("Rapport").Value & ".pdf")
                    End If
                    pdfExport1.Export(rapp.Document, appPath & "\" & rs1.Fields("Rapport").Value & ".pdf")
                    Dim ekom As String = ""

                    Dim ecl As New cl_skapa.Class1
                    ecl.Conn = conn
                    ecl.progsetting = myprog
                    ' A reply containing "FEL!" counts as failure and returns before the schedule
                    ' date is moved, so the row stays due.
                    ekom = ecl.SendEmailDirect(appPath & "\" & rs1.Fields("Rapport").Value & ".pdf", rs1.Fields("Rapport").Value, rs1.Fields("mottagare").Value, myprog.portalförvaltar_namn, myprog.portalförvaltar_epost, "Rapport " & rs1.Fields("Rapport").Value, False, -1)
                    If ekom.IndexOf("FEL!") > -1 Then
                        Return "0:" & ekom
                    End If


                ElseIf rs1.Fields("media").Value = "skriv" And IsNothing(rapp) = False Then

                    ' For printing, mottagare holds the printer name, not an address.
                    rapp.Document.Printer.PrinterName = rs1.Fields("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rapp.Document, False, False)

                ElseIf rs1.Fields("media").Value = "porta" And IsNothing(rapp) = False And myprog.harförvaltarportal = True Then
                    'spara ner filen och ladda upp
                    Dim appPath = System.Reflection.Assembly.GetExecutingAssembly().Location()
                    ' The folder is derived the same way as in the e-mail branch.
                    Dim infoDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(appPath)

                    Dim filnamn As String = ""
                    Dim cl1 As New cl_skapa.Class1

                    appPath = infoDir.Parent.FullName
                    'Kolla om rapportnamne skall bytas ut och in

                    If rs1.Fields("ersätt").Value = 0 Then
                        ' When ersätt is 0, a date-and-time suffix gives each upload its own file
                        ' name; otherwise the same name is reused each run.
                        filnamn = cl1.Replaceåäö(rs1.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        filnamn = cl1.Replaceåäö(rs1.Fields("Rapport").Value)

                    End If

                    If System.IO.File.Exists(appPath & "\" & filnamn & ".pdf") = True Then
                        System.IO.File.Delete(appPath & "\" & filnamn & ".pdf")
                    End If
                    pdfExport1.Export(rapp.Document, appPath & "\" & filnamn & ".pdf")
                    Dim ekom As String = ""

                    cl1.Conn = conn
                    cl1.progsetting = myprog
                    ' Success is recognised only by the text "Uppladdningen lyckades" in the
                    ' reply; any other reply returns "0:" and leaves Datum unchanged.
                    ekom = cl1.send_förvaltarportal_dokument(appPath & "\" & filnamn & ".pdf", rs1.Fields("visningsnamn").Value, rs1.Fields("mottagare").Value, rs1.Fields("mapp").Value, rs1.Fields("ersätt").Value)
                    If ekom.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & ekom
                    End If
                End If
                'uppdatera datum så att nya datumet hamnar mixa än idag för daglig, var x dag, vecka x i månaden, x dag varje månad

                If rs1.Fields("intervall").Value = "Dagligen" Then
                    ' Adds one day at a time until the date text is later than today's, so an
                    ' overdue date jumps to tomorrow rather than to the day after the old date.
                    Do Until CDate(rs1.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs1.Fields("Datum").Value = CDate(rs1.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs1.Update()
                ElseIf CStr(rs1.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' "Var=N" steps by N days with the same loop, stopping at the first date after
                    ' today.
                    Dim dagar As Integer = CInt(CStr(rs1.Fields("intervall").Value).Substring(4, CStr(rs1.Fields("intervall").Value).Length - 4))
                    Do Until CDate(rs1.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs1.Fields("Datum").Value = CDate(rs1.Fields("Datum").Value).AddDays(dagar).ToShortDateString
                    Loop
                    rs1.Update()
                ElseIf CStr(rs1.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' N is compared with DayOfWeek, where Sunday is 0 and Saturday is 6. Of the
                    ' seven days after Datum exactly one matches, so the next such weekday is
                    ' chosen once, counted from today if Datum is past.
                    Dim dagar As Integer = CInt(CStr(rs1.Fields("intervall").Value).Substring(6, CStr(rs1.Fields("intervall").Value).Length - 6))
                    Dim måndat As Date = CDate(rs1.Fields("Datum").Value)
                    If måndat < Now.Date Then måndat = Now.Date
                    For i1 As Integer = 1 To 7
                        If måndat.AddDays(i1).DayOfWeek = dagar Then
                            'addera
                            rs1.Fields("Datum").Value = måndat.AddDays(i1).ToShortDateString
                        End If
                    Next
                    rs1.Update()
                ElseIf CStr(rs1.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    'finns dag 1 och sista på dag 30, 31 om februari tex flesta månader
                    Dim dagar As Integer = CInt(CStr(rs1.Fields("intervall").Value).Substring(4, CStr(rs1.Fields("intervall").Value).Length - 4))
                    'addera första till nästkommande månad
                    Dim månadsdat As Date = CDate(rs1.Fields("Datum").Value)
                    ' Dag=-1 means the first of the next month. Substring(0, 8) keeps the
                    ' year-month part of the short-date text, and "01" is appended to it.
                    If dagar = -1 Then
                        månadsdat = månadsdat.AddMonths(1)
                        månadsdat = CDate(månadsdat.ToShortDateString.Substring(0, 8) & "01")
                        rs1.Fields("Datum").Value = månadsdat.ToShortDateString
                    ElseIf dagar = 0 Then
                        'sista
                        månadsdat = månadsdat.AddMonths(1)
                        ' Dag=0 means the last day of the next month, taken from DaysInMonth for
                        ' that month's year and month.
                        månadsdat = CDate(månadsdat.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(månadsdat.Year, månadsdat.Month).ToString)

                        rs1.Fields("Datum").Value = månadsdat.ToShortDateString
                    Else
                        månadsdat = månadsdat.AddMonths(1)
                        ' A day that does not exist in the next month, such as 31 in February,
                        ' is moved to that month's last day.
                        månadsdat = CDate(månadsdat.ToShortDateString.Substring(0, 8) & Math.Min(dagar, Date.DaysInMonth(månadsdat.Year, månadsdat.Month)).ToString)
                        rs1.Fields("Datum").Value = månadsdat.ToShortDateString
                    End If
                    rs1.Update()
                End If

                ' Returns "-1:" when the report ran, or "1:" when Graftabell had no rows.
                Return errstring
            Catch ex As Exception
                Return "0:" & ex.Message.ToString
            Finally
                ' Closes the working recordset only if it is still open, and always closes the
                ' AutoGenRapporter record, including after an error.
                If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then
                    rs.Close()
                End If
                rs1.Close()
            End Try
        Else
            ' When no row has the given Auto-ID, the function ends without a Return, so the caller
            ' receives Nothing rather than a status code.
            rs1.Close()
            rs1 = Nothing
        End If
    End Function
#End Region

End Class
