' Stand-in for Dart PowerTCP FTP (Dart.PowerTCP.Ftp.dll): the Ftp component that 050_MGet and 023_MPut
' place on their forms. It does real FTP by handing every command to .NET's FtpWebRequest and raises
' Trace, ConnectedChanged, BusyChanged and Progress on the caller's thread as the files move.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace Dart.PowerTCP.Ftp

    Public Class Ftp
        Inherits Component

        Public Event Progress As EventHandler(Of FtpProgressEventArgs)
        Public Event ConnectedChanged As EventHandler
        Public Event Trace As EventHandler(Of SegmentEventArgs)
        Public Event BusyChanged As EventHandler

        Private ReadOnly _connection As New FtpConnection()
        Private ReadOnly _group As String = Guid.NewGuid().ToString("N")
        Private _connected As Boolean
        Private _busy As Boolean
        Private _abortTransfer As Boolean
        Private _request As FtpWebRequest

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Server As String = ""
        Public Property ServerPort As Integer = 21
        Public Property FileType As FileType = FileType.Binary
        ''' <summary>Pump the window messages between blocks while Get/Put run.</summary>
        Public Property DoEvents As Boolean
        Public Property Passive As Boolean
        ''' <summary>Get goes on from the end of a local file already there.</summary>
        Public Property Restart As Boolean
        ''' <summary>Milliseconds per request; 0 keeps FtpWebRequest's default.</summary>
        Public Property Timeout As Integer
        Public Property ClientDataPort As String = ""
        Public Property Editor As Object
        ''' <summary>
        ''' Kept but never read in this stub: Trace, Progress and the other events are raised
        ''' directly on the thread that runs Get or Put, whereas a .NET component's
        ''' SynchronizingObject normally marshals its events through Invoke.
        ''' </summary>
        Public Property SynchronizingObject As ISynchronizeInvoke

        Public ReadOnly Property Connection As FtpConnection
            Get
                Return _connection
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                Return _connected
            End Get
        End Property

        Public ReadOnly Property Busy As Boolean
            Get
                Return _busy
            End Get
        End Property

        ''' <summary>Logs in if needed and downloads the files in remotePath that match pattern into
        ''' localRoot (subfolders too when recursive). A failed file carries its Exception.</summary>
        Public Function [Get](remotePath As String, pattern As String, localRoot As String, recursive As Boolean) As FtpFile()
            SetBusy(True)
            Try
                Login()
                Dim files As New List(Of FtpFile)
                CollectRemote(remotePath, pattern, localRoot, recursive, files)
                Transfer(files, True)
                Return files.ToArray()
            Finally
                SetBusy(False)
            End Try
        End Function

        ''' <summary>Logs in if needed and uploads the files in localPath that match pattern into
        ''' remoteRoot, creating the remote folders that are missing.</summary>
        Public Function Put(localPath As String, pattern As String, remoteRoot As String, recursive As Boolean) As FtpFile()
            SetBusy(True)
            Try
                Login()
                Dim files As New List(Of FtpFile)
                CollectLocal(If(localPath = "", Directory.GetCurrentDirectory(), localPath), pattern, remoteRoot, recursive, files)
                Transfer(files, False)
                Return files.ToArray()
            Finally
                SetBusy(False)
            End Try
        End Function

        ''' <summary>Stops the running transfer; the files not begun come back with Count -1.</summary>
        Public Sub AbortTransfer()
            If _busy Then _abortTransfer = True
        End Sub

        ''' <summary>Drops the connection at once, a running transfer with it.</summary>
        Public Sub Abort()
            If _busy Then _abortTransfer = True
            Dim req As FtpWebRequest = _request
            If req IsNot Nothing Then
                Try
                    req.Abort()
                Catch
                End Try
            End If
            Disconnect()
        End Sub

        Public Sub Close()
            Disconnect()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Abort()
            MyBase.Dispose(disposing)
        End Sub

#Region " Connection "

        Private Sub Login()
            If _connected Then Return
            Dim req As FtpWebRequest = NewRequest("", WebRequestMethods.Ftp.PrintWorkingDirectory)
            Try
                Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                    TraceLogin(resp)
                    OnTrace("PWD", True)
                    OnTrace(resp.StatusDescription, False)
                End Using
            Catch ex As WebException
                Dim resp As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                If resp IsNot Nothing Then TraceLogin(resp)
                Throw
            End Try
            _connection.RemoteEndPoint = New IPEndPoint(ResolveServer(), ServerPort)
            _connected = True
            RaiseEvent ConnectedChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub TraceLogin(resp As FtpWebResponse)
            OnTrace(resp.BannerMessage, False)
            OnTrace("USER " & Username, True)
            OnTrace("PASS " & Password, True)
            If resp.StatusCode = FtpStatusCode.NotLoggedIn Then
                OnTrace(resp.StatusDescription, False)
            Else
                OnTrace(resp.WelcomeMessage, False)
            End If
        End Sub

        Private Function ResolveServer() As IPAddress
            Dim addr As IPAddress = Nothing
            If IPAddress.TryParse(Server, addr) Then Return addr
            For Each a As IPAddress In Dns.GetHostAddresses(Server)
                If a.AddressFamily = Sockets.AddressFamily.InterNetwork Then Return a
            Next
            Return Dns.GetHostAddresses(Server)(0)
        End Function

        Private Sub Disconnect()
            If Not _connected Then Return
            Try
                ServicePointManager.FindServicePoint(New Uri(BaseUri())).CloseConnectionGroup(_group)
            Catch
            End Try
            _connected = False
            RaiseEvent ConnectedChanged(Me, EventArgs.Empty)
        End Sub

        Private Function BaseUri() As String
            Return "ftp://" & Server & ":" & ServerPort.ToString() & "/"
        End Function

        Private Function NewRequest(remotePath As String, method As String) As FtpWebRequest
            Dim segments As New List(Of String)
            For Each s As String In remotePath.Replace("\", "/").Split("/"c)
                If s <> "" Then segments.Add(Uri.EscapeDataString(s))
            Next
            Dim req As FtpWebRequest = CType(WebRequest.Create(BaseUri() & String.Join("/", segments)), FtpWebRequest)
            req.Method = method
            req.Credentials = New NetworkCredential(Username, Password)
            req.UseBinary = (FileType = FileType.Binary)
            req.UsePassive = Passive
            req.ConnectionGroupName = _group
            If Timeout > 0 Then
                req.Timeout = Timeout
                req.ReadWriteTimeout = Timeout
            End If
            _request = req
            Return req
        End Function

        Private Sub OnTrace(text As String, sent As Boolean)
            If String.IsNullOrEmpty(text) Then Return
            For Each line As String In text.Replace(vbCr, "").Split(ChrW(10))
                If line <> "" Then RaiseEvent Trace(Me, New SegmentEventArgs(New Segment(line, sent)))
            Next
        End Sub

        Private Sub SetBusy(value As Boolean)
            If Not value Then _abortTransfer = False
            If _busy = value Then Return
            _busy = value
            RaiseEvent BusyChanged(Me, EventArgs.Empty)
        End Sub

#End Region

#Region " Listing "

        Private Shared Function Matches(name As String, pattern As String) As Boolean
            If pattern = "" OrElse pattern = "*" OrElse pattern = "*.*" Then Return True
            Dim rx As String = "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"
            Return Regex.IsMatch(name, rx, RegexOptions.IgnoreCase)
        End Function

        Private Shared Function JoinRemote(folder As String, name As String) As String
            folder = folder.Replace("\", "/").TrimEnd("/"c)
            Return If(folder = "", name, folder & "/" & name)
        End Function

        ' Unix "drwxr-xr-x 2 u g 4096 Dec 14 23:17 name" and DOS "12-14-26 11:17PM <DIR> name" lines.
        Private Shared ReadOnly UnixLine As New Regex("^([dl-])\S*\s+\d+\s+\S+\s+\S+\s+(\d+)\s+\w+\s+\d+\s+[\d:]+\s(.+)$")
        Private Shared ReadOnly DosLine As New Regex("^\d+-\d+-\d+\s+\d+:\d+\w*\s+(<DIR>|\d+)\s+(.+)$", RegexOptions.IgnoreCase)

        Private Sub CollectRemote(remoteDir As String, pattern As String, localDir As String, recursive As Boolean, files As List(Of FtpFile))
            Dim req As FtpWebRequest = NewRequest(remoteDir, WebRequestMethods.Ftp.ListDirectoryDetails)
            OnTrace("LIST " & remoteDir, True)
            Dim lines As New List(Of String)
            Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                Using r As New StreamReader(resp.GetResponseStream())
                    Do
                        Dim line As String = r.ReadLine()
                        If line Is Nothing Then Exit Do
                        lines.Add(line)
                    Loop
                End Using
                OnTrace(resp.StatusDescription, False)
            End Using
            For Each line As String In lines
                Dim isDir As Boolean, size As Long, name As String
                Dim m As Match = UnixLine.Match(line)
                If m.Success Then
                    isDir = m.Groups(1).Value = "d"
                    size = CLng(m.Groups(2).Value)
                    name = m.Groups(3).Value
                    If m.Groups(1).Value = "l" AndAlso name.Contains(" -> ") Then name = name.Substring(0, name.IndexOf(" -> "))
                Else
                    m = DosLine.Match(line)
                    If Not m.Success Then Continue For
                    isDir = m.Groups(1).Value.ToUpper() = "<DIR>"
                    size = If(isDir, 0, CLng(m.Groups(1).Value))
                    name = m.Groups(2).Value
                End If
                If name = "." OrElse name = ".." Then Continue For
                If isDir Then
                    If recursive Then CollectRemote(JoinRemote(remoteDir, name), pattern, Path.Combine(localDir, name), recursive, files)
                ElseIf Matches(name, pattern) Then
                    files.Add(New FtpFile With {.RemoteFileName = JoinRemote(remoteDir, name), .LocalFileName = Path.Combine(localDir, name), .Length = size})
                End If
            Next
        End Sub

        Private Sub CollectLocal(localDir As String, pattern As String, remoteDir As String, recursive As Boolean, files As List(Of FtpFile))
            For Each f As String In Directory.GetFiles(localDir)
                Dim name As String = Path.GetFileName(f)
                If Matches(name, pattern) Then
                    files.Add(New FtpFile With {.LocalFileName = f, .RemoteFileName = JoinRemote(remoteDir, name), .Length = New FileInfo(f).Length})
                End If
            Next
            If recursive Then
                For Each d As String In Directory.GetDirectories(localDir)
                    CollectLocal(d, pattern, JoinRemote(remoteDir, Path.GetFileName(d)), recursive, files)
                Next
            End If
        End Sub

#End Region

#Region " Transfer "

        Private Sub Transfer(files As List(Of FtpFile), download As Boolean)
            Dim madeDirs As New HashSet(Of String)
            For i As Integer = 0 To files.Count - 1
                Dim f As FtpFile = files(i)
                If _abortTransfer Then
                    f.Count = -1
                    Continue For
                End If
                Try
                    If download Then
                        DownloadOne(f, i + 1, files.Count)
                    Else
                        Dim folder As String = f.RemoteFileName.Substring(0, Math.Max(0, f.RemoteFileName.LastIndexOf("/"c)))
                        If madeDirs.Add(folder) Then MakeRemoteFolder(folder)
                        UploadOne(f, i + 1, files.Count)
                    End If
                Catch ex As Exception
                    f.Exception = ex
                End Try
            Next
        End Sub

        Private Sub DownloadOne(f As FtpFile, n As Integer, total As Integer)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(f.LocalFileName)))
            Dim offset As Long = 0
            If Restart AndAlso File.Exists(f.LocalFileName) Then offset = New FileInfo(f.LocalFileName).Length
            f.Position = offset
            If Restart AndAlso offset > 0 AndAlso offset >= f.Length Then
                OnProgress(f, n, total, FtpFileStatus.Skipped)
                Return
            End If
            OnProgress(f, n, total, FtpFileStatus.Begin)
            Dim req As FtpWebRequest = NewRequest(f.RemoteFileName, WebRequestMethods.Ftp.DownloadFile)
            req.ContentOffset = offset
            If offset > 0 Then OnTrace("REST " & offset.ToString(), True)
            OnTrace("RETR " & f.RemoteFileName, True)
            Dim resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
            Try
                Using src As Stream = resp.GetResponseStream(),
                      dst As New FileStream(f.LocalFileName, If(offset > 0, FileMode.Append, FileMode.Create), FileAccess.Write)
                    Copy(src, dst, f, n, total, req)
                End Using
            Finally
                resp.Close()
            End Try
            OnTrace(resp.StatusDescription, False)
            OnProgress(f, n, total, FtpFileStatus.End)
        End Sub

        Private Sub UploadOne(f As FtpFile, n As Integer, total As Integer)
            OnProgress(f, n, total, FtpFileStatus.Begin)
            Dim req As FtpWebRequest = NewRequest(f.RemoteFileName, WebRequestMethods.Ftp.UploadFile)
            OnTrace("STOR " & f.RemoteFileName, True)
            Using src As New FileStream(f.LocalFileName, FileMode.Open, FileAccess.Read)
                Using dst As Stream = req.GetRequestStream()
                    Copy(src, dst, f, n, total, req)
                End Using
            End Using
            If f.Position < f.Length Then Return
            Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                OnTrace(resp.StatusDescription, False)
            End Using
            OnProgress(f, n, total, FtpFileStatus.End)
        End Sub

        Private Sub Copy(src As Stream, dst As Stream, f As FtpFile, n As Integer, total As Integer, req As FtpWebRequest)
            Dim buffer(32767) As Byte
            OnProgress(f, n, total, FtpFileStatus.Transfer)
            Do
                If _abortTransfer Then
                    req.Abort()
                    Exit Do
                End If
                Dim read As Integer = src.Read(buffer, 0, buffer.Length)
                If read <= 0 Then Exit Do
                dst.Write(buffer, 0, read)
                f.Count += read
                f.Position += read
                OnProgress(f, n, total, FtpFileStatus.Transfer)
                If DoEvents Then System.Windows.Forms.Application.DoEvents()
            Loop
            If f.Length < 0 Then f.Length = f.Position
        End Sub

        ' Makes each missing folder of the path; a folder that is already there answers 550.
        Private Sub MakeRemoteFolder(folder As String)
            Dim sofar As String = ""
            For Each s As String In folder.Split("/"c)
                If s = "" Then Continue For
                sofar = JoinRemote(sofar, s)
                OnTrace("MKD " & sofar, True)
                Try
                    Using resp As FtpWebResponse = CType(NewRequest(sofar, WebRequestMethods.Ftp.MakeDirectory).GetResponse(), FtpWebResponse)
                        OnTrace(resp.StatusDescription, False)
                    End Using
                Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso
                        CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
                    OnTrace(CType(ex.Response, FtpWebResponse).StatusDescription, False)
                End Try
            Next
        End Sub

        Private Sub OnProgress(f As FtpFile, n As Integer, total As Integer, status As FtpFileStatus)
            RaiseEvent Progress(Me, New FtpProgressEventArgs With {.Status = status, .Count = f.Count, .Position = f.Position,
                .Length = f.Length, .CurrentFile = n, .TotalFiles = total})
        End Sub

#End Region

    End Class

End Namespace
