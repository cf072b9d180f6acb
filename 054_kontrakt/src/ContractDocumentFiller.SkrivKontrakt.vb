' Lets the user pick a contract or letter template for a rental agreement, fills it from the
' agreement, saves the result and registers it as a row in the Dokument table. A selection dialog
' is first populated with plug-in reports from pt and with every file in mpt. After OK, Dokument
' is checked for an earlier contract made from the same template. Two specific company settings
' get per-template branches that set Aspose form fields directly or call ReplaceText; any other
' company goes through CreateLghKon per tenant, with an optional PDF export of the report left in
' rpt. A True result comes only from the branches where the user chooses to open the saved file.
Imports System.IO
Imports ADODB
Imports cl_skapa

Partial Public Class ContractDocumentFiller

    ''' <summary>
    ''' Returns True only when a file was produced and the user answered Yes to opening it. Returns
    ''' False when the user declines to add a second contract, when the work finishes without
    ''' opening, or when any exception reaches the outer Catch. If the dialog is cancelled, control
    ''' reaches End Function without a Return, which yields the Boolean default False. pt is the
    ''' plug-in folder and mpt the template folder; an empty string skips either source.
    ''' </summary>
    Public Function SkrivKontrakt(ByVal pt As String, ByVal mpt As String, ByVal avt As cl_skapa.avtal, ByVal wrd As Aspose.Words.Document) As Boolean
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        ' Used only to break lines inside the MsgBox texts.
        Dim s As String = vbNewLine
        Dim frm As New frmVäljKontrakt
        ' Holds one template entry while the list is built, then the entry the user picked; its
        ' Tenant property is set before each call to CreateLghKon.
        Dim kon As kontrakt
        ' One entry per file found in mpt; stays empty when mpt is empty.
        Dim dbasefiles() As String
        ' Text of the item picked in ComboBoxEx1. It is used as a subfolder name under
        ' progsetting.databaspath, where the last two company branches save their output.
        Dim lghtyp As String = ""
        Dim fi As System.IO.FileInfo
        ' Stays Nothing unless the agreement has a first tenant. It is the collection iterated
        ' when CreateLghKon is called.
        Dim hgc As HGCollection = Nothing
        'Define the license
        Dim license As New Aspose.Words.License()
        ' Runs before the Try, so any exception from loading the licence reaches the caller rather
        ' than turning into a False return. It must run before any Aspose document is created
        ' below.
        license.SetLicense("Aspose.Words.lic")

        ' Any exception from here on makes the function return False. Files already saved and
        ' Dokument rows already written before the failure are kept, because nothing is rolled
        ' back.
        Try
            'Skapa Label tags
            frm.BackColor = progsetting.col2
            ' The three buttons share progsetting.col1 and the form background uses col2, so the
            ' dialog follows the program's colour settings.
            frm.Button1.BackColor = progsetting.col1
            frm.Button2.BackColor = progsetting.col1
            frm.Button3.BackColor = progsetting.col1
            ' Shows the rental object's name and type name so the user can see which object the
            ' contract is for.
            frm.Label4.Text = avt.Hyresobjekt.Namn & ", " & avt.Hyresobjekt.Typ.Namn
            ' Index 1 is preselected. After OK, the text of the selected item becomes lghtyp, the
            ' output subfolder, so this choice decides where the last two company branches save.
            frm.ComboBoxEx1.SelectedIndex = 1

            ' The dialog gets the settings, the agreement and its rental object before
            ' ReadAllReports runs, so any code in the dialog that depends on them finds them set.
            frm.allhg = Nothing
            frm.prog = Me.progsetting
            frm.avtal = avt
            frm.RentalObject = avt.Hyresobjekt
            ' pt: the folder of the contract plug-ins (IKontraktData DLLs, Fastighetsägarna's forms); they are listed first.
            If pt <> "" Then frm.ReadAllReports(pt)
            ' Directory.GetFiles with "*.*" returns every file directly in mpt, not in its
            ' subfolders. Each file becomes one selectable template, whatever its extension.
            dbasefiles = If(mpt = "", New String() {}, Directory.GetFiles(mpt, "*.*"))
            For Each dbfile As String In dbasefiles
                fi = New System.IO.FileInfo(dbfile)
                kon = New kontrakt
                kon.avtal = avt
                kon.RentalObject = avt.Hyresobjekt
                ' namn keeps the file name with its extension. The company branches below compare
                ' it against fixed template names, and the duplicate check stores it in and
                ' searches it by the mallnamn column.
                kon.namn = fi.Name
                ' Drops the last four characters as the extension. For example, "Hyresavtal.doc"
                ' gives "Hyresavtal". A file name shorter than four characters makes Substring
                ' throw, which the outer Catch turns into False.
                kon.beskrivning = fi.Name.Substring(0, fi.Name.Length - 4)
                kon.logotype = ""
                ' Full path of the template. Every branch loads or copies the template from here,
                ' so the template folder is never written to.
                kon.fil = fi.FullName
                frm.ListBox1.Items.Add(kon)
            Next
            ' With a known first tenant, the tenant list is fixed to that tenant and Button1 is
            ' disabled. Otherwise both stay enabled so a tenant can be chosen in the dialog.
            If avt.Hyresgäster.Item(0) IsNot Nothing Then
                frm.ComboBox1.Items.Add(avt.Hyresgäster.Item(0))
                frm.ComboBox1.SelectedIndex = 0
                frm.ComboBox1.Enabled = False
                frm.Button1.Enabled = False
            Else
                frm.ComboBox1.Enabled = True
                frm.Button1.Enabled = True
            End If

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The selected list item is assigned to a kontrakt variable. Everything below
                ' reads its namn, fil and beskrivning.
                kon = frm.ListBox1.SelectedItem
                lghtyp = frm.ComboBoxEx1.SelectedItem.text
                ' Trimmed base file name typed by the user. The first company branch replaces it
                ' with numbered names. The other branches use it as the output file name, joined
                ' to fname.
                Dim suffix As String = frm.TextBoxX1.Text.Trim

                ' Shared counter for every numbered-file loop below. Each loop resets it before
                ' use.
                Dim idx As Integer
                ' The last three characters of the template name, used as the saved file's
                ' extension. For example, "Avtal.doc" gives "doc".
                Dim fname As String = kon.namn.Substring(kon.namn.Length - 3, 3)
                ' Searches for an earlier contract row (type -100) for this agreement and
                ' template. Quotes in the name are doubled so the SQL literal stays intact:
                ' "O'Hara.doc" becomes 'O''Hara.doc'. Rows written below with mallnamn = kon.namn
                ' are what this query finds the next time.
                sSQL = "SELECT * FROM Dokument WHERE [Dokumenttyp-ID] = -100 AND [Avtals-ID] = " & avt.ID & " AND mallnamn = '" & kon.namn.Replace("'", "''") & "';"
                rs = New ADODB.RecordsetClass
                rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Any existing row triggers the question. Answering No closes the recordset and
                ' ends the method with False before anything is written.
                If Not rs.EOF Then
                    If MsgBox("Det finns redan ett kontrakt skapat för detta avtal och hyresobjekt." & s & s & kon.namn & s & s & "Vill NI skapa ett till?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Sriv kontrakt") = MsgBoxResult.No Then
                        rs.Close()
                        rs = Nothing
                        Return False
                    End If
                End If
                ' Reached when no earlier contract exists or the user chose to create another one.
                rs.Close()
                rs = Nothing
                Dim wrd1 As Aspose.Words.Document
                ' Starts as Nothing and is checked only after CreateLghKon. When it is set after
                ' that call, a PDF copy is exported and registered as well.
                Dim rpt As GrapeCity.ActiveReports.SectionReport = Nothing
                ' Only the first tenant is added, so the per-tenant loops below run once. If there
                ' is no first tenant, hgc stays Nothing.
                If avt.Hyresgäster.Item(0) IsNot Nothing Then
                    'Innan vi kan skriva kontrakt så måste vi skapa en HGCollection.
                    hgc = New cl_skapa.HGCollection
                    hgc.Add(avt.Hyresgäster.Item(0))
                End If
                ' Company-specific branch. Each template name below has its own hard-coded field
                ' mapping; any other template name falls through to the letter handling at the end
                ' of the chain.
                If progsetting.company = "Demo Housing One" Then
                    ' This exact Excel template is handed to a separate routine together with mpt
                    ' & kon.namn. The path is built by joining the two strings without inserting a
                    ' separator. Only the success message depends on that routine's result.
                    If kon.namn = "Lokalavtal.xlsx" Then
                        If SkrivZENLARELLokalExcel(avt, mpt & kon.namn, True) Then
                            MsgBox("Kontraktet är sparat under fliken Dokument.", MsgBoxStyle.Information, "Klart")
                        End If
                    Else
                        ' This exact .doc template is filled through CreateLghKon once per tenant
                        ' in hgc, and saved under numbered K names.
                        If kon.namn = "ZENLAREL Hyreskontrakt - Bostad.doc" Then
                            For Each hgm As hyresgäst In hgc
                                'Here Im going to read the document and fill out the fields
                                wrd1 = New Aspose.Words.Document(kon.fil)
                                kon.Tenant = hgm
                                ' The return value chooses the path. -1 leads to saving and
                                ' registering the document; any other value only protects the
                                ' in-memory copy and drops it.
                                Dim idxx As Integer = CreateLghKon(wrd1, kon, rpt)
                                If idxx = -1 Then
                                    ' Finds the first free K name in the Kontrakt folder. With
                                    ' K1.doc and K2.doc present, the loop checks K1, sets K1, then
                                    ' checks K1 and sets K2, then checks K2 and sets K3, and stops
                                    ' at K3.doc.
                                    idx = 1
                                    suffix = "K" & idx & ".doc"
                                    Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                        suffix = "K" & idx & ".doc"
                                        idx = idx + 1
                                    Loop
                                    ' Protection is set before Save, so the stored file only
                                    ' allows editing of its form fields.
                                    wrd1.Protect(Aspose.Words.ProtectionType.AllowOnlyFormFields)
                                    wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                    wrd1 = Nothing
                                    ' The whole table is opened with a dynamic optimistic cursor
                                    ' only to get an updatable recordset for AddNew; no existing
                                    ' rows are read.
                                    sSQL = "SELECT * FROM Dokument;"
                                    rs = New ADODB.RecordsetClass
                                    rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    ' -100 marks contract documents. Together with Avtals-ID and
                                    ' mallnamn, it is what the duplicate check at the top searches
                                    ' for.
                                    rs.Fields("Dokumenttyp-ID").Value = -100
                                    rs.Fields("Beskrivning").Value = kon.beskrivning
                                    rs.Fields("mallnamn").Value = kon.namn
                                    ' filnamn keeps only the bare K name, while filpath holds the
                                    ' full path in the Kontrakt folder.
                                    rs.Fields("filnamn").Value = suffix
                                    rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                    rs.Fields("Avtals-ID").Value = avt.ID
                                    rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                    rs.Fields("portalmapp").Value = ""
                                    rs.Fields("portalnamn").Value = ""
                                    rs.Fields("xml").Value = ""
                                    rs.Fields("xmlid").Value = ""
                                    rs.Fields("attesteradnär").Value = ""
                                    ' -1 is the Boolean True value as stored in Access-style
                                    ' Yes/No columns, so the document is marked visible.
                                    rs.Fields("visa").Value = -1
                                    rs.Fields("Låstav").Value = 0
                                    rs.Update()
                                    rs.Close()
                                    ' The PDF gets its own numbering, independent of the .doc
                                    ' numbering. For example, K3.doc can be stored next to K1.pdf
                                    ' when no PDF existed yet.
                                    If Not rpt Is Nothing Then
                                        idx = 1
                                        suffix = "K" & idx & ".pdf"
                                        Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                            suffix = "K" & idx & ".pdf"
                                            idx = idx + 1
                                        Loop
                                        Dim rpte As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                                        ' The section report must be run before its Document can
                                        ' be exported; without Run, the export has no pages to
                                        ' write.
                                        rpt.Run()
                                        rpte.Export(rpt.Document, progsetting.databaspath & "Kontrakt\" & suffix)
                                        ' Registered like the .doc row, but without the xml and
                                        ' xmlid fields, which this insert leaves unset.
                                        sSQL = "SELECT * FROM Dokument;"
                                        rs = New ADODB.RecordsetClass
                                        rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        rs.AddNew()
                                        rs.Fields("Dokumenttyp-ID").Value = -100
                                        rs.Fields("Beskrivning").Value = kon.beskrivning
                                        rs.Fields("mallnamn").Value = kon.namn
                                        rs.Fields("filnamn").Value = suffix
                                        rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                        rs.Fields("Avtals-ID").Value = avt.ID
                                        rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                        rs.Fields("Hyresobjekt-ID").Value = 0
                                        rs.Fields("visa").Value = -1
                                        rs.Fields("Låstav").Value = 0
                                        rs.Fields("attesteradnär").Value = ""
                                        rs.Fields("portalmapp").Value = ""
                                        rs.Fields("portalnamn").Value = ""
                                        rs.Update()
                                        rs.Close()
                                    End If
                                    ' The open prompt appears only when hgc holds exactly one
                                    ' tenant. At this point suffix names the PDF if one was
                                    ' exported, otherwise the .doc, so the PDF is the file that
                                    ' opens when both exist.
                                    If hgc.Count = 1 Then
                                        If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                            System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                            frm = Nothing
                                            Return True
                                        End If
                                    End If
                                Else
                                    ' A document that CreateLghKon did not accept is protected but
                                    ' never saved or registered.
                                    wrd1.Protect(Aspose.Words.ProtectionType.AllowOnlyFormFields)
                                    wrd1 = Nothing
                                End If
                            Next
                        Else
                            ' Template names are matched in upper case from here on, so the match
                            ' ignores the file name's letter case.
                            If kon.namn.ToUpper = "STÖDBOENDE.DOC" Then
                                wrd1 = New Aspose.Words.Document(kon.fil)
                                ' The landlord field is built as "Name, Address Ort, Phone" from
                                ' the owner of the property that the object belongs to.
                                wrd1.Range.FormFields("Värd").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn & ", " & avt.Hyresobjekt.Fastighet.Ägare.Adress & " " & avt.Hyresobjekt.Fastighet.Ägare.Ort & ", " & avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                wrd1.Range.FormFields("Lgh").SetTextInputValue(avt.Hyresobjekt.Lghnr)
                                ' Reads the first tenant directly. If the agreement has no first
                                ' tenant, the exception ends the method through the outer Catch
                                ' with False.
                                wrd1.Range.FormFields("Hgäst1").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                wrd1.Range.FormFields("Pnr1").SetTextInputValue(avt.Hyresgäster.Item(0).Personnummer)
                                ' A second tenant fills the Hgäst2 and Pnr2 fields only when the
                                ' agreement lists more than one; tenants after the second are not
                                ' written.
                                If avt.Hyresgäster.Count > 1 Then
                                    wrd1.Range.FormFields("Hgäst2").SetTextInputValue(avt.Hyresgäster.Item(1).Namn)
                                    wrd1.Range.FormFields("Pnr2").SetTextInputValue(avt.Hyresgäster.Item(1).Personnummer)
                                End If
                                wrd1.Range.FormFields("Lghtyp").SetTextInputValue(avt.Hyresobjekt.Typ.Namn)
                                wrd1.Range.FormFields("Kvm").SetTextInputValue(avt.Hyresobjekt.Storlek.ToString)
                                'ID-nummer bör finnas i stödnivåns ClassCode.VärdePubl. Tyvärr kan inte detta egenskapsfält sökas ut i Acces.
                                If avt.Hyresgäster.Item(0).stödnivå IsNot Nothing Then
                                    If avt.Hyresgäster.Item(0).stödnivå.Stadsdelid > 0 Then
                                        ' The numeric ID is concatenated into the SQL text. Only
                                        ' the Namn of the first matching row is used.
                                        sSQL = "SELECT Namn FROM Stadsdelar WHERE [Stadsdel-ID] = " & avt.Hyresgäster.Item(0).stödnivå.Stadsdelid & ";"
                                        rs = New ADODB.RecordsetClass
                                        rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If Not rs.EOF Then
                                            wrd1.Range.FormFields("Stadsdel").SetTextInputValue(rs.Fields("Namn").Value)
                                        End If
                                        rs.Close()
                                        rs = Nothing
                                    End If
                                End If
                                wrd1.Range.FormFields("Fastighetsbeteckning").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                wrd1.Range.FormFields("Adress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                wrd1.Range.FormFields("Postnummer").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr)
                                wrd1.Range.FormFields("Postadress").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                ' Both rent fields come from the first agreement row. Any
                                ' exception here, such as no rows or a missing field, is swallowed
                                ' so the rest of the form is still filled.
                                Try
                                    wrd1.Range.FormFields("Årshyra").SetTextInputValue(avt.Rader.Item(0).Belopp.ToString)
                                    ' The monthly value is the annual amount divided by 12. For
                                    ' example, 120000 gives "10000".
                                    wrd1.Range.FormFields("Månhyra").SetTextInputValue(CStr(avt.Rader.Item(0).Belopp / 12))
                                Catch ex As Exception
                                End Try
                                ' The agreement's start date goes into the contract-date field as
                                ' it stands.
                                wrd1.Range.FormFields("Kontraktsdatum").SetTextInputValue(avt.From)
                                ' Numbering works as in the K loop. With Stödboende_1.doc present,
                                ' the result is Stödboende_2.doc.
                                idx = 1
                                suffix = "Stödboende_" & idx & ".doc"
                                Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                    suffix = "Stödboende_" & idx & ".doc"
                                    idx = idx + 1
                                Loop
                                ' Saved without the form-field protection that the CreateLghKon
                                ' paths apply.
                                wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                wrd1 = Nothing
                                sSQL = "SELECT * FROM Dokument;"
                                rs = New ADODB.RecordsetClass
                                rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                rs.AddNew()
                                rs.Fields("Dokumenttyp-ID").Value = -100
                                ' A fixed description is stored here, unlike the CreateLghKon
                                ' paths, which store kon.beskrivning.
                                rs.Fields("Beskrivning").Value = "Stödboende"
                                rs.Fields("mallnamn").Value = kon.namn
                                rs.Fields("filnamn").Value = suffix
                                rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                rs.Fields("Avtals-ID").Value = avt.ID
                                rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                rs.Fields("Hyresobjekt-ID").Value = 0
                                rs.Fields("portalmapp").Value = ""
                                rs.Fields("portalnamn").Value = ""
                                rs.Fields("xml").Value = ""
                                rs.Fields("xmlid").Value = ""
                                rs.Fields("attesteradnär").Value = ""
                                rs.Fields("visa").Value = -1
                                rs.Fields("Låstav").Value = 0
                                rs.Update()
                                rs.Close()
                                ' Asked regardless of tenant count, since this branch writes a
                                ' single document.
                                If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                    System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                    frm = Nothing
                                    Return True
                                End If

                            Else
                                ' The same fill pattern as Stödboende. Here the first tenant goes
                                ' into the Hgäst2/Pnr2 fields, and no district lookup is done.
                                If kon.namn.ToUpper = "PROVKONTRAKT.DOC" Then
                                    wrd1 = New Aspose.Words.Document(kon.fil)
                                    wrd1.Range.FormFields("Värd").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn & ", " & avt.Hyresobjekt.Fastighet.Ägare.Adress & " " & avt.Hyresobjekt.Fastighet.Ägare.Ort & ", " & avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                    wrd1.Range.FormFields("Lgh").SetTextInputValue(avt.Hyresobjekt.Lghnr)
                                    wrd1.Range.FormFields("Hgäst2").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                    wrd1.Range.FormFields("Lghtyp").SetTextInputValue(avt.Hyresobjekt.Typ.Namn)
                                    wrd1.Range.FormFields("Pnr2").SetTextInputValue(avt.Hyresgäster.Item(0).Personnummer)
                                    wrd1.Range.FormFields("Kvm").SetTextInputValue(avt.Hyresobjekt.Storlek.ToString)
                                    wrd1.Range.FormFields("Fastighetsbeteckning").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                    wrd1.Range.FormFields("Adress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                    wrd1.Range.FormFields("Postnummer").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr)
                                    wrd1.Range.FormFields("Postadress").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                    Try
                                        wrd1.Range.FormFields("Årshyra").SetTextInputValue(avt.Rader.Item(0).Belopp.ToString)
                                        ' The monthly field is named Månadshyra in this template,
                                        ' whereas the Stödboende template uses Månhyra.
                                        wrd1.Range.FormFields("Månadshyra").SetTextInputValue(CStr(avt.Rader.Item(0).Belopp / 12))
                                    Catch ex As Exception
                                    End Try
                                    wrd1.Range.FormFields("Kontraktsdatum").SetTextInputValue(avt.From)
                                    ' The end date is written only when Tom differs from the
                                    ' unfilled mask value, so an open-ended agreement leaves
                                    ' MaxKontraktsdatum as it is in the template.
                                    If avt.Tom <> "____-__-__" Then
                                        wrd1.Range.FormFields("MaxKontraktsdatum").SetTextInputValue(avt.Tom)
                                    End If
                                    idx = 1
                                    ' Numbered as Provkontrakt_1.doc, Provkontrakt_2.doc and so
                                    ' on, in the same Kontrakt folder.
                                    suffix = "Provkontrakt_" & idx & ".doc"
                                    Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                        suffix = "Provkontrakt_" & idx & ".doc"
                                        idx = idx + 1
                                    Loop
                                    wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                    wrd1 = Nothing
                                    sSQL = "SELECT * FROM Dokument;"
                                    rs = New ADODB.RecordsetClass
                                    rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Dokumenttyp-ID").Value = -100
                                    rs.Fields("Beskrivning").Value = "Provkontrakt"
                                    rs.Fields("mallnamn").Value = kon.namn
                                    rs.Fields("filnamn").Value = suffix
                                    rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                    rs.Fields("Avtals-ID").Value = avt.ID
                                    rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                    rs.Fields("portalmapp").Value = ""
                                    rs.Fields("portalnamn").Value = ""
                                    rs.Fields("xml").Value = ""
                                    rs.Fields("xmlid").Value = ""
                                    rs.Fields("attesteradnär").Value = ""
                                    rs.Fields("visa").Value = -1
                                    rs.Fields("Låstav").Value = 0
                                    rs.Update()
                                    rs.Close()
                                    If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                        System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                        frm = Nothing
                                        Return True
                                    End If

                                Else
                                    ' Same fields and district lookup as Stödboende, written under
                                    ' Refboende_ names. No end date is ever written.
                                    If kon.namn.ToUpper = "REFERENSBOENDE.DOC" Then
                                        wrd1 = New Aspose.Words.Document(kon.fil)
                                        wrd1.Range.FormFields("Värd").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn & ", " & avt.Hyresobjekt.Fastighet.Ägare.Adress & " " & avt.Hyresobjekt.Fastighet.Ägare.Ort & ", " & avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                        wrd1.Range.FormFields("Lgh").SetTextInputValue(avt.Hyresobjekt.Lghnr)
                                        wrd1.Range.FormFields("Hgäst1").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                        wrd1.Range.FormFields("Pnr1").SetTextInputValue(avt.Hyresgäster.Item(0).Personnummer)
                                        If avt.Hyresgäster.Count > 1 Then
                                            wrd1.Range.FormFields("Hgäst2").SetTextInputValue(avt.Hyresgäster.Item(1).Namn)
                                            wrd1.Range.FormFields("Pnr2").SetTextInputValue(avt.Hyresgäster.Item(1).Personnummer)
                                        End If
                                        wrd1.Range.FormFields("Lghtyp").SetTextInputValue(avt.Hyresobjekt.Typ.Namn)
                                        wrd1.Range.FormFields("Kvm").SetTextInputValue(avt.Hyresobjekt.Storlek.ToString)
                                        wrd1.Range.FormFields("Fastighetsbeteckning").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                        'ID-nummer bör finnas i stödnivåns ClassCode.VärdePubl. Tyvärr kan inte detta egenskapsfält sökas ut i Acces.
                                        If avt.Hyresgäster.Item(0).stödnivå IsNot Nothing Then
                                            If avt.Hyresgäster.Item(0).stödnivå.Stadsdelid > 0 Then
                                                sSQL = "SELECT Namn FROM Stadsdelar WHERE [Stadsdel-ID] = " & avt.Hyresgäster.Item(0).stödnivå.Stadsdelid & ";"
                                                rs = New ADODB.RecordsetClass
                                                rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                If Not rs.EOF Then
                                                    wrd1.Range.FormFields("Stadsdel").SetTextInputValue(rs.Fields("Namn").Value)
                                                End If
                                                rs.Close()
                                                rs = Nothing
                                            End If
                                        End If
                                        wrd1.Range.FormFields("Adress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                        wrd1.Range.FormFields("Postnummer").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr)
                                        wrd1.Range.FormFields("Postadress").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                        Try
                                            wrd1.Range.FormFields("Årshyra").SetTextInputValue(avt.Rader.Item(0).Belopp.ToString)
                                            wrd1.Range.FormFields("Månadshyra").SetTextInputValue(CStr(avt.Rader.Item(0).Belopp / 12))
                                        Catch ex As Exception
                                        End Try
                                        wrd1.Range.FormFields("Kontraktsdatum").SetTextInputValue(avt.From)
                                        If avt.Tom <> "____-__-__" Then
                                            'Referensboende kan inte ha maxdatum!
                                        End If
                                        idx = 1
                                        ' With Refboende_1.doc and Refboende_2.doc present, the
                                        ' loop settles on Refboende_3.doc.
                                        suffix = "Refboende_" & idx & ".doc"
                                        Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                            suffix = "Refboende_" & idx & ".doc"
                                            idx = idx + 1
                                        Loop
                                        wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                        wrd1 = Nothing
                                        sSQL = "SELECT * FROM Dokument;"
                                        rs = New ADODB.RecordsetClass
                                        rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        rs.AddNew()
                                        rs.Fields("Dokumenttyp-ID").Value = -100
                                        rs.Fields("Beskrivning").Value = "Referensboende"
                                        rs.Fields("mallnamn").Value = kon.namn
                                        rs.Fields("filnamn").Value = suffix
                                        rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                        rs.Fields("Avtals-ID").Value = avt.ID
                                        rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                        rs.Fields("Hyresobjekt-ID").Value = 0
                                        rs.Fields("portalmapp").Value = ""
                                        rs.Fields("portalnamn").Value = ""
                                        rs.Fields("xml").Value = ""
                                        rs.Fields("xmlid").Value = ""
                                        rs.Fields("attesteradnär").Value = ""
                                        rs.Fields("visa").Value = -1
                                        rs.Fields("Låstav").Value = 0
                                        rs.Update()
                                        rs.Close()
                                        If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                            System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                            frm = Nothing
                                            Return True
                                        End If

                                    Else
                                        ' Same mapping as Referensboende, including the district
                                        ' lookup, but saved under the Gbf_ prefix.
                                        If kon.namn.ToUpper = "GBF.DOC" Then
                                            wrd1 = New Aspose.Words.Document(kon.fil)
                                            wrd1.Range.FormFields("Värd").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn & ", " & avt.Hyresobjekt.Fastighet.Ägare.Adress & " " & avt.Hyresobjekt.Fastighet.Ägare.Ort & ", " & avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                            wrd1.Range.FormFields("Lgh").SetTextInputValue(avt.Hyresobjekt.Lghnr)
                                            wrd1.Range.FormFields("Hgäst1").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                            wrd1.Range.FormFields("Pnr1").SetTextInputValue(avt.Hyresgäster.Item(0).Personnummer)
                                            If avt.Hyresgäster.Count > 1 Then
                                                wrd1.Range.FormFields("Hgäst2").SetTextInputValue(avt.Hyresgäster.Item(1).Namn)
                                                wrd1.Range.FormFields("Pnr2").SetTextInputValue(avt.Hyresgäster.Item(1).Personnummer)
                                            End If
                                            wrd1.Range.FormFields("Lghtyp").SetTextInputValue(avt.Hyresobjekt.Typ.Namn)
                                            wrd1.Range.FormFields("Kvm").SetTextInputValue(avt.Hyresobjekt.Storlek.ToString)
                                            wrd1.Range.FormFields("Fastighetsbeteckning").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                            'ID-nummer bör finnas i stödnivåns ClassCode.VärdePubl. Tyvärr kan inte detta egenskapsfält sökas ut i Acces.
                                            If avt.Hyresgäster.Item(0).stödnivå IsNot Nothing Then
                                                If avt.Hyresgäster.Item(0).stödnivå.Stadsdelid > 0 Then
                                                    sSQL = "SELECT Namn FROM Stadsdelar WHERE [Stadsdel-ID] = " & avt.Hyresgäster.Item(0).stödnivå.Stadsdelid & ";"
                                                    rs = New ADODB.RecordsetClass
                                                    rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                    If Not rs.EOF Then
                                                        wrd1.Range.FormFields("Stadsdel").SetTextInputValue(rs.Fields("Namn").Value)
                                                    End If
                                                    rs.Close()
                                                    rs = Nothing
                                                End If
                                            End If
                                            wrd1.Range.FormFields("Adress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                            wrd1.Range.FormFields("Postnummer").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr)
                                            wrd1.Range.FormFields("Postadress").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                            Try
                                                wrd1.Range.FormFields("Årshyra").SetTextInputValue(avt.Rader.Item(0).Belopp.ToString)
                                                wrd1.Range.FormFields("Månadshyra").SetTextInputValue(CStr(avt.Rader.Item(0).Belopp / 12))
                                            Catch ex As Exception
                                            End Try
                                            wrd1.Range.FormFields("Kontraktsdatum").SetTextInputValue(avt.From)
                                            ' The block is empty, so the end date never reaches
                                            ' this template.
                                            If avt.Tom <> "____-__-__" Then
                                            End If
                                            idx = 1
                                            ' Gbf_ is also the prefix used for GBFBIL.DOC below,
                                            ' so both templates draw from one shared sequence of
                                            ' numbers.
                                            suffix = "Gbf_" & idx & ".doc"
                                            Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                                suffix = "Gbf_" & idx & ".doc"
                                                idx = idx + 1
                                            Loop
                                            wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                            wrd1 = Nothing
                                            sSQL = "SELECT * FROM Dokument;"
                                            rs = New ADODB.RecordsetClass
                                            rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            rs.AddNew()
                                            rs.Fields("Dokumenttyp-ID").Value = -100
                                            rs.Fields("Beskrivning").Value = "Gbf"
                                            rs.Fields("mallnamn").Value = kon.namn
                                            rs.Fields("filnamn").Value = suffix
                                            rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                            rs.Fields("Avtals-ID").Value = avt.ID
                                            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                            rs.Fields("Hyresobjekt-ID").Value = 0
                                            rs.Fields("portalmapp").Value = ""
                                            rs.Fields("portalnamn").Value = ""
                                            rs.Fields("xml").Value = ""
                                            rs.Fields("xmlid").Value = ""
                                            rs.Fields("attesteradnär").Value = ""
                                            rs.Fields("visa").Value = -1
                                            rs.Fields("Låstav").Value = 0
                                            rs.Update()
                                            rs.Close()
                                            If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                                frm = Nothing
                                                Return True
                                            End If

                                        Else
                                            ' The first tenant goes into the Hgäst/HGPnr fields.
                                            ' Further tenants go into numbered Namn/Pnr fields
                                            ' filled by the loop below.
                                            If kon.namn.ToUpper = "GBFBIL.DOC" Then
                                                wrd1 = New Aspose.Words.Document(kon.fil)
                                                wrd1.Range.FormFields("Värd").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn & ", " & avt.Hyresobjekt.Fastighet.Ägare.Adress & " " & avt.Hyresobjekt.Fastighet.Ägare.Ort & ", " & avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                                wrd1.Range.FormFields("Lgh").SetTextInputValue(avt.Hyresobjekt.Lghnr)
                                                wrd1.Range.FormFields("Hgäst").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                                wrd1.Range.FormFields("HGPnr").SetTextInputValue(avt.Hyresgäster.Item(0).Personnummer)
                                                If avt.Hyresgäster.Count > 1 Then
                                                    ' idx counts the position in the tenant list,
                                                    ' starting at 0. Position 0 is skipped because it
                                                    ' was written above, position 1 goes to Namn/Pnr,
                                                    ' position 2 to Namn1/Pnr1, position 3 to Namn2/Pnr2
                                                    ' and so on.
                                                    idx = 0
                                                    For Each hge As Object In avt.Hyresgäster
                                                        ' Each tenant is wrapped separately, so a template
                                                        ' with fewer numbered fields than tenants just drops
                                                        ' the extra tenants.
                                                        Try
                                                            If idx = 1 Then
                                                                wrd1.Range.FormFields("Namn").SetTextInputValue(avt.Hyresgäster.Item(idx).Namn)
                                                                wrd1.Range.FormFields("Pnr").SetTextInputValue(avt.Hyresgäster.Item(idx).Personnummer)
                                                            ElseIf idx > 1 Then
                                                                wrd1.Range.FormFields("Namn" & idx - 1).SetTextInputValue(avt.Hyresgäster.Item(idx).Namn)
                                                                wrd1.Range.FormFields("Pnr" & idx - 1).SetTextInputValue(avt.Hyresgäster.Item(idx).Personnummer)
                                                            End If
                                                        Catch ex As Exception
                                                        End Try
                                                        idx = idx + 1
                                                    Next
                                                End If
                                                ' Reuses idx, which the tenant loop left at the
                                                ' tenant count, after resetting it to 1 for the Gbf_
                                                ' numbering.
                                                idx = 1
                                                suffix = "Gbf_" & idx & ".doc"
                                                Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                                    suffix = "Gbf_" & idx & ".doc"
                                                    idx = idx + 1
                                                Loop
                                                wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                                wrd1 = Nothing
                                                sSQL = "SELECT * FROM Dokument;"
                                                rs = New ADODB.RecordsetClass
                                                rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                rs.AddNew()
                                                rs.Fields("Dokumenttyp-ID").Value = -100
                                                rs.Fields("Beskrivning").Value = "Gbf"
                                                rs.Fields("mallnamn").Value = kon.namn
                                                rs.Fields("filnamn").Value = suffix
                                                rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                                rs.Fields("Avtals-ID").Value = avt.ID
                                                rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                                rs.Fields("Hyresobjekt-ID").Value = 0
                                                rs.Fields("portalmapp").Value = ""
                                                rs.Fields("portalnamn").Value = ""
                                                rs.Fields("xml").Value = ""
                                                rs.Fields("xmlid").Value = ""
                                                rs.Fields("attesteradnär").Value = ""
                                                rs.Fields("visa").Value = -1
                                                rs.Fields("Låstav").Value = 0
                                                rs.Update()
                                                rs.Close()
                                                If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                    System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                                    frm = Nothing
                                                    Return True
                                                End If

                                            Else
                                                ' Landlord, object and tenant contact fields are
                                                ' filled from separate properties rather than
                                                ' combined strings, and no rent fields are written.
                                                If kon.namn.ToUpper = "AVSTAENDE_FRAN_BESITTNINGSSKYDD-BOSTAD.DOC" Then
                                                    wrd1 = New Aspose.Words.Document(kon.fil)
                                                    wrd1.Range.FormFields("HvNamn").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Namn)
                                                    wrd1.Range.FormFields("HvAdress").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Adress)
                                                    wrd1.Range.FormFields("HvPostnr").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Postnr)
                                                    wrd1.Range.FormFields("HvOrt").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Ort)
                                                    wrd1.Range.FormFields("HVTel").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Telefon)
                                                    wrd1.Range.FormFields("HvMobil").SetTextInputValue(avt.Hyresobjekt.Fastighet.Ägare.Mobil)
                                                    wrd1.Range.FormFields("LghAdress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                                    wrd1.Range.FormFields("LghOrt").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                                    wrd1.Range.FormFields("Fastbet").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                                    wrd1.Range.FormFields("HgNamn").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                                    ' The tenant address fields are filled from the
                                                    ' object's address only when the agreement has no
                                                    ' separate notice address; otherwise they stay as in
                                                    ' the template.
                                                    If avt.Aviadress = "" Then
                                                        wrd1.Range.FormFields("HgAdress").SetTextInputValue(avt.Hyresobjekt.Adress.Adress)
                                                        wrd1.Range.FormFields("HgPostnr").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr)
                                                        wrd1.Range.FormFields("HgOrt").SetTextInputValue(avt.Hyresobjekt.Adress.Ort)
                                                    Else
                                                    End If
                                                    wrd1.Range.FormFields("HgTelefon").SetTextInputValue(avt.Hyresgäster(0).Hemtelefon)
                                                    wrd1.Range.FormFields("HgMobil").SetTextInputValue(avt.Hyresgäster(0).Mobil)
                                                    ' The move-in field receives the agreement's start
                                                    ' date.
                                                    wrd1.Range.FormFields("Tillträdesdag").SetTextInputValue(avt.From)
                                                    idx = 1
                                                    suffix = "AVSTAENDE_FRAN_BESITTNINGSSKYDD-BOSTAD_" & idx & ".doc"
                                                    Do While File.Exists(progsetting.databaspath & "Kontrakt\" & suffix)
                                                        suffix = "AVSTAENDE_FRAN_BESITTNINGSSKYDD-BOSTAD_" & idx & ".doc"
                                                        idx = idx + 1
                                                    Loop
                                                    wrd1.Save(progsetting.databaspath & "Kontrakt\" & suffix)
                                                    wrd1 = Nothing
                                                    sSQL = "SELECT * FROM Dokument;"
                                                    rs = New ADODB.RecordsetClass
                                                    rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                    rs.AddNew()
                                                    rs.Fields("Dokumenttyp-ID").Value = -100
                                                    rs.Fields("Beskrivning").Value = "AVSTAENDE_FRAN_BESITTNINGSSKYDD-BOSTAD"
                                                    rs.Fields("mallnamn").Value = kon.namn
                                                    rs.Fields("filnamn").Value = suffix
                                                    rs.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & suffix
                                                    rs.Fields("Avtals-ID").Value = avt.ID
                                                    rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster.Item(0).HyresgästID
                                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                                    rs.Fields("portalmapp").Value = ""
                                                    rs.Fields("portalnamn").Value = ""
                                                    rs.Fields("xml").Value = ""
                                                    rs.Fields("xmlid").Value = ""
                                                    rs.Fields("attesteradnär").Value = ""
                                                    rs.Fields("visa").Value = -1
                                                    rs.Fields("Låstav").Value = 0
                                                    rs.Update()
                                                    rs.Close()
                                                    If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                        System.Diagnostics.Process.Start(progsetting.databaspath & "Kontrakt\" & suffix)
                                                        frm = Nothing
                                                        Return True
                                                    End If

                                                Else
                                                    'Here, im going to handle the Letter "Uthyrning" type.
                                                    Dim newfile As String = ""
                                                    idx = 1

                                                    ' Starts at Brev.doc and then tries Brev2.doc,
                                                    ' Brev3.doc and so on. With Brev.doc and Brev2.doc
                                                    ' present, the result is Brev3.doc.
                                                    newfile = progsetting.databaspath & "Dokument\Brev.doc"
                                                    Do While File.Exists(newfile)
                                                        idx = idx + 1
                                                        newfile = progsetting.databaspath & "Dokument\Brev" & idx & ".doc"
                                                    Loop

                                                    'Copy the file.
                                                    File.Copy(kon.fil, newfile)
                                                    ' ReplaceText works on the copied file by path. The
                                                    ' Dokument row is written only when it returns True;
                                                    ' otherwise the copy stays on disk without a row.
                                                    If ReplaceText(newfile, avt, avt.Hyresgäster(0), Nothing, Nothing, Nothing, False) Then
                                                        ' An exception while writing the letter row or
                                                        ' opening the file is swallowed here, so it returns
                                                        ' nothing and the method continues to the final
                                                        ' Return False.
                                                        Try

                                                            sSQL = "SELECT * FROM Dokument;"
                                                            rs = New ADODB.RecordsetClass
                                                            ' Letter rows are written through Conn, while the
                                                            ' contract rows in this method use connobj.
                                                            rs.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                            rs.AddNew()
                                                            ' Type 1 marks a letter, and mallnamn stays empty,
                                                            ' so letters never trigger the duplicate-contract
                                                            ' question at the top.
                                                            rs.Fields("Dokumenttyp-ID").Value = 1
                                                            rs.Fields("Beskrivning").Value = "Brev"
                                                            rs.Fields("mallnamn").Value = ""
                                                            ' Both filnamn and filpath hold the full path here,
                                                            ' unlike the contract rows, where filnamn is the
                                                            ' bare file name.
                                                            rs.Fields("filnamn").Value = newfile
                                                            rs.Fields("filpath").Value = newfile
                                                            rs.Fields("Fastighetsägare-ID").Value = 0
                                                            rs.Fields("Fastighets-ID").Value = 0
                                                            rs.Fields("Avtals-ID").Value = avt.ID
                                                            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
                                                            rs.Fields("Hyresobjekt-ID").Value = 0
                                                            rs.Fields("Låstav").Value = 0
                                                            rs.Fields("portalmapp").Value = ""
                                                            rs.Fields("portalnamn").Value = ""
                                                            rs.Fields("xml").Value = ""
                                                            rs.Fields("xmlid").Value = ""
                                                            rs.Fields("attesteradnär").Value = ""
                                                            rs.Update()
                                                            rs.Close()
                                                            rs = Nothing
                                                            If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                                System.Diagnostics.Process.Start(newfile)
                                                                frm = Nothing
                                                                Return True
                                                            End If
                                                        Catch ex As Exception

                                                        End Try
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Second company-specific branch. It saves into the lghtyp subfolder under the
                    ' name typed in TextBoxX1 plus fname.
                    If progsetting.company = "Demo Housing Two" Then
                        ' Matched in upper case, so both the .doc and .docx template names are
                        ' accepted.
                        If kon.namn.ToUpper = "HYRESAVTAL.DOCX" Or kon.namn.ToUpper = "HYRESAVTAL.DOC" Then
                            Dim wrd2 As Aspose.Words.Document
                            wrd2 = New Aspose.Words.Document(kon.fil)
                            idx = 1
                            ' Fields are set in order inside one Try. The first failure, such as a
                            ' missing field or no rent row, skips the remaining fields, but the
                            ' document is still saved below.
                            Try
                                ' Today's date in the current culture's short date format.
                                wrd2.Range.FormFields("Datum").SetTextInputValue(Now().ToShortDateString)
                                wrd2.Range.FormFields("Text20").SetTextInputValue(avt.Hyresobjekt.Fastighet.Namn)
                                wrd2.Range.FormFields("Pnummer").SetTextInputValue(avt.Hyresgäster(0).Personnummer)
                                wrd2.Range.FormFields("Text21").SetTextInputValue(avt.Hyresobjekt.Adress.Kommun)
                                wrd2.Range.FormFields("Text22").SetTextInputValue(avt.Hyresobjekt.Våning)
                                ' The address and apartment number are joined with a hyphen. For
                                ' example, "Storgatan 1" and "1101" give "Storgatan 1-1101".
                                wrd2.Range.FormFields("Text23").SetTextInputValue(avt.Hyresobjekt.Adress.Adress & "-" & avt.Hyresobjekt.Lghnr)
                                wrd2.Range.FormFields("Text24").SetTextInputValue(avt.Hyresobjekt.Adress.Postnr & " " & avt.Hyresobjekt.Adress.Ort)
                                wrd2.Range.FormFields("Text25").SetTextInputValue(avt.Hyresobjekt.Typ.Namn)
                                wrd2.Range.FormFields("Text26").SetTextInputValue(CStr(avt.Hyresobjekt.Storlek))
                                wrd2.Range.FormFields("Text19").SetTextInputValue(avt.From)
                                wrd2.Range.FormFields("Text13").SetTextInputValue(CStr(avt.Rader.Item(0).Belopp))
                                wrd2.Range.FormFields("Text16").SetTextInputValue(avt.Hyresobjekt.Fastighet.bankgiro)
                                wrd2.Range.FormFields("HgNamn").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                                wrd2.Range.FormFields("Text27").SetTextInputValue(avt.Hyresgäster.Item(0).Namn)
                            Catch ex As Exception
                            End Try
                            ' The target is databaspath\lghtyp\suffix.fname. For example, lghtyp
                            ' "Bostad", suffix "Avtal" and fname "doc" give databaspath &
                            ' "Bostad\Avtal.doc".
                            wrd2.Save(progsetting.databaspath & lghtyp & "\" & suffix & "." & fname)
                            wrd2 = Nothing
                            ' A second pass with ReplaceText over the saved file. Its result does
                            ' not affect anything, so the row below is written either way.
                            If ReplaceText(progsetting.databaspath & lghtyp & "\" & suffix & "." & fname, avt, avt.Hyresgäster(0), Nothing, Nothing, Nothing, False) Then
                            End If
                            sSQL = "SELECT * FROM Dokument;"
                            rs = New ADODB.RecordsetClass
                            rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs.AddNew()
                            rs.Fields("Dokumenttyp-ID").Value = -100
                            ' A fixed description, with mallnamn set to the template name so the
                            ' duplicate check finds this contract later.
                            rs.Fields("Beskrivning").Value = "Hyresavtal"
                            rs.Fields("mallnamn").Value = kon.namn
                            rs.Fields("filnamn").Value = suffix & "." & fname
                            rs.Fields("filpath").Value = progsetting.databaspath & lghtyp & "\" & suffix & "." & fname
                            rs.Fields("Avtals-ID").Value = avt.ID
                            rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
                            rs.Fields("Hyresobjekt-ID").Value = 0
                            rs.Fields("portalmapp").Value = ""
                            rs.Fields("portalnamn").Value = ""
                            rs.Fields("xml").Value = ""
                            rs.Fields("xmlid").Value = ""
                            rs.Fields("attesteradnär").Value = ""
                            rs.Fields("visa").Value = -1
                            rs.Fields("Låstav").Value = 0
                            rs.Update()
                            rs.Close()
                            If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                System.Diagnostics.Process.Start(progsetting.databaspath & lghtyp & "\" & suffix & "." & fname)
                                frm = Nothing
                                Return True
                            End If
                        Else
                            'Here, im going to handle the Letter "Uthyrning" type.
                            Dim newfile As String = ""
                            idx = 1

                            newfile = progsetting.databaspath & lghtyp & "\" & suffix & "." & fname

                            'Copy the file.
                            File.Copy(kon.fil, newfile)
                            ' The row is written only when ReplaceText reports success, and a
                            ' failure inside the Try is swallowed as in the first letter branch.
                            If ReplaceText(newfile, avt, avt.Hyresgäster(0), Nothing, Nothing, Nothing, False) Then
                                Try

                                    sSQL = "SELECT * FROM Dokument;"
                                    rs = New ADODB.RecordsetClass
                                    rs.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Dokumenttyp-ID").Value = 1
                                    rs.Fields("Beskrivning").Value = "Brev"
                                    rs.Fields("mallnamn").Value = ""
                                    rs.Fields("filnamn").Value = newfile
                                    rs.Fields("filpath").Value = newfile
                                    rs.Fields("Fastighetsägare-ID").Value = 0
                                    rs.Fields("Fastighets-ID").Value = 0
                                    rs.Fields("Avtals-ID").Value = avt.ID
                                    rs.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                    rs.Fields("portalmapp").Value = ""
                                    rs.Fields("portalnamn").Value = ""
                                    rs.Fields("xml").Value = ""
                                    rs.Fields("xmlid").Value = ""
                                    rs.Fields("attesteradnär").Value = ""
                                    rs.Fields("Låstav").Value = 0
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing
                                    If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                        System.Diagnostics.Process.Start(newfile)
                                        frm = Nothing
                                        Return True
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Else
                        ' Default path for every other company. Each tenant in hgc gets its own
                        ' filled copy of the template through CreateLghKon.
                        Dim s3 As String = ""
                        For Each hgm As hyresgäst In hgc
                            'Here Im going to read the document and fill out the fields
                            wrd1 = New Aspose.Words.Document(kon.fil)
                            kon.Tenant = hgm
                            ' s3 is assigned the target path here and again for the PDF, but the
                            ' save and record lines build the path afresh.
                            s3 = progsetting.databaspath & lghtyp & "\" & suffix & "." & fname
                            Dim idxx As Integer = CreateLghKon(wrd1, kon, rpt)
                            ' -1 means CreateLghKon filled the document as a contract. 1 leads to
                            ' the letter question. Any other value only protects the copy in
                            ' memory.
                            If idxx = -1 Then
                                wrd1.Protect(Aspose.Words.ProtectionType.AllowOnlyFormFields)
                                ' The file name comes from the user's text and is not numbered, so
                                ' every tenant in hgc is saved to the same path.
                                wrd1.Save(progsetting.databaspath & lghtyp & "\" & suffix & "." & fname)
                                wrd1 = Nothing
                                sSQL = "SELECT * FROM Dokument;"
                                rs = New ADODB.RecordsetClass
                                rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                rs.AddNew()
                                rs.Fields("Dokumenttyp-ID").Value = -100
                                ' kon.beskrivning is the template file name without its extension,
                                ' as set when the list was built.
                                rs.Fields("Beskrivning").Value = kon.beskrivning
                                rs.Fields("mallnamn").Value = kon.namn
                                rs.Fields("filnamn").Value = suffix & "." & fname
                                rs.Fields("filpath").Value = progsetting.databaspath & lghtyp & "\" & suffix & "." & fname
                                rs.Fields("Avtals-ID").Value = avt.ID
                                rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                rs.Fields("Hyresobjekt-ID").Value = 0
                                rs.Fields("portalmapp").Value = ""
                                rs.Fields("portalnamn").Value = ""
                                rs.Fields("xml").Value = ""
                                rs.Fields("xmlid").Value = ""
                                rs.Fields("attesteradnär").Value = ""
                                rs.Fields("visa").Value = -1
                                rs.Fields("Låstav").Value = 0
                                rs.Update()
                                rs.Close()
                                ' The exported PDF is numbered by appending a counter directly to
                                ' suffix, without a dot. For example, suffix "Avtal" gives
                                ' Avtal0.pdf, and Avtal1.pdf if that name is taken.
                                If Not rpt Is Nothing Then
                                    idx = 0
                                    s3 = progsetting.databaspath & lghtyp & "\" & suffix & idx & ".pdf"
                                    'Kontrakt fileringes med "consecutive numbering"
                                    While IO.File.Exists(progsetting.databaspath & lghtyp & "\" & suffix & idx & ".pdf") = True
                                        idx = idx + 1
                                    End While
                                    Dim rpte As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                                    ' The report has to be run before its Document holds pages to
                                    ' export.
                                    rpt.Run()
                                    rpte.Export(rpt.Document, progsetting.databaspath & lghtyp & "\" & suffix & idx & ".pdf")
                                    sSQL = "SELECT * FROM Dokument;"
                                    rs = New ADODB.RecordsetClass
                                    rs.Open(sSQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Dokumenttyp-ID").Value = -100
                                    rs.Fields("Beskrivning").Value = kon.beskrivning
                                    rs.Fields("mallnamn").Value = kon.namn
                                    ' The row stores the numbered PDF name, so each PDF gets its
                                    ' own row next to the .doc row written above.
                                    rs.Fields("filnamn").Value = suffix & idx & ".pdf"
                                    rs.Fields("filpath").Value = progsetting.databaspath & lghtyp & "\" & suffix & idx & ".pdf"
                                    rs.Fields("Avtals-ID").Value = avt.ID
                                    rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                    rs.Fields("portalmapp").Value = ""
                                    rs.Fields("portalnamn").Value = ""
                                    rs.Fields("xml").Value = ""
                                    rs.Fields("xmlid").Value = ""
                                    rs.Fields("attesteradnär").Value = ""
                                    rs.Fields("visa").Value = -1
                                    rs.Fields("Låstav").Value = 0
                                    rs.Update()
                                    rs.Close()
                                End If
                                ' The question appears only for a single tenant, and it always
                                ' opens the .doc path, even when a PDF was also exported.
                                If hgc.Count = 1 Then
                                    If MsgBox("Vill Ni öppna kontraktet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                        System.Diagnostics.Process.Start(progsetting.databaspath & lghtyp & "\" & suffix & "." & fname)
                                        frm = Nothing
                                        Return True
                                    End If
                                End If
                            Else
                                ' 1 is the value for a document that could not be read as a
                                ' contract; the user can then choose to create it as a letter
                                ' instead.
                                If idxx = 1 Then
                                    If MsgBox("Dokumentet kunde inte tolkas som ett kontrakt." & s & "Är detta ett brev som Ni vill skapa?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skriv brev") = MsgBoxResult.Yes Then
                                        Dim newfile As String = ""
                                        Dim fnamn As String = kon.fil.Substring(kon.fil.Length - 3, 3)
                                        ' The letter is copied to the same path that the contract
                                        ' would have used; File.Copy throws if that file already
                                        ' exists.
                                        newfile = progsetting.databaspath & lghtyp & "\" & suffix & "." & fname
                                        'Copy the file.
                                        File.Copy(kon.fil, newfile)
                                        ' SearchAndReplace is used when fname equals DOCX, and
                                        ' ReplaceText otherwise. Both take the same arguments and
                                        ' gate the row insert the same way.
                                        If fname.ToUpper = "DOCX" Then
                                            If SearchAndReplace(newfile, avt, avt.Hyresgäster(0), Nothing, Nothing, Nothing, False) Then
                                                Try
                                                    sSQL = "SELECT * FROM Dokument;"
                                                    rs = New ADODB.RecordsetClass
                                                    rs.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                    rs.AddNew()
                                                    rs.Fields("Dokumenttyp-ID").Value = 1
                                                    rs.Fields("Beskrivning").Value = "Brev"
                                                    rs.Fields("mallnamn").Value = ""
                                                    rs.Fields("filnamn").Value = newfile
                                                    rs.Fields("filpath").Value = newfile
                                                    rs.Fields("Fastighetsägare-ID").Value = 0
                                                    rs.Fields("Fastighets-ID").Value = 0
                                                    ' Letter rows from this path store agreement ID 0
                                                    ' and keep only the tenant link. The letter branches
                                                    ' earlier in the method store avt.ID.
                                                    rs.Fields("Avtals-ID").Value = 0
                                                    rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                                    rs.Fields("Visa").Value = -1
                                                    rs.Fields("Låstav").Value = 0
                                                    ' The creation date is stored as a short date
                                                    ' string. SkapadAv is first set to 0 and then
                                                    ' overwritten with the current user's ID when a user
                                                    ' is logged in.
                                                    rs.Fields("SkapadNär").Value = Now().ToShortDateString
                                                    rs.Fields("SkapadAv").Value = 0
                                                    If Not progsetting.CurrentUser Is Nothing Then
                                                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                                    End If
                                                    rs.Update()
                                                    rs.Close()
                                                    rs = Nothing
                                                    If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                        System.Diagnostics.Process.Start(newfile)
                                                        frm = Nothing
                                                        Return True
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        Else
                                            ' The non-DOCX path records the row without the
                                            ' SkapadNär/SkapadAv columns and does fill the portal
                                            ' and xml fields.
                                            If ReplaceText(newfile, avt, avt.Hyresgäster(0), Nothing, Nothing, Nothing, False) Then
                                                Try

                                                    sSQL = "SELECT * FROM Dokument;"
                                                    rs = New ADODB.RecordsetClass
                                                    rs.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                    rs.AddNew()
                                                    rs.Fields("Dokumenttyp-ID").Value = 1
                                                    rs.Fields("Beskrivning").Value = "Brev"
                                                    rs.Fields("mallnamn").Value = ""
                                                    rs.Fields("filnamn").Value = newfile
                                                    rs.Fields("filpath").Value = newfile
                                                    rs.Fields("Fastighetsägare-ID").Value = 0
                                                    rs.Fields("Fastighets-ID").Value = 0
                                                    rs.Fields("Avtals-ID").Value = 0
                                                    rs.Fields("Hyresgäst-ID").Value = kon.Tenant.HyresgästID
                                                    rs.Fields("Hyresobjekt-ID").Value = 0
                                                    rs.Fields("portalmapp").Value = ""
                                                    rs.Fields("portalnamn").Value = ""
                                                    rs.Fields("xml").Value = ""
                                                    rs.Fields("xmlid").Value = ""
                                                    rs.Fields("attesteradnär").Value = ""
                                                    rs.Fields("Låstav").Value = 0
                                                    rs.Update()
                                                    rs.Close()
                                                    rs = Nothing
                                                    If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") = MsgBoxResult.Yes Then
                                                        System.Diagnostics.Process.Start(newfile)
                                                        frm = Nothing
                                                        Return True
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    End If
                                Else
                                    ' A document CreateLghKon returned neither -1 nor 1 for is
                                    ' protected in memory only; nothing is saved or registered.
                                    wrd1.Protect(Aspose.Words.ProtectionType.AllowOnlyFormFields)
                                    wrd1 = Nothing
                                End If
                            End If
                        Next
                    End If
                End If
                ' Reached after any completed OK path where the user did not open a file,
                ' including the cases where saving or registering was skipped.
                Return False
            Else
                ' Dialog cancelled: nothing is written, and the function ends with its default
                ' False.
                frm = Nothing
            End If
        Catch ex As Exception
            ' Every exception raised inside the Try ends here as False. The user sees no message,
            ' and files and rows written before the failure remain.
            Return False
        End Try
    End Function

End Class
