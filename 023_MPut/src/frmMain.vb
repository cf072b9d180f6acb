Option Strict On
Option Explicit On 

Imports System.IO
Imports Dart.PowerTCP.Ftp

''' <summary>
''' Uploads the database files matched by txtWildcard into the support-key folder given in
''' txtRemoteRoot. The server group box is hidden, so host, user, password and port must be set in
''' code before "Skicka databas" is clicked.
''' </summary>
Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Startup and Shutdown "

    Const APP_NAME As String = "draleto supportkonsol"
    Const LOGFILE As Boolean = True 'True = Write a MPut.log logfile, False = No logging

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set the form title
        Me.ClearLog()
        Me.Text = APP_NAME

    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Disconnect from the FTP server
        Ftp1.Abort()

    End Sub

#End Region

#Region " Toolbar Button and File Menu Handlers "

    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click

        'Cancel any file transfer if in progress
        Ftp1.AbortTransfer()

        'Exit
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub cmdPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPut.Click

        Dim Results() As FtpFile

        'Check all properties are set and usable
        If Not CheckSettings() Then Return

        'Display that it's connecting
        Me.Text = "draleto supportkonsol [ Hämtar fillista ... ]"

        'Upload and show the results
        Try
            ClearLog()

            'Set the properties
            SetProperties()

            AddLog("Hämtar fillista ...")
            Results = Ftp1.Put( _
                DartSampleUtils.GetPath(txtWildcard.Text), _
                DartSampleUtils.GetFilename(txtWildcard.Text), _
                txtRemoteRoot.Text, _
                chkRecursive.Checked)
            ShowResults(Results)
            Logout()

            AddLog("Uppladdning klar.")

            'Exit
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            AddLog("FEL: " & ex.Message)
            ' Abort drops the connection without waiting for the server after a failure.
            Ftp1.Abort()
            Me.DialogResult = DialogResult.Cancel
        End Try

        'Disconnect from the FTP server (if connected)
        If Ftp1.Connected Then
            Try
                ' If the polite close fails, Abort still releases the connection.
                Ftp1.Close()
            Catch
                Ftp1.Abort()
            End Try
        Else
            Me.Text = APP_NAME
        End If

        'Reset the progress bars
        ProgressTotal.Value = 0
        ProgressCurrent.Value = 0

    End Sub

#End Region

#Region " Upload Procedures "

    Private Sub ShowResults(ByVal Results() As FtpFile)
        Dim Result As FtpFile
        Dim Cancelled As Boolean = False

        ' An empty result means nothing matched the wildcard.
        If Results.GetLength(0) = 0 Then
            AddLog("Ingen databas funnen.")
        Else

            ' Count starts at the total and drops by one for each failed or incomplete file. For
            ' example, 5 results with one error and one partial upload leave 3, and the log
            ' reports that 2 were skipped.
            Dim Count As Long = Results.GetLength(0)
            For Each Result In Results
                If Not Result.Exception Is Nothing Then
                    AddLog( _
                        "File fel " & _
                        "(" & Result.RemoteFileName & "): " & _
                        Replace(Result.Exception.Message, vbCrLf, " "))
                    Count -= 1
                ElseIf Result.Count = -1 Then
                    Cancelled = True
                    Count -= 1
                ElseIf Result.Position <> Result.Length Then
                    AddLog("Uppladdningen avbröts under sparande av " & Result.RemoteFileName)
                    Cancelled = True
                    Count -= 1
                End If
            Next

            If Cancelled Then
                AddLog( _
                    "Uppladdningen avbröts. " & CStr(Results.GetLength(0) - Count) & " hoppades över.")
            End If

            AddLog("Uppladdningen lyckades " & Count.ToString & " filer.")
        End If
    End Sub

    Private Function CheckSettings() As Boolean

        'Check for null values
        If txtHost.Text = "" Then
            ' Host and user are required. Returning False makes the click do nothing, with no
            ' message.
            Return False
        End If
        If txtUser.Text = "" Then
            Return False
        End If
        If txtWildcard.Text = "" Then
            ' With no wildcard given, every file in the application folder is sent, for example
            ' "C:\App\*.*".
            txtWildcard.Text = System.Windows.Forms.Application.StartupPath & "\*.*"
        End If

        Return True

    End Function

    Private Sub SetProperties()

        'Set the property values used within the transfers
        Ftp1.Username = txtUser.Text
        Ftp1.Password = txtPass.Text
        Ftp1.ServerPort = CInt(txtPort.Text)
        Ftp1.Server = txtHost.Text
        Ftp1.FileType = FileType.Binary
        Ftp1.DoEvents = True
        Ftp1.Passive = chkPassive.Checked
        Ftp1.Timeout = 30000

        'Reset the progress bars
        ProgressTotal.Value = 0
        ProgressCurrent.Value = 0

    End Sub

#End Region

#Region " Logout etc "

    Private Sub Logout()

        'Disconnect from the FTP server
        If Ftp1.Connected Then
            AddLog("Loggar ut ...")
            Ftp1.Close()
        End If

    End Sub

    Private Sub Ftp1_Progress(ByVal sender As System.Object, ByVal e As Dart.PowerTCP.Ftp.FtpProgressEventArgs) Handles Ftp1.Progress
        Try
            'Update the progress
            If e.Length > 0 Then
                ' CInt throws on lengths above Int32.MaxValue. The Try below catches that and logs
                ' it.
                ProgressCurrent.Maximum = CInt(e.Length)
                ProgressCurrent.Value = CInt(e.Position)
            End If

            If e.TotalFiles > 0 Then
                ProgressTotal.Maximum = CInt(e.TotalFiles)
                ProgressTotal.Value = CInt(e.CurrentFile)
            End If

            ' This fires only once, on the Begin event of file 1,
            ' while no bytes have been counted yet.
            If e.CurrentFile = 1 And e.Count = 0 And e.Status = FtpFileStatus.Begin Then
                Me.AddLog("Laddar " & e.TotalFiles.ToString() & " filer ...")
            End If
        Catch ex As Exception
            'This is called by an asynchronous event and so we need to trap any errors
            Me.AddLog("FEL I UPPLADDNINGS HÄNDELSE: " & ex.Message)
        End Try

    End Sub

    Private Sub Ftp1_ConnectedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ftp1.ConnectedChanged

        'Show the connection status
        Me.Text = APP_NAME
        If Ftp1.Connected Then
            Me.Text &= " [ Uppkopplad mot "
            ' ConnectedChanged also fires on disconnect. Resetting the title first leaves only the
            ' application name in that case.
            Me.Text &= Ftp1.Connection.RemoteEndPoint.Address.ToString
            Me.Text &= " ]"
            Me.AddLog("Uppkopplad mot " & Ftp1.Connection.RemoteEndPoint.Address.ToString)
        End If
    End Sub

#End Region

#Region " FTP Trace Log (events, etc) "

    Private Sub Ftp1_Trace(ByVal sender As System.Object, ByVal e As Dart.PowerTCP.Ftp.SegmentEventArgs) Handles Ftp1.Trace

        'This code writes all of the FTP commands and responses to a log file

        If LOGFILE Then

            'Log to a MPut.log logfile
            Dim logmsg As String = ""

            'Keep the password out of the log file
            Dim segmentText As String = e.Segment.ToString
            ' Compared case-insensitively, so "pass" in lower case is masked too.
            If segmentText.StartsWith("PASS ", StringComparison.OrdinalIgnoreCase) Then
                segmentText = "PASS ********"
            End If

            If e.Segment.Sent Then
                logmsg &= vbCrLf & "---> " & segmentText
            Else
                logmsg &= vbCrLf & "<--- " & segmentText
            End If

            ' The file is opened and closed for every segment. Ten immediate attempts are made,
            ' then one message box is shown and the segment is dropped.
            Dim Retries As Long = 10
            Do While Retries > 0
                Try
                    Dim Stream As New IO.FileStream(Application.StartupPath & "\MPut.log", IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
                    ' OpenOrCreate keeps the existing content. Seeking to the end appends, and
                    ' without it earlier entries would be overwritten.
                    Stream.Seek(0, IO.SeekOrigin.End)
                    ' Encoding.ASCII turns non-ASCII characters, such as å, ä and ö in file names,
                    ' into "?".
                    Stream.Write(System.Text.Encoding.ASCII.GetBytes(logmsg.ToCharArray), 0, System.Text.Encoding.ASCII.GetByteCount(logmsg.ToCharArray))
                    Stream.Close()
                    Retries = 0
                Catch ex As Exception
                    'Possibly locked
                    Retries -= 1
                    If Retries = 0 Then
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Logfile Error")
                    End If
                End Try
            Loop

        End If

    End Sub

    Private Sub Ftp1_BusyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ftp1.BusyChanged

        'Allow the minimizing of the form and enable/disable buttons

        cmdPut.Enabled = Not Ftp1.Busy
        gbFTPServer.Enabled = Not Ftp1.Busy
        txtWildcard.Enabled = Not Ftp1.Busy
        txtRemoteRoot.Enabled = Not Ftp1.Busy
        chkPassive.Enabled = Not Ftp1.Busy
        chkRecursive.Enabled = Not Ftp1.Busy

        Me.MinimizeBox = Not Ftp1.Busy

    End Sub

#End Region

#Region " Show Log and Help "

    Private Sub ClearLog()

        'Clear the history log
        txtLog.Clear()
    End Sub

    Private Sub AddLog(ByVal Entry As String)

        If Len(Entry) > 1 And (Entry.Substring(Entry.Length - 2) <> vbCrLf) Then
            Entry &= vbCrLf
        End If

        If Me.txtLog.IsDisposed = False Then
            With txtLog
                ' The whole log is emptied, not trimmed, and the new entry is still appended
                ' afterwards.
                If Len(.Text) + Len(Entry) > 32767 Then
                    'Log has breached the 32k TextBox limit. Empty it to avoid errors.
                    .Text = ""
                End If

                .SelectionStart = Len(.Text)
                .AppendText(Entry)
            End With
        End If

    End Sub

    Private Sub menuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()

    End Sub

    Private Sub menuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim About As New frmAbout(APP_NAME)
        About.ShowDialog()
    End Sub

#End Region

End Class
