' A form that downloads files matching a wildcard from an FTP server into a local folder and
' reports progress and results in a log text box. A click on the Get button runs the whole
' sequence: CheckSettings and GetLocalRoot validate input, SetProperties copies the form fields
' onto Ftp1, Ftp1.Get downloads, ShowResults tallies the outcome, and Logout closes the session.
' Ftp1's events update the progress bars, the title and the enabled state of the inputs while the
' transfer runs. Trace writes every protocol line to a log file next to the executable.
Imports System.IO
Imports Dart.PowerTCP.Ftp

Partial Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Used as the window title prefix and as the caption of message boxes.
    ''' </summary>
    Const APP_NAME As String = "draleto supportkonsol"
    Const LOGFILE As Boolean = True

#Region " Formulär- och Ftp-händelsehanterare "

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClearLog()
        GetSettings()
        Me.Text = APP_NAME
    End Sub

    ''' <summary>
    ''' Aborts any running transfer before the form goes away, so no FTP work outlives the window.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Frågor vid programavslut
        Ftp1.Abort()
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Stops the current transfer, then closes the form with a Cancel result.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        Ftp1.AbortTransfer()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click

        ' Kolla inställningar
        If Not CheckSettings() Then Exit Sub
        If Not GetLocalRoot() Then Exit Sub

        ' The title shows this text until ConnectedChanged replaces it with the server address.
        Me.Text = APP_NAME & " [ Kopplar upp ... ]"
        Me.DialogResult = Windows.Forms.DialogResult.None

        Try

            ' Rensa utmatningen
            ClearLog()

            ' Lägg till egenskaper
            SetProperties()

            ' Logga in om nödvändigt
            AddLog("Kopplar ...")

            ' Hämta filer
            Dim Results As FtpFile() = Ftp1.Get(txtWildcard.Text.Trim, "df_db.*", txtLocalRoot.Text, chkRecursive.Checked)

            ' ShowResults runs only when Get returned without throwing; any exception skips
            ' straight to the Catch.
            ShowResults(Results)

            ' Logga ut om nödvändigt
            Logout()

            AddLog("Nedladdning klar.")
            ' On success the form closes with an OK result; the cleanup below still runs after
            ' Close returns.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            AddLog("FEL: " & Replace(ex.Message, vbCrLf, " "))
            Ftp1.Abort()
        End Try

        ' Försök stänga uppkopplingen
        If Ftp1.Connected Then
            ' A failing Close falls back to Abort, so the connection is dropped either way.
            Try
                Ftp1.Close()
            Catch
                Ftp1.Abort()
            End Try
        End If

        ProgressTotal.Value = 0
        ProgressCurrent.Value = 0

    End Sub

    ''' <summary>
    ''' Counts successful downloads by starting from the result count and subtracting each failed,
    ''' canceled or partial file. For example, five results with one error and one file stopped
    ''' halfway give three successes, and two reported as skipped.
    ''' </summary>
    Private Sub ShowResults(ByVal Results As FtpFile())

        Dim thisFile As FtpFile
        Dim i As Long
        Dim Canceled As Boolean = False

        ' An empty result array means no remote file matched the wildcard.
        If Results.GetLength(0) = 0 Then
            AddLog("Inga matchande filer funna.")
        Else

            ' Räkna upp överförda filer
            i = Results.GetLength(0)

            ' Kolla alla filer
            For Each thisFile In Results

                ' Kolla fel
                If thisFile.Exception IsNot Nothing Then

                    ' Skriv ut felet
                    AddLog("Fil fel (" & thisFile.RemoteFileName & "): " & Replace(thisFile.Exception.Message, vbCrLf, " "))
                    i -= 1

                ElseIf thisFile.Count = -1 Then

                    ' Avbruten
                    Canceled = True
                    i -= 1
                Else

                    ' Kolla om avbruten mitt i filen
                    If Not thisFile.Position = thisFile.Length Then
                        AddLog("Överföringen avbröts vid nedladdning av " & thisFile.LocalFileName)
                        Canceled = True
                        i -= 1
                    End If

                End If
            Next

            ' The skipped count also includes files that failed with an error, but this line is
            ' written only when a cancel was seen.
            If Canceled Then AddLog("Överföringen avbröts. " & CStr(Results.GetLength(0) - i) & " were skipped.")

            ' Överföringen lyckades
            AddLog("Överföringen lyckades " & i.ToString & " files.")

        End If
    End Sub

    ''' <summary>
    ''' An empty folder field falls back to the application's startup folder. If that folder already
    ''' exists, the user must confirm overwriting before the download may proceed.
    ''' </summary>
    Private Function GetLocalRoot() As Boolean

        ' Se till att vi har inställningar
        If txtLocalRoot.Text = "" Then
            txtLocalRoot.Text = System.Windows.Forms.Application.StartupPath
        End If

        ' Kolla om rotkatalogen redan finns
        If Dir(txtLocalRoot.Text, FileAttribute.Directory) <> "" Then
            Dim msg As String
            msg = txtLocalRoot.Text & " finns redan" & vbCrLf
            msg &= "Alla existerande filer kommer ersättas." & vbCrLf & vbCrLf
            msg &= "Är detta OK?"
            If MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, APP_NAME) = MsgBoxResult.Yes Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Closes the session only when a connection is open, so calling it twice is harmless.
    ''' </summary>
    Private Sub Logout()
        ' Logga bara ut om vi är uppkopplade
        If Ftp1.Connected Then
            AddLog("Loggar ut ...")
            ' Logga ut
            Ftp1.Close()
        End If
    End Sub

    ''' <summary>
    ''' An empty host stops the download without any message. An empty user name is replaced by
    ''' anonymous login values, and an empty wildcard becomes *.*.
    ''' </summary>
    Private Function CheckSettings() As Boolean

        With Me
            If txtHost.Text = "" Then
                Return False
            ElseIf txtUser.Text = "" Then
                txtUser.Text = "anonymous"
                txtPass.Text = "JoeUser"
            End If

            If txtWildcard.Text = "" Then txtWildcard.Text = "*.*"

        End With

        Return True

    End Function

    ''' <summary>
    ''' Copies the form fields onto Ftp1 before each download. This runs inside the caller's Try, so
    ''' a non-numeric port makes CInt throw and the error is logged.
    ''' </summary>
    Private Sub SetProperties()

        With Me

            ' Ftp-egenskaper från UI
            Ftp1.Username = txtUser.Text
            Ftp1.Password = txtPass.Text
            Ftp1.ServerPort = CInt(txtPort.Text)
            Ftp1.Server = txtHost.Text

            ' Inställningar som vi i princip alltid använder
            Ftp1.FileType = FileType.Binary
            Ftp1.DoEvents = True

            ' Valbara delar av utmatningen
            Ftp1.Passive = chkPassive.Checked

            ' Filutmatning inställningar
            Ftp1.Restart = chkRestart.Checked

            ProgressTotal.Value = 0
            ProgressCurrent.Value = 0

        End With

    End Sub

    ''' <summary>
    ''' Guards on Length and TotalFiles keep a zero Maximum from being set. Any exception, such as a
    ''' Value outside the new range, is logged instead of escaping the event.
    ''' </summary>
    Private Sub Ftp1_Progress(ByVal sender As Object, ByVal e As Dart.PowerTCP.Ftp.FtpProgressEventArgs) Handles Ftp1.Progress

        ' Modifiera visning
        Try

            ' Modifiera nuvarande filindikator
            If e.Length > 0 Then
                ProgressCurrent.Maximum = CInt(e.Length)
                ProgressCurrent.Value = CInt(e.Position)
            End If

            If e.TotalFiles > 0 Then
                ProgressTotal.Maximum = CInt(e.TotalFiles)
                ProgressTotal.Value = CInt(e.CurrentFile)
            End If

            ' Logga nuvarande fil
            If e.CurrentFile = 1 And e.Count = 0 And e.Status <> FtpFileStatus.Skipped Then
                AddLog("Hämtar " & e.TotalFiles.ToString & " filer ...")
            End If

        Catch ex As Exception
            AddLog("Fel i händelse: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the title from APP_NAME each time, so the address suffix disappears when the
    ''' connection closes.
    ''' </summary>
    Private Sub Ftp1_ConnectedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Ftp1.ConnectedChanged
        Me.Text = APP_NAME

        If Ftp1.Connected Then
            Me.Text &= (" [ Uppkopplad till ")
            Me.Text &= (Ftp1.Connection.RemoteEndPoint.Address.ToString())
            Me.Text &= (" ]")
            AddLog("Uppkopplad till " & Ftp1.Connection.RemoteEndPoint.Address.ToString)
            AddLog("Hämtar lista...")
        Else
            AddLog("Uppkopplingen stängdes")
        End If
    End Sub

    ''' <summary>
    ''' Appends each sent or received protocol line to MGet.log, with any PASS command masked so the
    ''' password is not written.
    ''' </summary>
    Private Sub Ftp1_Trace(ByVal sender As Object, ByVal e As SegmentEventArgs) Handles Ftp1.Trace

        ' Skriv protokolltrafiken till loggfilen
        Dim Entry As String = ""

        If e.Segment.Sent Then
            Dim SegmentText As String = e.Segment.ToString
            If SegmentText.StartsWith("PASS ", StringComparison.OrdinalIgnoreCase) Then SegmentText = "PASS ****"
            Entry &= ("" & vbCrLf & "---> " & SegmentText)
        Else
            Entry &= ("" & vbCrLf & "<--- " & e.Segment.ToString)
        End If

        ' Försök öppna filen
        Dim TryCount As Long = 10
        While TryCount > 0
            Try
                Dim Stream As New FileStream(Application.StartupPath & "\MGet.log", FileMode.OpenOrCreate, FileAccess.ReadWrite)
                ' Seeks to the end so existing log content is kept and the new entry is appended.
                Stream.Seek(0, SeekOrigin.End)
                ' Encoded as ASCII, so characters outside ASCII are written as question marks.
                Stream.Write(System.Text.Encoding.ASCII.GetBytes(Entry.ToCharArray), 0, System.Text.Encoding.ASCII.GetByteCount(Entry.ToCharArray))
                Stream.Close()
                TryCount = 0
            Catch ex As Exception
                TryCount -= 1
                If TryCount = 0 Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Logfile Error")
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Locks every input except the abort button while Ftp1 is busy, so settings cannot change
    ''' mid-transfer.
    ''' </summary>
    Private Sub Ftp1_BusyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Ftp1.BusyChanged

        cmdGet.Enabled = Not Ftp1.Busy
        gbFTPServer.Enabled = Not Ftp1.Busy
        txtWildcard.Enabled = Not Ftp1.Busy
        txtLocalRoot.Enabled = Not Ftp1.Busy
        chkPassive.Enabled = Not Ftp1.Busy
        chkRecursive.Enabled = Not Ftp1.Busy
        chkRestart.Enabled = Not Ftp1.Busy
        Me.MinimizeBox = Not Ftp1.Busy
    End Sub

#End Region

    Private Sub ClearLog()
        txtLog.Clear()
    End Sub

    ''' <summary>
    ''' Adds CRLF to entries of two or more characters that lack one; a single-character entry is
    ''' appended without a newline.
    ''' </summary>
    Private Sub AddLog(ByVal Entry As String)

        ' Lägg till nyrad om nödvändigt
        If Len(Entry) > 1 And Entry.Substring(Entry.Length - 2) <> vbCrLf Then
            Entry &= vbCrLf
        End If

        ' Gör logfötstertextrutan
        If Not txtLog.IsDisposed Then
            With txtLog
                ' Kolla längd
                If Len(.Text) + Len(Entry) > 65535 \ 2 Then
                    .Text = ""
                End If
                ' Moves the caret to the end so the appended text is scrolled into view.
                .SelectionStart = Len(.Text)
                .AppendText(Entry)
            End With
        End If


    End Sub

    Private Sub GetSettings()
        ' The support server of the program's settings (Dalrorio\Support\server); this machine when none is set.
        txtHost.Text = GetSetting("Dalrorio", "Support", "server", "127.0.0.1")
    End Sub

    Private Sub SaveSettings()
        ' Dummy
    End Sub

End Class
