' Stand-in for Microsoft Word as the project drives it through CreateObject("Word.Application")
' (late bound; Microsoft.Office.Interop.Word is the assembly it lives in). There is no Word here:
' Documents.Open keeps the file it is given, a document's PrintOut prints its text (a Word package
' read through DocumentFormat.OpenXml, RTF or plain text) through the stand-ins' print path
' (PlainPrint.vb: the printer, or a PDF print file where there is none), Quit closes the documents.
' Only the members the project calls.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports StandIns.Office

Namespace Microsoft.Office.Interop.Word

    ''' <summary>Word itself. Mono's CreateObject("Word.Application") finds it by its ProgId.</summary>
    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly _documents As New Documents()

        Public ReadOnly Property Documents As Documents
            Get
                Return _documents
            End Get
        End Property

        ''' <summary>Whether Word's window shows; there is no window here.</summary>
        Public Property Visible As Boolean

        ''' <summary>Closes every open document; Word is then done.</summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            _documents.Items.Clear()
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly Items As New List(Of Document)

        ''' <summary>Opens a document file (its text is read when it is printed).</summary>
        Public Function Open(FileName As Object) As Document
            Dim file As String = CStr(FileName)
            If Not IO.File.Exists(PlainPrint.LocalPath(file)) Then Throw New COMException("This file could not be found. (" & file & ")")
            Dim d As New Document(Me, file)
            Items.Add(d)
            Return d
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>A document by number, from 1.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Document
            Get
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > Items.Count Then Throw New COMException("The requested member of the collection does not exist.")
                Return Items(i - 1)
            End Get
        End Property
    End Class

    Public Class Document
        Private ReadOnly _owner As Documents

        Friend Sub New(owner As Documents, fullName As String)
            _owner = owner
            Me.FullName = fullName
        End Sub

        Friend ReadOnly Property FullName As String

        ''' <summary>Prints the document's text through the stand-ins' print path.</summary>
        Public Sub PrintOut()
            PlainPrint.PrintText(PlainPrint.BaseName(FullName), PlainPrint.TextOfFile(FullName))
        End Sub
    End Class

End Namespace
