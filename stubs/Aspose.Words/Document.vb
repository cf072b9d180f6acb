' Stand-in for Aspose.Words (a paid library that is not used here): a Word document held as an
' Office Open XML package in memory through DocumentFormat.OpenXml. It opens a .docx/.docm/.dotx
' (whatever its name ends in), or an RTF or text file as plain paragraphs; a binary Word 97-2003
' file can't be read. Save writes a Word package (also under a .doc name, which Word opens by its
' content), or with .pdf the document's text as a plain PDF, or with .txt the text.
' Only the members the project calls.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports StandIns.Office

Namespace Aspose.Words

    ''' <summary>Doc (1) is a Word package here, as every form but the ones the file name's extension tells.</summary>
    Public Enum SaveFormat
        Doc = 1
    End Enum

    Public Enum ProtectionType
        AllowOnlyFormFields = 2
    End Enum

    ''' <summary>A licence file for the library: the stand-in needs none and accepts any.</summary>
    Public Class License
        Public Sub SetLicense(licenseName As String)
        End Sub
    End Class

    Public Class Document
        Private ReadOnly _stream As New MemoryStream()
        Friend ReadOnly Package As WordprocessingDocument
        Private ReadOnly _title As String

        ''' <summary>Opens a Word document file.</summary>
        Public Sub New(fileName As String)
            Dim bytes As Byte() = File.ReadAllBytes(PlainPrint.LocalPath(fileName))
            _title = PlainPrint.BaseName(fileName)
            If PlainPrint.IsZip(bytes) Then
                _stream.Write(bytes, 0, bytes.Length)
                _stream.Position = 0
                Package = WordprocessingDocument.Open(_stream, True)
            ElseIf PlainPrint.IsOleCompound(bytes) Then
                Throw New InvalidDataException("'" & fileName & "' is a binary Word 97-2003 document, which the Aspose.Words stand-in can't read; save the template as .docx.")
            Else
                Dim text As String = PlainPrint.DecodeText(bytes)
                If text.StartsWith("{\rtf") Then text = PlainPrint.TextOfRtf(text)
                Package = WordprocessingDocument.Create(_stream, WordprocessingDocumentType.Document)
                Dim body As New W.Body()
                For Each line As String In text.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
                    body.Append(New W.Paragraph(New W.Run(New W.Text(line) With {.Space = SpaceProcessingModeValues.Preserve})))
                Next
                Package.AddMainDocumentPart().Document = New W.Document(body)
            End If
        End Sub

        ''' <summary>The whole document, where its text is replaced and its form fields are found.</summary>
        Public ReadOnly Property Range As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        ''' <summary>The main text, then each header and footer: where text and fields are looked for.</summary>
        Friend Function Stories() As List(Of OpenXmlElement)
            Dim list As New List(Of OpenXmlElement)
            Dim main As MainDocumentPart = Package.MainDocumentPart
            list.Add(main.Document.Body)
            For Each h As HeaderPart In main.HeaderParts
                list.Add(h.Header)
            Next
            For Each f As FooterPart In main.FooterParts
                list.Add(f.Footer)
            Next
            Return list
        End Function

        Friend Function Text() As String
            Return PlainPrint.TextOfWordPackage(Package)
        End Function

        Friend ReadOnly Property Title As String
            Get
                Return _title
            End Get
        End Property

        ''' <summary>Lets only the form fields be filled in when the document is opened in Word (no password hash is written).</summary>
        Public Sub Protect(type As ProtectionType, Optional password As String = Nothing)
            Dim settings As W.Settings = SettingsOf(True)
            settings.RemoveAllChildren(Of W.DocumentProtection)()
            Dim protection As New W.DocumentProtection() With {.Edit = W.DocumentProtectionValues.Forms, .Enforcement = New OnOffValue(True)}
            ' documentProtection has its place in settings: after these, before the rest
            Dim before As String() = {"writeProtection", "view", "zoom", "removePersonalInformation", "removeDateAndTime", "doNotDisplayPageBoundaries",
                "displayBackgroundShape", "printPostScriptOverText", "printFractionalCharacterWidth", "printFormsData", "embedTrueTypeFonts",
                "embedSystemFonts", "saveSubsetFonts", "saveFormsData", "mirrorMargins", "alignBordersAndEdges", "bordersDoNotSurroundHeader",
                "bordersDoNotSurroundFooter", "gutterAtTop", "hideSpellingErrors", "hideGrammaticalErrors", "activeWritingStyle", "proofState",
                "formsDesign", "attachedTemplate", "linkStyles", "stylePaneFormatFilter", "stylePaneSortMethod", "documentType", "mailMerge",
                "revisionView", "trackRevisions", "doNotTrackMoves", "doNotTrackFormatting"}
            Dim nextEl As OpenXmlElement = settings.ChildElements.FirstOrDefault(Function(e) Not before.Contains(e.LocalName))
            If nextEl Is Nothing Then settings.Append(protection) Else nextEl.InsertBeforeSelf(protection)
        End Sub

        Public Sub Unprotect()
            Dim settings As W.Settings = SettingsOf(False)
            If settings IsNot Nothing Then settings.RemoveAllChildren(Of W.DocumentProtection)()
        End Sub

        Private Function SettingsOf(create As Boolean) As W.Settings
            Dim main As MainDocumentPart = Package.MainDocumentPart
            Dim part As DocumentSettingsPart = main.DocumentSettingsPart
            If part Is Nothing Then
                If Not create Then Return Nothing
                part = main.AddNewPart(Of DocumentSettingsPart)()
                part.Settings = New W.Settings()
            End If
            Return part.Settings
        End Function

        ''' <summary>Saves in the form the file name's extension tells (.pdf, .txt, else a Word package).</summary>
        Public Sub Save(fileName As String)
            Save(fileName, SaveFormat.Doc)
        End Sub

        Public Sub Save(fileName As String, format As SaveFormat)
            fileName = PlainPrint.LocalPath(fileName)
            Select Case Path.GetExtension(fileName).ToLowerInvariant()
                Case ".pdf"
                    PlainPrint.WritePdf(fileName, Text(), _title)
                Case ".txt"
                    File.WriteAllText(fileName, Text())
                Case Else
                    Package.Save()
                    Using fs As FileStream = File.Create(fileName)
                        Using copy As WordprocessingDocument = DirectCast(Package.Clone(fs), WordprocessingDocument)
                            ' a template saved as a document becomes a document
                            If copy.DocumentType = WordprocessingDocumentType.Template Then copy.ChangeDocumentType(WordprocessingDocumentType.Document)
                            If copy.DocumentType = WordprocessingDocumentType.MacroEnabledTemplate Then copy.ChangeDocumentType(WordprocessingDocumentType.MacroEnabledDocument)
                        End Using
                    End Using
            End Select
        End Sub
    End Class

    ''' <summary>Builds into a document; the project only makes one for a document.</summary>
    Public Class DocumentBuilder
        Private ReadOnly _doc As Document

        Public Sub New(doc As Document)
            _doc = doc
        End Sub
    End Class

End Namespace
