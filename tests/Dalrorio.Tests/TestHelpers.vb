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
End Module
