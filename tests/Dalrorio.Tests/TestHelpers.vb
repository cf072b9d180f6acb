Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio

' The tests drive WinForms dialogs, local servers and one registry: they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Shared helpers for the tests: a fresh temporary folder per test.</summary>
Public Module TestHelpers
    Public Function NewTempFolder() As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "dalrorio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>Waits until a local server started by a test accepts connections on the port (at most 30 s).</summary>
    Public Sub WaitForPort(ByVal port As Integer)
        Dim until As Date = Now.AddSeconds(30)
        Do
            Try
                Using c As New System.Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As System.Net.Sockets.SocketException
                If Now > until Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>A free port on this machine for a local server a test starts.</summary>
    Public Function LedigPort() As Integer
        Dim l As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, System.Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>A local SMTP sink (aiosmtpd) on the port; what it receives is collected in utdata.</summary>
    Public Function Smtpsink(ByVal port As Integer, ByVal utdata As System.Text.StringBuilder) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler p.OutputDataReceived, Sub(o, e)
                                             SyncLock utdata
                                                 utdata.AppendLine(e.Data)
                                             End SyncLock
                                         End Sub
        p.BeginOutputReadLine()
        ' The sink takes a while to start under load: wait until it listens, so no mail is refused before.
        Dim slut As Date = Now.AddSeconds(20)
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop While Now < slut
        Return p
    End Function

    ''' <summary>The SQL Server stand-in (stubs/SqlServerStandIn/server.py) on the port, once it takes connections.</summary>
    Public Function SqlServerStandIn(ByVal port As Integer) As Process
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "stubs", "SqlServerStandIn", "server.py"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim p As Process = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(root, "stubs", "SqlServerStandIn", "server.py") & """ " & port) With {.UseShellExecute = False})
        WaitForPort(port)
        Return p
    End Function
End Module

''' <summary>
''' Base of the tests that start the MDI behind the licence check: the test's folder, the MDI, the end of a test
''' (StartHelper.Avsluta) and the helpers the tests reach forms and the database with.
''' </summary>
Public MustInherit Class MdiTest
    Implements IDisposable

    Protected ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    Protected ReadOnly mapp As String = NewTempFolder()
    Protected Friend mdi As DalrorioMDI

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        StartHelper.Avsluta(mdi, gammalSökväg)
    End Sub

    ''' <summary>The first value of a query on the program's connobj (Nothing when it gives no row).</summary>
    Public Shared Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
        Return v
    End Function

    ''' <summary>A member (field or property, e.g. a WithEvents control) of the form.</summary>
    Public Shared Function M(Of T)(ByVal f As Object, ByVal namn As String) As T
        Return CType(StartHelper.Medlem(f, namn), T)
    End Function

    ''' <summary>A control of the form, found by name among all its controls.</summary>
    Public Shared Function K(Of T As Control)(ByVal f As Control, ByVal namn As String) As T
        Return CType(f.Controls.Find(namn, True)(0), T)
    End Function

    Public Shared Function Knapp(ByVal f As Object, ByVal namn As String) As Button
        Return CType(StartHelper.Medlem(f, namn), Button)
    End Function

    Public Shared Sub Klick(ByVal f As Control, ByVal namn As String)
        CType(f.Controls.Find(namn, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>A step for a modal form of the type: fill runs, then the button named knapp (or, with none so named, the one captioned so) is pressed.</summary>
    Public Shared Function Dialog(Of T As Form)(ByVal fyll As Action(Of Form), ByVal knapp As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   ' Not before the dialog's modal loop runs (Visible): closing it earlier disposes it under Mono.
                   If Not TypeOf f Is T OrElse Not f.Visible Then Return False
                   fyll(f)
                   ' The form's member of that name (some forms make their buttons without a Name), else the control so named.
                   Dim b As Button = Nothing
                   Try
                       b = TryCast(StartHelper.Medlem(f, knapp), Button)
                   Catch ex As NullReferenceException
                   End Try
                   If b Is Nothing AndAlso f.Controls.Find(knapp, True).Length > 0 Then b = K(Of Button)(f, knapp)
                   If b IsNot Nothing Then b.PerformClick() Else StartDialogsvar.Klicka(f, knapp)
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' A modal form of type T opened by start (as the program opens it); steg runs on it while it is shown,
    ''' then it is closed. A failure in steg is thrown here.
    ''' </summary>
    Public Shared Sub IDialog(Of T As Form)(ByVal start As Action, ByVal steg As Action(Of T))
        Dim fel As Exception = Nothing
        Dim klar As Boolean = False
        Dim svar As StartDialogsvar = Nothing
        svar = New StartDialogsvar(Function(f As Form)
                                       If Not TypeOf f Is T OrElse Not f.Visible Then Return False
                                       svar.Dispose()
                                       Try
                                           steg(CType(f, T))
                                       Catch ex As Exception
                                           fel = ex
                                       End Try
                                       If f.Visible Then f.Close()
                                       klar = True
                                       Return True
                                   End Function)
        Using svar
            start()
        End Using
        If fel IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fel).Throw()
        Xunit.Assert.True(klar)
    End Sub

    ''' <summary>The first column of Mina objekt's list (Grid1), its rows below the headings.</summary>
    Public Shared Function Rader(ByVal mo As frm_minaobjekt) As List(Of String)
        Dim l As New List(Of String)
        For r As Integer = 2 To M(Of FlexCell.Grid)(mo, "Grid1").Rows - 1
            l.Add(M(Of FlexCell.Grid)(mo, "Grid1").Cell(r, 1).Text)
        Next
        Return l
    End Function

    ''' <summary>Waits (pumping messages) until the condition holds or 30 s have passed.</summary>
    Public Shared Sub Vänta(ByVal villkor As Func(Of Boolean))
        Dim slut As Date = Now.AddSeconds(30)
        Do Until villkor() OrElse Now > slut
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Class
