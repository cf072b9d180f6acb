' Builds a semicolon-separated accounting import file from a collection of vouchers and their
' transaction rows, and stamps a journal number onto notice records. SkapaVismafil reads the
' owner's export settings from Visma_Business and the HF account from Bokföringskonton, and stops
' with a message box if anything is missing. It then writes a header and one "L" line per debit or
' credit amount. After all vouchers are written it saves the next voucher number back to
' Visma_Business, so the next export continues the series. MarkeraJournalerIAviposter finds
' unjournaled AJ2 rows for an owner, or for the owners or properties the current user may access.
' For each notice it records a period journal if needed, then sets Journal on Avirader, Avier, AJ1
' and AJ2. Both methods use the shared DbConnection and progsetting.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Excel.Section
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports System.Drawing.Printing
Imports cl_skapa
Imports System.IO
Imports MaxControls
Partial Public Class NoticeService
    ''' <summary>
    ''' Returns True only after the file is written, the voucher number is saved and the
    ''' confirmation dialog has closed. Every failure path shows a message box and returns False.
    ''' </summary>
    Public Function SkapaVismafil(vercoll As Collection, äg As Fastägare, ktocoll As KontoColl, Optional harkst As Boolean = False, Optional harkost As Boolean = False) As Boolean
        Dim sql As String = ""
        Dim str As String() = Nothing
        Dim lngFiles As Integer = 0
        Dim filenamn As String = ""
        Dim enter As String = vbCrLf
        Dim spara As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim longrad As Long = 0
        Dim strFilename As String = ""
        Dim filadress As Fastägare = Nothing
        Dim strnamn As String = ""
        Dim strfaktura As String = ""
        Dim tillagd As Boolean = False
        Dim objSIE As SieForm = New SieForm
        Dim kst As String = ""
        Dim konto As String = ""
        Dim datum As String = ""
        Dim företag As String = ""
        Dim org As String = ""
        Dim nästaverno As Long = 0
        Dim använderkundreskontra As Boolean = False
        Dim hfkonto As String = ""
        Try

            ' Cursor type 2 and lock type 3 are ADO's dynamic cursor and optimistic locking, which
            ' lets the same recordset be updated in place. The settings row supplies the
            ' customer-ledger flag, the customer number (org), the series (företag), the next
            ' voucher number and the output folder.
            sql = "SELECT * FROM Visma_Business WHERE [Fastighetsägare-ID] = " & äg.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DbConnection, 2, 3)
            ' If the owner has no settings row, org and företag stay empty and nästaverno stays 0,
            ' so the check after the Try block rejects the export.
            If rs.EOF = False Then

                använderkundreskontra = rs.Fields("usekundreskontra").Value
                org = rs.Fields("custno").Value
                företag = rs.Fields("serieno").Value
                nästaverno = rs.Fields("verno").Value


                spara = rs.Fields("Sökväg").Value
                ' An empty output folder falls back to the program's database path.
                If spara = "" Then spara = progsetting.databaspath
                filenamn = spara
            End If
            rs.Close()
            rs = Nothing

            ' The owner's own row comes first; the common row (owner ID 0, as the first-run
            ' settings save it, or -1) serves an owner without one. Only the HF value of the first
            ' returned row is used.
            sql = "SELECT * FROM Bokföringskonton WHERE ([Fastighetsägare-ID] = " & äg.ID & " OR [Fastighetsägare-ID] = -1 OR [Fastighetsägare-ID] = 0) ORDER BY [Fastighetsägare-ID] DESC;"
            rs = New ADODB.Recordset
            rs.Open(sql, DbConnection, 2, 3)
            If rs.EOF = False Then


                hfkonto = rs.Fields("HF").Value

            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            VB.MsgBox("Kunde inte skapa filen då väsentlig information om fastighetsägaren saknades eller var felaktig." & enter & "Kontrollera uppgifterna under inställningar och försök igen." & enter & enter & ex.Message, MsgBoxStyle.Critical, "Fel när filen skulle skapas")
            Return False
        End Try

        ' All four values are required. A stored verno of 0 counts as missing, so numbering must
        ' start at 1 or higher.
        If org = "" Or företag = "" Or nästaverno = 0 Or spara = "" Then
            VB.MsgBox("Kunde inte skapa filen då väsentlig information om fastighetsägaren saknades eller var felaktig." & enter & "Kontrollera uppgifterna under inställningar och försök igen.", MsgBoxStyle.Critical, "Fel när filen skulle skapas")
            Return False
        End If

        ' The folder is checked here because the StreamWriter below does not create directories.
        If System.IO.Directory.Exists(spara) = False Then
            VB.MsgBox("Kunde inte skapa filen då väsentlig information om fastighetsägaren saknades eller var felaktig." & enter & enter & "Sökvägen hittades inte " & spara & enter & enter & "Kontrollera uppgifterna under inställningar och försök igen.", MsgBoxStyle.Critical, "Fel när filen skulle skapas")
            Return False

        End If


        ' The HF account is required even when the customer ledger is off, although it is only
        ' used for the account swap inside the loop.
        If hfkonto = "" Then

            VB.MsgBox("Kunde inte skapa filen då Hyresfodringskonto saknas för fastighetsägaren.", MsgBoxStyle.Critical, "Fel när filen skulle skapas")
            Return False
        End If

        ' InvariantCulture makes the year, month and day digits independent of the user's regional
        ' settings.
        datum = Now.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)

        ' The date is taken as yyyy-MM-dd, which becomes yyyyMMdd.
        datum = datum.Substring(0, 4) & datum.Substring(5, 2) & datum.Substring(8, 2)


        ' The file is named after the customer number, so each export for the same owner
        ' overwrites the previous file in that folder.
        filenamn = spara & "\" & org & ".txt"

        Dim file As StreamWriter = Nothing
        Try

            Dim line As String = ""
            ' Passing False replaces any existing file. ISO-8859-15 writes Swedish letters as
            ' single bytes.
            file = New StreamWriter(filenamn, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
            'Header
            line = "4;3;"
            file.WriteLine(line)
            line = "H;" & datum & ";" & företag & ";dinafastigheter;"
            file.WriteLine(line)



            ' All rows of one voucher share the voucher number, and the number advances once per
            ' voucher. Example: stored verno 100 and three vouchers give numbers 100, 101 and 102,
            ' and 103 is saved afterwards.
            For Each ver As newverifikation In vercoll
                For Each tr As newtransrad In ver.transrader
                    ' The cost centre is cleared for every row and filled only when the program
                    ' setting enables cost centres; otherwise that field is left empty.
                    kst = ""
                    If progsetting.kst = True Then
                        kst = tr.sie.kst
                    End If
                    konto = tr.sie.konto
                    ' With the customer ledger on, rows booked on the HF receivable account are
                    ' written against the customer number instead. The konto = org test below then
                    ' selects marker 1 instead of 3 for them.
                    If använderkundreskontra = True Then
                        If konto = hfkonto Then
                            konto = org
                        End If
                    End If
                    ' Amounts are compared as text, so only the exact string "0" counts as zero. A
                    ' row with both sides set produces a debit line followed by a credit line, a
                    ' row with one side set produces one line, and a row with both "0" produces
                    ' none.
                    If tr.sie.debet <> "0" And tr.sie.kredit <> "0" Then
                        If konto = org Then
                            ' Counting from field 0 ("L"): a debit line puts the marker and
                            ' account in fields 7 and 8, while a credit line shifts them to fields
                            ' 11 and 12. In both layouts the amount lands in field 19. The date is
                            ' the voucher date with its hyphens removed.
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";1;" & konto & ";;;;;;;;;;;" & tr.sie.debet & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";;;;;1;" & konto & ";;;;;;;" & tr.sie.kredit & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        Else
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";3;" & konto & ";;;;;;;;;;;" & tr.sie.debet & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";;;;;3;" & konto & ";;;;;;;" & tr.sie.kredit & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        End If
                    ElseIf tr.sie.debet <> "0" Then
                        If konto = org Then
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";1;" & konto & ";;;;;;;;;;;" & tr.sie.debet & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        Else
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";3;" & konto & ";;;;;;;;;;;" & tr.sie.debet & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        End If
                    ElseIf tr.sie.kredit <> "0" Then
                        If konto = org Then
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";;;;;1;" & konto & ";;;;;;;" & tr.sie.kredit & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        Else
                            line = "L;" & nästaverno & ";" & ver.verdatum.Replace("-", "").ToString & ";;" & företag & ";;" & ver.vertexten & ";;;;;3;" & konto & ";;;;;;;" & tr.sie.kredit & ";;;;;;;;;;;;;;;;;;;;;;;;;;" & kst & ";;;;;;;;;;"
                            file.WriteLine(line)
                        End If
                    End If

                Next

                ' Incremented after the inner loop so every row of the current voucher used the
                ' same number.
                nästaverno = nästaverno + 1
            Next

            ' The next unused number is saved before the file is closed. If writing fails earlier,
            ' the stored number is unchanged and a rerun reuses the same numbers.
            sql = "SELECT * FROM Visma_Business WHERE [Fastighetsägare-ID] = " & äg.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, DbConnection, 2, 3)
            If rs.EOF = False Then

                rs.Fields("verno").Value = nästaverno
                rs.Update()

            End If
            rs.Close()
            rs = Nothing

            strfaktura = ""
            ' The file is closed before the dialog lists it, so the listed file is complete on
            ' disk.
            file.Close()

            objSIE.Text = "Export av filer till Visma Business"
            objSIE.Label1.Text = "Följande fil skapades av dinafastigheter."
            objSIE.Label3.Text = ""
            objSIE.äg = äg
            objSIE.BackColor = progsetting.col2
            objSIE.Button1.BackColor = progsetting.col1
            objSIE.ListBox1.Items.Add(filenamn)
            ' ShowDialog blocks, so the function returns only after the user closes the
            ' confirmation form.
            objSIE.ShowDialog()
            objSIE.Dispose()
            objSIE = Nothing


            SkapaVismafil = True

        Catch ex As Exception
            If file IsNot Nothing Then file.Close()
            VB.MsgBox("Ett fel uppstod när filen skapades." & enter & enter & ex.Message, MsgBoxStyle.Critical, "Fel när filen skulle skapas (2)")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Only typ "A" does anything. An ägid of 0 means rows are chosen through the current user's
    ''' access rights rather than by owner, and a non-empty dat limits the AJ2 rows to that Datum
    ''' value. The journal and fil values are written onto every matching record.
    ''' </summary>
    Public Sub MarkeraJournalerIAviposter(ägid As Long, journal As String, typ As String, fil As String, Optional dat As String = "")


        Dim sql As String = ""
        Dim rsAJ2 As ADODB.Recordset
        Dim rsPAJ As ADODB.Recordset
        Dim rs As ADODB.Recordset = Nothing
        Dim test As Boolean = True
        Dim perJ As Boolean = False
        Dim aDat As String = ""
        ' Single quotes in the date are doubled so it can sit inside an SQL string literal. The
        ' numeric IDs are concatenated directly.
        Dim datSql As String = Replace(dat, "'", "''")

        'Markera journalerna i Aviposterna
        If typ = "A" Then
            test = False
            ' For an ägid of 0, access is checked per property through AnvÅtkomstFastighet under
            ' one company setting, and per owner through AnvÅtkomst otherwise. Åtkomst = -1 is the
            ' database's True. With no current user, every unjournaled AJ2 row is selected.
            If ägid = 0 Then
                If progsetting.company = "ObriMex" Then
                    If progsetting.CurrentUser Is Nothing = False Then
                        sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                        sql = sql & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                        If dat = "" Then
                            sql = sql & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND ((AJ2.Journal)=0));"
                        Else
                            sql = sql & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND ((AJ2.Datum)='" & datSql & "') AND ((AJ2.Journal)=0));"

                        End If
                    Else
                        If dat = "" Then
                            sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AJ2.Journal FROM AJ2 WHERE (((AJ2.Journal)=0));"

                        Else
                            sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AJ2.Journal FROM AJ2 WHERE (((AJ2.Journal)=0) AND ((AJ2.Datum)='" & datSql & "'));"

                        End If
                    End If
                Else
                    If progsetting.CurrentUser Is Nothing = False Then
                        sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sql = sql & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        If dat = "" Then
                            sql = sql & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AJ2.Journal)=0));"
                        Else
                            sql = sql & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AJ2.Datum)='" & datSql & "') AND ((AJ2.Journal)=0));"

                        End If
                    Else
                        If dat = "" Then
                            sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AJ2.Journal FROM AJ2 WHERE (((AJ2.Journal)=0));"
                        Else
                            sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, AJ2.Journal FROM AJ2 WHERE (((AJ2.Journal)=0) AND ((AJ2.Datum)='" & datSql & "'));"

                        End If
                    End If
                End If

            Else
                ' For a specific owner, the joins walk AJ2 → Avier → Avtal → Hyresobjekt →
                ' Fastigheter → Fastighetsägare so AJ2 can be filtered by owner ID.
                sql = "SELECT AJ2.[Avi-ID], AJ2.Datum, Fastighetsägare.[Fastighetsägare-ID]"
                sql = sql & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                If dat = "" Then
                    sql = sql & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((AJ2.Journal)=0));"
                Else
                    sql = sql & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((AJ2.Datum)='" & datSql & "') AND ((AJ2.Journal)=0));"
                End If

            End If
            rsAJ2 = New ADODB.Recordset
            rsAJ2.Open(sql, DbConnection, 2, 3)
            ' A notice can appear in several AJ2 rows. Because every update below filters on
            ' Journal = 0 and the period insert checks for an existing row, visiting the same
            ' notice again changes nothing further.
            While rsAJ2.EOF = False
                perJ = False
                'kolla om avin är periodiserad och om denna skall periodiseras
                sql = "SELECT Avier.[Avi-ID], Avtal.Avisätt"
                sql = sql & " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
                sql = sql & " WHERE (((Avier.[Avi-ID])=" & rsAJ2.Fields("Avi-ID").Value & "));"
                rsPAJ = New ADODB.Recordset
                rsPAJ.Open(sql, DbConnection, 2, 3)
                If rsPAJ.EOF = False Then
                    If rsPAJ.Fields("Avisätt").Value = "Årsvis" And progsetting.periodiseraårsavier = True Then
                        perJ = True
                    ElseIf rsPAJ.Fields("Avisätt").Value = "Kvartalsvis" And progsetting.periodiserakvartalsavier = True Then
                        perJ = True
                    ElseIf rsPAJ.Fields("Avisätt").Value = "Halvårsvis" And progsetting.periodiserahalvårsavier = True Then
                        perJ = True

                    End If
                End If
                rsPAJ.Close()
                rsPAJ = Nothing
                If perJ = True Then
                    ' Without a dat argument, the period record takes the date from the AJ2 row
                    ' being processed.
                    If dat = "" Then
                        aDat = rsAJ2.Fields("Datum").Value
                    Else
                        aDat = dat
                    End If
                    sql = "SELECT * FROM PeriodAviJournaler WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Datum = '" & Replace(aDat, "'", "''") & "';"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DbConnection, 2, 3)
                    ' A period record is added only if none exists for this notice and date, so
                    ' repeated runs do not create duplicates.
                    If rs.EOF Then
                        rs.AddNew()
                        rs.Fields("Avi-ID").Value = rsAJ2.Fields("Avi-ID").Value
                        rs.Fields("Datum").Value = aDat
                        rs.Fields("Journal").Value = journal
                        rs.Fields("Journalfil").Value = fil
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                End If


                ' Only unjournaled notice rows are stamped. Rows flagged as payment, credit,
                ' undone or refunded are left untouched.
                sql = "SELECT Journal, Journalfil FROM Avirader WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Journal = 0 AND betalning = 0 AND kreditering = 0 AND ångrad = 0 AND återbetald = 0;"
                rsPAJ = New ADODB.Recordset
                rsPAJ.Open(sql, DbConnection, 2, 3)
                While rsPAJ.EOF = False
                    rsPAJ.Fields("Journal").Value = journal
                    rsPAJ.Fields("Journalfil").Value = fil
                    rsPAJ.Update()
                    rsPAJ.MoveNext()
                End While
                rsPAJ.Close()
                rsPAJ = Nothing

                ' The notice itself gets the journal number whether or not any of its rows
                ' matched.
                sql = "SELECT Journal FROM Avier WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & ";"
                rsPAJ = New ADODB.Recordset
                rsPAJ.Open(sql, DbConnection, 2, 3)
                While rsPAJ.EOF = False
                    rsPAJ.Fields("Journal").Value = journal
                    rsPAJ.Update()
                    rsPAJ.MoveNext()
                End While
                rsPAJ.Close()
                rsPAJ = Nothing


                sql = "SELECT * FROM AJ1 WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Journal = 0;"
                ' The date filter on AJ1 applies only when a date is given and the notice is not
                ' periodized. A periodized notice has all its unjournaled AJ1 rows stamped.
                If dat <> "" And Not perJ Then
                    sql = "SELECT * FROM AJ1 WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Journal = 0 AND Datum = '" & datSql & "';"
                End If
                rsPAJ = New ADODB.Recordset
                rsPAJ.Open(sql, DbConnection, 2, 3)
                While rsPAJ.EOF = False
                    rsPAJ.Fields("Journal").Value = journal
                    rsPAJ.Update()
                    rsPAJ.MoveNext()
                End While
                rsPAJ.Close()
                rsPAJ = Nothing

                sql = "SELECT * FROM AJ2 WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Journal = 0;"
                ' Unlike AJ1, AJ2 rows are always limited to the given date when one is passed,
                ' periodized or not.
                If dat <> "" Then
                    sql = "SELECT * FROM AJ2 WHERE [Avi-ID]=" & rsAJ2.Fields("Avi-ID").Value & " AND Journal = 0 AND Datum = '" & datSql & "';"
                End If
                rsPAJ = New ADODB.Recordset
                rsPAJ.Open(sql, DbConnection, 2, 3)
                While rsPAJ.EOF = False
                    rsPAJ.Fields("Journal").Value = journal
                    rsPAJ.Update()
                    rsPAJ.MoveNext()
                End While
                rsPAJ.Close()
                rsPAJ = Nothing
                rsAJ2.MoveNext()
            End While
            rsAJ2.Close()
            rsAJ2 = Nothing
        End If


    End Sub
End Class
