' Moves rental bookkeeping into SIE form and opens the dialogs used to transfer it.
' SparaBRFSIEData reads one journal's postings, sums them per date and account pair, and appends a
' balanced debit row and credit row to the SIE table for each sum. The four Visa methods set up
' the same frmSIEÖverföring dialog from the class-level progsetting, DbConnection and progversion,
' differing only in captions and checkbox visibility, and show it modally. SkapaSIEfil writes
' LEVR.SI in the SIE folder, but first refuses to overwrite an existing file whose #FLAGGA line is
' still 0.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Text
Imports cl_skapa

Partial Public Class NoticeService

    ''' <summary>
    ''' The first three characters of journal pick the source: "INF" reads Inrefond and "YTF" reads
    ''' Yttrefond. Returns True once every group is stored and False after an error. Any other
    ''' prefix reaches End Function without a Return, so the function returns False. A journal
    ''' shorter than three characters makes Substring throw.
    ''' </summary>
    Function SparaBRFSIEData(journal As String, ägid As Long) As Boolean
        Dim sql As String = ""
        Dim sie, rs As ADODB.Recordset
        Dim crlf As String = vbCrLf
        If journal.Substring(0, 3) = "INF" Then
            ' The text after the prefix is the journal number. For example, "INF42" gives "42",
            ' which CLng turns into 42 for the WHERE clause.
            Dim inrenr As String = journal.Substring(3, journal.Length - 3)
            'Bokföringskontot
            Dim bokföringskonto As konto = GetBokföringskonto("IJ")
            'InREfond och sieposter ska föras till i tabellen SIE i databasen
            sie = New ADODB.Recordset
            ' Opened with a dynamic cursor and optimistic locking so that AddNew and Update can
            ' append rows to SIE.
            sie.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Sum(Belopp) with this GROUP BY merges postings with the same owner, date and
            ' debit/credit pair. Two rows on one date for the same pair, worth 100 and 250, become
            ' one group with SumOfBelopp 350.
            sql = "SELECT Fastighetsägare.Namn, Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Sum(Inrefond.Belopp) AS SumOfBelopp, Inrefond.debet, Inrefond.kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
            ' Every join here is an INNER JOIN, so a posting is left out of the sum when its
            ' contract, rental object, owner or either account is missing from its table.
            sql = sql & " FROM ((((Inrefond INNER JOIN Avtal ON Inrefond.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kontoplan ON Inrefond.debet = Kontoplan.Konto) INNER JOIN Kontoplan AS Kontoplan_1 ON Inrefond.kredit = Kontoplan_1.Konto"
            ' Only postings of this journal number for the given owner are read; ägid is
            ' concatenated into the SQL as a number.
            sql = sql & " WHERE (((Inrefond.Journal)=" & CLng(inrenr) & ") AND ((Inrefond.[Fastighetsägare-ID])=" & ägid & "))"
            sql = sql & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Kontoplan.Text, Kontoplan_1.Text"
            sql = sql & " ORDER BY Fastighetsägare.Namn, Inrefond.Datum;"
            rs = New ADODB.Recordset
            rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Each group yields a debit row and a credit row carrying the same amount, so every
            ' group's rows balance in SIE.
            Do Until rs.EOF
                ' Each group runs in its own transaction, so its two rows are committed together
                ' or not at all.
                DbConnection.BeginTrans()
                Try
                    'Posterna läggs till Sietabellen
                    sie.AddNew()
                    'Fastighetsägare  ID  
                    sie.Fields("Fastighetsägare-ID").Value = ägid
                    'Bolag
                    sie.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    'Journal
                    sie.Fields("Journal").Value = "INF" & inrenr
                    'Datum
                    sie.Fields("Datum").Value = rs.Fields("Datum").Value
                    'Kst 
                    sie.Fields("Kst").Value = ""
                    'Kostb
                    sie.Fields("Kostb").Value = ""
                    'FN
                    sie.Fields("FN").Value = ""
                    'Konto (debetkonto)
                    sie.Fields("Konto").Value = rs.Fields("debet").Value
                    'Debet (beloppet)
                    sie.Fields("Debet").Value = rs.Fields("SumOfBelopp").Value
                    'Kredit
                    sie.Fields("Kredit").Value = 0
                    'Överförd
                    sie.Fields("Överförd").Value = 0
                    'Överförd av
                    sie.Fields("ÖverfördAv").Value = 0
                    'Överförd när
                    sie.Fields("ÖverfördNär").Value = ""

                    ' Stores the debit row, whose Konto is the group's debit account and whose
                    ' Kredit is 0.
                    sie.Update()

                    ' The second row mirrors the first: the credit account goes in Konto and the
                    ' sum goes in Kredit, with Debet 0.
                    sie.AddNew()
                    'Fastighetsägare  ID  
                    sie.Fields("Fastighetsägare-ID").Value = ägid
                    'Bolag
                    sie.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    'Journal
                    sie.Fields("Journal").Value = "INF" & inrenr
                    'Datum
                    sie.Fields("Datum").Value = rs.Fields("Datum").Value
                    'Kst 
                    sie.Fields("Kst").Value = ""
                    'Kostb
                    sie.Fields("Kostb").Value = ""
                    'FN
                    sie.Fields("FN").Value = ""
                    'Konto (kreditkonto)
                    sie.Fields("Konto").Value = rs.Fields("kredit").Value
                    'Debet (beloppet)
                    sie.Fields("Debet").Value = 0
                    'Kredit
                    sie.Fields("Kredit").Value = rs.Fields("SumOfBelopp").Value
                    'Överförd
                    sie.Fields("Överförd").Value = 0
                    'Överförd av
                    sie.Fields("ÖverfördAv").Value = 0
                    'Överförd när
                    sie.Fields("ÖverfördNär").Value = ""

                    sie.Update()
                    ' Groups committed before a later failure stay committed.
                    DbConnection.CommitTrans()

                Catch ex As Exception
                    ' An error returns False at once. Rows stored by earlier Update calls stay in
                    ' SIE, while the pair being written is rolled back.
                    If sie.EditMode <> ADODB.EditModeEnum.adEditNone Then sie.CancelUpdate()
                    DbConnection.RollbackTrans()
                    ' The user sees the database error text under a fixed heading.
                    MsgBox("Fel uppstod när reskontra skulle sparas." & crlf & crlf & ex.Message, vbCritical, "Fel")
                    ' Both recordsets are closed before the early return.
                    rs.Close()
                    sie.Close()
                    Return False
                End Try
                ' Moves on to the next date and account group.
                rs.MoveNext()
            Loop
            ' Normal end after the last group; both recordsets are closed before returning True.
            rs.Close()
            rs = Nothing
            sie.Close()
            Return True

        ElseIf journal.Substring(0, 3) = "YTF" Then
            ' The text after "YTF" is used only in the Journal column of the new SIE rows; it
            ' takes no part in the query.
            Dim yttrenr As String = journal.Substring(3, journal.Length - 3)

            'Bokföringskontot
            Dim bokföringskonto As konto = GetBokföringskonto("YJ")
            'Yttrefond och sieposter ska föras till i tabellen SIE i databasen
            sie = New ADODB.Recordset
            ' Opened as an updatable recordset, as in the INF branch.
            sie.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            sql = "SELECT Fastighetsägare.Namn, Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Sum(Yttrefond.Belopp) AS SumOfBelopp, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text AS Debettext, Kontoplan_1.Text AS Kredittext"
            ' Unlike the INF query, the account joins are LEFT JOINs. A posting whose debit or
            ' credit account is missing from Kontoplan is still summed, with a null account text,
            ' and only the owner join can drop rows.
            sql = sql & " FROM ((Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN Kontoplan ON Yttrefond.Debet = Kontoplan.Konto) LEFT JOIN Kontoplan AS Kontoplan_1 ON Yttrefond.Kredit = Kontoplan_1.Konto"
            ' Selects the owner's Yttrefond rows whose Journal is 0, whatever number followed
            ' "YTF".
            sql = sql & " WHERE (((Yttrefond.Journal)=0) AND ((Yttrefond.[Fastighetsägare-ID])=" & ägid & "))"
            sql = sql & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.Bolag, Fastighetsägare.[Fastighetsägare-ID], Yttrefond.Datum, Yttrefond.Debet, Yttrefond.Kredit, Kontoplan.Text, Kontoplan_1.Text"
            sql = sql & " ORDER BY Fastighetsägare.Namn, Yttrefond.Datum;"
            rs = New ADODB.Recordset
            rs.Open(sql, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Writes the same balanced debit/credit pair per group as the INF branch, one
            ' transaction each.
            Do Until rs.EOF
                DbConnection.BeginTrans()
                Try
                    'Posterna läggs till Sietabellen
                    sie.AddNew()
                    'Fastighetsägare  ID  
                    sie.Fields("Fastighetsägare-ID").Value = ägid
                    'Bolag
                    sie.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    'Journal
                    sie.Fields("Journal").Value = "YTF" & yttrenr
                    'Datum
                    sie.Fields("Datum").Value = rs.Fields("Datum").Value
                    'Kst 
                    sie.Fields("Kst").Value = ""
                    'Kostb
                    sie.Fields("Kostb").Value = ""
                    'FN
                    sie.Fields("FN").Value = ""
                    'Konto (debetkonto)
                    sie.Fields("Konto").Value = rs.Fields("debet").Value
                    'Debet (beloppet)
                    sie.Fields("Debet").Value = rs.Fields("SumOfBelopp").Value
                    'Kredit
                    sie.Fields("Kredit").Value = 0
                    'Överförd
                    sie.Fields("Överförd").Value = 0
                    'Överförd av
                    sie.Fields("ÖverfördAv").Value = 0
                    'Överförd när
                    sie.Fields("ÖverfördNär").Value = ""

                    ' Stores the debit row for this group.
                    sie.Update()

                    ' The credit row takes the group's credit account and puts the sum in Kredit.
                    sie.AddNew()
                    'Fastighetsägare  ID  
                    sie.Fields("Fastighetsägare-ID").Value = ägid
                    'Bolag
                    sie.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    'Journal
                    sie.Fields("Journal").Value = "YTF" & yttrenr
                    'Datum
                    sie.Fields("Datum").Value = rs.Fields("Datum").Value
                    'Kst 
                    sie.Fields("Kst").Value = ""
                    'Kostb
                    sie.Fields("Kostb").Value = ""
                    'FN
                    sie.Fields("FN").Value = ""
                    'Konto (kreditkonto)
                    sie.Fields("Konto").Value = rs.Fields("kredit").Value
                    'Debet (beloppet)
                    sie.Fields("Debet").Value = 0
                    'Kredit
                    sie.Fields("Kredit").Value = rs.Fields("SumOfBelopp").Value
                    'Överförd
                    sie.Fields("Överförd").Value = 0
                    'Överförd av
                    sie.Fields("ÖverfördAv").Value = 0
                    'Överförd när
                    sie.Fields("ÖverfördNär").Value = ""

                    sie.Update()
                    ' Makes this group's pair permanent before moving on.
                    DbConnection.CommitTrans()

                Catch ex As Exception
                    ' A row half-filled by AddNew is dropped before the rollback, so the recordset
                    ' is not left in edit mode.
                    If sie.EditMode <> ADODB.EditModeEnum.adEditNone Then sie.CancelUpdate()
                    DbConnection.RollbackTrans()
                    MsgBox("Fel uppstod när reskontra skulle sparas." & crlf & crlf & ex.Message, vbCritical, "Fel")
                    rs.Close()
                    sie.Close()
                    ' Earlier groups remain committed; only the failing pair is undone.
                    Return False
                End Try
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            sie.Close()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens the transfer dialog with the default caption and buttons. When ägid is above 0, that
    ''' owner is preselected; the default 0 leaves the choice to the user.
    ''' </summary>
    Public Sub VisaSIEData(ägcol As ÄGCollection, ktocol As KontoColl, Optional ägid As Long = 0)

        ' The dialog is handed the shared settings, the connection, the owner and account
        ' collections and the program version before it is shown.
        Dim f As New frmSIEÖverföring
        f.prog = progsetting
        f.conn = DbConnection
        ' Panels take the first settings colour and the four buttons take the second.
        f.Panel1.BackColor = progsetting.col1
        f.Panel2.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Button3.BackColor = progsetting.col2
        f.Button4.BackColor = progsetting.col2
        f.ägcoll = ägcol
        f.ktocoll = ktocol
        f.progversion = progversion

        ' Every item in ComboBox1 is treated as a Fastägare. The first one whose ID matches is
        ' selected; with no match, the selection is left as the dialog set it.
        If ägid > 0 Then
            For Each Äg As Fastägare In f.ComboBox1.Items
                If Äg.ID = ägid Then
                    f.ComboBox1.SelectedItem = Äg
                    Exit For
                End If
            Next
        End If

        ' Modal, so this method returns only after the dialog closes; setting f to Nothing just
        ' drops the local reference.
        f.ShowDialog()
        f = Nothing

    End Sub

    ''' <summary>
    ''' Same setup as VisaSIEData, but the caption and Button1 text describe creating a file for
    ''' Visma Business. CheckBox1 stays visible and Sättfärg is not called.
    ''' </summary>
    Public Sub VisaVismaData(ägcol As ÄGCollection, ktocol As KontoColl, Optional ägid As Long = 0)

        Dim f As New frmSIEÖverföring
        f.Text = "Skapa fil för överföring till Visma Business"
        f.Button1.Text = "Skapa fil"
        f.prog = progsetting
        f.conn = DbConnection
        f.Panel1.BackColor = progsetting.col1
        f.Panel2.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Button3.BackColor = progsetting.col2
        f.Button4.BackColor = progsetting.col2
        f.ägcoll = ägcol
        f.ktocoll = ktocol
        f.progversion = progversion

        If ägid > 0 Then
            For Each Äg As Fastägare In f.ComboBox1.Items
                If Äg.ID = ägid Then
                    f.ComboBox1.SelectedItem = Äg
                    Exit For
                End If
            Next
        End If

        f.ShowDialog()
        f = Nothing

    End Sub

    ''' <summary>
    ''' Variant for Visma Administration that hides CheckBox1 and calls Sättfärg after all
    ''' properties are assigned.
    ''' </summary>
    Public Sub VisaVismaAdminData(ägcol As ÄGCollection, ktocol As KontoColl, Optional ägid As Long = 0)

        Dim f As New frmSIEÖverföring
        f.Text = "Överföring av reskontra till Visma Administration"
        f.Button1.Text = "Överför"
        f.prog = progsetting
        f.conn = DbConnection
        f.CheckBox1.Visible = False
        f.Panel1.BackColor = progsetting.col1
        f.Panel2.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Button3.BackColor = progsetting.col2
        f.Button4.BackColor = progsetting.col2
        f.ägcoll = ägcol
        f.ktocoll = ktocol
        f.progversion = progversion
        ' Runs after prog and the colours are set and before the owner is preselected.
        f.Sättfärg()

        If ägid > 0 Then
            For Each Äg As Fastägare In f.ComboBox1.Items
                If Äg.ID = ägid Then
                    f.ComboBox1.SelectedItem = Äg
                    Exit For
                End If
            Next
        End If

        f.ShowDialog()
        f = Nothing

    End Sub

    ''' <summary>
    ''' Identical to VisaVismaAdminData apart from the Fortnox caption.
    ''' </summary>
    Public Sub VisaFortnoxData(ägcol As ÄGCollection, ktocol As KontoColl, Optional ägid As Long = 0)

        Dim f As New frmSIEÖverföring
        f.Text = "Överföring av reskontra till Fortnox"
        f.Button1.Text = "Överför"
        f.prog = progsetting
        f.conn = DbConnection
        f.CheckBox1.Visible = False
        f.Panel1.BackColor = progsetting.col1
        f.Panel2.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Button3.BackColor = progsetting.col2
        f.Button4.BackColor = progsetting.col2
        f.ägcoll = ägcol
        f.ktocoll = ktocol
        f.progversion = progversion
        f.Sättfärg()

        If ägid > 0 Then
            For Each Äg As Fastägare In f.ComboBox1.Items
                If Äg.ID = ägid Then
                    f.ComboBox1.SelectedItem = Äg
                    Exit For
                End If
            Next
        End If

        f.ShowDialog()
        f = Nothing

    End Sub

    ''' <summary>
    ''' Writes the vouchers in vercoll for owner äg to LEVR.SI in progsetting.SIEpath, then shows
    ''' SieForm with the file path. Returns False if the folder setting cannot be read, if an
    ''' unimported file is already present or if writing fails.
    ''' </summary>
    Function SkapaSIEfil(vercoll As Collection, äg As Fastägare, ktocoll As KontoColl, Optional harkst As Boolean = False, Optional harkost As Boolean = False) As Boolean
        'Initiera variabler
        Dim currentpath As String
        Dim crlf As String = vbCrLf
        Dim siefile As String = ""
        Dim adress As String = ""
        Dim sieDialog As SieForm
        Dim kst As String
        Dim harflaggtinlasta As Boolean = False

        Try
            ' Reading the SIE path is guarded, and a failure is reported with the folder error
            ' message.
            currentpath = progsetting.SIEpath
        Catch ex As Exception
            MsgBox("Kunde inte skapa mappen (\SIE) i mappen där Er databas finns." & crlf & "Sökväg: " & currentpath & crlf & crlf & ex.Message, vbCritical, "Fel när SIE-filen skulle skapas")
            Return False
        End Try

        'Kolla om SIE-mappen innehåller en fil, i så fall om den har flaggats.
        siefile = ""
        adress = ""
        sieDialog = New SieForm
        kst = ""

        ' The file name is fixed, so the folder holds at most one export at a time, and the flag
        ' check below keeps that export from being overwritten before it is imported.
        siefile = currentpath & "\LEVR.SI"
        ' Lines of an existing file are read until the first #FLAGGA line. If none is found,
        ' harflaggtinlasta stays True and the old file is treated as imported.
        If System.IO.File.Exists(siefile) Then
            Dim objReader As New System.IO.StreamReader(siefile)
            Dim strLine As String
            harflaggtinlasta = True
            Do
                strLine = objReader.ReadLine()
                If strLine IsNot Nothing Then
                    ' Each line is matched on its first seven characters.
                    If strLine.Substring(0, 7) = "#FLAGGA" Then
                        ' The character after "#FLAGGA " decides. "#FLAGGA 0" means the file has
                        ' not yet been read in, while "#FLAGGA 1" or any other value counts as
                        ' read in.
                        If strLine.Substring(8, 1) = "0" Then
                            harflaggtinlasta = False
                        Else
                            harflaggtinlasta = True
                        End If
                        Exit Do 'Vi har träffat raden med #FLAGGA och ska därför bryta loopen

                    End If
                End If

            Loop Until strLine Is Nothing
            objReader.Close()
            If harflaggtinlasta Then
                ' A file already read in is deleted, and a new one with the same name is written
                ' below.
                File.Delete(siefile)
            Else
                MsgBox("Det går inte skapa en ny SIE-fil då den som ligger i den utpekade mappen inte är markerad som inläst i Ert ekonomisystem." &
                   crlf & "Detta måste ske innan en ny SIE-fil kan skapas.", vbExclamation, "Skapa SIE-fil")
                Return False
            End If

        End If

        Try
            ' False means any existing file is overwritten. Code page 437 matches the "#FORMAT
            ' PC8" header line written next.
            Dim file As New StreamWriter(siefile, False, System.Text.Encoding.GetEncoding("IBM437"))
            ' An empty version is replaced with "1"; this also changes the shared progversion used
            ' by later calls.
            If progversion.Trim = "" Then progversion = "1"
            ' Each new file starts with flag 0, so the next export is refused until the receiving
            ' system changes the flag.
            file.WriteLine("#FLAGGA 0")
            file.WriteLine("#PROGRAM " & Chr(34) & "dinafastigheter" & Chr(34) & "  " & progversion)
            file.WriteLine("#FORMAT PC8")
            ' The short date has its hyphens removed, so a yyyy-MM-dd pattern becomes yyyyMMdd.
            ' Other separators are kept.
            file.WriteLine("#GEN " & Date.Now.ToShortDateString.Replace("-", "").ToString & " ADMIN")
            file.WriteLine("#SIETYP 4")
            file.WriteLine("#KPTYP  EUBAS97")
            file.WriteLine("#PROSA  " & Chr(34) & "Exporterat från dinafastigheter" & Chr(34))
            ' #FNR takes the owner's company code when it is set and falls back to the owner ID.
            If äg.bolag <> "" Then
                file.WriteLine("#FNR " & äg.bolag)
            Else
                file.WriteLine("#FNR " & äg.ID)
            End If
            Dim Namn As String = äg.Namn
            file.WriteLine("#FNAMN " & Chr(34) & Namn & Chr(34))
            file.WriteLine("#ORGNR " & äg.Orgnummer)
            'Lös adressen
            adress = Chr(34) & äg.Namn & Chr(34) & "  " & Chr(34) & äg.Adress & Chr(34) & "  " & Chr(34)
            adress = adress & äg.Postnr & "  " & äg.Ort & Chr(34)
            ' A phone equal to DBNull.Value is written as an empty quoted field.
            If äg.Telefon IsNot DBNull.Value Then
                adress = adress & "  " & Chr(34) & äg.Telefon & Chr(34)
            Else
                adress = adress & "  " & Chr(34) & Chr(34)
            End If

            file.WriteLine("#ADRESS " & adress)
            ' With cost centres turned on, dimension 1 is declared and then one #OBJEKT is written
            ' for each distinct cost centre across all transaction rows.
            If progsetting.kst Then

                Dim kstarray As String = ""
                file.WriteLine("#DIM 1 " & Chr(34) & "Kostnadsställe" & Chr(34))
                For Each ver As newverifikation In vercoll
                    Dim tr As newtransrad
                    For Each tr In ver.transrader
                        If tr.sie.kst <> "" Then
                            ' kstarray is a ";"-terminated list, and the leading ";" forces a
                            ' whole-value match. With kstarray "10;", searching ";1;" in ";10;"
                            ' finds nothing, so "1" is written as its own object.
                            If (";" & kstarray).IndexOf(";" & tr.sie.kst.Trim & ";") < 0 Then
                                kstarray &= tr.sie.kst.Trim & ";"
                                ' The object name comes from the FN of the first row met with that
                                ' cost centre.
                                file.WriteLine("#OBJEKT 1 " & Chr(34) & tr.sie.kst.Trim & Chr(34) & " " & Chr(34) & tr.sie.FN & Chr(34))
                            End If
                        End If

                    Next
                Next
            End If


            For Each ver As newverifikation In vercoll
                Namn = ver.vertexten
                ' Each voucher heading holds its series, an empty voucher number, its date without
                ' hyphens and its text, followed by its rows in braces.
                file.WriteLine("#VER " & Chr(34) & ver.serie & Chr(34) & " " & Chr(34) & Chr(34) & " " & ver.verdatum.Replace("-", "").ToString & " " & Chr(34) & Namn & Chr(34))
                file.WriteLine("{")
                Dim tr As newtransrad
                For Each tr In ver.transrader
                    kst = ""
                    ' Rows carry {1 "kst"} when cost centres are on and {} otherwise.
                    If progsetting.kst Then kst = "1 " & Chr(34) & tr.sie.kst & Chr(34)
                    ' Amounts are compared as text, and only the exact text "0" counts as zero. A
                    ' row with both a debit and a credit is written as two #TRANS lines, and
                    ' credits are negated by a "-" prefix, so kredit "250" becomes -250. A row
                    ' with both amounts "0" writes nothing.
                    If tr.sie.debet <> "0" And tr.sie.kredit <> "0" Then
                        file.WriteLine("#TRANS  " & tr.sie.konto & " {" & kst & "} " & tr.sie.debet)
                        file.WriteLine("#TRANS  " & tr.sie.konto & " {" & kst & "} -" & tr.sie.kredit)
                    ElseIf tr.sie.debet <> "0" Then
                        file.WriteLine("#TRANS  " & tr.sie.konto & " {" & kst & "} " & tr.sie.debet)
                    ElseIf tr.sie.kredit <> "0" Then
                        file.WriteLine("#TRANS  " & tr.sie.konto & " {" & kst & "} -" & tr.sie.kredit)
                    End If
                Next
                file.WriteLine("}")
            Next

            ' The file is closed before the dialog opens, so the dialog sees it complete.
            file.Close()

            ' The dialog gets the owner and lists the path of the new file.
            sieDialog.äg = äg

            sieDialog.ListBox1.Items.Add(siefile)
            sieDialog.ShowDialog()
            sieDialog = Nothing

            Return True

        Catch e As Exception
            ' A write error is reported with its own caption and returns False. A file left partly
            ' written keeps its "#FLAGGA 0" first line, so the next call refuses to overwrite it.
            MsgBox("Ett fel uppstod när SIE-filen skapades." & crlf & crlf & e.Message, vbCritical, "Fel när SIE-filen skulle skapas (2)")
            Return False

        End Try


    End Function

End Class
