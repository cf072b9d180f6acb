' Records deposit ledger rows as journalled and produces the two-part journal for Outhyrtreskontra
' as a PDF. MarkeraJournalerIDepposter selects Depositionsreskontra rows whose journal is 0,
' optionally limited to one owner, and stamps each with a journal number and file name through the
' shared DbConnection. SkrivOuthyrtjournal reads the rows in a period range twice: once as a
' detail list for rptouthyrtjournal1 and once summed per account for rptouthyrtjournal2. The
' second report's pages are appended to the first report's document, which is then exported under
' progsetting.databaspath and can optionally be printed.
Imports System.Data.OleDb
Imports System.IO
Imports GrapeCity.ActiveReports

Partial Public Class NoticeService

    ''' <summary>
    ''' An ägid above 0 limits the work to that owner's properties, and 0 or a negative value covers
    ''' every owner. Only rows with journal = 0 are picked up, so rows that are already stamped are
    ''' left alone and repeating a call changes nothing.
    ''' </summary>
    Public Sub MarkeraJournalerIDepposter(ByVal ägid As Long, ByVal journal As String, ByVal fil As String)
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim ok As Boolean = True
        Dim writtenToFile As Boolean = False
        Dim tempBeskrivning As String = ""
        Dim feluppstod As Boolean = False

        If ägid > 0 Then
            strSQL = "SELECT Depositionsreskontra.[Deprad-ID], Fastigheter.[Fastighetsägare-ID], Depositionsreskontra.journal"
            strSQL &= " FROM Depositionsreskontra INNER JOIN (((Deposition INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]"
            strSQL &= " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal)=0));"
        Else
            strSQL = "SELECT Depositionsreskontra.[Deprad-ID], Fastigheter.[Fastighetsägare-ID], Depositionsreskontra.journal"
            strSQL &= " FROM Depositionsreskontra INNER JOIN (((Deposition INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]"
            strSQL &= " WHERE (((Depositionsreskontra.journal)=0));"
        End If

        rs = New ADODB.Recordset
        ' The recordset only supplies Deprad-ID values. The stamping is done by separate UPDATE
        ' statements on the same connection, keyed by that ID.
        rs.Open(strSQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            Try
                ' CLng throws for a non-numeric journal string, and this happens inside the Try.
                ' Every row is then flagged and left unchanged, and the loop still runs to the
                ' end. The two UPDATEs are separate, so a row can receive its journal number
                ' without journalfil if only the second one fails.
                DbConnection.Execute("UPDATE Depositionsreskontra SET journal = " & CLng(journal) & " WHERE ([Deprad-ID] = " & rs.Fields("Deprad-ID").Value & ")")
                ' Single quotes in the file name are doubled so the SQL literal stays intact. For
                ' example, O'B.pdf becomes 'O''B.pdf'.
                DbConnection.Execute("UPDATE Depositionsreskontra SET journalfil = '" & Replace(fil, "'", "''") & "' WHERE ([Deprad-ID] = " & rs.Fields("Deprad-ID").Value & ")")

            Catch ex As Exception
                ' Only a flag is kept, and the exception text is dropped. The loop continues with
                ' the next row.
                feluppstod = True
            End Try
            ' MoveNext sits outside the Try, so the cursor advances even after a failed row and
            ' the loop cannot stall on it.
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

        ' One message is shown no matter how many rows failed, and it does not say which rows
        ' failed.
        If feluppstod Then
            MsgBox("Ett fel uppstod när reskontra för depositionerna skulle markeras som journalförda.", MsgBoxStyle.Critical, "Fel")
        End If

    End Sub

    ''' <summary>
    ''' Returns False after showing a message if either report part fails, in which case no PDF is
    ''' written. Returns True once the PDF has been exported. fr and tm are passed as strings and
    ''' bound as inclusive lower and upper bounds on Period.
    ''' </summary>
    Public Function SkrivOuthyrtjournal(ByVal ägid As Long, ByVal fr As String, ByVal tm As String) As Boolean
        Dim strSQL As String = ""
        Dim radbrytning As String = vbNewLine
        Dim trNr As String = ""
        Dim hela_listan As String = ""
        Dim strFastighetsbeteckning As String = ""
        Dim journalnummer As String = ""
        Dim enr As Long = 0
        Dim hyrestagarid As Long = 0
        Dim projektnr As Long = 0

        ' The same variable is filled for part one and then replaced with a new DataSet for part
        ' two.
        Dim ds As New DataSet()
        Dim dataadapter As OleDb.OleDbDataAdapter = Nothing
        Dim objConnection As OleDb.OleDbConnection = Nothing

        Dim rpt As New rptouthyrtjournal1
        Dim rpt2 As New rptouthyrtjournal2

        ' The number is fetched once, so both report parts and the PDF file name share it.
        journalnummer = LastOuthyrtjournalnr()

        Try
            ' prepare the select statement
            If ägid > 0 Then
                strSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, Outhyrtreskontra.Period, Fastigheter.Kst, Outhyrtreskontra.[Hyresobjekt-ID], Hyresobjekt.Namn, Outhyrtreskontra.Belopp, Kategorier.KategoriNamn, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit"
                strSQL &= " FROM (((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                ' ägid is joined into the text as a number, while the period bounds use OleDb's
                ' positional ? markers.
                strSQL &= " WHERE Fastighetsägare.[Fastighetsägare-ID] = " & ägid & " AND Outhyrtreskontra.Period >= ? AND Outhyrtreskontra.Period <= ?"
                strSQL &= " ORDER BY Fastighetsägare.Namn, Outhyrtreskontra.Period, Fastigheter.Kst;"
            Else
                strSQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, Outhyrtreskontra.Period, Fastigheter.Kst, Outhyrtreskontra.[Hyresobjekt-ID], Hyresobjekt.Namn, Outhyrtreskontra.Belopp, Kategorier.KategoriNamn, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit"
                strSQL &= " FROM (((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                strSQL &= " WHERE Outhyrtreskontra.Period >= ? AND Outhyrtreskontra.Period <= ?"
                strSQL &= " ORDER BY Fastighetsägare.Namn, Outhyrtreskontra.Period, Fastigheter.Kst;"
            End If

            objConnection = New OleDbConnection(DbConnection.ConnectionString)
            dataadapter = New OleDbDataAdapter(strSQL, objConnection)
            ' OleDb binds ? markers by position, not by name. fr must therefore be added before
            ' tm, and the names "fr" and "tm" play no part in binding.
            dataadapter.SelectCommand.Parameters.AddWithValue("fr", fr)
            dataadapter.SelectCommand.Parameters.AddWithValue("tm", tm)
            ' Fill opens the closed connection itself and closes it again afterwards, so no
            ' explicit Open is needed.
            dataadapter.Fill(ds)
            dataadapter.Dispose()
            objConnection.Dispose()

            rpt.nr = journalnummer
            rpt.conn = DbConnection
            rpt.progsetting = progsetting
            rpt.progversion = progversion

            ' set the report's DataSource
            rpt.DataSource = ds
            ' A single SELECT fills exactly one table, so Tables(0) is the result set.
            rpt.DataMember = ds.Tables(0).TableName
            ' Run renders the pages into rpt.Document, which later also receives part two's pages.
            rpt.Run()

        Catch ex As Exception
            MsgBox("Fel när del 1 av journalen för outhyrt skulle skrivas." & radbrytning & radbrytning & ex.Message, MsgBoxStyle.Critical, "Fel")
            ' On failure both reports are disposed and the method stops before any file is
            ' created.
            If dataadapter IsNot Nothing Then dataadapter.Dispose()
            If objConnection IsNot Nothing Then objConnection.Dispose()
            rpt.Dispose()
            rpt2.Dispose()
            Return False
        End Try

        Try
            ' prepare the select statement
            If ägid > 0 Then
                ' Rows are summed per company, owner, period, Kst and debit/credit account pair.
                ' For example, two rows with Belopp 100 and 250 sharing these keys become one row
                ' with SummaförBelopp 350.
                strSQL = "SELECT Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Sum(Outhyrtreskontra.Belopp) AS SummaförBelopp, Kontoplan.Text AS Kontotext_debet, Kontoplan_1.Text AS KontoText_kredit"
                ' Kontoplan is joined twice, once for the debit account text and once as
                ' Kontoplan_1 for the credit text, and each join matches on account and owner.
                ' These are inner joins, so a category whose account is missing from that owner's
                ' Kontoplan appears in part one but drops out of part two.
                strSQL &= " FROM (((((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Kontoplan ON (Kategorier.outhyrtkonto = Kontoplan.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID])) INNER JOIN Kontoplan AS Kontoplan_1 ON (Kategorier.outhyrtkonto_kredit = Kontoplan_1.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID])"
                strSQL &= " WHERE Outhyrtreskontra.Period >= ? AND Outhyrtreskontra.Period <= ?"
                strSQL &= " GROUP BY Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Kontoplan.Text, Kontoplan_1.Text"
                ' The owner filter is applied after grouping. That is why Fastighetsägare-ID is
                ' selected and grouped only in this branch.
                strSQL &= " HAVING Fastighetsägare.[Fastighetsägare-ID] = " & ägid
                strSQL &= " ORDER BY Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit;"
            Else
                strSQL = "SELECT Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Sum(Outhyrtreskontra.Belopp) AS SummaförBelopp, Kontoplan.Text AS Kontotext_debet, Kontoplan_1.Text AS KontoText_kredit"
                strSQL &= " FROM (((((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Kontoplan ON (Kategorier.outhyrtkonto = Kontoplan.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID])) INNER JOIN Kontoplan AS Kontoplan_1 ON (Kategorier.outhyrtkonto_kredit = Kontoplan_1.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID])"
                strSQL &= " WHERE Outhyrtreskontra.Period >= ? AND Outhyrtreskontra.Period <= ?"
                strSQL &= " GROUP BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Kontoplan.Text, Kontoplan_1.Text"
                strSQL &= " ORDER BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit;"
            End If

            objConnection = New OleDbConnection(DbConnection.ConnectionString)
            ' A new DataSet is made, while rpt's DataSource still refers to the first set.
            ds = New DataSet()

            dataadapter = New OleDbDataAdapter(strSQL, objConnection)
            dataadapter.SelectCommand.Parameters.AddWithValue("fr", fr)
            dataadapter.SelectCommand.Parameters.AddWithValue("tm", tm)
            dataadapter.Fill(ds)
            dataadapter.Dispose()
            objConnection.Dispose()

            ' Both kst and the settings object come from progsetting.
            rpt2.kst = progsetting.kst
            rpt2.progsetting = progsetting
            rpt2.nr = journalnummer
            rpt2.progversion = progversion

            ' set the report's DataSource
            rpt2.DataSource = ds
            rpt2.DataMember = ds.Tables(0).TableName
            rpt2.Run()

            ' Part two's pages follow part one's pages in rpt.Document, so the export and print
            ' below cover both parts.
            For Each p As GrapeCity.ActiveReports.Document.Section.Page In rpt2.Document.Pages
                rpt.Document.Pages.Add(p)
            Next p

        Catch ex As Exception
            MsgBox("Fel när del 2 av journalen för outhyrt skulle skrivas." & radbrytning & radbrytning & ex.Message, MsgBoxStyle.Critical, "Fel")
            If dataadapter IsNot Nothing Then dataadapter.Dispose()
            If objConnection IsNot Nothing Then objConnection.Dispose()
            rpt.Dispose()
            rpt2.Dispose()
            Return False
        End Try

        'Skriv ut pdf-dokumentet
        Dim pdfDocument As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

        Dim pdfSökväg As String = ""
        Dim nr As Long = 0
        Dim cFilename As String = ""
        Dim strArray() As String = Nothing
        Dim vrdnr As String = ""
        Dim fastighet As String = ""
        Dim kontonamn As String = ""

        ' Val reads the leading number of the journal string, and text without one gives 0. For
        ' example, "57" gives 57 and "57b" also gives 57.
        nr = CLng(Val(journalnummer))

        ' databaspath is concatenated as it is, so it must end with a path separator for the
        ' folder to land inside it.
        pdfSökväg = progsetting.databaspath
        pdfSökväg &= "Journaler\"
        ' kolla om pdf-sökväg finns, annars skapa upp den
        If Directory.Exists(pdfSökväg) = False Then
            ' CreateDirectory also creates any missing parent folders.
            System.IO.Directory.CreateDirectory(pdfSökväg)
        End If

        Dim ii As Integer = 0

        cFilename = pdfSökväg & "OU" & nr & ".pdf"

        ' Existing files are never overwritten. With nr 57, the name tried first is OU57.pdf, then
        ' OU57_1.pdf, then OU57_2.pdf, and so on until one is free.
        Do Until File.Exists(cFilename) = False
            ii = ii + 1
            cFilename = pdfSökväg & "OU" & nr & "_" & ii & ".pdf"
        Loop

        ' The export writes the combined document to the free name chosen above.
        pdfDocument.Export(rpt.Document, cFilename)
        Dim r As MsgBoxResult = MsgBox("Outhyrtjournalen är nu utförd och är sparad på följande sökväg:" & radbrytning & radbrytning & cFilename & radbrytning & radbrytning & "Vill Ni skriva ut journalen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Klart")

        ' Yes prints the combined document, and No disposes both reports instead. In both cases
        ' the method returns True because the PDF already exists.
        If r = MsgBoxResult.Yes Then
            rpt.Document.Print(True, False)
        Else
            rpt.Dispose()
            rpt2.Dispose()
        End If

        rpt = Nothing
        rpt2 = Nothing
        Return True
    End Function

End Class
