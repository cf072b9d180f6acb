' Shows modal forms for actions and rounds, hands each form the class's shared state (progsetting,
' Conn, colours, lookup collections) before ShowDialog, and acts on the result only when the
' dialog returns OK; the history view just shows its form. Local changes go through ADODB
' recordsets opened on Conn or connobj, which edit or add rows in place and commit them with
' Update. The mobile-server methods instead open a fresh SqlClient connection into the class field
' testconn, check the customer number first, map the local action id to the mobile Åtg-ID, and
' only then delete rows and picture files over FTP. Round events live in rondering.rondhändelser
' and are written through their own Save and Delete methods.
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class Class1
    ''' <summary>
    ''' The form receives the connection, the settings and both the equipment and room-part
    ''' collections. On OK a new regelitem is returned whose replutrid is the equipment id when
    ''' åtg.utrustning is set, otherwise the room-part id; if neither is set, replutrid keeps its
    ''' default. Cancel returns Nothing, so callers must check for it.
    ''' </summary>
    Public Function Följregel(ByVal åtg As Åtg) As regelitem
        Dim frm As New frmföljregel
        Dim Åtgid As Long = 0

        frm.Conn = Conn
        frm.progsetting = Me.progsetting
        frm.utrustning = Me.utrustning
        frm.rumsdelar = Me.rumsdelar
        frm.åtgärd = åtg
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim regel As New regelitem
            ' Equipment takes precedence, so an action with both utrustning and rumsdel set gets
            ' the equipment id.
            If Not åtg.utrustning Is Nothing Then
                regel.replutrid = åtg.utrustning.id
            ElseIf Not åtg.rumsdel Is Nothing Then
                regel.replutrid = åtg.rumsdel.id
            End If
            Return regel
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Looks for a planned action with the same code on the same object and offers to move its
    ''' last-done date to this action's date. Returns True only when the user accepts that date
    ''' change; the later cost question does not affect the result.
    ''' </summary>
    Public Function KollaÅtgärdMotPlanerade(åtg As Åtg) As Boolean
        Dim strsql As String = ""
        Dim rs As Recordset
        Dim returvärde As Boolean = False

        ' The hyresobjekt match is tried first, so an action with both HO and FA set is compared
        ' at hyresobjekt level. An action with neither leaves strsql empty, so callers must supply
        ' one of the two.
        If Not åtg.HO Is Nothing Then
            strsql = "SELECT PlaneradeÅtgärder.[Fastighets-ID], PlaneradeÅtgärder.[Hyresobjekt-ID], PlaneradeÅtgärder.[Kod-ID], PlaneradeÅtgärder.Senastutförd, PlaneradeÅtgärder.caKostnad"
            strsql = strsql & " FROM PlaneradeÅtgärder WHERE (((PlaneradeÅtgärder.[Hyresobjekt-ID])=" & åtg.HO.HyresobjektID & ") AND ((PlaneradeÅtgärder.[Kod-ID])=" & åtg.kod.id & "));"
        ElseIf Not åtg.FA Is Nothing Then
            strsql = "SELECT PlaneradeÅtgärder.[Fastighets-ID], PlaneradeÅtgärder.[Hyresobjekt-ID], PlaneradeÅtgärder.[Kod-ID], PlaneradeÅtgärder.Senastutförd, PlaneradeÅtgärder.caKostnad"
            strsql = strsql & " FROM PlaneradeÅtgärder WHERE (((PlaneradeÅtgärder.[Fastighets-ID])=" & åtg.FA.ID & ") AND ((PlaneradeÅtgärder.[Kod-ID])=" & åtg.kod.id & "));"
        End If

        rs = New Recordset
        ' A dynamic cursor with optimistic locking is used because the row found here is edited
        ' and written back with Update below.
        rs.Open(strsql, Me.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Only the first matching row is shown and changed; any further planned rows with the same
        ' code are left as they are.
        If rs.EOF = False Then
            If MsgBox("Det finns en planerad åtgärd för koden '" & åtg.kod.namn & "' som senast utfördes " & rs.Fields("Senastutförd").Value & "." & nl & nl & "Skall datumet för senast utförd ändras till " & åtg.datum & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Planerad åtgärd") = MsgBoxResult.Yes Then
                rs.Fields("Senastutförd").Value = åtg.datum
                rs.Update()
                returvärde = True
                ' Total cost of the performed action, e.g. 1200 labour + 300 material + 0 travel =
                ' 1500, which becomes the new caKostnad if the user agrees.
                Dim planåtgkostnad As Double = åtg.Arbetskostnad + åtg.Materialkostnad + åtg.Resekostnad
                ' The cost question is asked only when the action has a positive cost and the
                ' planned row has a non-null caKostnad that is zero or more. A null or negative
                ' planned cost is never overwritten here.
                If planåtgkostnad > 0 And rs.Fields("caKostnad").Value Is DBNull.Value = False Then
                    If rs.Fields("caKostnad").Value >= 0 Then
                        If MsgBox("Åtgärdens kostnad (" & Format(planåtgkostnad, "##,##0") & ") skiljer sig från den planerade åtgärdens kostnad (" & Format(rs.Fields("caKostnad").Value, "##,##0") & ")." & nl & nl & "Skall kostnaden för den planerade åtgärden uppdateras?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Uppdatera kostnad") = MsgBoxResult.Yes Then
                            rs.Fields("caKostnad").Value = planåtgkostnad
                            rs.Update()
                        End If
                    End If
                End If
            End If
        End If

        ' The recordset is closed on every path, including when no planned row was found.
        rs.Close()
        rs = Nothing

        Return returvärde

    End Function

    ''' <summary>
    ''' Plain accessors over the class fields holding the planned-action code, planned-action and
    ''' interval collections; nothing is validated on get or set.
    ''' </summary>
    Public Property planåtgkodcoll() As cl_skapa.planåtgkodColl
        Get
            Return MyPlanÅtgKodCollection
        End Get
        Set(ByVal Value As cl_skapa.planåtgkodColl)
            MyPlanÅtgKodCollection = Value
        End Set
    End Property

    Public Property planåtgcoll() As cl_skapa.planåtgColl
        Get
            Return MyPlanÅtgCollection
        End Get
        Set(ByVal Value As cl_skapa.planåtgColl)
            MyPlanÅtgCollection = Value
        End Set
    End Property
    Public Property intervallcoll() As cl_skapa.IntervallColl
        Get
            Return MyIntervallCollection
        End Get
        Set(ByVal Value As cl_skapa.IntervallColl)
            MyIntervallCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the pictures of an action on the mobile server: verifies the customer, finds the
    ''' mobile Åtg-ID, deletes each picture file over FTP, then deletes the picture rows. Returns
    ''' True only when that final DELETE reports success. Every early exit returns False, and a
    ''' failing DELETE or an exception in the second Try ends the function without a Return, which
    ''' for a Boolean function yields False.
    ''' </summary>
    Public Function Delete_Åtgärdsbilder(ByVal åt As Åtg) As Boolean
        Dim sqlstring As String = ""
        Dim rs As SqlClient.SqlDataReader
        Dim bildcoll As BildCollection
        Dim bilden As bild
        Dim åtgid As Long
        Try
            ' testconn is a class field, so each call replaces the connection left by the previous
            ' mobile call; all readers below are opened on it.
            testconn = New SqlClient.SqlConnection()
            testconn.ConnectionString = "Data Source=" & Mobilserver() & ";MultipleActiveResultSets=True;Password=<DB_PASSWORD>;User ID=<DB_USER>;Initial Catalog=mobilinfodb"
            testconn.Open()
            ' A missing customer row stops the method with a message before anything is deleted.
            sqlstring = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & progsetting.mobilinfo_kundid & ";"
            rs = ÖppnaSQLTabell(testconn, sqlstring)
            If rs.HasRows = False Then
                MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till Exempelbolaget - Mobil ännu.", MsgBoxStyle.Exclamation, "Fel")
                rs.Close()
                rs.Dispose()
                Return False
            End If
            rs.Close()
            rs.Dispose()
        Catch ex As Exception
            MsgBox("Kommunikationen med servern för mobila enheter fungerade inte.", MsgBoxStyle.Information, "Fel")
            Return False
        End Try

        bildcoll = New BildCollection
        åtgid = 0
        ' Maps the local action id to the mobile Åtg-ID. This query sits outside any Try, so an
        ' error here propagates to the caller. If no row is found, åtgid stays 0, and the picture
        ' lookup and DELETE below run against Åtg-ID 0.
        sqlstring = "SELECT * FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtgärds-ID]=" & åt.id & ";"
        rs = ÖppnaSQLTabell(testconn, sqlstring)
        If rs.HasRows = True Then
            rs.Read()
            åtgid = rs("Åtg-ID")
        End If
        rs.Close()
        rs.Dispose()
        Try
            sqlstring = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtgid & ";"
            rs = ÖppnaSQLTabell(testconn, sqlstring)
            ' Each file is deleted on its own; an FTP error for one picture is swallowed so the
            ' rest are still attempted, and the rows are deleted afterwards regardless of which
            ' files were actually removed.
            Do While rs.Read()
                Try
                    Dim ftpRequest As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create(("ftp://" & Mobilftp() & "/Mobilinfo/Bilder/" & rs("sökväg"))), System.Net.FtpWebRequest)
                    ftpRequest.Credentials = New System.Net.NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")
                    ftpRequest.Method = System.Net.WebRequestMethods.Ftp.DeleteFile
                    Dim ftpResponse As System.Net.FtpWebResponse = DirectCast(ftpRequest.GetResponse(), System.Net.FtpWebResponse)
                Catch ex As Exception

                End Try
            Loop
            rs.Close()
            rs.Dispose()
            ' Rows are removed only after the reader is closed, so every file path has already
            ' been read before the rows disappear.
            If UtförSQLUttryck("DELETE FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtgid) = True Then
                Return True
            End If
        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Removes an action from the mobile server: it runs the same customer check and Åtg-ID lookup
    ''' as Delete_Åtgärdsbilder, then deletes the action row. Only if that DELETE succeeds does it
    ''' delete the picture files listed in Mobilinfo_Bilder over FTP. The picture rows themselves
    ''' are not deleted here. Returns True once the action row is gone, whatever happens with the
    ''' files; otherwise the function ends without a Return and yields False.
    ''' </summary>
    Public Function Delete_MobilÅtgärd(ByVal åt As Åtg) As Boolean
        Dim sqlstring As String = ""
        Dim rs As SqlClient.SqlDataReader
        Dim bildcoll As BildCollection
        Dim bilden As bild
        Dim åtgid As Long
        Try
            testconn = New SqlClient.SqlConnection()
            testconn.ConnectionString = "Data Source=" & Mobilserver() & ";MultipleActiveResultSets=True;Password=<DB_PASSWORD>;User ID=<DB_USER>;Initial Catalog=mobilinfodb"
            testconn.Open()
            sqlstring = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & progsetting.mobilinfo_kundid & ";"
            rs = ÖppnaSQLTabell(testconn, sqlstring)
            If rs.HasRows = False Then
                MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till Exempelbolaget - Mobil ännu.", MsgBoxStyle.Exclamation, "Fel")
                rs.Close()
                rs.Dispose()
                Return False
            End If
            rs.Close()
            rs.Dispose()
        Catch ex As Exception
            MsgBox("Kommunikationen med servern för mobila enheter fungerade inte.", MsgBoxStyle.Information, "Fel")
            Return False
        End Try

        bildcoll = New BildCollection
        åtgid = 0
        sqlstring = "SELECT * FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtgärds-ID]=" & åt.id & ";"
        rs = ÖppnaSQLTabell(testconn, sqlstring)
        If rs.HasRows = True Then
            rs.Read()
            åtgid = rs("Åtg-ID")
        End If
        rs.Close()
        rs.Dispose()
        ' The action row goes first; the picture query that follows still finds its rows because
        ' it reads Mobilinfo_Bilder. As above, a missing mobile row leaves åtgid at 0.
        If UtförSQLUttryck("DELETE FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID] = " & åtgid) = True Then
            Try
                sqlstring = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtgid & ";"
                rs = ÖppnaSQLTabell(testconn, sqlstring)
                Do While rs.Read()
                    Try
                        ' Files are addressed here by the bildnamn column, whereas
                        ' Delete_Åtgärdsbilder uses sökväg.
                        Dim ftpRequest As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create(("ftp://" & Mobilftp() & "/Mobilinfo/Bilder/" & rs("bildnamn"))), System.Net.FtpWebRequest)
                        ftpRequest.Credentials = New System.Net.NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")
                        ftpRequest.Method = System.Net.WebRequestMethods.Ftp.DeleteFile
                        Dim ftpResponse As System.Net.FtpWebResponse = DirectCast(ftpRequest.GetResponse(), System.Net.FtpWebResponse)
                    Catch ex As Exception

                    End Try
                Loop
                rs.Close()
                rs.Dispose()
            Catch ex As Exception

            End Try
            Return True
        End If

    End Function

    ''' <summary>
    ''' Asks for confirmation, then deletes the action row and every picture row with the same
    ''' Åtg-ID from the local database. Returns False when the user declines or when any step
    ''' throws.
    ''' </summary>
    Public Function Delete_Åtgärd(ByVal åt As Åtg) As Boolean
        Try
            If MsgBox("Vill Ni verkligen ta bort åtgärden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
                Dim rs As Recordset
                Dim strsql As String = "SELECT * FROM Åtgärder WHERE [Åtg-ID] = " & åt.id & ";"
                rs = New Recordset
                rs.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' If no action row exists, Delete on the empty recordset raises an error, the
                ' Catch returns False, and the picture rows are left untouched. Because the action
                ' row is deleted first, a failure in the picture loop leaves the action gone while
                ' some picture rows may remain.
                rs.Delete(AffectEnum.adAffectCurrent)
                rs.Close()

                strsql = "SELECT * FROM Åtgbilder WHERE [Åtg-ID] = " & åt.id & ";"
                rs = New Recordset
                rs.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Each pass deletes the current row and moves on; the loop ends once MoveNext
                ' passes the last row.
                Do While rs.EOF = False
                    rs.Delete(AffectEnum.adAffectCurrent)
                    rs.MoveNext()
                Loop
                rs.Close()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Shows the note form for one round event. On OK it writes one Ronderingsnoteringar row with
    ''' the note text, then one Ronderingsdokument row for each document the form collected. Returns
    ''' True after saving and False on cancel.
    ''' </summary>
    Public Function Add_Rondnotering(ByVal rond As rondhändelse, ByVal doktypcoll As cl_skapa.dokumenttypcoll) As Boolean
        Dim frm As New frmRondnotering
        Dim strsql As String = ""
        Dim rs As Recordset = Nothing
        frm.prog = progsetting
        frm.conn = Conn
        frm.rond = rond
        frm.doktypcoll = doktypcoll
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col1
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Save data
            strsql = "SELECT * FROM Ronderingsnoteringar;"
            rs = New ADODB.Recordset
            rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            ' Note and document rows are dated with the event's planned date, not the current
            ' date; the creation time goes separately into SkapadNär as text.
            rs.Fields("Rondering-ID").Value = rond.id
            rs.Fields("Datum").Value = rond.planerad
            rs.Fields("Notering").Value = frm.TextBox1.Text.Trim
            rs.Fields("SkapadNär").Value = Now.ToString
            ' SkapadAv defaults to 0 and is replaced by the current user's ID when someone is
            ' logged in.
            rs.Fields("SkapadAv").Value = 0
            If progsetting.CurrentUser Is Nothing = False Then
                rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            rs.Update()
            rs.Close()

            ' Save documents
            If Not frm.dokcoll Is Nothing Then
                strsql = "SELECT * FROM Ronderingsdokument;"
                rs = New ADODB.Recordset
                rs.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each dok As cl_skapa.dokument In frm.dokcoll
                    rs.AddNew()
                    rs.Fields("Rondering-ID").Value = rond.id
                    rs.Fields("Datum").Value = rond.planerad
                    rs.Fields("Dokument-ID").Value = dok.id
                    rs.Fields("SkapadNär").Value = Now.ToString
                    rs.Fields("SkapadAv").Value = 0
                    If progsetting.CurrentUser Is Nothing = False Then
                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If
                    rs.Update()
                Next
                rs.Close()
            End If

            rs = Nothing
            frm = Nothing

            Return True
        Else
            frm = Nothing
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the form for a new round and fills its lists from the class collections: event types,
    ''' users and external contacts (each wrapped in an ansvarig), and properties. It hands the form
    ''' a rondering with id 0. On OK the rondering is returned without being saved here; on cancel
    ''' Nothing is returned.
    ''' </summary>
    Public Function Add_Rondering() As rondering
        Dim frm As New frmAddRondering
        frm.Text = "Skapa ny rondering"
        frm.Height = 526
        frm.prog = Me.progsetting
        frm.conn = Me.Conn
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        ' Preselects the first entry of ComboBox2, so the form must already hold at least one item
        ' there.
        frm.ComboBox2.SelectedIndex = 0
        Dim ansvarigkategori As ansvarig
        Dim rondhändtyp As rondhändelsetyp
        For Each rondhändtyp In myrondhändcoll
            frm.ComboBox1.Items.Add(rondhändtyp)
        Next
        For Each användare As cl_skapa.user In myanvändare
            ansvarigkategori = New ansvarig
            ansvarigkategori.användare = användare
            frm.ComboBox3.Items.Add(ansvarigkategori)
        Next
        For Each extkontakt As cl_skapa.extkontakt In myexterna
            ansvarigkategori = New ansvarig
            ansvarigkategori.extern = extkontakt
            frm.ComboBox3.Items.Add(ansvarigkategori)
        Next
        For Each fast As cl_skapa.Fastighet In fastcoll
            frm.ComboBox5.Items.Add(fast)
        Next
        frm.rond = New rondering
        frm.rond.id = 0
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'save data
            If frm.CheckBox2.Checked = True Then
                Dim ronhistoterik As New rondhändelse
                ronhistoterik.rondering = frm.rond
                ronhistoterik.id = 0
                ronhistoterik.dokument = New ronddokumentcoll
                ronhistoterik.notering = New rondnoteringcoll
                ronhistoterik.datum = frm.DateTimePicker1.Value.ToShortDateString
                ronhistoterik.planerad = frm.DateTimePicker2.Value.ToShortDateString
                ronhistoterik.skapadnär = Now.ToString
                ronhistoterik.skapadav = Nothing
                If progsetting.CurrentUser Is Nothing = False Then
                    ronhistoterik.skapadav = progsetting.CurrentUser
                End If
                ronhistoterik.utförd = frm.CheckBox3.Checked
                ' The event collection is created on demand, since the rondering may come back
                ' from the form without one.
                If frm.rond.rondhändelser Is Nothing Then
                    frm.rond.rondhändelser = New rondhändelsecollection
                End If
                frm.rond.rondhändelser.Add(ronhistoterik)
            End If
            If progsetting.CurrentUser Is Nothing = False Then
                frm.rond.user = progsetting.CurrentUser
            End If
            Return frm.rond
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Edits an existing round and, optionally, one of its events. After OK, the passed event and
    ''' CheckBox2 together decide the action. Event present and box cleared: the event is removed
    ''' and deleted. No event and box ticked: a new event is created, saved and added. Event present
    ''' and box ticked: its dates and utförd are updated and saved. No event and box cleared: no
    ''' event changes. The round itself is then saved and returned.
    ''' </summary>
    Public Function Change_Rondering(ByVal rond As rondering, ByVal rondhändelse As rondhändelse) As rondering
        Dim frm As New frmAddRondering
        frm.Text = "Ändra rondering"
        frm.prog = Me.progsetting
        frm.conn = Me.Conn
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        Dim ansvarigkategori As ansvarig
        Dim rondhändtyp As rondhändelsetyp
        For Each rondhändtyp In myrondhändcoll
            frm.ComboBox1.Items.Add(rondhändtyp)
        Next
        For Each användare As cl_skapa.user In myanvändare
            ansvarigkategori = New ansvarig
            ansvarigkategori.användare = användare
            frm.ComboBox3.Items.Add(ansvarigkategori)
        Next
        For Each extkontakt As cl_skapa.extkontakt In myexterna
            ansvarigkategori = New ansvarig
            ansvarigkategori.extern = extkontakt
            frm.ComboBox3.Items.Add(ansvarigkategori)
        Next
        For Each fast As cl_skapa.Fastighet In fastcoll
            frm.ComboBox5.Items.Add(fast)
        Next
        frm.rond = rond
        frm.rondhändelse = rondhändelse
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If frm.rondhändelse Is Nothing = False And frm.CheckBox2.Checked = False Then
                ' The event is removed from the in-memory collection before its database row is
                ' deleted.
                frm.rond.rondhändelser.Remove(frm.rondhändelse)
                frm.rondhändelse.Delete(Me.Conn)

            ElseIf frm.rondhändelse Is Nothing = True And frm.CheckBox2.Checked = True Then
                Dim ronhistoterik As New rondhändelse
                ronhistoterik.rondering = frm.rond
                ronhistoterik.id = 0
                ronhistoterik.dokument = New ronddokumentcoll
                ronhistoterik.notering = New rondnoteringcoll
                ronhistoterik.datum = frm.DateTimePicker1.Value.ToShortDateString
                ronhistoterik.planerad = frm.DateTimePicker2.Value.ToShortDateString
                ronhistoterik.skapadnär = Now.ToString
                ronhistoterik.skapadav = Nothing
                If progsetting.CurrentUser Is Nothing = False Then
                    ronhistoterik.skapadav = progsetting.CurrentUser
                End If
                ronhistoterik.utförd = frm.CheckBox3.Checked
                If frm.rond.rondhändelser Is Nothing Then
                    frm.rond.rondhändelser = New rondhändelsecollection
                End If
                ' The new event is saved before it is added, so if Save throws the collection is
                ' left without it.
                ronhistoterik.Save(Me.Conn)
                frm.rond.rondhändelser.Add(ronhistoterik)
            ElseIf frm.rondhändelse Is Nothing = False Then
                frm.rondhändelse.planerad = frm.DateTimePicker2.Value.ToShortDateString
                frm.rondhändelse.datum = frm.DateTimePicker1.Value.ToShortDateString
                frm.rondhändelse.utförd = frm.CheckBox3.Checked
                frm.rondhändelse.Save(Me.Conn)
            End If

            If progsetting.CurrentUser Is Nothing = False Then
                frm.rond.user = progsetting.CurrentUser
            End If
            ' The round is saved on every OK path, after any event change, with the current user
            ' recorded when one is logged in.
            frm.rond.Save(Me.Conn)
            Return frm.rond
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Opens the history form for one round; Visa is called after prog, rondering and conn are set
    ''' and before the modal display.
    ''' </summary>
    Public Sub Visarondhistorik(rond As rondering)
        Dim frm As New frmronderinghistorik
        frm.prog = progsetting
        frm.rondering = rond
        frm.conn = Me.Conn
        frm.Visa()
        frm.ShowDialog()
        frm = Nothing
    End Sub


End Class
