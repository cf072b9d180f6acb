' Builds a list of equipment warranties that expire soon, for chosen property owners or
' properties, and either shows it at once or reruns a saved version on a schedule. Through the
' report interface the host first calls GetRapportSelektering to get the selection control, then
' GetRapport, which reads that control and passes its choices to Print_Garanti_Lista. That method
' composes one SQL query, stores it on the shared progsettings so it can be saved as a schedule,
' and fills a HO_Lista report from it. PrintRapport is the scheduled path: it reloads the stored
' SQL by row ID, moves its date bounds to the current day, runs it, delivers the result and
' advances the row's next run date.
Imports GrapeCity
Imports Rapporter.RapportData
Imports System.Reflection

''' <summary>
''' Keeps the connection, settings and selection control between the interface calls. Several
''' interface properties return fixed values and ignore what is assigned to them.
''' </summary>
Public Class EquipmentWarrantyReport
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Backing field for progsettings. The same object is handed to the selection control, to
    ''' HO_Lista and to cl_skapa.Class1, so they all read the same settings.
    ''' </summary>
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Set from showmess by GetRapport. Only the no-data and error messages near the end of
    ''' Print_Garanti_Lista check it; the empty-selection messages always show.
    ''' </summary>
    Dim visamess As Boolean = True
    ''' <summary>
    ''' Created once by GetRapportSelektering. GetRapport returns Nothing while it is still Nothing.
    ''' </summary>
    Dim myselektering As Selkontroll
    Dim connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection
    Dim myver As String
    Dim mysteg As Int32
    Dim myåtgcol As cl_teknik.ÅtgColl
    Dim mytf As Boolean
    Dim mynyckel As String = ""
    Dim mybrf As Boolean


    ''' <summary>
    ''' Exactly one of ägcoll and fastcoll is used, and ägcoll wins when both are given. tamedff
    ''' keeps warranties that have already expired; without it only dates from today onward are
    ''' listed. sort 0 orders by expiry date and sort 1 by rental object name, then expiry date; any
    ''' other value adds no ORDER BY.
    ''' </summary>
    Function Print_Garanti_Lista(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal sort As Integer, ByVal tamedff As Boolean) As ActiveReports.SectionReport
        Dim selsatts As String = ""
        Dim myReader As ADODB.Recordset
        Dim HO_Lista As HO_Lista = New HO_Lista
        Dim mycommand As ADODB.Command = New ADODB.Command
        Dim myds As New DataSet
        Dim i As Integer = 0
        Dim myägare As cl_skapa.Fastägare
        Dim myfast As cl_skapa.Fastighet
        Dim mystr As String

        ' This is the upper bound of the window: today plus progsettings.glömejdagar, as short
        ' date text. With glömejdagar 30, warranties expiring within the next 30 days are listed.
        mystr = Now.AddDays(progsettings.glömejdagar).ToShortDateString


        Try
            ' Both locals are still Nothing here, so this clears any owner or property left on
            ' progsettings by an earlier report.
            progsettings.rapportägare = myägare
            progsettings.rapportfastighet = myfast
            ' An empty collection is rejected here. Because of that, the where loops below always
            ' add at least one " OR " for the Substring trim to remove.
            If Not ägcoll Is Nothing Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            Else
                If Not fastcoll Is Nothing Then
                    If fastcoll.Count = 0 Then
                        MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                        Return Nothing
                    End If
                End If
            End If
            ' The open parenthesis is closed once the ID terms have been added. For IDs 3 and 7
            ' the result is "(((Fastighetsägare.[Fastighetsägare-ID])=3) OR
            ' ((Fastighetsägare.[Fastighetsägare-ID])=7))".
            Dim where As String = "("
            'läsa in data

            If Not ägcoll Is Nothing Then
                For Each myägare In ägcoll
                    where = where & "((Fastighetsägare.[Fastighetsägare-ID])=" & myägare.ID & ") OR "
                Next
                ' This removes the last four characters, which are the trailing " OR ".
                where = where.Substring(0, where.Length - 4)
                where = where + ")"
                selsatts = "SELECT Utrustning.Namn AS Utrnamn, Hyresobjektsutrustning.Garantiförfaller, Hyresobjekt.Namn AS HOnamn, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Hyresobjektsutrustning.[Hyresobjekt-ID], Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.Leverantör, Hyresobjektsutrustning.Modell, Hyresobjektsutrustning.Installerad, Fastigheter.[Fastighets-ID], Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.Namn AS ÄGnamn"
                selsatts = selsatts & " FROM (((((Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Utrustning ON Hyresobjektsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                ' The two WHERE variants differ only in the lower bound ">= today". The dates are
                ' compared as text, so the stored Garantiförfaller values must use the same short
                ' date format for the range to work.
                If tamedff Then
                    selsatts = selsatts & " WHERE (((Hyresobjektsutrustning.Garantiförfaller) Is Not Null And (Hyresobjektsutrustning.Garantiförfaller)<>'' And (Hyresobjektsutrustning.Garantiförfaller)<>'____-__-__' And (Hyresobjektsutrustning.Garantiförfaller)<='" & mystr & "') AND " & where & ")"
                Else
                    selsatts = selsatts & " WHERE (((Hyresobjektsutrustning.Garantiförfaller) Is Not Null And (Hyresobjektsutrustning.Garantiförfaller)<>'' And (Hyresobjektsutrustning.Garantiförfaller)<>'____-__-__' And (Hyresobjektsutrustning.Garantiförfaller)<='" & mystr & "' And (Hyresobjektsutrustning.Garantiförfaller)>='" & Now.ToShortDateString & "') AND " & where & ")"
                End If

                ' These are separate If statements rather than ElseIf, but only one of them can
                ' match a given sort value.
                If sort = 0 Then
                    selsatts = selsatts & " ORDER BY Hyresobjektsutrustning.Garantiförfaller;"
                End If
                If sort = 1 Then
                    selsatts = selsatts & " ORDER BY Hyresobjekt.Namn, Hyresobjektsutrustning.Garantiförfaller;"
                End If
            Else
                ' This is the same query as the owner branch, except that the IDs are matched
                ' against Fastigheter.[Fastighets-ID].
                If Not fastcoll Is Nothing Then
                    For Each myfast In fastcoll
                        where = where & "((Fastigheter.[Fastighets-ID])=" & myfast.ID & ") OR "
                    Next
                    where = where.Substring(0, where.Length - 4)
                    where = where + ")"
                    selsatts = "SELECT Utrustning.Namn AS Utrnamn, Hyresobjektsutrustning.Garantiförfaller, Hyresobjekt.Namn AS HOnamn, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Hyresobjektsutrustning.[Hyresobjekt-ID], Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.Leverantör, Hyresobjektsutrustning.Modell, Hyresobjektsutrustning.Installerad, Fastigheter.[Fastighets-ID], Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.Namn AS ÄGnamn"
                    selsatts = selsatts & " FROM (((((Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Utrustning ON Hyresobjektsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    If tamedff Then
                        selsatts = selsatts & " WHERE (((Hyresobjektsutrustning.Garantiförfaller) Is Not Null And (Hyresobjektsutrustning.Garantiförfaller)<>'' And (Hyresobjektsutrustning.Garantiförfaller)<>'____-__-__' And (Hyresobjektsutrustning.Garantiförfaller)<='" & mystr & "') AND " & where & ")"
                    Else
                        selsatts = selsatts & " WHERE (((Hyresobjektsutrustning.Garantiförfaller) Is Not Null And (Hyresobjektsutrustning.Garantiförfaller)<>'' And (Hyresobjektsutrustning.Garantiförfaller)<>'____-__-__' And (Hyresobjektsutrustning.Garantiförfaller)<='" & mystr & "' And (Hyresobjektsutrustning.Garantiförfaller)>='" & Now.ToShortDateString & "') AND " & where & ")"
                    End If
                    If sort = 0 Then
                        selsatts = selsatts & " ORDER BY Hyresobjektsutrustning.Garantiförfaller;"
                    End If
                    If sort = 1 Then
                        selsatts = selsatts & " ORDER BY Hyresobjekt.Namn, Hyresobjektsutrustning.Garantiförfaller;"
                    End If
                Else
                    ' This is reached only when both collections are Nothing.
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
            End If


            ' The finished SQL and selection are stored on progsettings so a scheduled report can
            ' be created from this run. PrintRapport later finds the dates after
            ' "Garantiförfaller)<='" and "Garantiförfaller)>='" in this SQL, so keep that text exactly as built here.
            progsettings.genereraautorapport_sql = selsatts
            ' The date fields are cleared because the dates travel inside the SQL text itself.
            ' PrintRapport later rewrites them there.
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = ""
            progsettings.genereraautorapport_tom = ""
            ' The recipient slot holds the ID filter, not an address.
            progsettings.genereraautorapport_mottagare = where
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            Try
                ' Both collections were replaced by new empty ones just above, so a Nothing
                ' argument leaves an assigned Nothing here rather than an empty collection.
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try
            ' When the host is only collecting a query to save as a schedule, the method stops
            ' after storing it and opens no recordset.
            If progsettings.genereraautorapport = True Then Return Nothing
            myReader = New ADODB.Recordset
            ' This recordset is used only to test whether any rows exist. The data for the report
            ' is read again by the adapter below.
            myReader.Open(selsatts, Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic, -1)
            If Not myReader.EOF Then
                ' The adapter opens its own OleDb connection from the ADODB connection string and
                ' fills myds with a single table from the same SQL.
                Dim mydataadapter As New OleDb.OleDbDataAdapter(selsatts, New OleDb.OleDbConnection(Conn.ConnectionString))

                mydataadapter.Fill(myds)
                HO_Lista.Conn = Conn
                HO_Lista.progsettings = progsettings
                HO_Lista.progversion = myver
                HO_Lista.DataSource = myds
                HO_Lista.DataMember = myds.Tables(0).TableName
                ' Run renders the report pages before the report is returned, so the caller
                ' receives a finished document.
                HO_Lista.Run()
                Return HO_Lista
            Else
                ' An empty result returns Nothing and, when visamess allows it, shows a message.
                If visamess Then MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
        Catch

            ' Any exception in building, querying or rendering ends up here and returns Nothing,
            ' so callers cannot tell an error from empty data except through the message.
            If visamess Then MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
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
    ''' Returns Nothing unless GetRapportSelektering has already created the control and one of its
    ''' two radio buttons is checked. RadioButton1 picks the owner selection and RadioButton2 the
    ''' property selection. CheckBoxX1 supplies tamedff.
    ''' </summary>
    Public Function GetRapport(conn As ADODB.Connection, Optional showmess As Boolean = True) As ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Dim retvalue As ActiveReports.SectionReport
        visamess = showmess
        Me.Conn = conn
        If Not myselektering Is Nothing Then
            If myselektering.RadioButton1.Checked = True Then
                retvalue = Print_Garanti_Lista(myselektering.ägcoll, Nothing, myselektering.sort, myselektering.CheckBoxX1.Checked)
            ElseIf myselektering.RadioButton2.Checked = True Then
                retvalue = Print_Garanti_Lista(Nothing, myselektering.fastcoll, myselektering.sort, myselektering.CheckBoxX1.Checked)
            Else
                retvalue = Nothing
            End If
        Else
            retvalue = Nothing
        End If
        Return retvalue
    End Function

    ''' <summary>
    ''' The control is built only on the first call. Later calls ignore selektion and return the
    ''' same instance with its current choices. progsettings must be assigned before the first call,
    ''' because it is copied into the control at that point.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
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
            Return "Visar en lista över förfallodatum på utrustningsgarantier."
        End Get
    End Property

    Public ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Utrustningsgarantier"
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

    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(value As String)
            myver = value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns 1, whatever value was stored in mysteg.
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
    ''' The getter always returns True, and the stored value is never read.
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

    ''' <summary>
    ''' The getter always returns False, and the stored value is never read.
    ''' </summary>
    Public Property brf As Boolean Implements IRapportData.brf
        Get
            Return False
        End Get
        Set(value As Boolean)
            mybrf = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing, and the setter discards its value.
    ''' </summary>
    Public Property rapportinfo As cl_skapa.reportdata Implements IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Runs one saved schedule and returns a status string. "-1:" means the report was produced and
    ''' handled, "1:" means the query found no rows, and "0:" followed by a message means delivery
    ''' or processing failed. If no row matches the ID, statusret is never assigned and Nothing is
    ''' returned.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements IRapportData.PrintRapport
        Dim statusret As String
        ' sqlexp carries the Auto-ID of the AutoGenRapporter row, not SQL. CLng runs before the
        ' Try, so text that is not numeric throws to the caller.
        Dim autoid As Int64 = CLng(sqlexp)
        Dim myrapdat As New Rapporter.Rapportdatum
        Dim HO_Lista As HO_Lista = New HO_Lista
        Dim mycommand As ADODB.Command = New ADODB.Command
        Dim mycommand2 As ADODB.Command = New ADODB.Command
        Dim sortcompany As Boolean = False
        Dim where As String = ""
        Dim nl As String = vbCrLf
        Dim sql As String = ""
        Dim kat As String = ""

        Dim myReader As ADODB.Recordset
        Dim myReader2 As ADODB.Recordset
        Dim hittatmallfil As Boolean = False
        Dim myds As New DataSet
        Dim mail As Boolean = False
        Dim media As String
        Dim mottagare As String
        Dim startpos As Integer = 0
        Dim igår As String = ""
        ' This status is kept when a report was produced. It changes to "1:" only when the query
        ' finds no rows.
        Dim statusstr As String = "-1:"
        Dim mypdfex As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport


        myrapdat.From = Now.ToShortDateString
        myrapdat.Tom = Now.ToShortDateString
        ' The row stores the saved SQL, the delivery medium, the recipient, the interval and the
        ' next run date in Datum.
        sql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & autoid & ";"
        myReader2 = New ADODB.Recordset
        myReader2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic, -1)
        If myReader2.EOF = False Then
            Try
                sql = myReader2.Fields("rappsql").Value
                ' The marker is 20 characters long, so the 10 characters after it are the saved
                ' upper bound, assuming a ten-character short date such as yyyy-MM-dd.
                startpos = sql.IndexOf("Garantiförfaller)<='")
                igår = sql.Substring(startpos + 20, 10)
                ' Replace changes every occurrence of the old bound's text anywhere in the SQL,
                ' not only the one after the marker. Because the new text differs from the old,
                ' one pass leaves none, and the loop runs once.
                If Now.AddDays(progsettings.glömejdagar).ToShortDateString <> igår Then
                    Do While sql.IndexOf(igår) <> -1
                        sql = sql.Replace(igår, Now.AddDays(progsettings.glömejdagar).ToShortDateString)
                    Loop
                End If
                ' A report saved without expired warranties also has a lower bound, the save date,
                ' after "Garantiförfaller)>='"; it moves to today, so those expired since stay out.
                startpos = sql.IndexOf("Garantiförfaller)>='")
                If startpos <> -1 Then sql = sql.Substring(0, startpos + 20) & Now.ToShortDateString & sql.Substring(startpos + 30)

                ' As in Print_Garanti_Lista, this recordset only tests for rows, and the adapter
                ' below refills the data for HO_Lista.
                myReader = New ADODB.Recordset
                myReader.Open(sql, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic, -1)
                If myReader.EOF = False Then
                    Dim mydataadapter As New OleDb.OleDbDataAdapter(sql, New OleDb.OleDbConnection(conn.ConnectionString))
                    mydataadapter.Fill(myds)
                    HO_Lista.Conn = conn
                    HO_Lista.progsettings = progsettings
                    HO_Lista.progversion = myver
                    HO_Lista.DataSource = myds
                    HO_Lista.DataMember = myds.Tables(0).TableName
                    HO_Lista.Run()
                Else
                    ' With no rows, HO_Lista becomes Nothing. Every delivery branch below then
                    ' skips, but the next run date is still advanced.
                    HO_Lista = Nothing
                    statusstr = "1:"
                End If
                myReader.Close()
                myReader = Nothing
                ' Each delivery branch needs a rendered report. A medium other than the three
                ' handled here delivers nothing but still reaches the date update.
                If myReader2.Fields("media").Value = "epost" And Not HO_Lista Is Nothing Then
                    Dim exepath As String = Reflection.Assembly.GetExecutingAssembly.Location
                    ' The assembly path is a file path, so its Parent is the folder the PDF is
                    ' written to.
                    Dim di As New IO.DirectoryInfo(exepath)
                    exepath = di.Parent.FullName
                    If IO.File.Exists(exepath & "\" & myReader2.Fields("Rapport").Value & ".pdf") Then
                        IO.File.Delete(exepath & "\" & myReader2.Fields("Rapport").Value & ".pdf")
                    End If
                    ' Any earlier file with the same name is deleted first, so each export writes
                    ' a fresh PDF named after the Rapport field.
                    mypdfex.Export(HO_Lista.Document, exepath & "\" & myReader2.Fields("Rapport").Value & ".pdf")
                    Dim mess As String = ""
                    Dim eclass As New cl_skapa.Class1
                    eclass.Conn = conn
                    eclass.progsetting = progsettings
                    mess = eclass.SendEmailDirect(exepath & "\" & myReader2.Fields("Rapport").Value & ".pdf", myReader2.Fields("Rapport").Value, myReader2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & myReader2.Fields("Rapport").Value, False, -1)
                    ' A failed send returns at once with "0:", so Datum is not advanced and the
                    ' schedule stays due.
                    If mess.IndexOf("FEL!") > -1 Then
                        Return "0:" & mess
                    End If

                ElseIf myReader2.Fields("media").Value = "skriv" And Not HO_Lista Is Nothing Then
                    ' This prints to the printer named in the recipient field, without showing a
                    ' dialog.
                    HO_Lista.Document.Printer.PrinterName = myReader2.Fields("mottagare").Value
                    ActiveReports.PrintExtension.Print(HO_Lista.Document, False, False)
                ElseIf myReader2.Fields("media").Value = "porta" And Not HO_Lista Is Nothing And progsettings.harförvaltarportal Then
                    Dim exepath As String = Reflection.Assembly.GetExecutingAssembly.Location
                    Dim di As New IO.DirectoryInfo(exepath)
                    Dim mypdf As String = ""
                    Dim epclass As New cl_skapa.Class1
                    exepath = di.Parent.FullName
                    ' When ersätt is 0, a date and time suffix gives each run its own file.
                    ' Otherwise the fixed name lets the upload replace the earlier document, and
                    ' ersätt is also passed to the upload call.
                    If myReader2.Fields("ersätt").Value = 0 Then
                        mypdf = epclass.Replaceåäö(CStr(myReader2.Fields("Rapport").Value)) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        mypdf = epclass.Replaceåäö(CStr(myReader2.Fields("Rapport").Value))
                    End If
                    If IO.File.Exists(exepath & "\" & mypdf & ".pdf") Then
                        IO.File.Delete(exepath & "\" & mypdf & ".pdf")
                    End If
                    mypdfex.Export(HO_Lista.Document, exepath & "\" & mypdf & ".pdf")
                    Dim mess As String = ""
                    epclass.Conn = conn
                    epclass.progsetting = progsettings
                    mess = epclass.send_förvaltarportal_dokument(exepath & "\" & mypdf & ".pdf", myReader2.Fields("visningsnamn").Value, myReader2.Fields("mottagare").Value, myReader2.Fields("mapp").Value, myReader2.Fields("ersätt").Value)
                    ' Success is recognized only by this text in the reply. Any other reply
                    ' returns "0:" and leaves Datum unchanged.
                    If mess.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & mess
                    End If
                End If

                ' Each branch moves Datum forward until it is after today and then writes the row
                ' back with Update. The comparison is on short date text, which orders correctly
                ' only when the text begins with the year.
                If myReader2.Fields("intervall").Value = "Dagligen" Then
                    Do Until CDate(myReader2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        myReader2.Fields("Datum").Value = CDate(myReader2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    myReader2.Update()
                ElseIf CStr(myReader2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim var As Int32 = CStr(CStr(myReader2.Fields("intervall").Value).Substring(4, CStr(myReader2.Fields("intervall").Value).Length - 4))
                    Do Until CDate(myReader2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        myReader2.Fields("Datum").Value = CDate(myReader2.Fields("Datum").Value).AddDays(var).ToShortDateString
                    Loop
                    myReader2.Update()
                ElseIf CStr(myReader2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    Dim vecknr As Int32 = CStr(CStr(myReader2.Fields("intervall").Value).Substring(6, CStr(myReader2.Fields("intervall").Value).Length - 6))
                    Dim mydate As DateTime = CDate(myReader2.Fields("Datum").Value)
                    If mydate < Now.Date Then mydate = Now.Date
                    ' Vecka=N takes N as a DayOfWeek number, where 0 is Sunday. Exactly one of the
                    ' next seven days has that weekday, so the date moves to the next such day
                    ' after the stored date, or after today if the stored date is past.
                    For i As Integer = 1 To 7
                        If mydate.AddDays(i).DayOfWeek = vecknr Then
                            myReader2.Fields("Datum").Value = mydate.AddDays(i).ToShortDateString
                        End If
                    Next
                    myReader2.Update()
                ElseIf CStr(myReader2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim dagnr As Int32 = CStr(CStr(myReader2.Fields("intervall").Value).Substring(4, CStr(myReader2.Fields("intervall").Value).Length - 4))
                    Dim mydate As DateTime = CDate(myReader2.Fields("Datum").Value)
                    ' Dag=-1 moves to the first day of the next month and Dag=0 to its last day.
                    ' Any other value picks that day number in the next month. Substring(0, 8)
                    ' expects the date text to start with year and month, as in "yyyy-MM-". A day
                    ' number the month lacks gives the month's last day.
                    If dagnr = -1 Then
                        mydate = mydate.AddMonths(1)
                        mydate = CDate(mydate.ToShortDateString.Substring(0, 8) & "01")
                        myReader2.Fields("Datum").Value = mydate.ToShortDateString
                    ElseIf dagnr = 0 Then
                        mydate = mydate.AddMonths(1)
                        mydate = CDate(mydate.ToShortDateString.Substring(0, 8) & DateTime.DaysInMonth(mydate.Year, mydate.Month).ToString)
                        myReader2.Fields("Datum").Value = mydate.ToShortDateString
                    Else
                        mydate = mydate.AddMonths(1)
                        ' Math.Min caps the day at the month's length. Dag=31 moving into a 28-day
                        ' month gives day 28.
                        mydate = CDate(mydate.ToShortDateString.Substring(0, 8) & Math.Min(dagnr, DateTime.DaysInMonth(mydate.Year, mydate.Month)).ToString)
                        myReader2.Fields("Datum").Value = mydate.ToShortDateString
                    End If
                    myReader2.Update()
                End If


                ' This is reached only when no delivery branch returned early, so the status code
                ' set above is reported.
                statusret = statusstr
            Catch ex As Exception
                ' Any exception after the row was found, including an unparsable interval or date,
                ' becomes a "0:" status, and Datum is not updated.
                statusret = "0:" & ex.Message.ToString
            End Try


        Else
            myReader2.Close()
            myReader2 = Nothing
        End If

        ' Only the branch where no row was found closes myReader2 here.
        Return statusret
    End Function



End Class
