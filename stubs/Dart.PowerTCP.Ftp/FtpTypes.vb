' Stand-in for Dart PowerTCP FTP (Dart.PowerTCP.Ftp.dll): the result, event-argument and option types
' that 050_MGet and 023_MPut use with the Ftp component.
Imports System.Net

Namespace Dart.PowerTCP.Ftp

    Public Enum FileType
        Binary
    End Enum

    ''' <summary>What a Progress event reports about the current file.</summary>
    Public Enum FtpFileStatus
        Begin
        Transfer
        [End]
        Skipped
    End Enum

    ''' <summary>One file of a Get or Put: Count is the bytes moved by this call (-1 when the
    ''' transfer was aborted before the file began), Position the bytes now at the destination.</summary>
    Public Class FtpFile
        Public Property LocalFileName As String
        Public Property RemoteFileName As String
        Public Property Length As Long = -1
        Public Property Position As Long
        Public Property Count As Long
        Public Property Exception As Exception
    End Class

    Public Class FtpProgressEventArgs
        Inherits EventArgs
        Public Property Status As FtpFileStatus
        Public Property Count As Long
        Public Property Position As Long
        Public Property Length As Long
        Public Property CurrentFile As Integer
        Public Property TotalFiles As Integer
    End Class

    ''' <summary>One line of the control connection: a command sent or a reply received.</summary>
    Public Class Segment
        Private ReadOnly _text As String
        Public ReadOnly Property Sent As Boolean

        Public Sub New(text As String, sent As Boolean)
            _text = text
            Me.Sent = sent
        End Sub

        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

    Public Class SegmentEventArgs
        Inherits EventArgs
        Public ReadOnly Property Segment As Segment

        Public Sub New(segment As Segment)
            Me.Segment = segment
        End Sub
    End Class

    ''' <summary>The control connection as the forms see it: the server's end point once logged in.</summary>
    Public Class FtpConnection
        Public Property DoEvents As Boolean
        Public Property SynchronizingObject As System.ComponentModel.ISynchronizeInvoke
        Public Property RemoteEndPoint As IPEndPoint
    End Class

End Namespace
