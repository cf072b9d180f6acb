' Stand-in for Microsoft Outlook as the project drives it through Microsoft.Office.Interop.Outlook
' (and CreateObject("Outlook.Application")). There is no Outlook here: a mail item that is sent,
' saved or shown is written as a .eml file (MIME, with its attachments) into the outbox folder that
' the setting DALRORIO_OUTBOX (environment variable) names, default <temp>/dalrorio_outbox. A sent
' mail's file is its final form; a saved or shown one carries "X-Unsent: 1" (a draft) until it is
' sent. The sender is the setting DALRORIO_OUTLOOK_FROM, default <user>@localhost.
' Only the members the project calls.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlBodyFormat
        olFormatPlain = 1
    End Enum

    Public Enum OlDefaultFolders
        olFolderOutbox = 4
    End Enum

    ''' <summary>Outlook itself. Mono's CreateObject("Outlook.Application") finds it by its ProgId.</summary>
    <ProgId("Outlook.Application")>
    Public Class Application
        Private ReadOnly _explorer As New Explorer()

        Public Function CreateItem(ItemType As OlItemType) As Object
            If ItemType <> OlItemType.olMailItem Then Throw New COMException("The Outlook stand-in makes mail items only.")
            Return New MailItem()
        End Function

        Public Function GetNamespace(Type As String) As [NameSpace]
            Return New [NameSpace]()
        End Function

        Public Function ActiveExplorer() As Explorer
            Return _explorer
        End Function

        ''' <summary>The outbox folder: DALRORIO_OUTBOX, else &lt;temp&gt;/dalrorio_outbox.</summary>
        Friend Shared Function OutboxFolder() As String
            Dim dir As String = Environment.GetEnvironmentVariable("DALRORIO_OUTBOX")
            If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Path.GetTempPath(), "dalrorio_outbox")
            Directory.CreateDirectory(dir)
            Return dir
        End Function
    End Class

    Public Class [NameSpace]
        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            Return New MAPIFolder(Application.OutboxFolder())
        End Function
    End Class

    ''' <summary>A mail folder; the outbox is a folder on disk.</summary>
    Public Class MAPIFolder
        Friend ReadOnly Dir As String

        Friend Sub New(dir As String)
            Me.Dir = dir
        End Sub
    End Class

    Public Class Explorer
        Public Property CurrentFolder As MAPIFolder
    End Class

    Public Class Recipient
        Friend ReadOnly Address As String

        Friend Sub New(address As String)
            Me.Address = address
        End Sub
    End Class

    Public Class Recipients
        Friend ReadOnly Items As New List(Of Recipient)

        Public Function Add(Name As String) As Recipient
            Dim r As New Recipient(Name.Trim())
            Items.Add(r)
            Return r
        End Function
    End Class

    Public Class Attachment
        Friend ReadOnly Content As Byte()
        Friend ReadOnly FileName As String

        Friend Sub New(content As Byte(), fileName As String)
            Me.Content = content
            Me.FileName = fileName
        End Sub
    End Class

    Public Class Attachments
        Friend ReadOnly Items As New List(Of Attachment)

        ''' <summary>Attaches a copy of the file Source, as Outlook does when it is added.</summary>
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            ' a Windows path's backslashes become slashes where the separator is a slash
            Dim file As String = CStr(Source)
            If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
            If Not IO.File.Exists(file) Then Throw New COMException("Cannot find this file: " & file)
            Dim a As New Attachment(IO.File.ReadAllBytes(file), Path.GetFileName(file))
            Items.Add(a)
            Return a
        End Function
    End Class

    Public Class MailItem
        Private ReadOnly _recipients As New Recipients()
        Private ReadOnly _attachments As New Attachments()
        Private _file As String = Nothing
        Private _sent As Boolean

        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatPlain

        ''' <summary>The recipients, "; " between them; setting it replaces them.</summary>
        Public Property [To] As String
            Get
                Return String.Join("; ", _recipients.Items.ConvertAll(Function(r) r.Address))
            End Get
            Set(value As String)
                _recipients.Items.Clear()
                For Each part As String In If(value, "").Split(";"c, ","c)
                    If part.Trim() <> "" Then _recipients.Add(part)
                Next
            End Set
        End Property

        Public ReadOnly Property Recipients As Recipients
            Get
                Return _recipients
            End Get
        End Property

        Public ReadOnly Property Attachments As Attachments
            Get
                Return _attachments
            End Get
        End Property

        ''' <summary>Sends the mail: its .eml in the outbox, final.</summary>
        Public Sub Send()
            If _sent Then Throw New COMException("The item has been moved or deleted.")
            If _recipients.Items.Count = 0 Then Throw New COMException("There must be at least one name or contact group in the To, Cc, or Bcc box.")
            WriteEml(False)
            _sent = True
        End Sub

        ''' <summary>Saves the mail as a draft .eml in the outbox.</summary>
        Public Sub Save()
            If Not _sent Then WriteEml(True)
        End Sub

        ''' <summary>There is no window: the mail is kept as a draft .eml, as Save does.</summary>
        Public Sub Display(Optional Modal As Object = Nothing)
            Save()
        End Sub

        Private Sub WriteEml(draft As Boolean)
            Dim from As String = Environment.GetEnvironmentVariable("DALRORIO_OUTLOOK_FROM")
            If String.IsNullOrEmpty(from) Then from = Environment.UserName & "@localhost"
            Using msg As New MailMessage()
                msg.From = New MailAddress(from)
                For Each r As Recipient In _recipients.Items
                    msg.To.Add(New MailAddress(r.Address))
                Next
                msg.Subject = Subject
                msg.SubjectEncoding = New UTF8Encoding(False)
                msg.Body = Body
                msg.BodyEncoding = New UTF8Encoding(False)
                If draft Then msg.Headers.Add("X-Unsent", "1")
                Dim streams As New List(Of Stream)
                For Each a As Attachment In _attachments.Items
                    Dim ms As New MemoryStream(a.Content, False)
                    streams.Add(ms)
                    msg.Attachments.Add(New System.Net.Mail.Attachment(ms, a.FileName))
                Next
                ' SmtpClient writes the message to a pickup folder; the file is then given its place in the outbox
                Dim pickup As String = Path.Combine(Path.GetTempPath(), "dalrorio_outbox_pickup_" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(pickup)
                Try
                    Using client As New SmtpClient()
                        client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        client.PickupDirectoryLocation = pickup
                        client.Send(msg)
                    End Using
                    Dim written As String = Directory.GetFiles(pickup)(0)
                    If _file Is Nothing Then
                        _file = Path.Combine(Application.OutboxFolder(), DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & "_" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".eml")
                    End If
                    If File.Exists(_file) Then File.Delete(_file)
                    File.Move(written, _file)
                Finally
                    For Each s As Stream In streams
                        s.Dispose()
                    Next
                    Directory.Delete(pickup, True)
                End Try
            End Using
        End Sub
    End Class

End Namespace
