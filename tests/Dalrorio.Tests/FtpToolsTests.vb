' MPut and MGet are tested against a pyftpdlib server on a free local port, each test with its own
' root folder. The constructor starts the server and waits for it, and Dispose kills it, because
' xUnit builds a new instance of the class for every test. Each test fills the form fields, clicks
' Put or Get, and checks the bytes in the server root and the local folder, the log text and the
' form's DialogResult.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The support tools MPut (send the database) and MGet (fetch it back), driven through their own
''' forms against an FTP server on this machine (Debian's python3-pyftpdlib), started per test.
''' </summary>
Public Class FtpToolsTests
    Implements IDisposable

    ''' <summary>
    ''' The login the server is started with; the wrong-password test types a different password.
    ''' </summary>
    Private Const User As String = "support"
    Private Const Pass As String = "hemligt"
    Private ReadOnly serverRoot As String = NewTempFolder()
    Private ReadOnly port As Integer
    Private ReadOnly server As Process

    Public Sub New()
        ' Up to 15 seconds are spent connecting. The exception filter lets the error through once
        ' the time runs out or the server process has exited.
        port = LedigPort()
        Dim python As String = If(File.Exists("/usr/bin/python3"), "/usr/bin/python3", "python3")
        ' The output streams are redirected and read asynchronously so the server's logging never
        ' fills a pipe and stalls it.
        Dim psi As New ProcessStartInfo(python, $"-m pyftpdlib -i 127.0.0.1 -p {port} -w -d ""{serverRoot}"" -u {User} -P {Pass}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        server = Process.Start(psi)
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        Dim until As Date = Now.AddSeconds(15)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As SocketException When Now < until AndAlso Not server.HasExited
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        ' Waits so the port and root folder are released before the next test.
        server.WaitForExit(5000)
    End Sub

    Private Shared Function Field(f As Form, name As String) As Control
        ' Searches nested containers too; a missing name throws at index 0.
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Types this machine's server and the login into the form's (hidden) server fields.</summary>
    Private Sub TypeServer(f As Form, password As String)
        Field(f, "txtHost").Text = "127.0.0.1"
        Field(f, "txtPort").Text = port.ToString()
        Field(f, "txtUser").Text = User
        Field(f, "txtPass").Text = password
    End Sub

    Private Shared Sub Click(f As Form, button As String)
        CType(Field(f, button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' The form is returned so the caller can read its log and dispose it.
    ''' </summary>
    Private Function FetchWithMGet(supportKey As String, localRoot As String, password As String) As Form
        Dim mget As New MGet.frmMain()
        mget.Show()
        TypeServer(mget, password)
        Field(mget, "txtWildcard").Text = supportKey
        Field(mget, "txtLocalRoot").Text = localRoot
        Click(mget, "cmdGet")
        Return mget
    End Function

    <Fact>
    Public Sub MPut_sends_the_database_and_MGet_fetches_the_same_bytes()
        ' Indices 0 to 200000 give 200001 bytes. The fixed seed 7 makes the content the same on
        ' every run.
        Dim data(200000) As Byte
        Call New Random(7).NextBytes(data)
        Dim localDb As String = Path.Combine(NewTempFolder(), "df_db.mdb")
        File.WriteAllBytes(localDb, data)

        Dim mput As New MPut.frmMain()
        mput.Show()
        TypeServer(mput, Pass)
        Field(mput, "txtWildcard").Text = localDb
        ' The remote root becomes the support-key folder under the server root, where the assert
        ' reads the file.
        Field(mput, "txtRemoteRoot").Text = "SUP4711"
        Click(mput, "cmdPut")
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(serverRoot, "SUP4711", "df_db.mdb")))

        ' Only the database files (df_db.*) under the support key are fetched.
        File.WriteAllText(Path.Combine(serverRoot, "SUP4711", "annat.txt"), "x")
        Dim localRoot As String = Path.Combine(NewTempFolder(), "hamtat")
        ' Disposed at once, because only the fetched files are checked.
        FetchWithMGet("SUP4711", localRoot, Pass).Dispose()
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(localRoot, "df_db.mdb")))
        Assert.False(File.Exists(Path.Combine(localRoot, "annat.txt")))
    End Sub

    <Fact>
    Public Sub MGet_with_a_wrong_password_is_refused_with_a_message()
        Directory.CreateDirectory(Path.Combine(serverRoot, "SUP4711"))
        File.WriteAllText(Path.Combine(serverRoot, "SUP4711", "df_db.mdb"), "db")
        Dim localRoot As String = Path.Combine(NewTempFolder(), "hamtat")
        Using mget As Form = FetchWithMGet("SUP4711", localRoot, "fel")
            Dim log As String = Field(mget, "txtLog").Text
            Assert.Contains("FEL: ", log)
            ' 530 is the FTP reply for a refused login.
            Assert.Contains("530", log)
            Assert.False(File.Exists(Path.Combine(localRoot, "df_db.mdb")))
            ' None means the form was not closed, unlike a finished download.
            Assert.Equal(DialogResult.None, mget.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub MGet_reports_when_the_support_key_holds_no_database()
        Directory.CreateDirectory(Path.Combine(serverRoot, "SUP0000"))
        Dim mget As New MGet.frmMain()
        mget.Show()
        TypeServer(mget, Pass)
        Field(mget, "txtWildcard").Text = "SUP0000"
        Field(mget, "txtLocalRoot").Text = Path.Combine(NewTempFolder(), "hamtat")
        Dim log As Control = Field(mget, "txtLog")
        Click(mget, "cmdGet")
        ' The download closes the form; its log box keeps what was written.
        Assert.Contains("Inga matchande filer funna.", log.Text)
        ' OK comes from the form closing itself after the download, even with nothing to fetch.
        Assert.Equal(DialogResult.OK, mget.DialogResult)
    End Sub

End Class
