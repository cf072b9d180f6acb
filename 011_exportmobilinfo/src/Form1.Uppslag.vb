' Runs a timed export to the mobile server and the checks that gate it. On each Timer1 tick whose
' time test passes, it logs and announces the start. It then opens the local database and reads
' settings. It calls Exporteraobjekttillmobil only if Kollaåtgärder returns True, and closes conn
' either way. Kollaåtgärder opens its own SqlConnection in the shared testconn, checks the
' customer id and credentials, and refuses the export while the mobile tables hold rows created or
' changed in the app. The ADODB lookup helpers read single fields through conn and fall back to 0
' or an empty string on any error.
Imports ADODB
Imports cl_skapa
Imports System.Data.SqlClient
Imports Avisering
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores the form from the tray whether it was hidden or minimised, then raises and focuses
    ''' it.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.Show()
        Me.BringToFront()
        Me.Focus()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only Timer2 is enabled here; Timer1 is not started by this method.
        Timer2.Enabled = True

        ListView1.Items.Clear()
        ' logg is created here, so every later logg.Add relies on Load having run first.
        logg = New Collection
        logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & "Program startat")

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs when lasttime is empty or says not yet done; the third test compares formatted
        ' date-time text, so it follows character order rather than calendar order.
        If lasttime = "" Or lasttime = "Ej ännu utförd" Or lasttime < Now.ToShortDateString & " " & Now.ToShortTimeString Then
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & "Export av data till Mobil info startad")

            NotifyIcon1.BalloonTipText = "Export av data till Mobil info startad"
            NotifyIcon1.ShowBalloonTip(3000)
            NotifyIcon1.Text = "Export Mobil info pågår"

            ' Each insert goes to index 0, so the newest line sits on top; the second message
            ' lands above the first.
            Dim lvi As ListViewItem = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("Export startad av Agent")
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("Export kan ta en stund beroende på mängden. Ni får meddelande när den är klar.")
            ListView1.Refresh()

            ÖppnaDatabas()
            ' No connection: the licence check failed or the database could not be read (both logged).
            If conn Is Nothing Then Exit Sub
            Läsdbs()

            ' A refused check skips only the export; conn is still closed below.
            If Kollaåtgärder() Then
                Exporteraobjekttillmobil()
            End If

            conn.Close()
            ' Clearing conn means no connection object is carried over to the next tick.
            conn = Nothing

            NotifyIcon1.BalloonTipText = "Export av data till Mobil info sluförd"
            NotifyIcon1.ShowBalloonTip(3000)
            ' The tray tooltip reports lasttime as the next run.
            NotifyIcon1.Text = "Export Mobil info utförs nästa gång " & lasttime
        End If
    End Sub

    ''' <summary>
    ''' Executes a query on the given connection and returns an open reader, or Nothing on any
    ''' exception; the caller must close and dispose the reader.
    ''' </summary>
    Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader
        Dim oComm As System.Data.SqlClient.SqlCommand
        Dim dr As SqlDataReader = Nothing

        Try
            oComm = New System.Data.SqlClient.SqlCommand(fråga, conn)

            dr = oComm.ExecuteReader

        Catch ex As Exception
            dr = Nothing
            Exit Function
        End Try

        ÖppnaSQLTabell = dr
    End Function


    ''' <summary>
    ''' Runs a non-query on testconn, which must already be open. On error it returns False. If
    ''' currho is set, it first adds a ListView2 row with the time, currho's name and category, and
    ''' the error message.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String) As Boolean
        'Hjälmprocedur
        Dim comm As SqlCommand
        comm = New SqlCommand(uttryck, testconn)
        Try
            comm.ExecuteNonQuery()

        Catch ex As Exception
            If Not currho Is Nothing Then
                Dim lvi As ListViewItem = ListView2.Items.Add(Now.ToShortDateString() & " " & _
                    Now.ToShortTimeString())
                lvi.SubItems.Add(currho.Namn & ", " & currho.Kategori.Namn)
                lvi.SubItems.Add(ex.Message.ToString)
                ListView2.Refresh()
            End If
            Return False
        End Try
        comm = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Returns Månader for the given Uppsägnings-ID. It returns 0 when no row matches or on any
    ''' error, because the catch is empty.
    ''' </summary>
    Private Function GetUppsMånader(ByVal id As Long) As Integer
        Dim sql As String = ""
        Dim rs As Recordset
        Dim UppsMånader As Integer = 0
        Try
            sql = "SELECT Månader FROM Uppsägning WHERE [Uppsägnings-ID] = " & id & ";"
            rs = New Recordset
            rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                UppsMånader = rs.Fields("Månader").Value
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try
        Return UppsMånader
    End Function

    ''' <summary>
    ''' Same pattern as GetUppsMånader, for the Namn field; it returns an empty string if there is
    ''' no row or an error.
    ''' </summary>
    Private Function GetUppsNamn(ByVal id As Long) As String
        Dim sql As String = ""
        Dim rs As Recordset
        Dim UppsNamn As String = ""
        Try
            sql = "SELECT Namn FROM Uppsägning WHERE [Uppsägnings-ID] = " & id & ";"
            rs = New Recordset
            rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                UppsNamn = rs.Fields("Namn").Value
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try
        Return UppsNamn
    End Function
    ''' <summary>
    ''' Reads Namn from Förlängning for the id, with the same empty-string fallback on a missing row
    ''' or error.
    ''' </summary>
    Private Function GetFörlNamn(ByVal id As Long) As String
        Dim sql As String = ""
        Dim rs As Recordset
        Dim Namn As String = ""
        Try
            sql = "SELECT Namn FROM Förlängning WHERE [Förlängnings-ID] = " & id & ";"
            rs = New Recordset
            rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                Namn = rs.Fields("Namn").Value
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try
        Return Namn
    End Function

    ''' <summary>
    ''' Returns True only when four checks all pass: the customer id exists, the id with user and
    ''' password matches, no pending app-side Åtgärder rows exist, and no pending Felanmälningar
    ''' rows exist. Every refusal is shown in ListView1.
    ''' </summary>
    Private Function Kollaåtgärder() As Boolean
        'Exportera samtliga objekt i Åtgärder som INTE EXPORTERATS TIDIGARE (exl. lgh-objekt och redan exporterade)
        Dim Proc As String = ""
        Dim drMob As SqlDataReader

        Dim rsOrg As Recordset = Nothing
        Dim rs As Recordset = Nothing
        Dim ObjId, hyresid As Long


        Dim lvi As ListViewItem = Nothing

        Cursor = Cursors.WaitCursor
        logg.Add("Export startad  " & Now.ToShortDateString & " " & Now.ToShortTimeString)
        Cursor = Cursors.WaitCursor

        'Connecta mot server för mobila informationen'
        Try
            ' A fresh connection is built on every call, so nothing carries over between runs.
            testconn = Nothing

            testconn = New SqlConnection
            ' Mobilserver() supplies the host; MultipleActiveResultSets lets several readers share
            ' this connection.
            testconn.ConnectionString = "server=" & Mobilserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=<password>;User ID=<user>;Initial Catalog=garlalio"

            testconn.Open()

            'Kolla om kund ID finns
            Proc = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & kundid & ";"
            ' The first lookup matches on kundid alone, so an unknown customer is reported
            ' separately from wrong credentials.
            drMob = ÖppnaSQLTabell(testconn, Proc)

            If Not drMob.HasRows Then
                'Ingen anslutning, avsluta
                Cursor = Cursors.Default
                logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & "Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                lvi.SubItems.Add("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                drMob.Close()
                drMob.Dispose()
                Return False
            End If
            drMob.Close()
            drMob.Dispose()

            'Kolla om kunden finns
            Proc = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & kundid & " AND Användare = @user AND Lösenord = @passw;"
            Dim kundComm As New SqlCommand(Proc, testconn)
            ' Nothing is replaced by an empty string so each parameter always carries a value.
            kundComm.Parameters.AddWithValue("@user", If(user, ""))
            kundComm.Parameters.AddWithValue("@passw", If(passw, ""))
            ' This reader comes straight from the command rather than ÖppnaSQLTabell, because it
            ' needs the bound parameters.
            drMob = kundComm.ExecuteReader

            If Not drMob.HasRows Then
                'Ingen anslutning, avsluta
                Cursor = Cursors.Default
                lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                lvi.SubItems.Add("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                drMob.Close()
                drMob.Dispose()
                Return False
            End If
            drMob.Close()
            drMob.Dispose()

        Catch ex As Exception
            'Ingen anslutning, avsluta
            Cursor = Cursors.Default
            ' Any connection or query failure in the block lands here. The generic message and the
            ' exception text both go to the list and to logg.
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("Kommunikationen med servern för mobila enheter fungerade inte.")
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add(ex.Message.ToString)
            logg.Add("Kommunikationen med servern för mobila enheter fungerade inte.")
            logg.Add(ex.Message.ToString)
            Return False
        End Try
        'Kontrollera att det inte finns några nya åtgärder eller felanmälningar att hämta i mobil-appen först
        'Åtgärder: -newly created or updated in app, do not import
        Proc = "SELECT * FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & kundid & " AND (SkapadFrånMobil = -1 OR UppdateradIMobil = -1);"
        drMob = ÖppnaSQLTabell(testconn, Proc)

        If drMob.HasRows Then
            Cursor = Cursors.Default
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("Det finns nya eller uppdaterade åtgärder som inte är hämtade.")
            logg.Add("Det finns nya eller uppdaterade åtgärder som inte är hämtade.")
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("En export kunde därför inte genomföras.")
            logg.Add("En export kunde därför inte genomföras.")

            drMob.Close()
            drMob.Dispose()
            ' On a refusal testconn is closed and cleared before returning False.
            testconn.Close()
            testconn = Nothing

            Return False
        End If

        drMob.Close()
        drMob.Dispose()

        'Felanmälningar: -newly created or updated in app, do not import
        Proc = "SELECT * FROM Mobilinfo_Felanmälningar WHERE [Kund-ID] = " & kundid & " AND (SkapadFrånMobilInfo = -1 OR UppdateradIMobil = -1);"
        drMob = ÖppnaSQLTabell(testconn, Proc)
        If drMob.HasRows Then
            Cursor = Cursors.Default
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("Det finns nya eller uppdaterade felanmälningar som inte är hämtade.")
            logg.Add("Det finns nya eller uppdaterade felanmälningar som inte är hämtade.")
            lvi = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            lvi.SubItems.Add("En export kunde därför inte genomföras.")
            logg.Add("En export kunde därför inte genomföras.")


            drMob.Close()
            drMob.Dispose()
            testconn.Close()
            testconn = Nothing

            Return False
        End If

        drMob.Close()
        drMob.Dispose()
        ' On success testconn is also closed, so the export step that follows does not find it
        ' open.
        testconn.Close()
        testconn = Nothing

        Return True

    End Function
End Class
