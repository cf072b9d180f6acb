' Applies three bulk changes prepared on the form to the database through the shared ADODB
' connection: rent changes on contract rows, a one-year advance of percentage-indexation dates,
' and fixed-amount surcharges spread over contracts. Each routine asks for confirmation, calls
' Tabackup, shows a wait cursor, writes through optimistic-lock recordsets and closes the form
' when done. The rent change walks hyrcoll and runs without a transaction. The other two read the
' Tag objects of ListView25 and ListView19 and wrap their writes in BeginTrans and CommitTrans,
' rolling back on error. Audit fields fall back to 0 when progsetting has no current user.
Imports Dalrorio.DalrorioMDI
Imports ADODB.DataTypeEnum
Imports System.IO.Directory
Imports System.Data.SqlClient


Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When checked, the rent change also writes the new amount to the linked Hyresobjekt row and
    ''' to its in-memory object.
    ''' </summary>
    Friend WithEvents CheckBox2 As CheckBox

    ''' <summary>
    ''' Entries with a positive debid change a contract row. All other entries only set the rental
    ''' object's rent.
    ''' </summary>
    Sub UtförHyresförändring()
        Dim SQL As String = ""
        If MsgBox("Ni kommer nu utföra hyresförändring på " & hyrcoll.Count & " avtal." & NL & NL & "Fortsätt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Utför hyresförändring") = MsgBoxResult.Yes Then
            Tabackup()
            Me.Cursor = Cursors.WaitCursor

            For Each hyr As cl_skapa.Hyresändring In hyrcoll
                ' A positive debid is taken as an Avtalsrader ID. Zero or negative skips the
                ' contract rows and goes to the Hyresobjekt-only branch.
                If hyr.debid > 0 Then
                    SQL = "SELECT * FROM Avtalsrader WHERE [Avtalsrad-ID] = " & hyr.debid & ";"
                    Dim rst As New ADODB.Recordset
                    rst.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rst.EOF Then
                        ' If the row already starts on the new from date, its amount is
                        ' overwritten in place. Otherwise the row is split: a new row runs from
                        ' hyr.from to the old Tomdatum, and the old row is closed the day before.
                        If rst.Fields("Fromdatum").Value = hyr.from Then
                            rst.Fields("Belopp").Value = hyr.belopp
                            ' VAT is recomputed from the row's own rate, e.g. belopp 10000 with
                            ' Momssats 25 gives 10000 * (25 / 100) = 2500.
                            rst.Fields("Moms").Value = hyr.belopp * (rst.Fields("Momssats").Value / 100)
                            rst.Fields("SenastÄndradAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rst.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                            End If
                            ' The timestamp is stored as text built from the current culture's
                            ' short date and short time.
                            rst.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rst.Update()
                        Else
                            Dim rst2 As New ADODB.Recordset
                            ' The whole table is opened only to get an updatable recordset for
                            ' AddNew; no rows are read from it.
                            SQL = "SELECT * FROM Avtalsrader;"

                            rst2.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            rst2.AddNew()
                            rst2.Fields("Avtals-ID").Value = rst.Fields("Avtals-ID").Value
                            rst2.Fields("Belopp").Value = hyr.belopp
                            rst2.Fields("Fromdatum").Value = hyr.from
                            rst2.Fields("Tomdatum").Value = rst.Fields("Tomdatum").Value
                            ' The new row keeps the old row's VAT rate and avi text, so only the
                            ' amount and the from date change.
                            rst2.Fields("Moms").Value = hyr.belopp * (rst.Fields("Momssats").Value / 100)
                            rst2.Fields("Momssats").Value = rst.Fields("Momssats").Value
                            rst2.Fields("Textpåavi").Value = rst.Fields("Textpåavi").Value
                            rst2.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rst2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rst2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            ' This Update must run before @@IDENTITY is read below. Until the
                            ' insert is saved, the connection has no identity for the new row.
                            rst2.Update()
                            ' Nytt-ID on the old row takes the new Avtalsrad-ID, the connection's last
                            ' identity, linking the closed row to the row that continues it.
                            rst.Fields("Nytt-ID").Value = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value

                            ' Closing the old row the day before hyr.from keeps the two periods
                            ' adjacent without overlap, e.g. a from date on the 1st ends the old
                            ' row on the last day of the previous month.
                            rst.Fields("Tomdatum").Value = CDate(hyr.from).AddDays(-1)

                            rst.Fields("SenastÄndradAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rst.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                            End If
                            rst.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rst.Update()
                            rst2.Close()
                        End If
                        ' The database row and the object in Database_hocoll are both set, so the
                        ' in-memory list matches without a reload.
                        If CheckBox2.Checked Then
                            SQL = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & hyr.ho.HyresobjektID & ";"
                            Dim rst3 As New ADODB.Recordset
                            rst3.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rst3.EOF Then
                                rst3.Fields("Hyra").Value = hyr.belopp
                                Database_hocoll.GetObjektFromID(hyr.ho.HyresobjektID).Hyra = hyr.belopp
                                rst3.Fields("SenastÄndradAv").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    rst3.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                                End If
                                rst3.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rst3.Update()
                            End If
                            rst3.Close()
                            rst3 = Nothing
                        End If

                    End If
                    rst.Close()
                    rst = Nothing
                Else
                    ' No contract row is touched here. The rent is written to Hyresobjekt, to the
                    ' Database_hocoll object and to hyr.ho, and no audit fields are set.
                    SQL = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & hyr.ho.HyresobjektID & ";"
                    Dim rst3 As New ADODB.Recordset
                    rst3.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not rst3.EOF Then
                        rst3.Fields("Hyra").Value = hyr.belopp
                        Database_hocoll.GetObjektFromID(hyr.ho.HyresobjektID).Hyra = hyr.belopp
                        hyr.ho.Hyra = hyr.belopp
                        rst3.Update()
                    End If
                    rst3.Close()
                End If
            Next

            Me.Cursor = Cursors.Default
            MsgBox("Hyresförändringen är utförd", MsgBoxStyle.Information, "Klar")
            If Not frmMinaObjekt Is Nothing Then

            End If
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Advances the indexation date by one year for contracts whose list columns 3 and 4 differ,
    ''' then reloads every contract in the list.
    ''' </summary>
    Sub UtförProcuppräkning()
        Dim SQL As String = ""

        Dim avtalslista As New ArrayList

        ' Three rows of ListView25 are not counted as contracts, so a count of exactly three means
        ' there is nothing to do.
        If ListView25.Items.Count = 3 Then Exit Sub
        If MsgBox("Ni kommer nu räkna upp " & ListView25.Items.Count - 3 & " avtal." & NL & NL & "Fortsätt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Utför uppräkning") = MsgBoxResult.Yes Then
            Tabackup()
            Me.Cursor = Cursors.WaitCursor

            ' The committed flag separates failures while reloading, after the data is saved, from
            ' failures before the commit. Only the latter roll back.
            connobj.BeginTrans()
            Dim committed As Boolean = False
            Try

                For Each lvi As ListViewItem In ListView25.Items
                    If Not lvi.Tag Is Nothing Then
                        Dim avt As cl_skapa.avtal = lvi.Tag
                        ' Rows whose columns 3 and 4 show the same text keep their date, but they
                        ' are still added to the reload list below.
                        If lvi.SubItems(3).Text <> lvi.SubItems(4).Text Then
                            SQL = "SELECT * FROM Procentuppräkning WHERE [Avtals-ID] = " & avt.ID & ";"
                            Dim rst As New ADODB.Recordset
                            rst.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rst.EOF Then
                                With rst.Fields("Datum")
                                    Dim d As Date
                                    d = CDate(rst.Fields("Datum").Value)
                                    ' AddYears keeps the day and month, except that 29 February
                                    ' becomes 28 February in a non-leap year.
                                    d = d.AddYears(1)
                                    .Value = d.ToShortDateString
                                End With
                                rst.Update()
                            End If
                            rst.Close()
                            rst = Nothing
                        End If

                        ' Each tagged row is added to the list whether or not its date was moved.
                        avtalslista.Add(avt.ID)
                    End If
                Next

                connobj.CommitTrans()
                committed = True
                ' Läs om alla avtal som nu är uppräknade i minneslistan
                For Each i As Long In avtalslista
                    LäsAvtal(i)
                Next

                Me.Cursor = Cursors.Default
                MsgBox("Uppräkningen är utförd.", MsgBoxStyle.Information, "Klar")
                Me.Close()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                If committed Then
                    MsgBox("Uppräkningen är utförd, men ett fel uppstod när avtalen skulle läsas om." & NL & NL & ex.Message, MsgBoxStyle.Critical, "Fel")
                Else
                    MsgBox("Ett fel uppstod när uppräkningen skulle ske." & NL & NL & "Ingen uppräkning utfördes.", MsgBoxStyle.Critical, "Fel")
                    ' The rollback runs after the message box, so the transaction stays open while
                    ' the message is shown.
                    connobj.RollbackTrans()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For each ListView19 row with a from date, inserts a Tillägg row for that row's contract,
    ''' using the next free Ordningstal. All inserts share one transaction, and any exception rolls
    ''' back every insert from this run and leaves the routine.
    ''' </summary>
    Sub UtförFördförändring()
        Dim SQL As String = ""
        If ListView19.Items.Count = 0 Then Exit Sub
        If MsgBox("Ni kommer nu lägga till fördelning av ett fast belopp på " & ListView19.Items.Count & " avtal." & NL & NL & "Fortsätt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Utför fördelning") = MsgBoxResult.Yes Then
            Tabackup()
            Me.Cursor = Cursors.WaitCursor

            Dim G As Integer
            connobj.BeginTrans()
            For Each lv As ListViewItem In ListView19.Items
                Dim fo As cl_skapa.fördobj = lv.Tag
                Dim rs As ADODB.Recordset = Nothing
                Try
                    ' Rows with an empty column 5 get no surcharge and are not counted.
                    If lv.SubItems(5).Text <> "" Then
                        Dim N As Integer
                        SQL = "SELECT Tillägg.[Avtals-ID], Tillägg.Ordningstal"
                        SQL = SQL & " From Tillägg"
                        SQL = SQL & " WHERE (((Tillägg.[Avtals-ID])=" & fo.avt.ID & "))"
                        ' Descending order puts the highest Ordningstal first, e.g. 4 gives N = 5.
                        ' A contract with no surcharges starts at 1.
                        SQL = SQL & " ORDER BY Tillägg.Ordningstal DESC;"
                        rs = New ADODB.Recordset
                        rs.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            N = rs.Fields("Ordningstal").Value + 1
                        Else
                            N = 1
                        End If
                        rs.Close()
                        rs = Nothing
                        SQL = "SELECT * FROM Tillägg;"
                        rs = New ADODB.Recordset

                        rs.Open(SQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rs.AddNew()
                        rs.Fields("Avtals-ID").Value = fo.avt.ID
                        rs.Fields("Kod-ID").Value = fo.kod.KodID
                        rs.Fields("Text").Value = fo.kod.Namn
                        rs.Fields("Konto").Value = fo.kod.konto
                        ' Amount and dates are taken as text from list columns 3, 5 and 6, and ADO
                        ' converts them to the field types when the row is saved.
                        rs.Fields("Belopp").Value = lv.SubItems(3).Text

                        rs.Fields("Fromdatum").Value = lv.SubItems(5).Text
                        rs.Fields("Tomdatum").Value = lv.SubItems(6).Text
                        rs.Fields("Momssats").Value = 0
                        ' The VAT rate is 25 when the allocation is marked with VAT and 0
                        ' otherwise. No Moms amount is stored on the surcharge.
                        If fo.moms Then rs.Fields("Momssats").Value = 25
                        rs.Fields("Ordningstal").Value = N
                        ' A new surcharge has no successor row, so Nytt-ID is 0.
                        rs.Fields("Nytt-ID").Value = 0
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        rs.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        rs.Fields("SenastÄndradAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            rs.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                        End If
                        rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("Engångsbelopp").Value = -1
                        rs.Fields("Månad").Value = 0
                        rs.Update()
                        rs.Close()
                        rs = Nothing
                        G += 1
                    End If
                Catch ex As Exception
                    ' rs is reset to Nothing after each Close, so here it holds whichever
                    ' recordset was in use when the error occurred.
                    cl_skapa.StängRecordset(rs)
                    connobj.RollbackTrans()
                    Me.Cursor = Cursors.Default
                    MsgBox("Ett fel uppstod när beloppet skulle fördelas och tillägg skulle skapas." & NL & NL & ex.Message & NL & NL & "Inga tillägg skapades.", MsgBoxStyle.Critical, "Fel")
                    Exit Sub
                End Try

            Next
            ' The commit is reached only if every row was inserted without an exception.
            connobj.CommitTrans()

            Me.Cursor = Cursors.Default
            MsgBox("Hyresförändringen är utförd", MsgBoxStyle.Information, "Klar")
            If Not frmMinaObjekt Is Nothing Then

            End If
            Me.Close()
        End If

    End Sub
End Class
