' Builds yttrefond journals as PDF files from Yttrefond rows whose Journal is still 0. For each
' journal it fills a detail report from one query and a debit/credit summary report from a grouped
' query, then appends the summary's pages to the detail document. The combined document is
' exported to a Journaler folder with a file name that does not collide with existing files, and
' the user may print it. progsetting.INJYTJval picks the mode: at most 1 makes one journal
' numbered by nr, for one owner or all owners. A value of 2 makes one journal per owner numbered
' from that owner's YTJ counter, stamps the rows with that number, advances the counter and can
' save SIE data.
Imports System.Data.OleDb
Imports ADODB
Imports System.IO
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section

Partial Public Class NoticeService

    ''' <summary>
    ''' Returns True when the chosen mode completes, and also when INJYTJval is above 2 and nothing
    ''' is done. Returns False after any exception, which is shown to the user. In the first mode an
    ''' äg.ID of -1 removes the owner filter. The second mode reads neither äg nor nr.
    ''' </summary>
    Public Function SkrivYttrefondjournal(ByVal äg As cl_skapa.Fastägare, ByVal nr As String) As Boolean
        Dim betalning As ctrl_Betalning = Nothing
        Dim kontorader As New Collection
        Dim kontorad As kontorad = Nothing
        Dim egendomslista As New ArrayList
        Dim radbrytning As String = vbNewLine
        Dim konteringsrader As New Collection
        Dim konteringsrad As konteringsrad = Nothing
        Dim utanKonto As Boolean = False
        Dim yf As New rptyttrefond1
        Dim yf2 As New rptyttrefond2
        Dim ds As New DataSet
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing
        Try

            If progsetting.INJYTJval <= 1 Then
                Dim str As String
                str = "SELECT Yttrefond.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Yttrefond.[YF-ID], Yttrefond.Datum, Yttrefond.Belopp, Fastighetsägare.Bolag, Yttrefond.Journal, Yttrefond.Beskrivning"
                str = str & " FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                ' Only rows with Journal = 0, not yet put in a journal, are read. ID -1 drops the
                ' owner condition and takes every owner.
                If äg.ID = -1 Then
                    str = str & " WHERE (((Yttrefond.Journal)=0))"
                Else
                    str = str & " WHERE (((Yttrefond.[Fastighetsägare-ID])=" & äg.ID & ") AND ((Yttrefond.Journal)=0))"
                End If
                str = str & " ORDER BY Yttrefond.[Fastighetsägare-ID], Yttrefond.Datum;"

                ' A separate OleDb connection is built from the ADODB connection's string. The
                ' adapter opens it for Fill and closes it again.
                Dim oleConn As New OleDbConnection(DbConnection.ConnectionString)
                Dim dscmd As New OleDbDataAdapter(str, oleConn)
                dscmd.Fill(ds)
                yf.nr = nr
                yf.progsetting = progsetting
                yf.progversion = progversion
                yf.DataSource = ds
                yf.DataMember = ds.Tables(0).TableName
                ' Run renders the detail report now, so its Document has pages before the summary
                ' pages are appended to it.
                yf.Run()

                ' Sums Belopp per owner, date and debit/credit pair. Kontoplan is joined twice,
                ' once for each account, with LEFT JOINs so rows whose account is missing from the
                ' chart still appear with null text.
                str = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Sum(Yttrefond.Belopp) AS SumOfBelopp, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
                str &= " FROM ((Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Kontoplan ON Yttrefond.Debet = Kontoplan.Konto) LEFT JOIN Kontoplan AS Kontoplan_1 ON Yttrefond.Kredit = Kontoplan_1.Konto"
                If äg.ID > -1 Then
                    str &= " WHERE (((Yttrefond.Journal)=0) AND ((Yttrefond.[Fastighetsägare-ID])=" & äg.ID & "))"
                Else
                    str &= " WHERE (((Yttrefond.Journal)=0))"
                End If
                str &= " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text, Kontoplan_1.Text"
                str &= " ORDER BY Fastighetsägare.Namn, Yttrefond.Datum;"
                oleConn = New OleDbConnection(DbConnection.ConnectionString)
                ds = New DataSet
                dscmd = New OleDbDataAdapter(str, oleConn)
                dscmd.Fill(ds)

                yf2.conn = DbConnection
                yf2.progsetting = progsetting
                yf2.nr = nr
                yf2.progversion = progversion
                yf2.DataSource = ds
                yf2.DataMember = ds.Tables(0).TableName
                yf2.Run()
                ' Moving the summary pages into the detail document gives one document for the PDF
                ' export and for printing.
                For Each s As GrapeCity.ActiveReports.Document.Section.Page In yf2.Document.Pages
                    yf.Document.Pages.Add(s)
                Next

                Dim pdfExport1 As New PdfExport()
                Dim bs As String = ""
                Dim bb As String = ""
                Dim vc As String() = Nothing
                Dim HuvudGrupp As String = ""
                Dim Ar As String = ""

                Dim i As Integer
                Dim ID As Long
                ' Val keeps only the leading number of nr, so non-numeric text yields 0 in the
                ' file name.
                ID = Val(nr)
                bb = GetSetting("Dalrorio", "Databas", "databassökväg", "")

                ' Splits the stored database path on either slash and rebuilds it without its last
                ' segment, adding Journaler instead. Example: "C:\Data\db.mdb" gives three parts;
                ' when i reaches 2 (length minus 1), bs is "C:\Data\" and becomes
                ' "C:\Data\Journaler\".
                vc = bb.Split("\"c, "/"c)
                For Each s In vc
                    i += 1
                    bs = bs & s & IO.Path.DirectorySeparatorChar
                    If i = vc.GetLength(0) - 1 Then
                        bs = bs & "Journaler" & IO.Path.DirectorySeparatorChar
                        If System.IO.Directory.Exists(bs) = False Then
                            System.IO.Directory.CreateDirectory(bs)
                        End If
                        Exit For
                    End If
                Next
                ' i is reset so it can serve as the file-name suffix counter below.
                i = 0


                ' Existing files are never overwritten. Example: if YTFJ12.pdf and YTFJ12_1.pdf
                ' exist, the loop settles on YTFJ12_2.pdf.
                Dim pp As String = bs & "YTFJ" & ID & ".pdf"
                Do While File.Exists(pp) = True
                    i = i + 1
                    pp = bs & "YTFJ" & ID & "_" & i & ".pdf"
                Loop

                pdfExport1.Export(yf.Document, pp)

                ' The saved path is shown before asking. Printing here passes True as the first
                ' argument, so the print dialog is offered.
                If MsgBox("Yttrefond journalen är nu utförd och är sparad på följande sökväg:" & radbrytning & radbrytning & pp & radbrytning & radbrytning & "Vill Ni skriva ut Yttrefond journalen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
                    yf.Document.Print(True, False)
                End If

                yf = Nothing
            ElseIf progsetting.INJYTJval = 2 Then
                Dim str As String
                ' Keeps the user's print answer across owners: 0 means not asked yet, 1 means
                ' print every journal, 2 means print none.
                Dim skrivutVal As Integer = 0
                str = "SELECT [Fastighetsägare-ID], YTJ FROM Fastighetsägare ORDER BY Fastighetsägare.Namn;"
                rs = New Recordset
                ' A dynamic, optimistic recordset, so each owner's YTJ can be written back through
                ' it while looping.
                rs.Open(str, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    Dim ytNummer As Long
                    ' An owner with no YTJ value starts numbering at 1.
                    If rs("YTJ").Value Is DBNull.Value Then
                        ytNummer = 1
                    Else
                        ytNummer = rs("YTJ").Value
                    End If
                    str = "SELECT Yttrefond.[Fastighetsägare-ID], Yttrefond.[YF-ID], Fastighetsägare.Namn AS ÄGNamn, Yttrefond.Datum, Yttrefond.Belopp, Fastighetsägare.Bolag, Yttrefond.Journal, Yttrefond.Beskrivning"
                    str = str & " FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    str = str & " WHERE (((Yttrefond.[Fastighetsägare-ID])=" & rs("Fastighetsägare-ID").Value & ") AND ((Yttrefond.Journal)=0))"
                    str = str & " ORDER BY Yttrefond.[Fastighetsägare-ID], Yttrefond.Datum;"
                    rs2 = New Recordset
                    rs2.Open(str, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' Only owners with unjournaled rows get reports, a PDF and a counter
                    ' increment. Owners without such rows pass straight to the stamping and SIE
                    ' steps.
                    If rs2.EOF = False Then

                        yf = New rptyttrefond1
                        yf2 = New rptyttrefond2
                        Dim oleConn As New OleDbConnection(DbConnection.ConnectionString)
                        ' str still holds the detail query just tested through rs2, so the report
                        ' receives the same rows.
                        Dim dscmd As New OleDbDataAdapter(str, oleConn)
                        ds = New DataSet
                        dscmd.Fill(ds)
                        yf.nr = ytNummer
                        yf.progversion = progversion
                        yf.progsetting = progsetting
                        yf.DataSource = ds
                        yf.DataMember = ds.Tables(0).TableName
                        yf.Run()

                        str = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Sum(Yttrefond.Belopp) AS SumOfBelopp, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
                        str &= " FROM ((Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Kontoplan ON Yttrefond.Debet = Kontoplan.Konto) LEFT JOIN Kontoplan AS Kontoplan_1 ON Yttrefond.Kredit = Kontoplan_1.Konto"
                        str &= " WHERE (((Yttrefond.Journal)=0) AND ((Yttrefond.[Fastighetsägare-ID])=" & rs("Fastighetsägare-ID").Value & "))"
                        str &= " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text, Kontoplan_1.Text"
                        str &= " ORDER BY Fastighetsägare.Namn, Yttrefond.Datum;"
                        oleConn = New OleDbConnection(DbConnection.ConnectionString)
                        ds = New DataSet
                        dscmd = New OleDbDataAdapter(str, oleConn)
                        dscmd.Fill(ds)

                        yf2.conn = DbConnection
                        yf2.nr = ytNummer
                        yf2.progversion = progversion
                        yf2.progsetting = progsetting
                        yf2.DataSource = ds
                        yf2.DataMember = ds.Tables(0).TableName
                        yf2.Run()
                        For Each s As GrapeCity.ActiveReports.Document.Section.Page In yf2.Document.Pages
                            yf.Document.Pages.Add(s)
                        Next

                        Dim pdfExport1 As New PdfExport()
                        Dim bs As String = ""
                        Dim bb As String = ""
                        Dim vc As String() = Nothing
                        Dim HuvudGrupp As String = ""
                        Dim Ar As String = ""

                        Dim ID As Long
                        ID = Val(ytNummer)
                        ' The folder here comes from progsetting.databaspath, used as a plain
                        ' prefix, so it has to end with a separator for Journaler to land inside
                        ' it.
                        bs = progsetting.databaspath
                        bs = bs & "Journaler\"
                        If System.IO.Directory.Exists(bs) = False Then
                            System.IO.Directory.CreateDirectory(bs)
                        End If


                        Dim i As Integer = 0
                        Dim pp As String = ""

                        pp = bs & "YTFJ" & ID & ".pdf"
                        Do While File.Exists(pp) = True
                            i = i + 1
                            pp = bs & "YTFJ" & ID & "_" & i & ".pdf"
                        Loop

                        pdfExport1.Export(yf.Document, pp)
                        ' Only the first journal produced asks. After a Yes, later journals print
                        ' with False as the first argument, so no print dialog appears; after a
                        ' No, nothing more is printed.
                        If skrivutVal = 0 Then
                            If MsgBox("Skall Yttrefond journalerna skrivas ut?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Skriv ut") = MsgBoxResult.Yes Then
                                skrivutVal = 1
                                yf.Document.Print(True, False)
                            Else
                                skrivutVal = 2
                            End If
                        ElseIf skrivutVal = 1 Then
                            yf.Document.Print(False, False)
                        End If

                        yf = Nothing
                        yf2 = Nothing
                        pdfExport1 = Nothing
                        ds = Nothing
                        ' The counter is advanced only after the PDF is written. The local
                        ' ytNummer keeps the number just used for the stamping and SIE steps
                        ' below.
                        rs("YTJ").Value = ytNummer + 1
                        rs.Update()
                    End If
                    ' rs2 is closed for every owner, whether or not it returned rows.
                    rs2.Close()
                    rs2 = Nothing
                    ' Always true inside this branch. Stamping Journal with ytNummer takes the
                    ' rows out of the Journal = 0 set, so later runs skip them. For an owner with
                    ' no such rows the loop simply does not execute.
                    If progsetting.INJYTJval = 2 Then
                        str = "SELECT * FROM Yttrefond WHERE Yttrefond.[Fastighetsägare-ID] = " & rs("Fastighetsägare-ID").Value & " AND Yttrefond.Journal = 0;"
                        rs2 = New Recordset
                        rs2.Open(str, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Do While rs2.EOF = False
                            rs2("Journal").Value = ytNummer
                            rs2.Update()
                            rs2.MoveNext()
                        Loop
                        rs2.Close()
                        rs2 = Nothing
                    End If
                    ' Runs for every owner when SIE is enabled, including owners that produced no
                    ' journal, keyed by "YTF" plus the number read from YTJ.
                    If progsetting.AnvändSIE = True Then
                        SparaBRFSIEData("YTF" & ytNummer, rs("Fastighetsägare-ID").Value)
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            End If

            Return True
        Catch ex As Exception
            ' Both recordsets, the inner one first, go to StängRecordset before the error message,
            ' since the exception can arise while either is open.
            StängRecordset(rs2)
            StängRecordset(rs)
            MsgBox("Fel uppstod när Yttrefond journalen skulle tas ut." & radbrytning & radbrytning & "Felbeskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

    End Function

End Class
