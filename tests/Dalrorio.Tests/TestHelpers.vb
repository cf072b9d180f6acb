Imports System.IO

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
End Module
