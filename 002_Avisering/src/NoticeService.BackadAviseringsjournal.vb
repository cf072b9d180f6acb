' Builds the notice journal as a PDF: detail rows from AJ1 are rendered with rptavijournal1,
' summed AJ2 postings with rptavijournal2, and the second report's pages are appended to the first
' so one document holds both parts. When AJIJval is 1 or lower, one journal covers every owner and
' is numbered from the nr argument. Any higher value produces one journal per owner the current
' user may see, numbered from that owner's AJ1 Journal value, with a single print question for the
' whole run. Each PDF goes into a Journaler folder under progsetting.databaspath under a file name
' not already taken. Errors are caught, both recordsets are handed to StängRecordset, and False is
' returned.
Imports cyvovel
Imports ADODB
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports System.IO
Imports cl_skapa
Partial Public Class NoticeService

    ''' <summary>
    ''' Returns True on completion, or at once when journals are not written directly, and False
    ''' after an error has been shown. nr numbers the combined journal and is overwritten in
    ''' per-owner mode.
    ''' </summary>
    Public Function SkrivBackadAviseringsjournal(ByVal nr As String) As Boolean
        Dim betaln As ctrl_Betalning = Nothing
        Dim kollbelopp As New Collection
        Dim decbelopp As kontorad = Nothing
        Dim hjalpar As New ArrayList
        Dim s As String = ControlChars.NewLine
        Dim konteringsrader As New Collection
        Dim enskildrad As konteringsrad = Nothing
        Dim lagratid As Boolean = False
        Dim nummer As Long
        Dim rptAvi As New rptavijournal1
        Dim rptAVI3 As New rptavijournal2
        Dim sSQL As String = ""
        Dim mainRS As Recordset = Nothing
        Dim AVIRS As Recordset = Nothing
        Dim ds As New DataSet

        ' With direct journal writing turned off, nothing is produced, yet the caller still sees
        ' success.
        If progsetting.skrivjournalerdirekt = False Then Return True

        Try


            If progsetting.AJIJval <= 1 Then


                ' The inner joins drop any AJ1 row whose object, tenant, property, owner or notice
                ' is missing. Ordering by owner name, date and object name keeps each owner's rows
                ' together in the report.
                sSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, Hyresobjekt.Namn AS HONamn, Avier.Avinummer, Avier.Period, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                sSQL = sSQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"


                ' The data adapter opens and closes its own connection built from the shared
                ' connection string, and the report reads the first table it fills.
                Dim oledb As New OleDb.OleDbConnection(DbConnection.ConnectionString)
                Dim adapter As New OleDb.OleDbDataAdapter(sSQL, oledb)
                adapter.Fill(ds)

                rptAvi.nr = nr
                rptAvi.progversion = progversion
                rptAvi.progsetting = progsetting
                rptAvi.DataSource = ds
                rptAvi.DataMember = ds.Tables(0).TableName
                rptAvi.Run()

                ' Sums debit and credit per owner, date, account, Kst, Kostb, text, Ordning and
                ' period. Within each date the order follows Ordning.
                sSQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, AJ2.Ordning, Avier.Period, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                sSQL = sSQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sSQL = sSQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, AJ2.Ordning, Avier.Period"
                sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Ordning;"

                mainRS = New Recordset

                ' This ADODB recordset only tests whether the AJ2 query returns rows; the report's
                ' data comes from the separate adapter fill below.
                mainRS.Open(sSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If mainRS.EOF = False Then
                    oledb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                    ds = New DataSet
                    adapter = New OleDb.OleDbDataAdapter(sSQL, oledb)
                    adapter.Fill(ds)

                    rptAVI3.nr = nr
                    rptAVI3.progversion = progversion
                    rptAVI3.progsetting = progsetting
                    rptAVI3.DataSource = ds
                    rptAVI3.DataMember = ds.Tables(0).TableName
                    rptAVI3.Run()

                    ' The summary pages follow the detail pages in rptAvi's document, which is the
                    ' only document exported and printed.
                    For Each page As GrapeCity.ActiveReports.Document.Section.Page In rptAVI3.Document.Pages
                        rptAvi.Document.Pages.Add(page)
                    Next

                Else
                    ' When AJ2 yields nothing, only a warning is shown, and the detail journal is
                    ' still exported below.
                    MsgBox("Ingen reskontra skapades. Detta kan bero på att det inte fanns några belopp att hantera.", MsgBoxStyle.Exclamation, "Fel")
                End If

                mainRS.Close()
                mainRS = Nothing
                Dim pdf As New PdfExport
                Dim mess As String = ""
                Dim file As String() = Nothing
                Dim infopath As String
                Dim namn As String
                Dim tal As Integer
                ' Val reads the leading number in nr, so "12" gives 12 and "abc" gives 0.
                nummer = Val(nr)
                infopath = progsetting.databaspath
                infopath = infopath + "Journaler\"
                tal = 0
                ' Starts with AJ<n>.pdf and counts up until a free name is found. For example, if
                ' AJ12.pdf and AJ12_1.pdf exist, the file becomes AJ12_2.pdf. databaspath is
                ' joined directly to "Journaler\".
                namn = infopath + "AJ" & nummer & ".pdf"
                Do While System.IO.File.Exists(namn)
                    tal = tal + 1
                    namn = infopath + "AJ" & nummer & "_" & tal & ".pdf"
                Loop
                pdf.Export(rptAvi.Document, namn)

                ' Printing is offered only after the PDF has been saved, so declining still leaves
                ' the file on disk.
                If MsgBox("Aviseringsjournalen är nu utförd och är sparad på följande sökväg:" & s & s & namn & s & s & "Vill Ni skriva ut aviseringsjournalen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
                    GrapeCity.ActiveReports.PrintExtension.Print(rptAvi.Document, True, False)
                End If

                rptAvi = Nothing
                Return True

            Else
                'BEGIN TOP
                Dim langaAJ As Long
                ' skrivut records the print answer for the whole run: 0 means not yet asked, 1
                ' means print every journal, and 2 means print none.
                Dim skrivut As Integer = 0
                'END TOP

                If progsetting.CurrentUser Is Nothing = False Then
                    ' With a logged-in user, only owners whose AnvÅtkomst row for that user has
                    ' Åtkomst = -1, Access's True, are included. Without a user, every owner is
                    ' included.
                    sSQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.AJ, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sSQL = sSQL & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sSQL = sSQL & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sSQL = sSQL & " ORDER BY Fastighetsägare.Namn;"
                Else
                    sSQL = "SELECT [Fastighetsägare-ID], AJ FROM Fastighetsägare ORDER BY Fastighetsägare.Namn;"
                End If
                AVIRS = New Recordset
                ' The recordset is opened with optimistic locking because the AJ field is written
                ' back further down.
                AVIRS.Open(sSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                While AVIRS.EOF = False


                    ' A null AJ counts as 1, and nr takes that value for the current owner.
                    If AVIRS.Fields("AJ").Value Is DBNull.Value = True Then
                        langaAJ = 1
                    Else
                        langaAJ = AVIRS.Fields("AJ").Value
                    End If
                    nr = langaAJ

                    ' Uses the same detail query as combined mode, but filtered to one owner and
                    ' taking Journal from AJ1 instead of Avier.
                    sSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, Hyresobjekt.Namn AS HONamn, Avier.Avinummer, Avier.Period, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                    sSQL = sSQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                    sSQL = sSQL & " WHERE Fastighetsägare.[Fastighetsägare-ID] = " & AVIRS.Fields("Fastighetsägare-ID").Value
                    sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"

                    mainRS = New Recordset
                    mainRS.Open(sSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' An owner with no AJ1 rows gets no report and no PDF, and its AJ field is
                    ' left unchanged.
                    If mainRS.EOF = False Then

                        Dim oledb As New OleDb.OleDbConnection(DbConnection.ConnectionString)
                        Dim adapter As OleDb.OleDbDataAdapter
                        adapter = New OleDb.OleDbDataAdapter(sSQL, oledb)
                        ds = New DataSet
                        adapter.Fill(ds)

                        ' The journal number shown comes from the Journal column of the owner's
                        ' first AJ1 row, not from langaAJ.
                        rptAvi.nr = mainRS.Fields("Journal").Value
                        rptAvi.progversion = progversion
                        rptAvi.progsetting = progsetting
                        rptAvi.DataSource = ds
                        rptAvi.DataMember = ds.Tables(0).TableName
                        rptAvi.Run()


                        sSQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, AJ2.Ordning, Avier.Period, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        sSQL = sSQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sSQL = sSQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, AJ2.Ordning, Avier.Period"
                        ' The owner filter sits in HAVING, after grouping. Because the owner ID is
                        ' a grouped column, the result matches filtering before grouping.
                        sSQL = sSQL & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])= " & AVIRS.Fields("Fastighetsägare-ID").Value & "))"
                        sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Ordning;"

                        oledb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                        ds = New DataSet
                        adapter = New OleDb.OleDbDataAdapter(sSQL, oledb)
                        adapter.Fill(ds)

                        rptAVI3.nr = mainRS.Fields("Journal").Value
                        rptAVI3.progversion = progversion
                        rptAVI3.progsetting = progsetting
                        rptAVI3.DataSource = ds
                        rptAVI3.DataMember = ds.Tables(0).TableName
                        rptAVI3.Run()

                        For Each page As GrapeCity.ActiveReports.Document.Section.Page In rptAVI3.Document.Pages
                            rptAvi.Document.Pages.Add(page)
                        Next

                        ' If the summary report produced no pages, no PDF is written for this
                        ' owner and AJ is not written back.
                        If rptAVI3.Document.Pages.Count > 0 Then
                            Dim pdf As New PdfExport
                            Dim mess As String = ""
                            Dim file As String() = Nothing
                            Dim infopath As String
                            Dim namn As String
                            Dim tal As Integer

                            ' The file number follows the same Journal value as the report header,
                            ' read through Val.
                            nummer = Val(mainRS.Fields("Journal").Value)
                            infopath = progsetting.databaspath
                            infopath = infopath + "Journaler\"
                            tal = 0
                            namn = infopath + "AJ" & nummer & ".pdf"
                            Do While System.IO.File.Exists(namn)
                                tal = tal + 1
                                namn = infopath + "AJ" & nummer & "_" & tal & ".pdf"
                            Loop
                            pdf.Export(rptAvi.Document, namn)

                            ' The question is asked at the first owner that gets a PDF, and later
                            ' owners reuse the answer without asking again.
                            If skrivut = 0 Then
                                If MsgBox("Skall aviseringsjournalerna skrivas ut?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skriv ut") = MsgBoxResult.Yes Then
                                    skrivut = 1

                                    GrapeCity.ActiveReports.PrintExtension.Print(rptAvi.Document, True, False)

                                Else
                                    skrivut = 2
                                End If

                            Else
                                If skrivut = 1 Then
                                    GrapeCity.ActiveReports.PrintExtension.Print(rptAvi.Document, True, False)
                                End If
                            End If

                            ' Fresh report instances stop the next owner's pages from piling onto
                            ' the pages already appended for this one.
                            rptAvi = New rptavijournal1
                            rptAVI3 = New rptavijournal2
                            pdf = Nothing

                            ' Writes back the value that was read, so a null AJ is stored as 1.
                            ' Update saves the row before MoveNext leaves it.
                            AVIRS.Fields("AJ").Value = langaAJ
                            AVIRS.Update()

                        End If

                    End If
                    ' Runs for every owner, including those skipped for lack of AJ1 rows.
                    mainRS.Close()
                    mainRS = Nothing
                    AVIRS.MoveNext()
                End While

                AVIRS.Close()
                AVIRS = Nothing
                Return True

            End If


        Catch ex As Exception
            ' Either recordset may still be open or already Nothing when an error lands here. PDFs
            ' already written for earlier owners remain in place.
            StängRecordset(mainRS)
            StängRecordset(AVIRS)
            MsgBox("Fel uppstod när aviseringsjournalen skulle tas ut." & s & s & "Felbeskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try
End Function



End Class
