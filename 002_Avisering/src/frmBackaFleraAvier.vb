' Lets the user pick notices of one agreement that are still unpaid and not yet reversed, and
' reverse (backa) them, either by deleting their rows outright or by writing mirrored booking
' rows. A caller sets Connection, progsetting, _agreement, bokf and kontoplan, then calls
' Visaavier to fill ListView1 with candidates. Button1 opens frmBackaavi for a date and a note and
' then runs the reversal. The click handler first sorts the checked notices, and the notices
' linked to them through Samaviseradmed, into deletion or into the obc collection, then writes
' reversing rows to Avirader, AJ1, AJ2 and related tables for each notice in obc. Notices that got
' reversing postings are added to Backadeavier, which Load replaces with an empty collection, for
' the caller to read after the form closes.
Option Explicit On
Imports ADODB

Public Class frmBackaFleraAvier
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Account settings read while posting: a row whose account equals HF gets Ordning 1 and feeds
    ''' the AJ1 amount, and one equal to MO gets Ordning 3 and feeds the AJ1 Moms figure. It is also
    ''' passed to SkapaNorjsöData_AJ.
    ''' </summary>
    Public bokf As cl_skapa.BokfKto
    ''' <summary>
    ''' Chart of accounts used to look up the Text of each AJ2 reversal row by account number; it
    ''' must be set before Button1 is clicked.
    ''' </summary>
    Public kontoplan As cl_skapa.KontoColl
    ''' <summary>
    ''' Agreement whose ID filters the notices that Visaavier lists; it must be set before that
    ''' call.
    ''' </summary>
    Public _agreement As cl_skapa.avtal
    Private myavicoll As AviCollection
    Private myconn As ADODB.Connection
    Private myprogsettings As cl_skapa.progsettings

    ''' <summary>
    ''' Closes without reversing anything; Backadeavier keeps what Load put in it, an empty
    ''' collection, because only the OK path of Button1 adds to it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Collection of notices reversed with journal postings. Load assigns a new empty collection,
    ''' so a value set before the form is shown is replaced; callers read it after the form closes.
    ''' </summary>
    Public Property Backadeavier() As AviCollection
        Get
            Return myavicoll
        End Get
        Set(ByVal Value As AviCollection)
            myavicoll = Value
        End Set
    End Property

    ''' <summary>
    ''' Settings that steer the click handler: whether journals are written directly, whether
    ''' reversed notices are deleted, which intervals are periodized, the journal-number mode
    ''' AJIJval and the current user stamped on new rows. It is also handed to the NoticeService
    ''' that supplies journal numbers.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprogsettings = Value
        End Set
    End Property

    ''' <summary>
    ''' ADODB connection used by the recordsets and Execute calls opened here and handed to both
    ''' NoticeService instances; it must be open before Visaavier or Button1 run.
    ''' </summary>
    Public Property Connection() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so CheckedItems still counts the item being
    ''' unchecked. Checking an item enables Button1; unchecking keeps it enabled only when the count
    ''' exceeds 1, meaning another item stays checked. Example: with two checked and one being
    ''' unchecked the count is 2 and the button stays on; with one checked and unchecked the count
    ''' is 1 and it goes off.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Me.Button1.Enabled = False
        If e.NewValue = CheckState.Checked Then
            Me.Button1.Enabled = True
        Else
            If Me.ListView1.CheckedItems.Count > 1 Then
                Me.Button1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from the Avier table for the agreement in _agreement and returns how many
    ''' notices were listed; 0 means nothing can be reversed and the list is empty.
    ''' </summary>
    Public Function Visaavier() As Integer
        Dim mysql As String = ""
        Dim myrec As ADODB.Recordset
        Dim mycount As Integer = 0

        ' The button starts disabled each time the list is rebuilt, since the new items start
        ' unchecked and ItemCheck is what turns it on.
        Me.Button1.Enabled = False
        Me.ListView1.Items.Clear()

        mysql = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.Belopp, Avier.[Avtals-ID], Avier.[From], Avier.Rest"
        ' Only notices of this agreement whose Rest still equals Belopp, meaning nothing has been
        ' paid or credited, and whose Backad flag is 0 are listed; the agreement ID is
        ' concatenated into the SQL as a number.
        mysql &= " FROM Avier WHERE (((Avier.[Avtals-ID])=" & Me._agreement.ID & ") AND ((Avier.Rest)=[Belopp]) AND Avier.Backad = 0)"
        ' Newest From first, so the most recent period appears at the top of the list.
        mysql &= " ORDER BY Avier.[From] DESC;"
        myrec = New ADODB.Recordset
        myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        While myrec.EOF = False
            mycount += 1
            ' Each list row shows number, period and amount, and its Tag carries the Avi-ID that
            ' Button1_Click reads back to load the notice.
            With Me.ListView1.Items.Add(myrec.Fields("Avinummer").Value)
                .SubItems.Add(myrec.Fields("Period").Value)
                .SubItems.Add(myrec.Fields("Belopp").Value)
                .Tag = myrec.Fields("Avi-ID").Value
            End With
            myrec.MoveNext()
        End While
        myrec.Close()
        myrec = Nothing
        Return mycount
    End Function

    ''' <summary>
    ''' Runs the reversal. After the date dialog returns OK, one of three branches, chosen by
    ''' skrivjournalerdirekt and tabortbackadeavier, walks the checked items and their linked
    ''' notices; some are deleted outright with their dependent rows and the rest are gathered in
    ''' obc. A second pass then writes, for each notice in obc, mirrored Avirader rows, AJ2 and AJ1
    ''' rows, autogiro and Inrefond adjustments, and marks the notice as reversed. The form closes
    ''' after every confirmed run, whatever was done.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myint As Long
        Dim frmm As New frmBackaavi
        Dim mydialog As DialogResult = DialogResult.No

        ' mydebkred is given both the connection and the settings below and supplies lastnr, the
        ' per-owner journal numbers and the company-specific export; mydb, set up just after, gets
        ' only the connection and supplies journal numbers in the periodized path.
        Dim mydebkred As New NoticeService
        ' CrLf used to break lines inside the message boxes.
        Dim myscrip As String = ControlChars.CrLf
        Dim mysql As String = ""

        Dim myrec As ADODB.Recordset
        Dim myrec2 As ADODB.Recordset
        Dim myobjekt As Notice
        Dim myrec4 As ADODB.Recordset

        Dim myrec5 As ADODB.Recordset

        Dim lastnr As String

        ' Helper whose GörOmDatum turns a date into the year-month value stored in the AJ1 Period
        ' field.
        Dim mysc As New cl_skapa.Class1

        Dim mydb As New NoticeService
        mydb.DbConnection = Connection

        ' With exactly one item checked, the dialog's date is preset to that notice's From date;
        ' with several checked the dialog keeps its own default.
        If Me.ListView1.CheckedItems.Count = 1 Then
            myint = Me.ListView1.CheckedItems.Item(0).Tag
            ' If the Avier row is gone, EOF is true and the picker keeps its default value.
            mysql = "SELECT [From] FROM Avier WHERE Avier.[Avi-ID] = " & myint & ";"
            myrec = New ADODB.Recordset
            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
            If myrec.EOF = False Then
                frmm.Backadatum.Value = myrec.Fields("From").Value
            End If
            myrec.Close()
            myrec = Nothing
        End If

        ' harperiodiserat marks a notice whose interval the settings periodize, gjort records
        ' whether unposted rows were actually deleted, and backkanska whether a notice passed the
        ' Samaviseradmed check.
        Dim harperiodiserat As Boolean = False
        Dim gjort As Boolean = False
        Dim backkanska As Boolean = False

        ' Everything below runs only when the dialog returns OK; Cancel leaves the data untouched
        ' and the form open.
        If frmm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim obc As New AviCollection
            mydebkred.DbConnection = Connection
            mydebkred.progsetting = Me.progsetting
            ' Fetched once per run; when AJIJval is not 2 this same number goes into the Journal
            ' field of the rows written directly to the journal in this run.
            lastnr = mydebkred.LastAvijournalnr()
            ' First branch, used when journals are written directly.
            If Me.progsetting.skrivjournalerdirekt Then
                ' Every row of AJ1 and AJ2 is removed, not only rows of the chosen notices, before
                ' anything is written to them in this run.
                Connection.Execute("DELETE FROM AJ1")
                Connection.Execute("DELETE FROM AJ2")

                For Each myitem As ListViewItem In ListView1.CheckedItems
                    ' myint holds the Avi-ID from the list Tag and stays the parent ID for the
                    ' Samaviseradmed query further down, even after myobjekt is reassigned.
                    myint = myitem.Tag
                    myobjekt = API.API_Avier_GetObjektFromID(myint)
                    backkanska = False
                    ' A notice linked under another notice can be reversed in this branch only
                    ' once that main notice has a nonzero backad flag; otherwise the warning is
                    ' shown and the notice is skipped, since reversing only the child could lead
                    ' to double invoicing.
                    If myobjekt.samaviseradmedavi IsNot Nothing Then
                        If myobjekt.samaviseradmedavi.backad = 0 Then
                            backkanska = False
                            MsgBox("Avin " & myobjekt.nr & " är samaviserad med en annan avi " & myobjekt.samaviseradmedavi.nr & "." & myscrip & "Det går därför inte backa avin, då detta kan leda till dubbelavisering." & myscrip & "Ni måste backa huvudavin " & myobjekt.samaviseradmedavi.nr & " om Ni avser göra förändringar på avtalen." & myscrip & "Avin " & myobjekt.nr & " kommer inte backas.", MsgBoxStyle.Exclamation, "Backa samaviserad avi")
                        Else
                            backkanska = True
                        End If
                    Else
                        backkanska = True
                    End If

                    If backkanska Then
                        harperiodiserat = False
                        ' Set for 6-, 12- or 3-month intervals when the matching periodize setting
                        ' is on. The posting pass recomputes it per notice, so this value does not
                        ' choose the posting path.
                        If (myobjekt.avtal.Avisätt.Månader = 6 And Me.progsetting.periodiserahalvårsavier) Or (myobjekt.avtal.Avisätt.Månader = 12 And Me.progsetting.periodiseraårsavier) Or (myobjekt.avtal.Avisätt.Månader = 3 And Me.progsetting.periodiserakvartalsavier) Then
                            harperiodiserat = True
                        End If
                        'Läs in och justera första aviseringsmånader
                        If myobjekt.avtal.Avisätt.Månader = 12 Or myobjekt.avtal.Avisätt.Månader = 6 Then
                            ' For 12- and 6-month agreements the stored Aviserafrom is moved back
                            ' by the interval, so the reversed period can be invoiced again: a
                            ' yearly agreement moves back 12 months, a half-yearly one 6.
                            ' AddMonths keeps the day where possible and otherwise takes the last
                            ' day of the target month, so the 31st moved back six months into a
                            ' 30-day month becomes the 30th.
                            mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec.EOF = False Then
                                ' A null or unreadable Aviserafrom makes CDate throw; the empty
                                ' Catch then leaves both the record and the in-memory agreement
                                ' unchanged and the reversal carries on.
                                Try
                                    myrec.Fields("Aviserafrom").Value = CDate(myrec.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt.avtal.Avisätt.Månader)
                                    ' The in-memory agreement is kept in step with the record, so
                                    ' later steps for the same notice read the moved date.
                                    myobjekt.avtal.Aviserafrom = myrec.Fields("Aviserafrom").Value
                                    myrec.Update()
                                Catch ex As Exception

                                End Try
                            End If
                            myrec.Close()
                            myrec = Nothing
                        End If

                        mydialog = DialogResult.No
                        ' A main notice with linked notices is added to obc only if the user
                        ' confirms, and mydialog set to Yes then lets its linked notices be
                        ' processed next; a notice without linked notices goes into obc at once
                        ' and mydialog stays No.
                        If myobjekt.harsamaviseradavier Then

                            If MsgBox("Avin har samaviserade avier. Dessa avier kommer också backas." & myscrip & myscrip & "Backa avin och samaviserade avier?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backa samaviserade avier") = MsgBoxResult.Ok Then
                                obc.Add(myobjekt)
                                mydialog = DialogResult.Yes
                            Else
                                mydialog = DialogResult.No
                            End If
                        Else
                            obc.Add(myobjekt)
                        End If

                        If mydialog = DialogResult.Yes Then
                            gjort = False
                            ' Loads the notices whose Samaviseradmed equals the main notice's
                            ' Avi-ID; inside this loop myobjekt is replaced by each linked notice
                            ' in turn.
                            mysql = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Samaviseradmed FROM Avier WHERE (((Avier.Samaviseradmed)=" & myint & "));"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            While myrec.EOF = False

                                myobjekt = API.API_Avier_GetObjektFromID(myrec.Fields("Avi-ID").Value)
                                gjort = False
                                ' Only a linked notice whose Rest still equals Belopp is handled;
                                ' a paid, credited or otherwise settled one produces the message
                                ' below and is left as it is.
                                If myobjekt.rest = myobjekt.belopp Then
                                    ' When reversed notices are to be deleted, the notice's rows
                                    ' that are not payments, undone, credits or journal-posted are
                                    ' deleted; gjort becomes true if at least one such row
                                    ' existed.
                                    If Me.progsetting.tabortbackadeavier Then

                                        mysql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & myobjekt.id & " AND Betalning = 0 AND Ångrad = 0 And Kreditering = 0 AND Journal = 0 ORDER BY [Avirad-ID];"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            gjort = True
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing
                                    End If

                                    ' Once unposted rows were deleted, the notice itself goes too,
                                    ' with its unposted Inrefond rows, the Avier row, Tillägg rows
                                    ' pointing at it as Tilläggsavi-ID, its AJ2 and AJ1 rows and
                                    ' its autogiro and e-mail records. These loops call MoveNext
                                    ' after each ADODB Delete to step past the removed row.
                                    If gjort Then
                                        mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myobjekt.id & " AND Journal = 0;"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        mysql = "SELECT * FROM Avier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        ' Errors from the Tillägg step are swallowed, so a failure
                                        ' there does not stop the remaining deletions.
                                        Try
                                            mysql = "SELECT * FROM Tillägg WHERE [Tilläggsavi-ID] = " & myobjekt.id & ";"
                                            myrec2 = New ADODB.Recordset
                                            myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                            While myrec2.EOF = False
                                                myrec2.Delete()
                                                myrec2.MoveNext()
                                            End While
                                            myrec2.Close()
                                            myrec2 = Nothing
                                        Catch ex As Exception

                                        End Try

                                        mysql = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & myobjekt.id & ";"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        mysql = "SELECT * FROM AJ1 WHERE [Avi-ID] = " & myobjekt.id & ";"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        mysql = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        mysql = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        While myrec2.EOF = False
                                            myrec2.Delete()
                                            myrec2.MoveNext()
                                        End While
                                        myrec2.Close()
                                        myrec2 = Nothing

                                        ' Aviserafrom is moved back again, this time for the
                                        ' linked notice's own agreement.
                                        If myobjekt.avtal.Avisätt.Månader = 12 Or myobjekt.avtal.Avisätt.Månader = 6 Then
                                            mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                                            myrec2 = New ADODB.Recordset
                                            myrec2.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                            If myrec2.EOF = False Then
                                                Try
                                                    myrec2.Fields("Aviserafrom").Value = CDate(myrec2.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt.avtal.Avisätt.Månader)
                                                    myobjekt.avtal.Aviserafrom = myrec2.Fields("Aviserafrom").Value
                                                    myrec2.Update()
                                                Catch ex As Exception

                                                End Try
                                            End If
                                            myrec2.Close()
                                            myrec2 = Nothing
                                        End If

                                        ' When the boendeportal setting is on and the owner has a
                                        ' portal user name, the notice is also removed from
                                        ' Boendeportal_Avier through UppdateraBoendeportal, with
                                        ' the user name placed unquoted in the SQL as Kund-ID.
                                        If API.API_progsetting.boendeportal Then
                                            If Not myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                                Dim cl As New cl_skapa.Class1
                                                cl.UppdateraBoendeportal("DELETE FROM Boendeportal_Avier WHERE [Avi-ID] = " & myobjekt.id & " AND [Kund-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                            End If
                                        End If

                                    Else
                                        ' A linked notice with no deletable rows, because deletion
                                        ' is switched off or its rows are already journal-posted,
                                        ' is reversed with postings in the second pass instead.
                                        obc.Add(myobjekt)
                                    End If
                                Else
                                    ' The message shows the notice number, amount and remaining
                                    ' balance, formatted with thousands grouping and no decimals.
                                    MsgBox("Det går inte att backa avier som är betalda, krediterade eller på annat sätt reglerade." & myscrip & myscrip & "Avser avi " & myobjekt.nr & ", Belopp: " & Format(myobjekt.belopp, "##,##0") & ", Rest: " & Format(myobjekt.rest, "##,##0"), MsgBoxStyle.Exclamation, "Fel backa avi")
                                End If
                                myrec.MoveNext()
                            End While
                            myrec.Close()
                            myrec = Nothing

                        End If
                    End If
                Next

            End If
            ' Second branch: journals are not written directly and reversed notices are to be
            ' deleted. Here a notice linked under any other notice is refused, whatever the state
            ' of that main notice.
            If Me.progsetting.skrivjournalerdirekt = False And Me.progsetting.tabortbackadeavier Then

                For Each myitem As ListViewItem In ListView1.CheckedItems

                    gjort = False

                    myint = myitem.Tag
                    myobjekt = API.API_Avier_GetObjektFromID(myint)
                    If myobjekt.samaviseradmedavi IsNot Nothing Then
                        MsgBox("Avin " & myobjekt.nr & " är samaviserad med en annan avi " & myobjekt.samaviseradmedavi.nr & "." & myscrip & "Det går därför inte backa avin, då detta kan leda till dubbelavisering." & myscrip & "Ni måste backa huvudavin " & myobjekt.samaviseradmedavi.nr & " om Ni avser göra förändringar på avtalen." & myscrip & "Avin " & myobjekt.nr & " kommer inte backas.", MsgBoxStyle.Exclamation, "Backa samaviserad avi")

                    Else
                        ' mydialog ends as Yes when the notice has no linked notices or the user
                        ' accepts reversing them too; No stops both the deletion and the obc path
                        ' for this notice.
                        mydialog = DialogResult.No
                        If myobjekt.harsamaviseradavier Then
                            If MsgBox("Avin har samaviserade avier. Dessa avier kommer också backas." & myscrip & myscrip & "Backa avin och samaviserade avier?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backa samaviserade avier") = MsgBoxResult.Ok Then
                                mydialog = DialogResult.Yes
                            Else
                                mydialog = DialogResult.No
                            End If
                        Else
                            mydialog = DialogResult.Yes
                        End If

                        ' As in the first branch, 12- and 6-month agreements get Aviserafrom moved
                        ' back by the interval, here before the deletion attempt.
                        If myobjekt.avtal.Avisätt.Månader = 12 Or myobjekt.avtal.Avisätt.Månader = 6 Then
                            mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec.EOF = False Then
                                Try
                                    myrec.Fields("Aviserafrom").Value = CDate(myrec.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt.avtal.Avisätt.Månader)
                                    myobjekt.avtal.Aviserafrom = myrec.Fields("Aviserafrom").Value
                                    myrec.Update()
                                Catch ex As Exception

                                End Try
                            End If
                            myrec.Close()
                            myrec = Nothing
                        End If
                        If mydialog = DialogResult.Yes Then
                            ' Deletes this notice's own rows that carry no payment, undo, credit
                            ' or journal mark, in Avirad-ID order; gjort tells whether there were
                            ' any.
                            mysql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & myint & " AND Betalning = 0 AND Ångrad = 0 And Kreditering = 0 AND Journal = 0 ORDER BY [Avirad-ID];"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            While myrec.EOF = False
                                myrec.Delete()
                                gjort = True
                                myrec.MoveNext()
                            End While
                            myrec.Close()
                            myrec = Nothing
                            ' With rows removed, the notice is deleted together with its unposted
                            ' Inrefond rows and its autogiro, Tillägg, e-mail, AJ2 and AJ1
                            ' records, so the posting pass never sees it.
                            If gjort Then
                                mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myint & " AND Journal = 0;"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                mysql = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & myint & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                mysql = "SELECT * FROM Avier WHERE [Avi-ID] = " & myint & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                Try
                                    mysql = "SELECT * FROM Tillägg WHERE [Tilläggsavi-ID] = " & myint & ";"
                                    myrec2 = New ADODB.Recordset
                                    myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                    While myrec2.EOF = False
                                        myrec2.Delete()
                                        myrec2.MoveNext()
                                    End While
                                    myrec2.Close()
                                    myrec2 = Nothing
                                Catch ex As Exception

                                End Try

                                mysql = "SELECT * FROM EpostAvier WHERE [Avi-ID] = " & myint & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                mysql = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & myint & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                mysql = "SELECT * FROM AJ1 WHERE [Avi-ID] = " & myint & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing

                                ' The list item is unchecked once its notice is gone from the
                                ' database.
                                myitem.Checked = False
                                If API.API_progsetting.boendeportal Then
                                    If Not myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                        Dim cl As New cl_skapa.Class1
                                        cl.UppdateraBoendeportal("DELETE FROM Boendeportal_Avier WHERE [Avi-ID] = " & myobjekt.id & " AND [Kund-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                    End If
                                End If


                                If mydialog = DialogResult.Yes Then
                                    ' Linked notices of a deleted main notice get the same test:
                                    ' unpaid ones with deletable rows are deleted with their
                                    ' dependent records, unpaid ones without such rows move to
                                    ' obc, and settled ones only produce a warning.
                                    mysql = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Samaviseradmed FROM Avier WHERE (((Avier.Samaviseradmed)=" & myint & "));"
                                    myrec = New ADODB.Recordset
                                    myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                    While myrec.EOF = False
                                        myobjekt = API.API_Avier_GetObjektFromID(myrec.Fields("Avi-ID").Value)

                                        gjort = False

                                        If myobjekt.rest = myobjekt.belopp Then
                                            mysql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & myobjekt.id & " AND Betalning = 0 AND Ångrad = 0 And Kreditering = 0 AND Journal = 0 ORDER BY [Avirad-ID];"
                                            myrec2 = New ADODB.Recordset
                                            myrec2.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                            While myrec2.EOF = False
                                                gjort = True
                                                myrec2.Delete()
                                                myrec2.MoveNext()
                                            End While
                                            myrec2.Close()
                                            myrec2 = Nothing
                                            If gjort Then
                                                mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myobjekt.id & " AND Journal = 0;"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing


                                                mysql = "SELECT * FROM Avier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing

                                                Try
                                                    mysql = "SELECT * FROM Tillägg WHERE [Tilläggsavi-ID] = " & myobjekt.id & ";"
                                                    myrec2 = New ADODB.Recordset
                                                    myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                    While myrec2.EOF = False
                                                        myrec2.Delete()
                                                        myrec2.MoveNext()
                                                    End While
                                                    myrec2.Close()
                                                    myrec2 = Nothing
                                                Catch ex As Exception

                                                End Try

                                                mysql = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & myobjekt.id & ";"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing

                                                mysql = "SELECT * FROM AJ1 WHERE [Avi-ID] = " & myobjekt.id & ";"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing

                                                mysql = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing


                                                mysql = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & myobjekt.id & ";"
                                                myrec2 = New ADODB.Recordset
                                                myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                While myrec2.EOF = False
                                                    myrec2.Delete()
                                                    myrec2.MoveNext()
                                                End While
                                                myrec2.Close()
                                                myrec2 = Nothing

                                                If myobjekt.avtal.Avisätt.Månader = 12 Or myobjekt.avtal.Avisätt.Månader = 6 Then
                                                    mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                                                    myrec2 = New ADODB.Recordset
                                                    myrec2.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                                    If myrec2.EOF = False Then
                                                        Try
                                                            myrec2.Fields("Aviserafrom").Value = CDate(myrec2.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt.avtal.Avisätt.Månader)
                                                            myobjekt.avtal.Aviserafrom = myrec2.Fields("Aviserafrom").Value
                                                            myrec2.Update()
                                                        Catch ex As Exception

                                                        End Try
                                                    End If
                                                    myrec2.Close()
                                                    myrec2 = Nothing
                                                End If

                                                If API.API_progsetting.boendeportal Then
                                                    If Not myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                                        Dim cl As New cl_skapa.Class1
                                                        cl.UppdateraBoendeportal("DELETE FROM Boendeportal_Avier WHERE [Avi-ID] = " & myobjekt.id & " AND [Kund-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                                    End If
                                                End If

                                            Else
                                                obc.Add(myobjekt)

                                            End If

                                        Else
                                            MsgBox("Det går inte att backa avier som är betalda, krediterade eller på annat sätt reglerade." & myscrip & myscrip & "Avser avi " & myobjekt.nr & ", Belopp: " & Format(myobjekt.belopp, "##,##0") & ", Rest: " & Format(myobjekt.rest, "##,##0"), MsgBoxStyle.Exclamation, "Fel backa avi")
                                        End If
                                        myrec.MoveNext()
                                    End While
                                    myrec.Close()
                                    myrec = Nothing
                                End If
                            Else
                                ' No deletable rows were found, as happens when the notice's rows
                                ' are already journal-posted, so the notice goes to obc to be
                                ' reversed with postings, followed by its linked notices whose
                                ' Rest still equals Belopp.
                                obc.Add(myobjekt)
                                If mydialog = DialogResult.Yes Then
                                    mysql = "SELECT * FROM Avier WHERE Samaviseradmed = " & myint & ";"
                                    myrec = New ADODB.Recordset
                                    myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                    While myrec.EOF = False
                                        myobjekt = API.API_Avier_GetObjektFromID(myrec.Fields("Avi-ID").Value)
                                        If myobjekt.rest = myobjekt.belopp Then
                                            obc.Add(myobjekt)
                                        Else
                                            MsgBox("Det går inte att backa avier som är betalda, krediterade eller på annat sätt reglerade." & myscrip & myscrip & "Avser avi " & myobjekt.nr & ", Belopp: " & Format(myobjekt.belopp, "##,##0") & ", Rest: " & Format(myobjekt.rest, "##,##0"), MsgBoxStyle.Exclamation, "Fel backa avi")
                                        End If
                                        myrec.MoveNext()
                                    End While
                                    myrec.Close()
                                    myrec = Nothing
                                End If
                            End If
                        End If
                    End If
                Next

            ElseIf Me.progsetting.skrivjournalerdirekt = False Then
                ' Third branch: journals are not written directly and nothing is deleted; checked
                ' notices and their confirmed, unpaid linked notices are only collected in obc for
                ' the posting pass. Cancel is just a starting value, replaced for each notice that
                ' passes the Samaviseradmed check.
                mydialog = DialogResult.Cancel
                For Each myitem As ListViewItem In ListView1.CheckedItems
                    myint = myitem.Tag
                    myobjekt = API.API_Avier_GetObjektFromID(myint)
                    If myobjekt.samaviseradmedavi IsNot Nothing Then
                        MsgBox("Avin " & myobjekt.nr & " är samaviserad med en annan avi " & myobjekt.samaviseradmedavi.nr & "." & myscrip & "Det går därför inte backa avin, då detta kan leda till dubbelavisering." & myscrip & "Ni måste backa huvudavin " & myobjekt.samaviseradmedavi.nr & " om Ni avser göra förändringar på avtalen." & myscrip & "Avin " & myobjekt.nr & " kommer inte backas.", MsgBoxStyle.Exclamation, "Backa samaviserad avi")
                    Else
                        mydialog = DialogResult.No
                        If myobjekt.harsamaviseradavier Then
                            If MsgBox("Avin har samaviserade avier. Dessa avier kommer också backas." & myscrip & myscrip & "Backa avin och samaviserade avier?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Backa samaviserade avier") = MsgBoxResult.Ok Then
                                obc.Add(myobjekt)
                                mydialog = DialogResult.Yes
                            Else
                                mydialog = DialogResult.No
                            End If
                        Else
                            obc.Add(myobjekt)
                        End If

                        ' Aviserafrom is moved back here as well for 12- and 6-month agreements,
                        ' using the same empty Catch for an unreadable date.
                        If myobjekt.avtal.Avisätt.Månader = 12 Or myobjekt.avtal.Avisätt.Månader = 6 Then
                            mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                            myrec2 = New ADODB.Recordset
                            myrec2.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec2.EOF = False Then
                                Try
                                    myrec2.Fields("Aviserafrom").Value = CDate(myrec2.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt.avtal.Avisätt.Månader)
                                    myobjekt.avtal.Aviserafrom = myrec2.Fields("Aviserafrom").Value
                                    myrec2.Update()
                                Catch ex As Exception

                                End Try
                            End If
                            myrec2.Close()
                            myrec2 = Nothing
                        End If

                        ' Unpaid linked notices join obc; settled ones are reported and skipped.
                        If mydialog = DialogResult.Yes Then
                            mysql = "SELECT * FROM Avier WHERE [Samaviseradmed] = " & myint & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            While myrec.EOF = False
                                myobjekt = API.API_Avier_GetObjektFromID(myrec.Fields("Avi-ID").Value)
                                If myobjekt.rest = myobjekt.belopp Then
                                    obc.Add(myobjekt)
                                Else
                                    MsgBox("Det går inte att backa avier som är betalda, krediterade eller på annat sätt reglerade." & myscrip & myscrip & "Avser avi " & myobjekt.nr & ", Belopp: " & Format(myobjekt.belopp, "##,##0") & ", Rest: " & Format(myobjekt.rest, "##,##0"), MsgBoxStyle.Exclamation, "Fel backa avi")
                                End If
                                myrec.MoveNext()
                            End While
                            myrec.Close()
                            myrec = Nothing
                        End If
                    End If
                Next

            End If
            ' j counts the AJ2 rows of the current notice in the periodized path and is reset at
            ' the top of the loop for each notice.
            Dim j As Integer = 0
            ' Second pass: each notice in obc gets its reversing postings. Most of the work per
            ' notice sits in a Try, so an error ends that notice's postings and the loop moves on
            ' to the next one.
            If obc.Count > 0 Then
                For Each myobjekt In obc
                    'Kolla om avin redan finns i inrefond
                    j = 0
                    ' Only the first Inrefond row of the notice is examined. An unposted row,
                    ' Journal 0 or -1, is deleted; a posted one is answered with a new row
                    ' carrying the negated Belopp, the same debet and kredit text, Beskrivning
                    ' 'Backad' and Journal 0, stamped with the current user's ID or 0 when no user
                    ' is set.
                    mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myobjekt.id & ";"
                    myrec = New ADODB.Recordset
                    myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                    If myrec.EOF = False Then
                        If myrec.Fields("Journal").Value = 0 Or myrec.Fields("Journal").Value = -1 Then
                            myrec.Delete()
                        Else
                            ' Text values have single quotes doubled so they stay inside the SQL
                            ' literals; SkapadNär is built from the short date and short time
                            ' strings of the current culture.
                            If Me.progsetting.CurrentUser Is Nothing Then
                                Connection.Execute("INSERT INTO Inrefond ([Avtals-ID], [Avi-ID], [Hyresobjekt-ID], Datum, Belopp, debet, kredit, kvitto, Beskrivning, Journal, SkapadNär, [SkapadAv], LåstAv, kvittotext, [Fastighetsägare-ID]) VALUES (" & myrec.Fields("Avtals-ID").Value & ", " & myrec.Fields("Avi-ID").Value & ", " & myrec.Fields("Hyresobjekt-ID").Value & ", '" &
                          myrec.Fields("Datum").Value & "', " & myrec.Fields("Belopp").Value * -1 & ", '" & Replace(myrec.Fields("debet").Value & "", "'", "''") & "', '" & Replace(myrec.Fields("kredit").Value & "", "'", "''") & "', 0, 'Backad', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', 0, 0, '', " & myrec.Fields("Fastighetsägare-ID").Value & ")")
                            Else
                                Connection.Execute("INSERT INTO Inrefond ([Avtals-ID], [Avi-ID], [Hyresobjekt-ID], Datum, Belopp, debet, kredit, kvitto, Beskrivning, Journal, SkapadNär, [SkapadAv], LåstAv, kvittotext, [Fastighetsägare-ID]) VALUES (" & myrec.Fields("Avtals-ID").Value & ", " & myrec.Fields("Avi-ID").Value & ", " & myrec.Fields("Hyresobjekt-ID").Value & ", '" &
                          myrec.Fields("Datum").Value & "', " & myrec.Fields("Belopp").Value * -1 & ", '" & Replace(myrec.Fields("debet").Value & "", "'", "''") & "', '" & Replace(myrec.Fields("kredit").Value & "", "'", "''") & "', 0, 'Backad', 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & Me.progsetting.CurrentUser.ID & ", 0, '', " & myrec.Fields("Fastighetsägare-ID").Value & ")")
                            End If
                        End If
                    End If
                    myrec.Close()
                    myrec = Nothing

                    ' With stegversion above 1, deposits tied to this notice are released by
                    ' setting their Avi-ID to 0; errors from that update are ignored.
                    If progsetting.stegversion > 1 Then
                        Try
                            Connection.Execute("UPDATE Deposition SET [Avi-ID] = 0 WHERE ([Avi-ID] = " & myobjekt.id & ")")
                        Catch ex As Exception

                        End Try
                    End If

                    Dim myobjekthistorik As Double
                    Dim myobjekthistoy As Double
                    Dim myobjekt2 As Notice = myobjekt
                    Dim myflaggadefg As Boolean = True

                    ' myback collects the reversal date, the note and the notice for the steps
                    ' below; myobjekthistorik sums HF amounts and myobjekthistoy sums MO amounts
                    ' for the AJ1 summary row, and myflaggadefg lets only the first mirrored
                    ' Avirader row carry the note.
                    Dim myback As New backning

                    myback.avi = myobjekt2
                    myobjekthistorik = 0
                    myobjekthistoy = 0
                    ' With CheckBox1 unchecked the reversal is dated on the notice's From date
                    ' read from Avier; checked, the date chosen in the dialog is used as a short
                    ' date string.
                    If frmm.CheckBox1.Checked = False Then
                        mysql = "SELECT [From] From Avier WHERE [Avi-ID] = " & myobjekt2.id & ";"

                        myrec = New ADODB.Recordset
                        myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                        If myrec.EOF = False Then
                            myback.datum = myrec.Fields("From").Value
                        End If
                        myrec.Close()
                        myrec = Nothing
                    Else
                        myback.datum = frmm.Backadatum.Value.ToShortDateString.ToString
                    End If
                    ' The reversal date is stored as the notice's fullbetald in memory; the Avier
                    ' record receives it later when Backad is set.
                    myobjekt2.fullbetald = myback.datum
                    myback.notering = frmm.MaxBox1.Text.Trim
                    Try
                        'Är detta avi som gäller autogiro och är inte samaviserad med annan avi, så tas autogiron bort.
                        Dim samagh As Boolean = False
                        ' Autogiro is adjusted only when both the notice's and the agreement's
                        ' Betsätt are "ag". An existing Autogiroavier row for the notice is
                        ' deleted; if there is none, a negative row of type M is written, unless
                        ' the main notice it is linked under is itself in obc.
                        If myobjekt.Betsätt = "ag" And myobjekt.avtal.Betsätt = "ag" Then
                            Dim uppdat12 As String = ""
                            Dim iiii As Integer = 0
                            mysql = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & myobjekt.id & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec.EOF = False Then
                                myrec.Delete()
                            Else
                                samagh = False
                                'Om avin är samaviserad är det ok, för då kommer avin som är samaviserad vara med i listan och denna är backad på servern.
                                If Not myobjekt.samaviseradmedavi Is Nothing Then
                                    ' Searches obc by ID for the main notice; finding it sets
                                    ' samagh and suppresses the negative autogiro row.
                                    For Each samobjekt As Notice In obc
                                        If samobjekt.id = myobjekt.samaviseradmedavi.id Then
                                            samagh = True
                                            Exit For
                                        End If
                                    Next
                                End If


                                If samagh = False Then
                                    mysql = "SELECT * FROM AutogiroAvier;"
                                    myrec2 = New ADODB.Recordset
                                    myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                    myrec2.AddNew()
                                    myrec2.Fields("Avi-ID").Value = myobjekt.id
                                    ' The new autogiro row holds the notice's amount negated, so a
                                    ' Belopp of 500 is stored as -500.
                                    myrec2.Fields("Belopp").Value = -1 * myobjekt.belopp
                                    iiii = 0
                                    ' Builds the withdrawal date from the first eight characters
                                    ' of From, or of ffdatum when nästamånad is off, followed by
                                    ' the autogiro betdag. When CDate rejects the day, the Catch
                                    ' lowers it by one and retries until it is accepted or would
                                    ' fall below 1; betdag 31 in a 30-day month fails, iiii
                                    ' becomes 1 and day 30 is tried. Without solrania or its
                                    ' autogiro the loop exits with uppdat12 still empty.
                                    While True
                                        Try
                                            If Not myobjekt.avtal.solrania Is Nothing Then
                                                If Not myobjekt.avtal.solrania.autogiro Is Nothing Then
                                                    If myobjekt.avtal.solrania.autogiro.nästamånad = True Then
                                                        ' A single-digit day gets a leading zero so the
                                                        ' string keeps a two-digit day; the ffdatum branch
                                                        ' below adds none.
                                                        If CStr(myobjekt.avtal.solrania.autogiro.betdag - iiii).Length = 1 Then
                                                            uppdat12 = CDate(myobjekt.from.Substring(0, 8) & "0" & myobjekt.avtal.solrania.autogiro.betdag - iiii).ToShortDateString.ToString
                                                        Else
                                                            uppdat12 = CDate(myobjekt.from.Substring(0, 8) & myobjekt.avtal.solrania.autogiro.betdag - iiii).ToShortDateString.ToString
                                                        End If
                                                    Else
                                                        uppdat12 = CDate(myobjekt.ffdatum.Substring(0, 8) & myobjekt.avtal.solrania.autogiro.betdag - iiii).ToShortDateString.ToString
                                                    End If
                                                    Exit While
                                                Else
                                                    Exit While
                                                End If
                                            Else
                                                Exit While
                                            End If
                                        Catch ex As Exception
                                            iiii += 1
                                            If myobjekt.avtal.solrania.autogiro.betdag - iiii < 1 Then Exit While
                                        End Try
                                    End While
                                    ' Dag receives the date as eight digits, year, month and day,
                                    ' cut from fixed positions of the short date string, which
                                    ' presumes a year-month-day short date format with
                                    ' one-character separators.
                                    myrec2.Fields("Dag").Value = uppdat12.Substring(0, 4) & uppdat12.Substring(5, 2) & uppdat12.Substring(8, 2)
                                    myrec2.Fields("Typ").Value = "M"
                                    myrec2.Update()
                                    myrec2.Close()
                                    myrec2 = Nothing
                                End If
                            End If
                            myrec.Close()
                            myrec = Nothing
                        End If
                        harperiodiserat = False
                        ' Chooses the posting path: 3-, 6- and 12-month notices whose interval the
                        ' settings periodize get their existing AJ1 and AJ2 rows copied reversed,
                        ' the others get AJ2 rows built from Avirader and one AJ1 summary row.
                        If (myback.avi.avtal.Avisätt.Månader = 6 And Me.progsetting.periodiserahalvårsavier) Or (myback.avi.avtal.Avisätt.Månader = 12 And Me.progsetting.periodiseraårsavier) Or (myback.avi.avtal.Avisätt.Månader = 3 And Me.progsetting.periodiserakvartalsavier) Then
                            harperiodiserat = True
                        End If

                        ' The whole AJ2 table is opened only to append rows in the non-periodized
                        ' path.
                        mysql = "SELECT * FROM AJ2"
                        myrec4 = New ADODB.Recordset
                        myrec4.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                        Dim myavirad_mysj As Long = 0
                        ' The highest Avirad-ID of the notice is read before any row is added, so
                        ' the loop below stops at rows that existed beforehand and does not pick
                        ' up the mirrored rows it appends to the same table, which the dynamic
                        ' cursor can show. A notice with no Avirader rows makes this read fail and
                        ' ends in the error handler.
                        mysql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & myobjekt.id & " ORDER BY [Avirad-ID] DESC;"
                        myrec = New ADODB.Recordset
                        myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                        myavirad_mysj = myrec.Fields("Avirad-ID").Value
                        myrec.Close()
                        myrec = Nothing

                        ' Selects rows that are not payments, refunds, undone or credits, in
                        ' ascending Avirad-ID order; unlike the deletion queries it keeps
                        ' journal-posted rows.
                        mysql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & myobjekt.id & " AND betalning = 0 AND återbetald = 0 AND ångrad = 0 And kreditering = 0 ORDER BY [Avirad-ID];"
                        myrec = New ADODB.Recordset
                        myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                        ' Full Avirader table opened only to append the mirrored rows.
                        mysql = "SELECT * FROM Avirader;"
                        myrec5 = New ADODB.Recordset
                        myrec5.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                        While myrec.EOF = False
                            If myrec.Fields("Avirad-ID").Value > myavirad_mysj Then
                                Exit While
                            End If

                            ' Each row is mirrored by swapping its sides: amount, account, Kst and
                            ' Kostb move from side 2 to side 1 and back. Example: a row with
                            ' Belopp1 1000 on Konto1 A and Belopp2 1000 on Konto2 B yields Belopp1
                            ' 1000 on B and Belopp2 1000 on A, dated on the reversal date.
                            myrec5.AddNew()
                            myrec5.Fields("Avi-ID").Value = myrec.Fields("Avi-ID").Value
                            myrec5.Fields("Datum").Value = myback.datum
                            myrec5.Fields("Belopp1").Value = myrec.Fields("Belopp2").Value
                            myrec5.Fields("Konto1").Value = myrec.Fields("Konto2").Value
                            myrec5.Fields("Kst1").Value = myrec.Fields("Kst2").Value
                            myrec5.Fields("Kostb1").Value = myrec.Fields("Kostb2").Value
                            myrec5.Fields("Belopp2").Value = myrec.Fields("Belopp1").Value

                            myrec5.Fields("Konto2").Value = myrec.Fields("Konto1").Value
                            myrec5.Fields("Kst2").Value = myrec.Fields("Kst1").Value
                            myrec5.Fields("Kostb2").Value = myrec.Fields("Kostb1").Value

                            myrec5.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            ' SkapadAv stays 0 when no user is signed in.
                            myrec5.Fields("SkapadAv").Value = 0
                            If Me.progsetting.CurrentUser Is Nothing = False Then
                                myrec5.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                            End If
                            ' Journal stays 0 unless journals are written directly; then AJIJval 2
                            ' takes the owner's number from GetLastAvijournalnr plus one, and any
                            ' other value takes lastnr fetched at the start.
                            myrec5.Fields("Journal").Value = 0
                            If Me.progsetting.skrivjournalerdirekt Then
                                If Me.progsetting.AJIJval = 2 Then
                                    myrec5.Fields("Journal").Value = mydebkred.GetLastAvijournalnr(myobjekt.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    myrec5.Fields("Journal").Value = lastnr
                                End If

                            End If

                            ' Only the first mirrored row of a notice gets the dialog note; later
                            ' rows get an empty Notering.
                            If myflaggadefg Then
                                myrec5.Fields("Notering").Value = myback.notering
                                myflaggadefg = False
                            Else
                                myrec5.Fields("Notering").Value = ""
                            End If
                            myrec5.Update()

                            ' For one specific company name in the settings, the original row's
                            ' account and amount are also collected on the notice's avirader: side
                            ' 1 as is, or, when Konto1 is empty, side 2 with its amount negated.
                            ' SkapaNorjsöData_AJ receives these notices after the posting pass.
                            If Me.progsetting.company = "Solneren AB" Then
                                Dim aa2 As New avirad
                                aa2.aviid = myobjekt.id
                                If myobjekt.avirader Is Nothing Then myobjekt.avirader = New aviradColl
                                If myrec.Fields("Konto1").Value <> "" Then
                                    aa2.konto = myrec.Fields("Konto1").Value
                                    aa2.belopp = myrec.Fields("Belopp1").Value
                                    myobjekt.avirader.Add(aa2)

                                ElseIf myrec.Fields("Konto2").Value <> "" Then
                                    aa2.konto = myrec.Fields("Konto2").Value
                                    aa2.belopp = myrec.Fields("Belopp2").Value * -1
                                    myobjekt.avirader.Add(aa2)
                                End If

                            End If

                            ' Without periodization each original row yields at most one AJ2 row,
                            ' chosen by which side holds a positive amount; side 1 is tested
                            ' first, so a row with both sides positive gives only the side-1
                            ' entry.
                            If myrec.Fields("Belopp1").Value > 0 And harperiodiserat = False Then

                                myrec4.AddNew()
                                myrec4.Fields("Avi-ID").Value = myrec.Fields("Avi-ID").Value
                                myrec4.Fields("Datum").Value = myback.datum
                                myrec4.Fields("Konto").Value = myrec.Fields("Konto1").Value
                                myrec4.Fields("Kst").Value = myrec.Fields("Kst1").Value
                                myrec4.Fields("Kostb").Value = ""
                                myrec4.Fields("Text").Value = kontoplan.GetObjektFromkonto(myrec.Fields("Konto1").Value).text
                                myrec4.Fields("Debet").Value = 0
                                ' The side-1 amount is booked as credit, opposite to its original
                                ' side. Ordning sorts the entry as 1 for the HF account, 3 for MO
                                ' and 2 for the rest, and HF amounts are added to myobjekthistorik
                                ' for the AJ1 summary.
                                myrec4.Fields("Kredit").Value = myrec.Fields("Belopp1").Value
                                If myrec.Fields("Konto1").Value = bokf.HF Then
                                    myrec4.Fields("Ordning").Value = 1
                                    myobjekthistorik = myobjekthistorik + myrec.Fields("Belopp1").Value
                                ElseIf myrec.Fields("Konto1").Value = bokf.MO Then
                                    myrec4.Fields("Ordning").Value = 3

                                Else
                                    myrec4.Fields("Ordning").Value = 2
                                End If
                                myrec4.Fields("Journal").Value = 0
                                If Me.progsetting.skrivjournalerdirekt Then
                                    If Me.progsetting.AJIJval = 2 Then
                                        myrec4.Fields("Journal").Value = mydebkred.GetLastAvijournalnr(myobjekt.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        myrec4.Fields("Journal").Value = lastnr
                                    End If

                                End If
                                myrec4.Update()
                            ElseIf myrec.Fields("Belopp2").Value > 0 And harperiodiserat = False Then
                                myrec4.AddNew()
                                myrec4.Fields("Avi-ID").Value = myrec.Fields("Avi-ID").Value
                                myrec4.Fields("Datum").Value = myback.datum
                                myrec4.Fields("Konto").Value = myrec.Fields("Konto2").Value
                                myrec4.Fields("Kst").Value = myrec.Fields("Kst2").Value
                                myrec4.Fields("Kostb").Value = ""
                                myrec4.Fields("Text").Value = kontoplan.GetObjektFromkonto(myrec.Fields("Konto2").Value).text
                                myrec4.Fields("Debet").Value = myrec.Fields("Belopp2").Value
                                myrec4.Fields("Kredit").Value = 0

                                If myrec.Fields("Konto2").Value = bokf.HF Then
                                    myrec4.Fields("Ordning").Value = 1
                                ElseIf myrec.Fields("Konto2").Value = bokf.MO Then
                                    myrec4.Fields("Ordning").Value = 3
                                    myobjekthistoy = myobjekthistoy + myrec.Fields("Belopp2").Value
                                Else
                                    myrec4.Fields("Ordning").Value = 2
                                End If
                                myrec4.Fields("Journal").Value = 0
                                If Me.progsetting.skrivjournalerdirekt Then
                                    If Me.progsetting.AJIJval = 2 Then
                                        myrec4.Fields("Journal").Value = mydebkred.GetLastAvijournalnr(myobjekt.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        myrec4.Fields("Journal").Value = lastnr
                                    End If


                                End If
                                myrec4.Update()
                            End If
                            myrec.MoveNext()
                        End While
                        ' After the loop the recordsets are closed; if an error comes first, the
                        ' handler closes whichever of them is still open.
                        myrec5.Close()
                        myrec5 = Nothing

                        myrec4.Close()
                        myrec4 = Nothing

                        myrec.Close()
                        myrec = Nothing

                        ' Periodized notices are reversed by copying their existing journal rows
                        ' with the opposite sign and marking the notice, instead of building rows
                        ' from Avirader.
                        If harperiodiserat Then
                            Dim ii2 As Integer

                            ' Added at most once here; the non-periodized path adds without this
                            ' check.
                            If Backadeavier.IndexOf(myobjekt) < 0 Then Backadeavier.Add(myobjekt)

                            ' Copies each AJ1 row of the notice with Belopp zero or above into a
                            ' new row with Belopp and Moms negated, note Backad and Period from
                            ' the copied row's Datum. The copy of a positive row is negative and
                            ' falls outside the Belopp >= 0 filter, so the loop does not meet
                            ' those additions.
                            mysql = "SELECT * FROM AJ1 WHERE [Avi-ID]=" & myobjekt.id & " AND Belopp >= 0;"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                            mysql = "SELECT * FROM AJ1"
                            myrec5 = New ADODB.Recordset
                            myrec5.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            While myrec.EOF = False
                                myrec5.AddNew()
                                myrec5.Fields("Hyresobjekt-ID").Value = myobjekt.hyresobjekt.HyresobjektID
                                myrec5.Fields("Hyresgäst-ID").Value = myobjekt.hyresgäst.HyresgästID
                                myrec5.Fields("Avi-ID").Value = myobjekt.id
                                myrec5.Fields("Datum").Value = myrec.Fields("Datum").Value
                                myrec5.Fields("Moms").Value = -1 * myrec.Fields("Moms").Value
                                myrec5.Fields("Belopp").Value = -1 * myrec.Fields("Belopp").Value
                                myrec5.Fields("Notering").Value = "Backad"
                                myrec5.Fields("Journal").Value = 0
                                myrec5.Fields("Journalförd").Value = 0
                                myrec5.Fields("Period").Value = mysc.GörOmDatum(myrec.Fields("Datum").Value, cl_skapa.Class1.Datumformat.ÅrMånad)

                                If Me.progsetting.skrivjournalerdirekt Then
                                    If Me.progsetting.AJIJval = 2 Then
                                        myrec5.Fields("Journal").Value = mydb.GetLastAvijournalnr(myobjekt.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        myrec5.Fields("Journal").Value = lastnr
                                    End If

                                End If

                                myrec5.Update()
                                myrec.MoveNext()
                            End While
                            myrec5.Close()
                            myrec5 = Nothing
                            myrec.Close()
                            myrec = Nothing

                            mysql = "SELECT * FROM AJ2 WHERE [Avi-ID]=" & myobjekt.id & ";"
                            myrec4 = New ADODB.Recordset
                            myrec4.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            ' The notice's AJ2 rows are counted first and the cursor is moved back
                            ' to the first one; j then caps the copy loop, because rows appended
                            ' to AJ2 for the same notice can come into view through the dynamic
                            ' cursor. MoveFirst is skipped when there are no rows, as it would
                            ' fail on an empty recordset.
                            While myrec4.EOF = False
                                j = j + 1
                                myrec4.MoveNext()
                            End While

                            If j > 0 Then
                                myrec4.MoveFirst()
                            End If

                            ii2 = 0

                            mysql = "SELECT * FROM AJ2"
                            myrec5 = New ADODB.Recordset
                            myrec5.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            ' Each AJ2 row is copied with Debet and Kredit swapped; Ordning,
                            ' account and text are kept, and Journal and Journalförd start at 0
                            ' unless direct journals assign a number.
                            While myrec4.EOF = False
                                myrec5.AddNew()
                                myrec5.Fields("Avi-ID").Value = myrec4.Fields("Avi-ID").Value
                                myrec5.Fields("Datum").Value = myrec4.Fields("Datum").Value
                                myrec5.Fields("Konto").Value = myrec4.Fields("Konto").Value
                                myrec5.Fields("Kst").Value = myrec4.Fields("Kst").Value
                                myrec5.Fields("Kostb").Value = myrec4.Fields("Kostb").Value
                                myrec5.Fields("Text").Value = myrec4.Fields("Text").Value
                                myrec5.Fields("Debet").Value = myrec4.Fields("Kredit").Value
                                myrec5.Fields("Kredit").Value = myrec4.Fields("Debet").Value
                                myrec5.Fields("Ordning").Value = myrec4.Fields("Ordning").Value
                                myrec5.Fields("Journal").Value = 0
                                myrec5.Fields("Journalförd").Value = 0
                                If Me.progsetting.skrivjournalerdirekt Then
                                    If Me.progsetting.AJIJval = 2 Then
                                        myrec5.Fields("Journal").Value = mydb.GetLastAvijournalnr(myobjekt.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        myrec5.Fields("Journal").Value = lastnr
                                    End If

                                End If


                                myrec5.Update()
                                ii2 = ii2 + 1
                                ' Stops after j copies, so three original rows give exactly three
                                ' reversed rows even when the new ones appear in myrec4.
                                If ii2 = j Then Exit While
                                myrec4.MoveNext()
                            End While
                            myrec5.Close()
                            myrec5 = Nothing

                            myrec4.Close()
                            myrec4 = Nothing

                            ' The Avier row is expected to exist; without it the field access
                            ' fails and ends in the error handler. Once Backad is nonzero,
                            ' Visaavier's filter leaves the notice out of the list.
                            mysql = "SELECT * FROM Avier WHERE [Avi-ID] = " & myobjekt.id & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            'Sets rest To 0, backad To true And flaggar avin som backad.
                            myrec.Fields("Rest").Value = 0
                            myrec.Fields("Fullbetald").Value = myback.datum
                            myobjekt2.fullbetald = myback.datum
                            myrec.Fields("Backad").Value = -1
                            myrec.Update()
                            myrec.Close()
                            myrec = Nothing

                            ' Removes the notice from Boendeportal_Avier under the same conditions
                            ' as in the deletion branches.
                            If API.API_progsetting.boendeportal Then
                                If Not myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                    Dim cl As New cl_skapa.Class1
                                    cl.UppdateraBoendeportal("DELETE FROM Boendeportal_Avier WHERE [Avi-ID] = " & myobjekt.id & " AND [Kund-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                End If
                            End If


                            ' Aviserafrom is moved back by the interval for 12- and 6-month
                            ' agreements, with the same empty Catch for an unreadable date.
                            If myobjekt2.avtal.Avisätt.Månader = 12 Or myobjekt2.avtal.Avisätt.Månader = 6 Then
                                mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                If myrec.EOF = False Then
                                    Try
                                        myrec.Fields("Aviserafrom").Value = CDate(myrec.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt2.avtal.Avisätt.Månader)
                                        myobjekt2.avtal.Aviserafrom = myrec.Fields("Aviserafrom").Value
                                        myrec.Update()
                                    Catch ex As Exception

                                    End Try
                                End If
                                myrec.Close()
                                myrec = Nothing
                            End If

                            ' Tillägg rows pointing to this notice are deleted; failures are
                            ' ignored.
                            Try
                                mysql = "SELECT * FROM Tillägg WHERE [Tilläggsavi-ID] = " & myobjekt.id & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                While myrec.EOF = False
                                    myrec.Delete()
                                    myrec.MoveNext()
                                End While
                                myrec.Close()
                                myrec = Nothing
                            Catch ex As Exception

                            End Try

                            ' Deletes the notice's e-mail record; only the first matching row is
                            ' removed.
                            mysql = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & myobjekt.id & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec.EOF = False Then
                                myrec.Delete()
                            End If
                            myrec.Close()
                            myrec = Nothing

                            ' When progsetting.brf is set, the notice's Inrefond row is handled
                            ' again: if the first row's Journal is 0 it is deleted, otherwise a
                            ' reversing row is added with the reversal date, negated Belopp and
                            ' Debet and Kredit swapped.
                            If progsetting.brf Then
                                mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myobjekt.id & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                If myrec.EOF = False Then
                                    If myrec.Fields("Journal").Value = 0 Then
                                        myrec.Delete()
                                    Else
                                        mysql = "SELECT * FROM Inrefond;"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        myrec2.AddNew()
                                        myrec2.Fields("Avi-ID").Value = myrec.Fields("Avi-ID").Value
                                        myrec2.Fields("Fastighetsägare-ID").Value = myrec.Fields("Fastighetsägare-ID").Value
                                        myrec2.Fields("Avtals-ID").Value = myrec.Fields("Avtals-ID").Value
                                        myrec2.Fields("Datum").Value = myback.datum

                                        myrec2.Fields("Belopp").Value = myrec.Fields("Belopp").Value * -1
                                        myrec2.Fields("Beskrivning").Value = myrec.Fields("Beskrivning").Value
                                        myrec2.Fields("Journal").Value = 0
                                        If Me.progsetting.skrivjournalerdirekt Then
                                            ' With direct journals and an owner whose brfjournaler
                                            ' is off, the reversing row gets Journal -1 instead of
                                            ' 0.
                                            If myobjekt2.avtal.Hyresobjekt.Fastighet.Ägare.brfjournaler = False Then
                                                myrec2.Fields("Journal").Value = -1
                                            End If
                                        End If
                                        myrec2.Fields("SkapadAv").Value = 0
                                        myrec2.Fields("Debet").Value = myrec.Fields("Kredit").Value
                                        myrec2.Fields("Kredit").Value = myrec.Fields("Debet").Value
                                        If Not Me.progsetting.CurrentUser Is Nothing Then
                                            myrec2.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                        End If
                                        myrec2.Fields("Hyresobjekt-ID").Value = myrec.Fields("Hyresobjekt-ID").Value
                                        myrec2.Fields("SkapadNär").Value = Now.ToString
                                        myrec2.Fields("LåstAv").Value = 0
                                        myrec2.Update()
                                        myrec2.Close()
                                        myrec2 = Nothing
                                    End If
                                End If
                                myrec.Close()
                                myrec = Nothing
                            End If
                        Else
                            ' Non-periodized path: one AJ1 row sums up the reversal, its Belopp
                            ' the negated HF total and its Moms the negated MO total gathered
                            ' above, dated on the reversal date with Period taken from it.
                            mysql = "SELECT * FROM AJ1"
                            myrec4 = New ADODB.Recordset
                            myrec4.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            myrec4.AddNew()
                            myrec4.Fields("Hyresobjekt-ID").Value = myobjekt.hyresobjekt.HyresobjektID
                            myrec4.Fields("Hyresgäst-ID").Value = myobjekt.hyresgäst.HyresgästID
                            myrec4.Fields("Avi-ID").Value = myback.avi.id
                            myrec4.Fields("Datum").Value = myback.datum
                            myrec4.Fields("Period").Value = mysc.GörOmDatum(myback.datum, cl_skapa.Class1.Datumformat.ÅrMånad)
                            myrec4.Fields("Moms").Value = -1 * myobjekthistoy
                            myrec4.Fields("Belopp").Value = -1 * myobjekthistorik
                            myrec4.Fields("Notering").Value = "Backad"
                            myrec4.Fields("Journal").Value = 0
                            ' With AJIJval other than 2, this row takes lastnr like the rows above.
                            If Me.progsetting.skrivjournalerdirekt Then
                                If Me.progsetting.AJIJval = 2 Then
                                    myrec4.Fields("Journal").Value = mydebkred.GetLastAvijournalnr(myback.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    myrec4.Fields("Journal").Value = lastnr
                                End If
                            End If
                            myrec4.Update()
                            myrec4.Close()
                            myrec4 = Nothing

                            ' Marks the notice reversed as in the periodized path: Rest 0,
                            ' Fullbetald set to the reversal date and Backad -1, the value VB's
                            ' True converts to.
                            mysql = "SELECT * FROM Avier WHERE [Avi-ID] = " & myback.avi.id & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            myrec.Fields("Rest").Value = 0
                            myrec.Fields("Fullbetald").Value = myback.datum
                            myobjekt2.fullbetald = myback.datum
                            myrec.Fields("Backad").Value = -1
                            myrec.Update()
                            myrec.Close()
                            myrec = Nothing

                            ' Removes the notice from Boendeportal_Avier under the same conditions
                            ' as above.
                            If API.API_progsetting.boendeportal Then
                                If Not myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                    Dim cl As New cl_skapa.Class1
                                    cl.UppdateraBoendeportal("DELETE FROM Boendeportal_Avier WHERE [Avi-ID] = " & myobjekt.id & " AND [Kund-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                End If
                            End If

                            ' Aviserafrom is moved back for 12- and 6-month agreements in this
                            ' path as well.
                            If myobjekt2.avtal.Avisätt.Månader = 12 Or myobjekt2.avtal.Avisätt.Månader = 6 Then
                                mysql = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & myobjekt.avtal.ID & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                If myrec.EOF = False Then
                                    Try
                                        myrec.Fields("Aviserafrom").Value = CDate(myrec.Fields("Aviserafrom").Value).AddMonths(-1 * myobjekt2.avtal.Avisätt.Månader)
                                        myobjekt2.avtal.Aviserafrom = myrec.Fields("Aviserafrom").Value
                                        myrec.Update()
                                    Catch ex As Exception

                                    End Try
                                End If
                                myrec.Close()
                                myrec = Nothing
                            End If

                            ' Deletes the notice's e-mail record; only the first matching row is
                            ' removed.
                            mysql = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & myback.avi.id & ";"
                            myrec = New ADODB.Recordset
                            myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                            If myrec.EOF = False Then
                                myrec.Delete()
                            End If
                            myrec.Close()
                            myrec = Nothing

                            ' Same Inrefond handling as in the periodized path, except that
                            ' Journal stays 0 whatever brfjournaler says and SkapadNär uses the
                            ' short date and time.
                            If progsetting.brf Then
                                mysql = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & myobjekt.id & ";"
                                myrec = New ADODB.Recordset
                                myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                If myrec.EOF = False Then
                                    If myrec.Fields("Journal").Value = 0 Then
                                        myrec.Delete()
                                    Else
                                        mysql = "SELECT * FROM Inrefond;"
                                        myrec2 = New ADODB.Recordset
                                        myrec2.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                                        myrec2.AddNew()
                                        myrec2.Fields("Avi-ID").Value = myrec.Fields("Avi-ID").Value
                                        myrec2.Fields("Fastighetsägare-ID").Value = myrec.Fields("Fastighetsägare-ID").Value
                                        myrec2.Fields("Avtals-ID").Value = myrec.Fields("Avtals-ID").Value
                                        myrec2.Fields("Datum").Value = myback.datum
                                        myrec2.Fields("Belopp").Value = myrec.Fields("Belopp").Value * -1
                                        myrec2.Fields("Beskrivning").Value = myrec.Fields("Beskrivning").Value
                                        myrec2.Fields("Journal").Value = 0
                                        myrec2.Fields("SkapadAv").Value = 0
                                        myrec2.Fields("Debet").Value = myrec.Fields("Kredit").Value
                                        myrec2.Fields("Kredit").Value = myrec.Fields("Debet").Value
                                        myrec2.Fields("Hyresobjekt-ID").Value = myrec.Fields("Hyresobjekt-ID").Value
                                        If Not Me.progsetting.CurrentUser Is Nothing Then
                                            myrec2.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                        End If
                                        myrec2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                        myrec2.Fields("LåstAv").Value = 0
                                        myrec2.Update()
                                        myrec2.Close()
                                        myrec2 = Nothing
                                    End If
                                End If
                                myrec.Close()
                                myrec = Nothing
                            End If
                            ' Added without the IndexOf check used in the periodized path.
                            Backadeavier.Add(myobjekt2)
                        End If

                    Catch EX As Exception
                        ' An error while posting a notice is shown with its message, and the
                        ' recordsets of this iteration are then closed so the next notice starts
                        ' fresh. Rows already written for this notice stay in place, since nothing
                        ' here rolls them back.
                        MsgBox("Ett fel uppstod när avin skulle backas." & myscrip & myscrip & EX.Message, MsgBoxStyle.Critical, "Fel")
                        ' A row still being added or edited is cancelled first, since Close refuses it.
                        For Each r As ADODB.Recordset In {myrec4, myrec5, myrec}
                            If r IsNot Nothing AndAlso r.State = ADODB.ObjectStateEnum.adStateOpen Then
                                If r.EditMode <> ADODB.EditModeEnum.adEditNone Then r.CancelUpdate()
                                r.Close()
                            End If
                        Next
                        myrec4 = Nothing
                        myrec5 = Nothing
                        myrec = Nothing
                    End Try

                Next

                ' For the specific company setting, each notice in obc, carrying the avirader
                ' gathered above, is handed with bokf to SkapaNorjsöData_AJ.
                If Me.progsetting.company = "Solneren AB" Then

                    For Each myobjekt In obc
                        mydebkred.SkapaNorjsöData_AJ(Nothing, bokf, myobjekt)
                    Next

                End If

                ' With per-owner journal numbers and direct journals, the AJ counter in
                ' Fastighetsägare is raised by one. The loop leaves after the first notice, so
                ' only the owner of the first notice in obc gets the increment.
                If Me.progsetting.AJIJval = 2 And Me.progsetting.skrivjournalerdirekt Then
                    For Each myobjekt In obc
                        mysql = "SELECT [Fastighetsägare-ID], AJ FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & myobjekt.hyresobjekt.Fastighet.Ägare.ID & ";"
                        myrec = New ADODB.Recordset
                        myrec.Open(mysql, Me.Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
                        If myrec.EOF = False Then
                            myrec.Fields("AJ").Value = myrec.Fields("AJ").Value + 1
                            myrec.Update()
                        End If
                        myrec.Close()
                        myrec = Nothing
                        Exit For
                    Next

                End If

            End If
            ' The form closes after every confirmed run, whether or not notices were reversed.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Gives Backadeavier a fresh empty collection each time the form loads, so results from an
    ''' earlier showing do not carry over.
    ''' </summary>
    Private Sub frmBackaFleraAvier_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Backadeavier = New AviCollection

        ' Pins the help button near the lower right corner, 16 pixels in from the right edge and
        ' 36 up from the bottom of the window size.
        ButtonX1.Left = Me.Width - ButtonX1.Width - 16
        ButtonX1.Top = Me.Height - ButtonX1.Height - 36

    End Sub

    ''' <summary>
    ''' Opens the help document through ShowHelp with a relative path; a failure is shown in a
    ''' message box instead of escaping the handler.
    ''' </summary>
    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Dim cl As New cl_skapa.Class1
        Try
            cl.ShowHelp("Hjälp\Backa avi.rtf")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hjälp skulle visas")
        End Try

        cl = Nothing
    End Sub

End Class
