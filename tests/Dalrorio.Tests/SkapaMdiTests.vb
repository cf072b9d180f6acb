' Drives the Skapa form from the MDI's menus against a fresh database that the constructor seeds
' before each fact, so every test starts from the same rows and from an MDI already started on
' them. Each fact opens the form through DalrorioRegisterTests.IMeny with a menu item name and a
' callback that receives the Skapa instance, then clicks through its steps. Mall writes the Word
' template that the letter fact needs. Blad collects the visible controls whose rectangles the
' layout fact compares.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports Xunit

''' <summary>
''' Skapa's steps from the MDI behind the licence check: Visa > Lediga objekt lists the
''' vacant objects and goes on to an offer, Verktyg > Skapa brev writes a letter from a template for
''' the tenants picked, and the steps can be read (every control captioned, none over another).
''' </summary>
<Collection("Dalrorio-start")>
Public Class SkapaMdiTests
    Inherits MdiTest

    ''' <summary>One owner, property and address; Lgh 1001 let to Eva, Lgh 1002 and 1003 vacant; Sven in the queue.</summary>
    Public Sub New()
        ' The licence is set up before the database is opened and before StartaPå starts the MDI,
        ' because the steps under test lie behind the licence check.
        StartHelper.GiltigLicens(1)
        ' ÖppnaNyDatabas creates the database in the test folder and returns its path for
        ' StartaPå. Each NyRad call names a table and the id column to return, followed by
        ' column/value pairs. The returned ids are passed as foreign keys to the rows inserted
        ' later.
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = 0
        ' The three objects share one property and address. ho keeps only the first id, Lgh 1001,
        ' so the agreement below lets that object and leaves 1002 and 1003 vacant, which are the
        ' two the first fact expects to see listed.
        For Each lgh As String In New String() {"1001", "1002", "1003"}
            Dim id As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh " & lgh, "Lghnr", lgh, "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", 50, "From", "1900-01-01", "Tom", "____-__-__")
            If ho = 0 Then ho = id
        Next
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        ' The agreement binds object ho to the tenant. The Medboende row makes the tenant its main
        ' person on the notice, and the Avtalsrader row gives the agreement an amount equal to the
        ' object's rent.
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 80000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' The applicant is a second tenant row. Its Sökande row carries Kategori-ID 1 and Typer
        ' "3", the same category and type as the seeded objects, and the first fact expects this
        ' applicant to be offered for the chosen vacant object.
        Dim sökare As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Sven Sökande", "Personnummer", "19800101-0000")
        StartHelper.NyRad("Sökande", "", "Sökande-ID", 1, "Hyresgäst-ID", sökare, "Inlagd", "2021-01-01", "Tom", "____-__-__", "Kategori-ID", 1, "Typer", "3")
        ' The setting is written to the registry before StartaPå so that the MDI started below
        ' reads it, and it is written again for every fact.
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        ' Assigns the inherited mdi field that every fact opens its menus from.
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    <Fact>
    Public Sub Lediga_objekt_listar_de_lediga_och_går_vidare_till_avtal_med_sökande()
        ' Visa_LO opens the vacant-objects step. Sorting the item texts before comparing makes the
        ' check independent of the order in which ListView8 lists them.
        DalrorioRegisterTests.IMeny(mdi, "Visa_LO", Sub(f As Skapa)
            Dim lo As ListView = K(Of ListView)(f, "ListView8")
            Assert.Equal(New String() {"Lgh 1002", "Lgh 1003"}, lo.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray)
            ' The second vacant object is picked rather than the first one listed, so the later
            ' check on ListView2 shows that the selection itself is carried forward, not simply
            ' the top row.
            lo.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1003").Selected = True
            Klick(f, "Button_Nästa")
            ' After the first Nästa, ListView9 lists the applicants. The only seeded applicant is
            ' ticked so that the second Nästa has someone to offer the object to.
            Dim sök As ListView = K(Of ListView)(f, "ListView9")
            Assert.Equal("Sven Sökande", sök.Items(0).Text)
            sök.Items(0).Checked = True
            Klick(f, "Button_Nästa")
            ' Panel_LO2 must be shown after the second Nästa. Button22 moves on to the agreement
            ' steps, where ListView2 must already have the chosen object selected and, after
            ' another Nästa, ListView3 must list the ticked applicant first.
            Assert.True(K(Of Control)(f, "Panel_LO2").Visible)
            Klick(f, "Button22")
            Assert.Equal("Lgh 1003", K(Of ListView)(f, "ListView2").SelectedItems(0).Text)
            Klick(f, "Button_Nästa")
            Assert.Equal("Sven Sökande", K(Of ListView)(f, "ListView3").Items(0).Text)
        End Sub)
    End Sub

    ''' <summary>A Word template whose paragraphs are "label: [form field]" for each field name.</summary>
    Private Shared Sub Mall(ByVal fil As String, ByVal ParamArray fält() As String)
        ' Each paragraph is a label run followed by a legacy text form field: a begin FieldChar
        ' that carries FormFieldData named after the field, the FORMTEXT code, a separate char, a
        ' placeholder result run and an end char. Space Preserve keeps the blank after the colon.
        ' Without it, the concatenated text "HGNamn: " plus the tenant's name would lose that
        ' blank, and the fact's Equal checks would fail.
        Using paket = WordprocessingDocument.Create(fil, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim body As New W.Body()
            For Each namn As String In fält
                body.Append(New W.Paragraph(New W.Run(New W.Text(namn & ": ") With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve}),
                    New W.Run(New W.FieldChar(New W.FormFieldData(New W.FormFieldName With {.Val = namn}, New W.TextInput)) With {.FieldCharType = W.FieldCharValues.Begin}),
                    New W.Run(New W.FieldCode(" FORMTEXT ")),
                    New W.Run(New W.FieldChar With {.FieldCharType = W.FieldCharValues.Separate}),
                    New W.Run(New W.Text("_____")),
                    New W.Run(New W.FieldChar With {.FieldCharType = W.FieldCharValues.End})))
            Next
            ' The document is attached only after every paragraph has been appended. Ending the
            ' Using disposes the package, which writes the file for the program to read.
            paket.AddMainDocumentPart().Document = New W.Document(body)
        End Using
    End Sub

    <Fact>
    Public Sub Skapa_brev_från_verktygsmenyn_skriver_brevet_för_de_valda_hyresgästerna()
        ' The template goes in Mallar under the test folder, and the program is expected to write
        ' its letters into Dokument under the name pattern Meddelande_*, which the fact searches
        ' for afterwards.
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        Directory.CreateDirectory(Path.Combine(mapp, "Dokument"))
        ' The field order sets the paragraph indexes read back later: index 0 is HGNamn, index 1
        ' is UnderHGNamn, and index 2 is HGPernummer.
        Mall(Path.Combine(mapp, "Mallar", "Meddelande.docx"), "HGNamn", "UnderHGNamn", "HGPernummer", "HGTelefon", "HGEpost")
        DalrorioRegisterTests.IMeny(mdi, "MenuItem20", Sub(f As Skapa)
            ' MenuItem20 opens the letter wizard at its first step, where there is no earlier step
            ' to go back to, so Button_Tillbaka must be disabled.
            Assert.False(K(Of Control)(f, "Button_Tillbaka").Enabled)
            K(Of ListView)(f, "ListView18").Items(0).Checked = True
            ' The handlers answer dialogs as they appear. The first handler returns False for any
            ' form other than cl_skapa.Sök, so another dialog does not use it up; on the search
            ' form it selects the tenant's row and clicks OK. The second handler answers the
            ' "Skapa brev" message with No. A Kvar of 0 after Nästa means both handlers were used.
            Using svar As New StartDialogsvar(Function(d As Form)
                                                  If Not TypeOf d Is cl_skapa.Sök Then Return False
                                                  CType(StartHelper.Medlem(d, "ListView1"), ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Eva Hyresgäst").Selected = True
                                                  Return StartDialogsvar.Klicka(d, "OK")
                                              End Function, StartDialogsvar.Meddelande("Skapa brev", "No"))
                Klick(f, "Button_Nästa")
                Assert.Equal(0, svar.Kvar)
            End Using
        End Sub)
        ' Exactly one letter must be written. Each paragraph's Text elements are concatenated,
        ' which joins the label run with the field result that the program filled in.
        Dim brev As String() = Directory.GetFiles(Path.Combine(mapp, "Dokument"), "Meddelande_*")
        Assert.Single(brev)
        Using doc = WordprocessingDocument.Open(brev(0), False)
            Dim rader = doc.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) String.Concat(p.Descendants(Of W.Text)().Select(Function(t) t.Text))).ToList()
            Assert.Equal("HGNamn: Eva Hyresgäst", rader(0))
            Assert.Equal("HGPernummer: 19700101-0000", rader(2))
        End Using
    End Sub

    ''' <summary>The shown controls of a step, inside the flows that place them.</summary>
    Private Shared Sub Blad(ByVal c As Control, ByVal l As List(Of Control))
        ' Hidden controls are skipped together with everything inside them. A FlowLayoutPanel is
        ' descended into, so each control it places is measured separately. Any other container is
        ' added as one rectangle, and its children are not examined.
        For Each k As Control In c.Controls
            If Not k.Visible Then Continue For
            If TypeOf k Is FlowLayoutPanel Then Blad(k, l) Else l.Add(k)
        Next
    End Sub

    <Fact>
    Public Sub Fastighetssteget_har_rubriker_och_inget_över_något_annat()
        DalrorioRegisterTests.IMeny(mdi, "Skapa_fastighet", Sub(f As Skapa)
            Dim steg As Panel = K(Of Panel)(f, "Panel_Fast")
            Dim l As New List(Of Control)
            Blad(steg, l)
            ' Each control's origin is mapped to the screen and back into steg's client
            ' coordinates. Controls inside a flow report Location relative to their flow, so this
            ' mapping is what puts all the rectangles in one coordinate space.
            Dim r = l.Select(Function(c) New Drawing.Rectangle(steg.PointToClient(c.PointToScreen(Drawing.Point.Empty)), c.Size)).ToList
            For i As Integer = 0 To l.Count - 1
                ' A control whose Text still equals its Name counts as uncaptioned. Every
                ' rectangle must also lie within the step's client area, and each pair is compared
                ' only once (j starts after i), so 10 controls give 45 overlap checks.
                Assert.NotEqual(l(i).Name, l(i).Text)
                Assert.True(steg.ClientRectangle.Contains(r(i)), l(i).Name)
                For j As Integer = i + 1 To l.Count - 1
                    Assert.False(r(i).IntersectsWith(r(j)), l(i).Name & " / " & l(j).Name)
                Next
            Next
            ' The property-number box's caption label must carry its visible heading text.
            Assert.Equal("Fastighetsnummer:", K(Of Label)(f, "Rubrik_MaxBox1").Text)
            ' Without cost centres (the setting kst) the box and its caption are hidden.
            Assert.DoesNotContain(l, Function(c) c.Name = "Kst" Or c.Name = "Rubrik_Kst")
        End Sub)
    End Sub

End Class
