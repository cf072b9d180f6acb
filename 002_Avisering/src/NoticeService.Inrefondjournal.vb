' Produces the journal of Inrefond rows that have not yet been journaled (Journal <= 0) as a PDF,
' and offers to print it. Each PDF is built from two ActiveReports reports: rptinrefond1 lists the
' individual rows, and rptinrefond2 sums Belopp per owner, date, debit and credit account, with
' the account texts. The pages of the second report are appended to the first so that one document
' is exported. When progsetting.INJYTJval is 1 or less, one journal numbered by nr covers either
' all owners or the single owner passed in. When it is 2, each owner gets its own journal numbered
' from its INJ field, and afterwards INJ is advanced and the owner's rows are stamped with that
' number.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Partial Public Class NoticeService
	
	''' <summary>
	''' Returns True when the selected branch completes. It also returns True when INJYTJval is
	''' above 2, since neither branch runs and nothing is produced. Any exception shows a message
	''' and returns False.
	''' </summary>
	Public Function SkrivInrefondjournal(ByVal äg As cl_skapa.Fastägare, ByVal nr As String) As Boolean
		Dim ctrl As ctrl_Betalning = Nothing
        Dim ctrlcoll As New Collection
        Dim kr As kontorad = Nothing
        Dim krl As New ArrayList
        Dim radbrytning As String = vbCrLf
        Dim rbcoll As New Collection
        Dim rb As konteringsrad = Nothing
		Dim FrgÄgNr As Boolean = False
        Dim V_IFID As Long
        Dim sql As String
        Dim rs1 As ADODB.Recordset = Nothing
        Dim rs3 As ADODB.Recordset = Nothing
        Dim rs4 As ADODB.Recordset = Nothing
        Dim doc1 As New rptinrefond1
        Dim doc2 As New rptinrefond2
        Dim sqlstr As String
        Dim ds As New DataSet
        Dim conndb As OleDb.OleDbConnection
        Dim da As OleDb.OleDbDataAdapter
        Dim ep As Section.PdfExport
        Dim s As String
        Dim korvet_sv As String
        Dim alla_bv() As String
        Dim bvint As Integer
        Dim vektvar As String = ""
        Dim vektvar_namnetpåfilen As String = ""
        Try
            ' Single-journal mode for INJYTJval of 1 or less. In this mode the Inrefond rows are
            ' only read and are never stamped, and the caller's nr is used as the journal number.
            If Not (progsetting.INJYTJval > 1) Then

                sqlstr = "SELECT Inrefond.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Inrefond.[IF-ID], Inrefond.Datum, Inrefond.Belopp, Hyresobjekt.Namn AS HONamn, Fastighetsägare.Bolag, Inrefond.Journal, Inrefond.Beskrivning"
                sqlstr &= " FROM (Inrefond INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                ' An owner ID of -1 selects the unjournaled rows of every owner. Any other ID
                ' restricts the listing to that owner.
                If äg.ID = -1 Then
                    sqlstr &= " WHERE (((Inrefond.Journal)<=0))"
                Else
                    sqlstr &= " WHERE (((Inrefond.[Fastighetsägare-ID])=" & äg.ID & ") AND ((Inrefond.Journal)<=0))"
                End If
                sqlstr &= " ORDER BY Inrefond.[Fastighetsägare-ID], Inrefond.Datum;"


                conndb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                da = New OleDb.OleDbDataAdapter(sqlstr, conndb)
                ' Each Fill uses a fresh OleDb connection built from the shared ADODB connection
                ' string. The adapter opens and closes that connection itself.
                da.Fill(ds)

                doc1.nr = nr
                doc1.progsetting = progsetting
                doc1.progversion = progversion
                doc1.DataSource = ds
                doc1.DataMember = ds.Tables(0).TableName
                doc1.Run()

                ' This summary query repeats the same Journal <= 0 filter as the listing, so both
                ' halves of the PDF cover the same rows. Here the owner filter is applied only
                ' when the ID is above -1.
                sqlstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Sum(Inrefond.Belopp) AS SumOfBelopp, Inrefond.Debet, Inrefond.Kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
                sqlstr &= " FROM ((((Inrefond INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON (Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) AND (Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID])) LEFT JOIN Kontoplan ON Inrefond.Debet = Kontoplan.Konto) LEFT JOIN Kontoplan AS Kontoplan_1 ON Inrefond.Kredit = Kontoplan_1.Konto"
                If äg.ID > -1 Then
                    sqlstr &= " WHERE (((Inrefond.Journal)<=0) AND ((Inrefond.[Fastighetsägare-ID])=" & äg.ID & "))"
                Else
                    sqlstr &= " WHERE (((Inrefond.Journal)<=0))"
                End If
                sqlstr &= " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Inrefond.Debet, Inrefond.Kredit, Kontoplan.Text, Kontoplan_1.Text"
                sqlstr &= " ORDER BY Fastighetsägare.Namn, Inrefond.Datum;"

                conndb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                ds = New DataSet
                da = New OleDb.OleDbDataAdapter(sqlstr, conndb)
                da.Fill(ds)

                doc2.conn = DbConnection
                doc2.progsetting = progsetting
                doc2.nr = nr
                doc2.progversion = progversion
                doc2.DataSource = ds
                doc2.DataMember = ds.Tables(0).TableName
                doc2.Run()

                ' Moving doc2's pages into doc1.Document means only doc1 needs to be exported and
                ' printed.
                For Each page As GrapeCity.ActiveReports.Document.Section.Page In doc2.Document.Pages
                    doc1.Document.Pages.Add(page)
                Next

                ep = New Section.PdfExport
                s = ""
                korvet_sv = ""
                alla_bv = Nothing
                vektvar = ""
                vektvar_namnetpåfilen = ""
                ' Val takes the leading number of nr for the file name. For example, "12" gives 12
                ' and text without digits gives 0.
                V_IFID = Val(nr)
                korvet_sv = progsetting.databaspath
                ' The database path is split on either slash, and every segment except the last is
                ' rejoined. For example, C:\data\db.mdb splits into three parts; the loop stops at
                ' the second part, giving C:\data\Journaler\. The folder is created if it is
                ' missing.
                alla_bv = korvet_sv.Split("\"c, "/"c)
                bvint = 0
                For Each bv As String In alla_bv
                    bvint += 1
                    s &= bv & IO.Path.DirectorySeparatorChar
                    If bvint = alla_bv.GetLength(0) - 1 Then
                        s &= "Journaler" & IO.Path.DirectorySeparatorChar
                        If Not System.IO.Directory.Exists(s) Then
                            System.IO.Directory.CreateDirectory(s)
                        End If
                        Exit For
                    End If
                Next
                bvint = 0
                ' Existing files are never overwritten. If INFJ12.pdf exists, INFJ12_1.pdf is
                ' tried next, then INFJ12_2.pdf and so on, until a free name is found.
                vektvar_namnetpåfilen = s & "INFJ" & V_IFID & ".pdf"
                Do Until IO.File.Exists(vektvar_namnetpåfilen) = False
                    bvint = bvint + 1
                    vektvar_namnetpåfilen = s & "INFJ" & V_IFID & "_" & bvint & ".pdf"
                Loop
                ep.Export(doc1.Document, vektvar_namnetpåfilen)
                If MsgBox("Inrefond journalen är nu utförd och är sparad på följande sökväg:" & radbrytning & radbrytning & vektvar_namnetpåfilen & radbrytning & radbrytning & "Vill Ni skriva ut inrefond journalen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Klart") = MsgBoxResult.Yes Then
                    PrintExtension.Print(doc1.Document, True)
                End If

                ' doc1 is released only in this branch; doc2 is left as is.
                doc1 = Nothing

            ElseIf progsetting.INJYTJval = 2 Then

                ' IFval makes the print question appear only once per run. 0 means not yet asked,
                ' 1 means print every journal and 2 means print none.
                Dim IFval As Integer = 0
                sqlstr = "SELECT [Fastighetsägare-ID], INJ FROM Fastighetsägare ORDER BY Fastighetsägare.Namn;"
                rs1 = New ADODB.Recordset
                rs1.Open(sqlstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Owners are visited in name order. rs1 is opened with an optimistic lock so that
                ' each owner's INJ counter can be written back in the loop.
                Do Until rs1.EOF

                    Dim vIFID As Long
                    ' An owner whose INJ is still empty starts at journal number 1.
                    If rs1.Fields("INJ").Value Is System.DBNull.Value Then
                        vIFID = 1
                    Else
                        vIFID = rs1.Fields("INJ").Value
                    End If

                    sqlstr = "SELECT Inrefond.[Fastighetsägare-ID], Inrefond.[IF-ID], Fastighetsägare.Namn AS ÄGNamn, Inrefond.[IF-ID], Inrefond.Datum, Inrefond.Belopp, Hyresobjekt.Namn AS HONamn, Fastighetsägare.Bolag, Inrefond.Journal, Inrefond.Beskrivning"
                    sqlstr &= " FROM (Inrefond INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    sqlstr = sqlstr & " WHERE (((Inrefond.[Fastighetsägare-ID])=" & rs1.Fields("Fastighetsägare-ID").Value & ") AND ((Inrefond.Journal)<=0))"
                    sqlstr &= " ORDER BY Inrefond.[Fastighetsägare-ID], Inrefond.Datum;"
                    rs3 = New ADODB.Recordset
                    rs3.Open(sqlstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' rs3 only tests whether the owner has unjournaled rows. Owners without such
                    ' rows get no PDF, and their INJ is left unchanged.
                    If rs3.EOF = False Then

                        doc1 = New rptinrefond1
                        doc2 = New rptinrefond2

                        ' The listing SQL just used for rs3 is run again through OleDb to feed
                        ' rptinrefond1.
                        conndb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                        da = New OleDb.OleDbDataAdapter(sqlstr, conndb)
                        ds = New DataSet
                        da.Fill(ds)

                        doc1.nr = vIFID
                        doc1.progversion = progversion
                        doc1.progsetting = progsetting
                        doc1.DataSource = ds
                        doc1.DataMember = ds.Tables(0).TableName
                        doc1.Run()

                        sqlstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Sum(Inrefond.Belopp) AS SumOfBelopp, Inrefond.debet, Inrefond.kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
                        sqlstr &= " FROM (((Inrefond INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Kontoplan ON Inrefond.debet = Kontoplan.Konto) LEFT JOIN Kontoplan AS Kontoplan_1 ON Inrefond.kredit = Kontoplan_1.Konto"
                        sqlstr = sqlstr & " WHERE (((Inrefond.Journal)<=0) AND ((Inrefond.[Fastighetsägare-ID])=" & rs1.Fields("Fastighetsägare-ID").Value & "))"
                        sqlstr &= " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Kontoplan.Text, Kontoplan_1.Text"
                        sqlstr &= " ORDER BY Fastighetsägare.Namn, Inrefond.Datum;"

                        conndb = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                        ds = New DataSet
                        da = New OleDb.OleDbDataAdapter(sqlstr, conndb)
                        da.Fill(ds)

                        doc2.conn = DbConnection
                        doc2.nr = vIFID
                        doc2.progversion = progversion
                        doc2.progsetting = progsetting
                        doc2.DataSource = ds
                        doc2.DataMember = ds.Tables(0).TableName
                        doc2.Run()

                        For Each page As GrapeCity.ActiveReports.Document.Section.Page In doc2.Document.Pages
                            doc1.Document.Pages.Add(page)
                        Next

                        ep = New Section.PdfExport
                        s = ""
                        korvet_sv = ""
                        alla_bv = Nothing
                        vektvar = ""
                        vektvar_namnetpåfilen = ""
                        V_IFID = Val(vIFID)
                        korvet_sv = progsetting.databaspath
                        ' In this branch the Journaler folder name is appended directly to
                        ' databaspath, unlike the splitting used in single-journal mode.
                        s = korvet_sv & "Journaler\"
                        If Not System.IO.Directory.Exists(s) Then
                            System.IO.Directory.CreateDirectory(s)
                        End If
                        bvint = 0
                        vektvar_namnetpåfilen = ""
                        ' The same suffix rule applies here. For example, if INFJ5.pdf exists,
                        ' owner journal 5 is saved as INFJ5_1.pdf.
                        vektvar_namnetpåfilen = s & "INFJ" & V_IFID & ".pdf"
                        Do Until IO.File.Exists(vektvar_namnetpåfilen) = False
                            bvint = bvint + 1
                            vektvar_namnetpåfilen = s & "INFJ" & V_IFID & "_" & bvint & ".pdf"
                        Loop
                        ep.Export(doc1.Document, vektvar_namnetpåfilen)

                        ' The first owner's journal triggers the question and is printed with the
                        ' extra True argument if the answer is yes. Later journals are printed
                        ' without it while IFval is 1.
                        If IFval = 0 Then
                            If MsgBox("Skall inrefond journalerna skrivas ut?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skriv ut") = MsgBoxResult.Yes Then
                                IFval = 1
                                PrintExtension.Print(doc1.Document, True)
                            Else
                                IFval = 2
                            End If
                        ElseIf IFval = 1 Then
                            PrintExtension.Print(doc1.Document)
                        End If
                        doc1 = Nothing
                        doc2 = Nothing
                        ep = Nothing
                        ds = Nothing

                        ' The counter is advanced only after the PDF has been exported. For
                        ' example, an owner at INJ 5 gets journal 5 now and journal 6 next time.
                        rs1.Fields("INJ").Value = vIFID + 1
                        rs1.Update()

                        If progsetting.INJYTJval = 2 Then
                            sql = "SELECT * FROM Inrefond WHERE Inrefond.[Fastighetsägare-ID] = " & rs1.Fields("Fastighetsägare-ID").Value & " AND Inrefond.Journal <= 0;"
                            rs4 = New ADODB.Recordset
                            rs4.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            Do Until rs4.EOF
                                ' Each unjournaled row of the owner is stamped with the journal
                                ' number. Once a row holds a positive number it no longer matches
                                ' Journal <= 0, so it is left out of later journals.
                                rs4.Fields("Journal").Value = vIFID
                                rs4.Update()
                                rs4.MoveNext()
                            Loop
                            rs4.Close()
                            rs4 = Nothing
                        End If

                        ' When SIE output is enabled, the owner's data is saved under the
                        ' verification name INF plus the journal number, for example INF5.
                        If progsetting.AnvändSIE Then
                            SparaBRFSIEData("INF" & vIFID, rs1.Fields("Fastighetsägare-ID").Value)
                        End If
                    End If
                    rs3.Close()
                    rs3 = Nothing
                    ' rs3 is closed for every owner, including those skipped because they had no
                    ' rows.
                    rs1.MoveNext()
                Loop
                rs1.Close()
                rs1 = Nothing
            End If
			
			SkrivInrefondjournal = True
			Exit Function
			
		Catch ex As Exception
            ' Each recordset variable is handed to StängRecordset before the error message is
            ' shown. INJ counters and Journal stamps already written through Update before the
            ' failure are not undone here.
            StängRecordset(rs4)
            StängRecordset(rs3)
            StängRecordset(rs1)
            MsgBox("Fel uppstod när inrefond journalen skulle tas ut." & radbrytning & radbrytning & "Felbeskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            SkrivInrefondjournal = False
		End Try
		
	End Function
End Class
