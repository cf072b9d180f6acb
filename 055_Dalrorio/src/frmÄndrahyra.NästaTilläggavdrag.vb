' Drives the Next button of a multi-step rent-change wizard and runs two of its final write steps
' on the Tillägg table. Each click moves CurrentPanel one step along one of seven panel chains,
' checking that step's input first, and the last panel of each chain runs the matching operation
' instead of moving on. The two operations here write each list item inside its own transaction on
' the shared DalrorioMDI connection, clear the item's Tag once its writes succeed, and reload the
' contract only after a commit. When any item fails, the committed items are removed from the list
' so that only unfinished ones remain for another attempt; otherwise the form closes.
Imports Dalrorio.FuncLib
Imports Dalrorio.clSkapaClass
Imports Dalrorio.clstring
Imports Dalrorio.unicodeklass
Imports Dalrorio.py
Imports Dalrorio.ExcelExport


Imports System
Imports MSXML2
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Convert
Imports System.Windows
Imports System.Windows.Forms

Imports ADODB

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export

Imports BrfGet
Imports Aspose


Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only one branch runs per click because the tests form a single ElseIf chain, so a panel
    ''' reached in this click is not advanced again until the next click. A failed check shows a
    ''' message, focuses the control involved where one is named, and leaves CurrentPanel unchanged.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        If CurrentPanel Is Panel_Avt Then
            CurrentPanel = Panel_Avt1
        ElseIf CurrentPanel Is Panel_proc Then
            CurrentPanel = Panel_proc1
        ElseIf CurrentPanel Is Panel_proc1 Then
            CurrentPanel = Panel_proc2
        ElseIf CurrentPanel Is Panel_proc2 Then
            ' The last panel of a chain calls its operation and does not change CurrentPanel here.
            UtförProcuppräkning()
        ElseIf CurrentPanel Is Panel_Höjtill Then
            CurrentPanel = Panel_Höjtill1
        ElseIf CurrentPanel Is Panel_Höjtill1 Then
            ' A selection step cannot advance with nothing checked; the same guard appears at each
            ' chain's selection step.
            If ListView20.CheckedItems.Count > 0 Then
                CurrentPanel = Panel_Höjtill2
            Else
                MsgBox("Ni har inte kryssat för några objekt.", MsgBoxStyle.Exclamation, "Hyresförändring")
            End If
        ElseIf CurrentPanel Is Panel_Höjtill2 Then
            ' The checks are nested so that only the first failing one is reported per click: the
            ' amount first, then the addition code.
            If IsNumeric(MaxBox7.Text.Trim) = False Then
                MsgBox("Ni måste ange ett riktigt värde för hyresförändringen.", MsgBoxStyle.Critical, "Fel")
                MaxBox7.Focus()
            Else
                If ComboBox3.SelectedItem Is Nothing Then
                    MsgBox("Ni måste ange en tilläggskod.", MsgBoxStyle.Critical, "Fel")
                    ComboBox3.Focus()
                Else
                    CurrentPanel = Panel_Höjtill3
                End If
            End If
        ElseIf CurrentPanel Is Panel_Höjtill3 Then
            Skapahöjtilläggavdrag()
        ElseIf CurrentPanel Is Panel_Idx1 Then
            CurrentPanel = Panel_Idx2
        ElseIf CurrentPanel Is Panel_Idx2 Then
            If ListView3.CheckedItems.Count = 0 Then
                MsgBox("Ni har inte markerat några hyresobjekt/avtal som skall indexuppräknas.", _
                MsgBoxStyle.Exclamation, "Inga hyresobjekt valda")
            Else
                CurrentPanel = Panel_Idx3
            End If
        ElseIf CurrentPanel Is Panel_Idx3 Then
            UtförIndexUppräkning()
        ElseIf CurrentPanel Is Panel_Avt1 Then
            If ListView6.CheckedItems.Count > 0 Then
                CurrentPanel = Panel_Avt2
            Else
                MsgBox("Ni har inte kryssat för några hyresobjekt.", MsgBoxStyle.Exclamation, "Hyresförändring")
            End If
        ElseIf CurrentPanel Is Panel_Avt2 Then
            If IsNumeric(MaxBox1.Text.Trim) = False Then
                MsgBox("Ni måste ange ett riktigt värde för hyresförändringen.", MsgBoxStyle.Critical, "Fel")
                MaxBox1.Focus()
            Else
                CurrentPanel = Panel_Avt3
            End If
        ElseIf CurrentPanel Is Panel_Avt3 Then
            UtförHyresförändring()
        ElseIf CurrentPanel Is Panel_Till Then
            CurrentPanel = Panel_Till1
        ElseIf CurrentPanel Is Panel_Till1 Then
            If ListView8.CheckedItems.Count > 0 Then
                CurrentPanel = Panel_Till2
            Else
                MsgBox("Ni har inte kryssat för några hyresobjekt.", MsgBoxStyle.Exclamation, "Hyresförändring")
            End If
        ElseIf CurrentPanel Is Panel_Till2 Then
            ' Panel_Till2 has no check, so it always advances.
            CurrentPanel = Panel_Till3
        ElseIf CurrentPanel Is Panel_Till3 Then
            Skapatilläggavdrag()
        ElseIf CurrentPanel Is Panel_Ret Then
            CurrentPanel = Panel_Ret1
        ElseIf CurrentPanel Is Panel_Ret1 Then
            If ListView13.CheckedItems.Count > 0 Then
                CurrentPanel = Panel_Ret2
            Else
                MsgBox("Ni har inte kryssat för några hyresobjekt.", MsgBoxStyle.Exclamation, "Hyresförändring")
            End If
        ElseIf CurrentPanel Is Panel_Ret2 Then
            If IsNumeric(MaxBox2.Text.Trim) = False Then
                MsgBox("Ni måste ange ett riktigt värde för hyresförändringen.", MsgBoxStyle.Critical, "Fel")
                MaxBox2.Focus()
            Else
                ' Comparison operators share one precedence and bind left to right, so this reads
                ' as (start < posting) = False. Equal dates are rejected too; only a strictly
                ' earlier start passes.
                If DateTimePicker1.Value < DateTimePicker2.Value = False Then
                    MsgBox("Datumet för när den retroaktiva hyresförändring skall börja gälla, måste vara ett tidigare datum än " & _
                           "det då hyresförändringen skall läggas på avtalet.", MsgBoxStyle.Critical, "Fel")
                    DateTimePicker1.Focus()
                Else
                    ' The month count only has to be numeric here; one month puts the whole amount
                    ' on the next notice, as the message tells the user.
                    If IsNumeric(MaxBox3.Text.Trim) = False Then
                        MsgBox("Ni måste ange antal månader hur hyresförändringen skall fördelas." _
                        & NL & "Ange EN månad om det inte skall fördelas utan hela beloppet skall" & _
                        " komma på nästkommande avisering.", MsgBoxStyle.Critical, "Fel")
                        MaxBox3.Focus()
                    Else
                        If ComboBox1.SelectedItem Is Nothing Then
                            MsgBox("Ni måste ange en tilläggskod för hyresförändringens debitering.", _
                            MsgBoxStyle.Critical, "Fel")
                            ComboBox1.Focus()
                        Else
                            CurrentPanel = Panel_Ret3
                        End If
                    End If
                End If
            End If
        ElseIf CurrentPanel Is Panel_Ret3 Then
            UtförRetHyresförändring()
        ElseIf CurrentPanel Is Panel_Förd Then
            CurrentPanel = Panel_Förd1
        ElseIf CurrentPanel Is Panel_Förd1 Then
            If ListView16.CheckedItems.Count > 0 Then
                CurrentPanel = Panel_Förd2
            Else
                MsgBox("Ni har inte kryssat för några hyresobjekt.", MsgBoxStyle.Exclamation, "Hyresförändring")
            End If
        ElseIf CurrentPanel Is Panel_Förd2 Then
            ' This step checks that ListView18 holds at least one item, not the checked items of
            ' ListView16 from the previous step.
            If ListView18.Items.Count = 0 Then
                MsgBox("Det finns inga hyresobjekt att fördela kostnaden på.", _
                MsgBoxStyle.Exclamation, "Fel")
            Else
                If ComboBox2.SelectedItem Is Nothing Then
                    MsgBox("Ni måste välja en tilläggskod att debitera fördelningskostnaden mot.", _
                    MsgBoxStyle.Exclamation, "Fel")
                Else
                    CurrentPanel = Panel_Förd3
                End If
            End If
        ElseIf CurrentPanel Is Panel_Förd3 Then
            UtförFördförändring()
        End If
    End Sub

    ''' <summary>
    ''' Changes the amount of each existing addition/deduction listed in ListView22. Each item's Tag
    ''' holds the cl_skapa.tillägg to change, column 3 holds the new amount and column 4 the date it
    ''' takes effect. A row that already starts on that date just gets the new amount. Otherwise the
    ''' old row ends the day before, and a new row with the new amount runs from that date to the
    ''' old end date. Failures do not stop the loop.
    ''' </summary>
    Sub Skapahöjtilläggavdrag()
        Dim sqlstr As String = ""
        Dim rs, rs1 As Recordset
        Dim valtdatum As String
        Dim hyresobj As cl_skapa.avtal
        Dim ordning As Integer
        Dim rullande As Boolean
        Dim tillx As cl_skapa.tillägg
        ' Answering No writes nothing and leaves the form and the list as they were.
        If MsgBox("Ni kommer nu förändra " & ListView22.Items.Count & " tillägg/avdrag." & NL & NL & "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra tillägg/avdrag") = MsgBoxResult.No Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim rullback As Boolean = False
        DalrorioMDI.Tabackup()
        Me.Cursor = Cursors.WaitCursor
        ' There is one transaction per item, so an error undoes only that item's changes and the
        ' loop goes on with the next.
        For Each lvi As ListViewItem In ListView22.Items
            Try
                DalrorioMDI.connobj.BeginTrans()
                tillx = CType(lvi.Tag, cl_skapa.tillägg)
                ' The contract is looked up by the addition's contract ID. It supplies the period
                ' length for a new row and the ID to reload afterwards.
                hyresobj = DalrorioMDI.Database_avtalcoll.GetObjektFromID(tillx.AvtalsID)
                ' The next order number is one above the contract's current highest Ordningstal,
                ' read from the first row of a descending sort. A contract with no rows starts at
                ' 1.
                sqlstr = "SELECT Tillägg.[Avtals-ID], Tillägg.Ordningstal"
                sqlstr = sqlstr & " From Tillägg WHERE (((Tillägg.[Avtals-ID])=" & tillx.AvtalsID & "))"
                sqlstr = sqlstr & " ORDER BY Tillägg.Ordningstal DESC;"
                rs = New Recordset
                rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    ordning = rs.Fields("Ordningstal").Value + 1
                Else
                    ordning = 1
                End If
                rs.Close()
                rs = Nothing
                'Uppdatera valt tillägg
                sqlstr = "SELECT * FROM Tillägg WHERE [Tilläggs-ID]=" & tillx.TillID & ";"
                rs = New Recordset
                rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    ' When the row already starts on the chosen date, no split is needed and the
                    ' amount is overwritten in place.
                    If rs.Fields("Fromdatum").Value = lvi.SubItems(4).Text Then
                        rs.Fields("Belopp").Value = lvi.SubItems(3).Text
                        rs.Update()
                    Else
                        ' Split case: the old row ends the day before the change date, so the two
                        ' rows meet without gap or overlap. A change on the 1st ends the old row
                        ' on the last day of the previous month.
                        rs.Fields("Tomdatum").Value = CDate(lvi.SubItems(4).Text).AddDays(-1)
                        rs.Update()
                        sqlstr = "SELECT * FROM Tillägg;"
                        rs1 = New Recordset
                        rs1.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' The new row copies the code, text, account and VAT rate from the old
                        ' addition and takes its amount and start date from the list columns.
                        rs1.AddNew()
                        rs1.Fields("Avtals-ID").Value = hyresobj.ID
                        rs1.Fields("Kod-ID").Value = tillx.Kod.KodID
                        rs1.Fields("Text").Value = tillx.Kod.Namn
                        rs1.Fields("Textpåavi").Value = tillx.avitext
                        rs1.Fields("Konto").Value = tillx.Kod.konto
                        rs1.Fields("Belopp").Value = lvi.SubItems(3).Text
                        rs1.Fields("Fromdatum").Value = lvi.SubItems(4).Text
                        ' The new row inherits the old end date, which must be read before
                        ' tillx.Tom is overwritten below.
                        rs1.Fields("Tomdatum").Value = tillx.Tom
                        rs1.Fields("Momssats").Value = tillx.Procent
                        rs1.Fields("Period").Value = hyresobj.månader
                        rs1.Fields("årmånad").Value = tillx.årmånad
                        rs1.Fields("Ordningstal").Value = ordning
                        rs1.Fields("Nytt-ID").Value = 0
                        rs1.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        rs1.Fields("SkapadAv").Value = 0
                        ' Without a logged-in user, the creator and editor IDs stay 0.
                        If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                            rs1.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        rs1.Fields("SenastÄndradAv").Value = 0
                        If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                            rs1.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        rs1.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs1.Fields("Engångsbelopp").Value = 0
                        rs1.Fields("Månad").Value = 0
                        rs1.Update()
                        rs1.Close()
                        rs1 = Nothing
                        ' Keeps the in-memory tillägg in step with the row just closed.
                        tillx.Tom = CDate(lvi.SubItems(4).Text).AddDays(-1)
                    End If
                End If
                rs.Close()
                rs = Nothing
                ' A cleared Tag marks the item as done. The reload test and the cleanup after the
                ' loop rely on it, so it is set only after every write for the item has succeeded.
                lvi.Tag = Nothing
                DalrorioMDI.connobj.CommitTrans()
            Catch ex As Exception
                ' The Tag stays set, so this item remains in the list afterwards and its contract
                ' is not reloaded.
                DalrorioMDI.connobj.RollbackTrans()
                rullback = True
                Me.Cursor = Cursors.Default
                MsgBox("Följande fel uppstod när tillägg skulle skapas:" & NL & NL & ex.Message & NL & NL & _
                "Tillägg/avdrag för " & lvi.Text & " skapades inte.", MsgBoxStyle.Critical, "Fel")
                Me.Cursor = Cursors.WaitCursor
            End Try
            ' The contract is reloaded only after a commit.
            If lvi.Tag Is Nothing Then DalrorioMDI.LäsAvtal(hyresobj.ID)
        Next
        Me.Cursor = Cursors.Default
        ' On any failure, the committed items (Tag cleared) are removed one at a time. The scan
        ' restarts after each removal because the collection cannot change while it is being
        ' enumerated. The loop ends when a full scan finds none, leaving only the failed items and
        ' keeping the form open.
        If rullback = True Then
            Do
                rullback = True
                For Each lvi As ListViewItem In ListView22.Items
                    If lvi.Tag Is Nothing Then
                        lvi.Remove()
                        rullback = False
                        Exit For
                    End If
                Next
            Loop Until rullback = True
        Else
            ' Reached only when every item committed.
            MsgBox("Klart!", MsgBoxStyle.Information, "Ändra tillägg/avdrag")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds every addition/deduction held in tillcoll to each contract listed in ListView10. Each
    ''' item's Tag holds the cl_skapa.avtal, and column 5 holds the date the new rows start. A
    ''' contract with an empty column 5 gets no rows but still counts as done. Each contract is one
    ''' transaction, and the first failure stops the loop, so later contracts stay untouched and
    ''' remain in the list.
    ''' </summary>
    Sub Skapatilläggavdrag()
        Dim sqlstr As String = ""
        Dim rs, rs1 As Recordset
        Dim valtdatum As String
        Dim hyresobj As cl_skapa.avtal
        Dim ordning As Integer
        Dim rullande As Boolean
        ' The counts are shown separately, so the rows written can total up to tillcoll.Count
        ' times the number of contracts.
        If MsgBox("Ni kommer nu skapa " & tillcoll.Count & " tillägg/avdrag på " & ListView10.Items.Count & " avtal." & NL & NL & "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa tillägg/avdrag") = MsgBoxResult.No Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim rullback As Boolean = False
        DalrorioMDI.Tabackup()
        Me.Cursor = Cursors.WaitCursor
        For Each lvi As ListViewItem In ListView10.Items
            Try
                DalrorioMDI.connobj.BeginTrans()
                hyresobj = CType(lvi.Tag, cl_skapa.avtal)
                ' Same order-number lookup as in Skapahöjtilläggavdrag, but here the number is
                ' raised once for each row added.
                sqlstr = "SELECT Tillägg.[Avtals-ID], Tillägg.Ordningstal"
                sqlstr = sqlstr & " From Tillägg WHERE (((Tillägg.[Avtals-ID])=" & hyresobj.ID & "))"
                sqlstr = sqlstr & " ORDER BY Tillägg.Ordningstal DESC;"
                rs = New Recordset
                rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    ordning = rs.Fields("Ordningstal").Value + 1
                Else
                    ordning = 1
                End If
                rs.Close()
                rs = Nothing
                ' The whole table is opened only to append rows with AddNew.
                sqlstr = "SELECT * FROM Tillägg;"
                rs = New Recordset
                rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                For Each till As cl_skapa.tillägg In tillcoll
                    'När efterhyran har tagits ut...
                    If lvi.SubItems(5).Text <> "" Then
                        rs.AddNew()
                        rs.Fields("Avtals-ID").Value = hyresobj.ID
                        rs.Fields("Kod-ID").Value = till.Kod.KodID
                        rs.Fields("Text").Value = till.Kod.Namn
                        rs.Fields("Textpåavi").Value = till.avitext
                        rs.Fields("Konto").Value = till.Konto
                        rs.Fields("Belopp").Value = till.Belopp
                        rs.Fields("Fromdatum").Value = lvi.SubItems(5).Text
                        'Är datumet lika med från-datumet råder inga konstigheter...
                        If lvi.SubItems(5).Text = till.From Then
                            rs.Fields("Tomdatum").Value = till.Tom
                        Else
                            'Kontrollera om avtalet har ett utgående tomdatum.
                            If till.Tom <> "____-__-__" And till.Tom <> "9998-12-31" Then
                                Dim NästkommandeMånadVariabel As Boolean = False
                                'Tom-datumet räknas upp månadsvis tills det når det valda från-datumet.
                                'Låg det ursprungliga tom-datumet på en månads sista dag,
                                'flyttas det nya tom-datumet till sista dagen i sin månad.
                                If CDate(till.Tom).AddDays(1).Month <> CDate(till.Tom).Month Then
                                    NästkommandeMånadVariabel = True
                                End If
                                ' Do Until tests first. An end date already on or after the start
                                ' date is kept as it is. A copy is stepped so that till keeps its
                                ' own end date for the next contract.
                                Dim nyTom As String = till.Tom
                                ' The loop compares strings, so it stops in the right place only
                                ' when both dates use a fixed-width year-month-day text form.
                                ' Example: an end on the 31st of January, stepped toward a start
                                ' early in April, becomes the 28th or 29th of February and keeps
                                ' that day number in March and April.
                                Do Until nyTom >= lvi.SubItems(5).Text
                                    nyTom = CDate(nyTom).AddMonths(1).ToShortDateString.ToString
                                Loop
                                rs.Fields("Tomdatum").Value = nyTom
                                If NästkommandeMånadVariabel = True Then
                                    ' In the flagged case, the day is stepped forward to the
                                    ' month's last day, turning that 28th of April back into the
                                    ' 30th.
                                    Do Until CDate(nyTom).AddDays(1).Month <> CDate(nyTom).Month
                                        nyTom = CDate(nyTom).AddDays(1).ToShortDateString.ToString
                                    Loop
                                    rs.Fields("Tomdatum").Value = nyTom
                                End If
                            Else
                                rs.Fields("Tomdatum").Value = till.Tom
                            End If
                        End If
                        rs.Fields("Momssats").Value = till.Procent
                        rs.Fields("Period").Value = hyresobj.månader
                        rs.Fields("årmånad").Value = till.årmånad
                        rs.Fields("Ordningstal").Value = ordning
                        rs.Fields("Nytt-ID").Value = 0
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        rs.Fields("SkapadAv").Value = 0
                        If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                            rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        rs.Fields("SenastÄndradAv").Value = 0
                        If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                            rs.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                        End If
                        rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("Engångsbelopp").Value = 0
                        rs.Fields("Månad").Value = 0
                        ' Errors on this field are swallowed so that the row is still saved. If
                        ' only the second assignment fails, the field keeps 0.
                        Try
                            rs.Fields("statligtstöd").Value = 0
                            rs.Fields("statligtstöd").Value = till.statligtstöd
                        Catch ex As Exception
                        End Try
                        rs.Update()
                        ' Rows added for the same contract get consecutive order numbers.
                        ordning = ordning + 1
                    End If
                Next
                rs.Close()
                rs = Nothing
                ' Marks the contract as committed for the cleanup after the loop.
                lvi.Tag = Nothing
                DalrorioMDI.connobj.CommitTrans()
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                DalrorioMDI.connobj.RollbackTrans()
                rullback = True
                Me.Cursor = Cursors.Default
                MsgBox("Följande fel uppstod när tillägg skulle skapas:" & NL & NL & ex.Message & NL & NL & _
                       "Tillägg/avdrag för " & lvi.Text & " skapades inte.", MsgBoxStyle.Critical, "Fel")
                ' Stops the whole run at the first failing contract, and LäsAvtal below is skipped
                ' for it.
                Exit For
            End Try
            ' Reached only after a commit, since a failure leaves the loop.
            DalrorioMDI.LäsAvtal(hyresobj.ID)
        Next
        Me.Cursor = Cursors.Default
        ' Same cleanup as in Skapahöjtilläggavdrag, so both the failed contract and any contracts
        ' not yet processed remain listed.
        If rullback = True Then
            Do
                rullback = True
                For Each lvi As ListViewItem In ListView10.Items
                    If lvi.Tag Is Nothing Then
                        lvi.Remove()
                        rullback = False
                        Exit For
                    End If
                Next
            Loop Until rullback = True
        Else
            MsgBox("Klart!", MsgBoxStyle.Information, "Skapa tillägg/avdrag")
            Me.Close()
        End If
    End Sub


End Class
