' Gives the report agent a plug-in that lists owner names, and PrintRapport runs one scheduled
' AutoGenRapporter row from start to finish. It finds the row by the key it is given and builds
' the report through GetRapport. When Media is epost it exports the report as a PDF and mails it.
' It then moves the row's Datum on and writes it back. The properties the agent sets, progsettings
' above all, must be in place before PrintRapport, because the mail step reads them.
Imports GrapeCity.ActiveReports

''' <summary>
''' A test report plug-in for the report agent: its PrintRapport does what the product's plug-ins do for a scheduled
''' run (019 BudgetReport and the others): it reads its AutoGenRapporter row by Auto-ID, runs the report (the owners'
''' names), exports it as a PDF beside its DLL, mails it through cl_skapa.Class1.SendEmailDirect and moves Datum to the
''' next time by the row's intervall, comparing a weekly day with DayOfWeek as they do.
''' </summary>
Public Class AgentTestRapport
    Implements Rapporter.RapportData.IRapportData

    ''' <summary>
    ''' Returned as Rapportnamn. The tests store it as the row's Rapport value, so it also becomes
    ''' the PDF's file name.
    ''' </summary>
    Public Const Namn As String = "Agenttest ägare"

    Public ReadOnly Property Rapportnamn As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return Namn
        End Get
    End Property
    Public ReadOnly Property RapportBeskrivning As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get
            Return "Fastighetsägarnas namn."
        End Get
    End Property
    Public Property stegversion As Integer = 1 Implements Rapporter.RapportData.IRapportData.stegversion
    Public Property nyckel As String Implements Rapporter.RapportData.IRapportData.nyckel
    Public Property Avtcol As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
    Public Property progsettings As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
    Public Property version As String Implements Rapporter.RapportData.IRapportData.version
    Public Property tf As Boolean Implements Rapporter.RapportData.IRapportData.tf
    Public Property brf As Boolean Implements Rapporter.RapportData.IRapportData.brf
    Public Property rapportinfo As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
    Public Property Conn As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn

    ''' <summary>
    ''' Offers no selection controls: an empty UserControl serves as the selection panel.
    ''' </summary>
    Public Function GetRapportSelektering(conn As ADODB.Connection, Optional selektion As String = "") As Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Return New UserControl
    End Function

    ''' <summary>
    ''' Binds one detail TextBox to the Namn column of a dynamic, optimistic-lock recordset (cursor
    ''' 2, lock 3). It runs the report before returning it, so its Document already holds one line
    ''' per owner row, ready for export. showmessages is not read.
    ''' </summary>
    Public Function GetRapport(conn As ADODB.Connection, Optional showmessages As Boolean = True) As SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Namn FROM Fastighetsägare", conn, 2, 3)
        Dim rep As New SectionReport
        Dim detail As New SectionReportModel.Detail
        detail.Controls.Add(New SectionReportModel.TextBox With {.DataField = "Namn", .Width = 4, .Height = 0.3})
        rep.Sections.Add(detail)
        rep.DataSource = rs
        rep.Run()
        Return rep
    End Function

    ''' <summary>
    ''' Returns Nothing when no row has the given Auto-ID, "-1:" after a full run, and "0:" plus the
    ''' exception text when a step inside the Try fails. A non-numeric sqlexp makes CLng throw
    ''' before the Try, so that error reaches the caller instead.
    ''' </summary>
    Public Function PrintRapport(conn As ADODB.Connection, sqlexp As String, dat As String, from As String, tom As String, selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        Dim rs2 As New ADODB.Recordset
        rs2.Open("SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & CLng(sqlexp) & ";", conn, 2, 3)
        If rs2.EOF Then Return Nothing
        Try
            Dim rapport As SectionReport = GetRapport(conn)
            If rs2.Fields("Media").Value = "epost" Then
                ' The parent of the assembly's file path is the folder holding this DLL, so the
                ' PDF is written beside the plug-in and named after the row's Rapport value.
                Dim mypath As String = New IO.DirectoryInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Parent.FullName
                Dim fil As String = mypath & "\" & rs2.Fields("Rapport").Value & ".pdf"
                Call New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport().Export(rapport.Document, fil)
                Dim sendmail As New cl_skapa.Class1
                sendmail.Conn = conn
                sendmail.progsetting = progsettings
                ' The sender's name and address come from progsettings, so a progsettings left
                ' unset fails here and ends as a "0:" result.
                sendmail.SendEmailDirect(fil, rs2.Fields("Rapport").Value, rs2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2.Fields("Rapport").Value, False, -1)
            End If
            ' Moves Datum forward one day at a time, comparing short-date strings, until it lies
            ' after today. A Datum of yesterday goes to today and then to tomorrow, which is the
            ' date the daily test expects. Update writes the new value back through the same
            ' recordset.
            If rs2.Fields("intervall").Value = "Dagligen" Then
                Do Until CDate(rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                    rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                Loop
                rs2.Update()
            ElseIf CStr(rs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                ' The text after "Vecka=" is read as a DayOfWeek number, and non-numeric text
                ' throws and ends as "0:". The seven days after Datum each fall on a different
                ' weekday, so at most one assignment happens. A number that matches none of them
                ' leaves Datum unchanged.
                Dim mm As Integer = CStr(rs2.Fields("intervall").Value).Substring(6)
                Dim dd As Date = rs2.Fields("Datum").Value
                For i As Integer = 1 To 7
                    If dd.AddDays(i).DayOfWeek = mm Then rs2.Fields("Datum").Value = dd.AddDays(i).ToShortDateString
                Next
                rs2.Update()
            End If
            Return "-1:"
        Catch ex As Exception
            Return "0:" & ex.Message
        End Try
    End Function
End Class
