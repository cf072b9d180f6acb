' Builds the FST047 lease form as a blank Word document, ready for filling. Formulär holds the
' rows in page order. GetKontrakt writes each row through the Open XML SDK into a temporary .docx
' file. It then loads that file as the Aspose.Words document it returns and deletes the file. The
' three settable properties are only stored here for the host.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Fastighetsägarna's residential lease (form FST047) as a contract plug-in: a Word document whose
''' form fields (each inside a bookmark of its name) are the ones ContractDocumentFiller fills for
''' an apartment (InsertHOInLghKon, InsertHGInLghKon). The name starts with the form number, which
''' CreateLghKon goes by, and ends in the file type the contract is saved as.
''' </summary>
Public Class Hyreskontrakt
    Implements kontrakt.KontraktData.IKontraktData

    Public ReadOnly Property Kontraktnamn As String Implements kontrakt.KontraktData.IKontraktData.Kontraktnamn
        Get
            Return "FST047 Hyreskontrakt för bostadslägenhet.doc"
        End Get
    End Property

    Public ReadOnly Property KontraktBeskrivning As String Implements kontrakt.KontraktData.IKontraktData.KontraktBeskrivning
        Get
            Return "Hyreskontrakt bostad"
        End Get
    End Property

    Public Property Avtcol As cl_skapa.AvtalCollection Implements kontrakt.KontraktData.IKontraktData.Avtcol
    Public Property version As String Implements kontrakt.KontraktData.IKontraktData.version
    Public Property stegversion As Integer Implements kontrakt.KontraktData.IKontraktData.stegversion

    ' The form: headings (no field) and lines of label and field; a field name ending in X is a check box.
    Private Shared ReadOnly Formulär As String()() = {
        New String() {"Hyreskontrakt för bostadslägenhet"},
        New String() {"1. Hyresvärd"},
        New String() {"Namn", "FÄNamn"}, New String() {"Organisationsnummer", "FÄOrgnummer"}, New String() {"Adress", "FÄAdress"},
        New String() {"Telefon", "FÄTelefon"}, New String() {"Telefax", "FÄTelefax"}, New String() {"E-post", "FÄEpost"},
        New String() {"Bankgiro", "BG"}, New String() {"Plusgiro", "PG"},
        New String() {"2. Hyresgäst"},
        New String() {"Namn", "HGNamn"}, New String() {"Personnummer", "HGPernummer"}, New String() {"Adress", "HGAdress"},
        New String() {"Telefon", "HGTelefon"}, New String() {"E-post", "HGEpost"},
        New String() {"Namn", "HGNamn1"}, New String() {"Personnummer", "HGPernummer1"},
        New String() {"3. Lägenhet"},
        New String() {"Fastighetsbeteckning", "FastBeteckning"}, New String() {"Adress", "HOAdress"}, New String() {"Lägenhetsnummer", "HOLghnummer"},
        New String() {"Antal rum", "HOAntalrum"}, New String() {"Area (kvm)", "HOArea"}, New String() {"Antal trappor", "HOAntaltrappor"},
        New String() {"4. Hyrestid"},
        New String() {"Tillsvidare", "AvtAlt1X"}, New String() {"Från och med", "AvtAlt1From"}, New String() {"Uppsägningstid", "Uppstid1"},
        New String() {"Bestämd tid", "AvtAlt2X"}, New String() {"Från och med", "AvtAlt2From"}, New String() {"Till och med", "AvtAlt2Tom"},
        New String() {"Uppsägningstid", "Uppstid2"}, New String() {"Förlängningstid", "Förltid"},
        New String() {"5. Hyra"},
        New String() {"Hyra kronor per år", "AvtHyra"},
        New String() {"6. Underskrifter"},
        New String() {"Hyresgäst", "UnderHGNamn"}, New String() {"Hyresgäst", "UnderHGNamn1"}}

    ''' <summary>The form as a new document, to be filled.</summary>
    Public Function GetKontrakt() As Aspose.Words.Document Implements kontrakt.KontraktData.IKontraktData.GetKontrakt
        ' A GUID in the name keeps concurrent calls from writing to the same temp file.
        Dim fil As String = Path.Combine(Path.GetTempPath(), "FST047_" & Guid.NewGuid().ToString("N") & ".docx")
        ' The package is written to disk when the Using block disposes it. The file must therefore
        ' be read only after End Using.
        Using paket As WordprocessingDocument = WordprocessingDocument.Create(fil, WordprocessingDocumentType.Document)
            Dim body As New W.Body()
            ' id pairs each BookmarkStart with its BookmarkEnd. It rises only for field rows, so
            ' FÄNamn gets 0 and FÄOrgnummer gets 1.
            Dim id As Integer = 0
            For Each rad As String() In Formulär
                If rad.Length = 1 Then
                    body.Append(New W.Paragraph(New W.Run(New W.RunProperties(New W.Bold()), New W.Text(rad(0)))))
                    Continue For
                End If
                ' The test is case-sensitive. "AvtAlt1X" becomes a check box, but "FÄTelefax" ends
                ' in a lowercase x and stays a text field.
                Dim box As Boolean = rad(1).EndsWith("X")
                ' Enabled leaves the field editable when the document is protected to allow only
                ' form fields.
                Dim data As New W.FormFieldData(New W.FormFieldName() With {.Val = rad(1)}, New W.Enabled(), New W.CalculateOnExit() With {.Val = False})
                If box Then
                    data.Append(New W.CheckBox(New W.AutomaticallySizeFormField(), New W.DefaultCheckBoxFormFieldState() With {.Val = False}))
                Else
                    data.Append(New W.TextInput())
                End If
                ' The bookmark opens before the field's begin character and closes after its end
                ' character. A lookup by bookmark name therefore finds the whole field.
                Dim p As New W.Paragraph(New W.Run(New W.Text(rad(0) & ": ") With {.Space = SpaceProcessingModeValues.Preserve}),
                    New W.BookmarkStart() With {.Name = rad(1), .Id = CStr(id)},
                    New W.Run(New W.FieldChar(data) With {.FieldCharType = W.FieldCharValues.Begin}),
                    New W.Run(New W.FieldCode(If(box, " FORMCHECKBOX ", " FORMTEXT ")) With {.Space = SpaceProcessingModeValues.Preserve}))
                ' Only text fields get a separator and a result part. The result is five U+2002 en
                ' spaces, shown as the empty field's blank. A check box ends straight after its
                ' field code.
                If Not box Then
                    p.Append(New W.Run(New W.FieldChar() With {.FieldCharType = W.FieldCharValues.Separate}),
                        New W.Run(New W.Text(New String(ChrW(&H2002), 5)) With {.Space = SpaceProcessingModeValues.Preserve}))
                End If
                ' The end character must come before BookmarkEnd, or the bookmark would cover only
                ' part of the field.
                p.Append(New W.Run(New W.FieldChar() With {.FieldCharType = W.FieldCharValues.End}), New W.BookmarkEnd() With {.Id = CStr(id)})
                body.Append(p)
                id += 1
            Next
            ' Only a main document part is created, holding the body; no styles part is added.
            paket.AddMainDocumentPart().Document = New W.Document(body)
        End Using
        ' The document is loaded before the file is deleted, so the temporary .docx does not
        ' outlive the call.
        Dim dokument As New Aspose.Words.Document(fil)
        File.Delete(fil)
        Return dokument
    End Function
End Class
