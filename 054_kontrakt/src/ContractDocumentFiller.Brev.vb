' Produces and registers tenancy letters and contract proposals. It fills Aspose.Words templates
' with values from ADO recordsets, saves each result under a free numbered name in a document
' folder, and adds a row to the Dokument table. The HSB letter run walks a joined query row by
' row: it stamps each agreement, then saves and prints three documents. The contract-proposal
' routine lets the user pick a template and tenants in a dialog and writes one protected copy per
' tenant. Two helpers read unpaid Avier amounts, one as a sum and one as a list of distinct
' year-month periods.
Imports System.Math
Imports System.Windows.Forms
Imports System.IO
Imports System.Text.RegularExpressions
Imports GrapeCity.ActiveReports.Export.Pdf.Page
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Partial Public Class ContractDocumentFiller


    ''' <summary>
    ''' Processes every row of the joined HSB1 query and skips only rows whose placeholder
    ''' replacement throws. It returns True when the loop finishes; database, file or printing
    ''' errors outside the Try propagate to the caller.
    ''' </summary>
    Public Function WriteHsbLetter() As Boolean
        Dim villkorsdatum As String = ""
        Dim HOnamn As String = ""
        Dim HGNamn As String = ""
        Dim strSQL As String = ""
        Dim aRst As ADODB.Recordset
        Dim SB As String = vbCrLf
        Dim resp As Integer = 0
        Dim Dok As Aspose.Words.Document
        Dim hsbrst As ADODB.Recordset
        Dim res As Integer
        Dim docviewer As Aspose.Words.Viewer.DocumentRenderer

        ' The stored path loses its last ten characters and the remainder becomes the base folder
        ' for Mallar and Dokument, so the setting must be at least ten characters long or
        ' Substring throws.
        Dim MyODBCPath As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        MyODBCPath = MyODBCPath.Substring(0, MyODBCPath.Length - 10)


        Dim license As New Aspose.Words.License()
        license.SetLicense("Aspose.Words.lic")

        ' The inner joins mean an HSB1 row appears only when its agreement, tenant, property and
        ' owner all exist. Ordering by Villkorsdatum and then HONamn sets the order in which
        ' letters are printed.
        strSQL = "SELECT HSB1.*, Avtal.Tomdatum, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Fastighetsägare.Namn AS ÄGnamn, Fastighetsägare.Telefon AS ÄGtelefon, Fastighetsägare.Telefax AS ÄGfax, Fastighetsägare.epost AS ÄGepost"
        strSQL += " FROM (((HSB1 INNER JOIN Avtal ON HSB1.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON HSB1.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON HSB1.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        strSQL += " ORDER BY HSB1.Villkorsdatum, HSB1.HONamn;"

        hsbrst = New ADODB.Recordset
        hsbrst.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not hsbrst.EOF
            ' villkorsdatum is never assigned in this method, so this test holds for every row.
            If villkorsdatum = "" Then
                ' HSBbrev is stamped with today's date before the letter is built, so a row that
                ' the Catch below skips still keeps its new stamp.
                strSQL = "SELECT HSBbrev FROM Avtal WHERE [Avtals-ID]=" & hsbrst.Fields("Avtals-ID").Value & ";"
                aRst = New ADODB.Recordset
                aRst.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not aRst.EOF Then
                    aRst.Fields("HSBbrev").Value = Date.Now.ToShortDateString.ToString
                    aRst.Update()
                End If
                aRst.Close()
                aRst = Nothing

                HOnamn = hsbrst.Fields("HONamn").Value
                HGNamn = hsbrst.Fields("Namn").Value
                Dok = New Aspose.Words.Document(MyODBCPath & "\Mallar\Förfrvillkupps.doc")
                ' Any failing Replace, such as a null field value, is reported here and the row is
                ' skipped without saving, printing or recording the letter.
                Try
                    res = Dok.Range.Replace("[HANDLÄGGARENAMN]", hsbrst.Fields("ÄGnamn").Value, True, False)

                    res = Dok.Range.Replace("[HANDLÄGGARETELEFON]", hsbrst.Fields("ÄGtelefon").Value, True, False)
                    res = Dok.Range.Replace("[HANDLÄGGAREFAX]", hsbrst.Fields("ÄGfax").Value, True, False)
                    res = Dok.Range.Replace("[HANDLÄGGAREEPOST]", hsbrst.Fields("ÄGepost").Value, True, False)
                    res = Dok.Range.Replace("[FÖRENINGSNAMN]", hsbrst.Fields("Fastighetsnamn").Value, True, False)
                    res = Dok.Range.Replace("[VILLKORSDATUM]", hsbrst.Fields("Villkorsdatum").Value, True, False)
                    ' The first date is Tomdatum moved back Månader months and the next is one
                    ' month earlier still. AddMonths clamps the day, so Tomdatum 30 June with
                    ' Månader 3 gives 30 March, then 28 or 29 February.
                    res = Dok.Range.Replace("[SENASTUPPSDATUM]", CDate(hsbrst.Fields("Tomdatum").Value).AddMonths(CInt(hsbrst.Fields("Månader").Value) * -1).ToShortDateString.ToString, True, False)
                    res = Dok.Range.Replace("[SENASTBESKEDDATUM]", CDate(hsbrst.Fields("Tomdatum").Value).AddMonths((CInt(hsbrst.Fields("Månader").Value) + 1) * -1).ToShortDateString.ToString, True, False)
                    res = Dok.Range.Replace("[VILLKORSOBJEKT]", HOnamn, True, False)
                    res = Dok.Range.Replace("[VILLKORSHG]", HGNamn, True, False)


                Catch exc As Exception
                    MsgBox(exc.Message, MsgBoxStyle.Critical, "Fel")
                    ' Advances before Continue While because the MoveNext at the bottom of the
                    ' loop is skipped; without it the same failing row would be read again and
                    ' again.
                    hsbrst.MoveNext()
                    Continue While
                End Try
                ' resp restarts at 1 for each row and the loop probes brev1.doc, brev2.doc and so
                ' on, so with brev1 and brev2 present the letter is saved as brev3.doc.
                resp = 1

                Dim filnamn As String = "brev" & resp & ".doc"
                While System.IO.File.Exists(MyODBCPath & "\Dokument\brev" & resp & ".doc")
                    resp = resp + 1
                End While
                Dok.Save(MyODBCPath & "\Dokument\brev" & resp & ".doc")

                ' Each document is printed as soon as it is ready. The second template is printed
                ' unchanged and the third gets only the handler name and phone number.
                docviewer = New Aspose.Words.Viewer.DocumentRenderer(Dok)
                docviewer.Print()

                Dok = New Aspose.Words.Document(MyODBCPath & "\Mallar\Villkorsändringilokalhyresavtal.doc")

                docviewer = New Aspose.Words.Viewer.DocumentRenderer(Dok)
                docviewer.Print()

                Dok = New Aspose.Words.Document(MyODBCPath & "\Mallar\Underlagtillnyttavtal.doc")
                res = Dok.Range.Replace("[HANDLÄGGARENAMN]", hsbrst.Fields("ÄGnamn").Value, True, False)
                res = Dok.Range.Replace("[HANDLÄGGARETELEFON]", hsbrst.Fields("ÄGtelefon").Value, True, False)
                docviewer = New Aspose.Words.Viewer.DocumentRenderer(Dok)
                docviewer.Print()


                ' The Dokument row goes through connobj rather than Conn. It reuses the brev
                ' number chosen above, so filnamn and filpath point at the saved letter; visa -1
                ' is the Access true value and Hyresobjekt-ID is 0.
                strSQL = "SELECT * FROM Dokument;"
                aRst = New ADODB.Recordset
                aRst.Open(strSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                aRst.AddNew()
                aRst.Fields("Dokumenttyp-ID").Value = 1
                aRst.Fields("Beskrivning").Value = "Villkorsändring i avtal"
                aRst.Fields("mallnamn").Value = "Brev"
                aRst.Fields("filnamn").Value = "brev" & resp & ".doc"
                aRst.Fields("filpath").Value = MyODBCPath & "\Dokument\brev" & resp & ".doc"
                aRst.Fields("Avtals-ID").Value = hsbrst.Fields("Avtals-ID").Value
                aRst.Fields("Hyresgäst-ID").Value = hsbrst.Fields("Hyresgäst-ID").Value
                aRst.Fields("Hyresobjekt-ID").Value = 0
                aRst.Fields("visa").Value = -1
                aRst.Fields("Låstav").Value = 0

                aRst.Update()
                'lägg till dokumentet i dalrorio
                aRst.Close()
                aRst = Nothing
            End If
            hsbrst.MoveNext()
        End While
        hsbrst.Close()
        hsbrst = Nothing
        Return True


    End Function
    ''' <summary>
    ''' Shows ContractChoiceForm in the program colours and returns its dialog result as a
    ''' MsgBoxResult. All branches return the same value, and the conversion holds because
    ''' DialogResult and MsgBoxResult share numeric values, for example Retry 4 and Ignore 5.
    ''' </summary>
    Public Function GöromKF(ByVal dok As cl_skapa.dokument) As MsgBoxResult
        Dim g As New ContractChoiceForm
        g.BackColor = progsetting.col2
        g.Button1.BackColor = progsetting.col1
        g.Button2.BackColor = progsetting.col1
        g.Button3.BackColor = progsetting.col1

        Dim resp As MsgBoxResult

        resp = g.ShowDialog
        If resp = MsgBoxResult.Retry Then
            Return resp
        ElseIf resp = MsgBoxResult.Ignore Then
            Return resp
        Else
            Return resp
        End If
    End Function

    ''' <summary>
    ''' Returns True only when a proposal was written for a single tenant and the user chose to open
    ''' it. Several tenants, a declined prompt, the spreadsheet branch, a cancel or an exception all
    ''' give False.
    ''' </summary>
    Public Function SkrivKontraktförslag(pt As String, mpt As String, ho As cl_skapa.hyresobjekt, hg As cl_skapa.HGCollection, allhg As cl_skapa.HGCollection, wrd As Aspose.Words.Document) As Boolean
        Dim frm As New frmVäljKontrakt
        Dim kon1 As kontrakt
        Dim kater As String() 'mallkatalogerna
        Dim FilInfo As FileInfo
        Dim SB As String = vbCrLf
        Dim g As Boolean = False

        Dim license As New Aspose.Words.License()
        license.SetLicense("Aspose.Words.lic")

        Try
            frm.BackColor = progsetting.col2
            frm.Button1.BackColor = progsetting.col1
            frm.Button2.BackColor = progsetting.col1
            frm.Button3.BackColor = progsetting.col1
            frm.Label4.Text = ho.Namn & ", " & ho.Typ.Namn
            frm.ComboBoxEx1.SelectedIndex = 1
            frm.prog = progsetting
            frm.allhg = allhg
            frm.RentalObject = ho
            ' pt: the folder of the contract plug-ins (IKontraktData DLLs, Fastighetsägarna's forms); they are listed first.
            If pt <> "" Then frm.ReadAllReports(pt)
            ' An empty mpt gives no template entries; otherwise every file in that folder,
            ' whatever its extension, becomes a list entry after the plug-ins.
            kater = If(mpt = "", New String() {}, Directory.GetFiles(mpt, "*.*"))

            For Each filePath In kater
                FilInfo = New FileInfo(filePath)
                kon1 = New kontrakt
                kon1.RentalObject = ho
                kon1.namn = FilInfo.Name
                ' The description drops the last four characters, so "Hyresavtal.doc" is listed as
                ' "Hyresavtal"; a name shorter than four characters makes Substring throw and ends
                ' in the Catch.
                kon1.beskrivning = FilInfo.Name.Substring(0, FilInfo.Name.Length - 4)
                kon1.logotype = ""
                kon1.fil = FilInfo.FullName
                frm.ListBox1.Items.Add(kon1)

            Next filePath

            ' A single given tenant is fixed in the combo, several are listed but locked with the
            ' first one shown, and an empty or missing collection lets the user pick a tenant with
            ' Button1 enabled.
            If Not hg Is Nothing Then
                If hg.Count = 1 Then
                    frm.ComboBox1.Items.Add(hg(0))
                    frm.ComboBox1.SelectedIndex = 0
                    frm.ComboBox1.Enabled = False
                    frm.Button1.Enabled = False
                ElseIf hg.Count > 1 Then
                    For Each hres As cl_skapa.hyresgäst In hg
                        frm.ComboBox1.Items.Add(hres)
                        frm.ComboBox1.Enabled = False
                        frm.Button1.Enabled = False
                    Next
                    frm.ComboBox1.SelectedIndex = 0
                Else
                    frm.ComboBox1.Enabled = True
                    frm.Button1.Enabled = True

                End If
            Else
                frm.ComboBox1.Enabled = True
                frm.Button1.Enabled = True
            End If

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim Filnnamn As String = ""
                kon1 = frm.ListBox1.SelectedItem
                ' When no collection was passed, the user's combo choice becomes the only tenant.
                If hg Is Nothing Then
                    hg = New cl_skapa.HGCollection
                    hg.Add(frm.ComboBox1.SelectedItem)
                End If
                ' Lokalavtal.xlsx is sent to the Excel writer only when progsetting.company equals
                ' one fixed name. g becomes True if any tenant succeeds, and only then is the
                ' closing message shown.
                If kon1.namn = "Lokalavtal.xlsx" And progsetting.company = "Exempelbostäder AB" Then
                    For Each h As cl_skapa.hyresgäst In hg
                        If SkrivZENLARELLokalExcelFörslag(ho, h, mpt & kon1.namn, True) Then
                            g = True
                        Else
                            MsgBox("Ett fel uppstod när kontraktsförlag skulle skrivas." & SB & "Hyresobjekt: " & ho.Namn & ", " & ho.Kategori.Namn & SB & "Hyresgäst: " & h.Namn, MsgBoxStyle.Information, "Fel")
                        End If
                    Next
                    If g Then
                        MsgBox("Kontraktet/Kontrakten är sparade under fliken Dokument.", MsgBoxStyle.Information, "Klart")
                    End If

                Else
                    For Each h As cl_skapa.hyresgäst In hg
                        ' The name search restarts for each tenant. With KF1.doc taken and KF2.doc
                        ' free, the first pass sets KF1.doc and moves i to 2, the second sets
                        ' KF2.doc, and the loop ends.
                        Dim i As Integer = 1

                        Filnnamn = "KF" & i & ".doc"

                        While System.IO.File.Exists(progsetting.databaspath & "\Kontrakt\" & Filnnamn)
                            Filnnamn = "KF" & i & ".doc"
                            i = i + 1

                        End While
                        System.IO.File.Copy(kon1.fil, progsetting.databaspath & "\Kontrakt\" & Filnnamn)

                        Dim kon As New Aspose.Words.Document(progsetting.databaspath & "\Kontrakt\" & Filnnamn)

                        ' The copy is unprotected so CreateLghKonProp can fill it, then protected
                        ' again to allow only form fields before it is saved.
                        kon.Unprotect()
                        kon1.Tenant = h
                        If CreateLghKonProp(kon, kon1) = True Then
                            kon.Protect(Aspose.Words.ProtectionType.AllowOnlyFormFields, "<DOCUMENT_PROTECTION_PASSWORD>")
                            kon.Save(progsetting.databaspath & "Kontrakt\" & Filnnamn)
                            kon = Nothing
                            Dim strSQL As String = ""
                            strSQL = "SELECT * FROM Dokument;"
                            Dim aRst As New ADODB.Recordset
                            aRst.Open(strSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            aRst.AddNew()
                            ' Contract proposals are recorded with Dokumenttyp-ID -99, while the
                            ' letters in this class use 1.
                            aRst.Fields("Dokumenttyp-ID").Value = -99
                            aRst.Fields("Beskrivning").Value = kon1.beskrivning
                            aRst.Fields("filnamn").Value = Filnnamn
                            aRst.Fields("filpath").Value = progsetting.databaspath & "Kontrakt\" & Filnnamn
                            aRst.Fields("Hyresgäst-ID").Value = kon1.Tenant.HyresgästID
                            aRst.Fields("Hyresobjekt-ID").Value = kon1.RentalObject.HyresobjektID
                            aRst.Fields("visa").Value = -1
                            aRst.Fields("Låstav").Value = 0
                            aRst.Update()
                            aRst.MoveLast()
                            aRst.Close()
                            ' The open prompt appears only for a single tenant; with several
                            ' tenants the loop writes all proposals without asking.
                            If hg.Count = 1 Then
                                If MsgBox("Vill Ni öppna kontraktförslaget?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppna") = MsgBoxResult.Yes Then
                                    Process.Start(progsetting.databaspath & "Kontrakt\" & Filnnamn)
                                    frm = Nothing
                                    Return True
                                End If
                            End If

                        Else
                            ' When CreateLghKonProp returns anything but True, the copy is deleted
                            ' if it exists and no Dokument row is added for that tenant.
                            kon = Nothing
                            If System.IO.File.Exists(progsetting.databaspath & "Kontrakt\" & Filnnamn) Then
                                System.IO.File.Delete(progsetting.databaspath & "Kontrakt\" & Filnnamn)
                            End If
                        End If

                    Next
                End If

                Return False
            Else

                ' On cancel, execution leaves the Try and the function returns its default value,
                ' False.
                frm = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när kontraktet skulle skapas")
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Sums Rest over Avier rows of this agreement whose FFDatum is on or before today. HAVING
    ''' keeps only a positive total, so no rows, a zero or negative total, or any error all return
    ''' 0.
    ''' </summary>
    Public Function HämtaAvtaletsSkuld(avt As cl_skapa.avtal) As Double

        Dim strsql As String
        Dim vakrst As ADODB.Recordset
        Dim vsk As Double = 0
        Dim res As Integer = 1

        Try


            strsql = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest FROM Avier"
            strsql = strsql & " WHERE (((Avier.FFDatum)<='" & Now.ToShortDateString & "'))"
            strsql = strsql & " GROUP BY Avier.[Avtals-ID]"
            strsql = strsql & " HAVING (((Sum(Avier.Rest))>0) AND ((Avier.[Avtals-ID])=" & avt.ID & "));"

            vakrst = New ADODB.Recordset
            vakrst.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not vakrst.EOF Then
                vsk = vakrst.Fields("SummaförRest").Value
            End If
            vakrst.Close()
            vakrst = Nothing
            Return vsk
        Catch ex As Exception
            Return 0
        End Try


    End Function


    ''' <summary>
    ''' Builds a text of the distinct year-month periods of unpaid Avier rows due by today, in From
    ''' order, separated by ", ".
    ''' </summary>
    Public Function HämtaAvtaletsSkuldPeriod(avt As cl_skapa.avtal) As String

        Dim strsql As String
        Dim vakrst As ADODB.Recordset
        Dim vsk As String = ""
        Dim res As Integer = 1
        Dim formatter As New cl_skapa.Class1

        Try
            strsql = "SELECT Avier.[Avtals-ID], Avier.Rest, Avier.Period, Avier.[From]"
            strsql = strsql & " FROM Avier"
            strsql = strsql & " WHERE (((Avier.[Avtals-ID])=" & avt.ID & ") AND ((Avier.Rest)>0) AND ((Avier.FFDatum)<='" & Now.ToShortDateString & "'))"
            strsql = strsql & " ORDER BY Avier.[From];"

            vakrst = New ADODB.Recordset
            vakrst.Open(strsql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not vakrst.EOF
                ' The duplicate check is a substring search over the text built so far, so each
                ' period appears once; rows from January, January and March give two entries.
                If vsk.IndexOf(formatter.GörOmDatum(vakrst.Fields("From").Value, cl_skapa.Class1.Datumformat.ÅrMånad)) < 0 Then
                    vsk = vsk & formatter.GörOmDatum(vakrst.Fields("From").Value, cl_skapa.Class1.Datumformat.ÅrMånad) & ", "
                End If
                vakrst.MoveNext()
            End While
            vakrst.Close()
            vakrst = Nothing
            ' Removes the trailing ", ". On an error the partial text is returned as it stands and
            ' may still end with ", ".
            If vsk.Length > 0 Then
                vsk = vsk.Substring(0, vsk.Length - 2)
            End If
            Return vsk
        Catch ex As Exception
            Return vsk
        End Try

    End Function

    ''' <summary>
    ''' Copies the template into Dokument under the first free name among Brev.doc, Brev2.doc,
    ''' Brev3.doc and so on (never Brev1.doc). Returns the new path after recording it, "FEL-" plus
    ''' the message on a database error, and "" when ReplaceBRFText or the ordinary replacement
    ''' fails. The copy is left on disk in every case.
    ''' </summary>
    Public Function WriteLetter(ByVal mall As String, besk As String, ho As cl_skapa.hyresobjekt, avt As cl_skapa.avtal, fråga As Boolean, Optional ps As cl_skapa.pantskuld = Nothing) As String
        Dim strFilename As String = ""
        Dim resp As Integer = 1
        Dim Tz() As String = mall.Split(".")
        Dim strtyp As String = ""
        Dim separation As String = vbCrLf
        Dim strSQL As String = ""
        Dim aRst As ADODB.Recordset

        resp = 1
        ' strtyp ends up as the text after the last dot, so "mall.docx" gives "docx"; a path
        ' without a dot yields the whole path.
        For Each t As String In Tz
            strtyp = t
        Next

        strFilename = progsetting.databaspath & "Dokument\Brev.doc"
        While System.IO.File.Exists(strFilename)
            resp = resp + 1
            strFilename = progsetting.databaspath & "Dokument\Brev" & resp & ".doc"
        End While
        System.IO.File.Copy(mall, strFilename)
        ' With a pantskuld, only ReplaceBRFText fills the copy, and the ordinary replacement below
        ' is never reached.
        If ps Is Nothing = False Then
            If ReplaceBRFText(strFilename, ps) Then
                Try
                    strSQL = "SELECT * FROM Dokument;"
                    aRst = New ADODB.Recordset
                    aRst.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    aRst.AddNew()
                    aRst.Fields("Dokumenttyp-ID").Value = 1
                    aRst.Fields("Beskrivning").Value = besk
                    aRst.Fields("mallnamn").Value = ""
                    aRst.Fields("filnamn").Value = strFilename
                    aRst.Fields("filpath").Value = strFilename
                    aRst.Fields("Fastighetsägare-ID").Value = 0
                    aRst.Fields("Fastighets-ID").Value = 0
                    aRst.Fields("Avtals-ID").Value = avt.ID
                    ' The tenant ID comes from the first tenant of the agreement; an empty tenant
                    ' list throws here and is returned as a "FEL-" text.
                    aRst.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
                    aRst.Fields("Hyresobjekt-ID").Value = 0
                    aRst.Fields("Låstav").Value = 0
                    aRst.Update()
                    aRst.Close()
                    aRst = Nothing
                    If fråga Then
                        If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppna") = MsgBoxResult.Yes Then
                            Process.Start(strFilename)
                            Return strFilename
                        End If
                    End If
                    Return strFilename

                Catch ex As Exception
                    Return "FEL-" & ex.Message.ToString
                End Try
            Else
                Return ""
            End If
        End If

        Dim fel As Boolean = False
        ' DOCX in any letter case goes through SearchAndReplace and every other extension through
        ' ReplaceText. The result held in fel counts as success when it is True, and only then is
        ' the document recorded.
        If strtyp.ToUpper = "DOCX" Then
            fel = SearchAndReplace(strFilename, avt, avt.Hyresgäster(0), ho, Nothing, Nothing, False)

        Else
            fel = ReplaceText(strFilename, avt, avt.Hyresgäster(0), ho, Nothing, Nothing, False)

        End If
        If fel Then
            Try
                strSQL = "SELECT * FROM Dokument;"
                aRst = New ADODB.Recordset
                aRst.Open(strSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                aRst.AddNew()
                aRst.Fields("Dokumenttyp-ID").Value = 1
                aRst.Fields("Beskrivning").Value = besk
                aRst.Fields("mallnamn").Value = ""
                ' filnamn receives the full path here, the same value as filpath.
                aRst.Fields("filnamn").Value = strFilename
                aRst.Fields("filpath").Value = strFilename
                aRst.Fields("Fastighetsägare-ID").Value = 0
                aRst.Fields("Fastighets-ID").Value = 0
                aRst.Fields("Avtals-ID").Value = avt.ID
                aRst.Fields("Hyresgäst-ID").Value = avt.Hyresgäster(0).HyresgästID
                aRst.Fields("Hyresobjekt-ID").Value = 0
                aRst.Fields("Låstav").Value = 0
                aRst.Update()
                aRst.Close()
                aRst = Nothing
                ' When fråga is False or the user answers No, the path is still returned; the file
                ' is only opened on Yes.
                If fråga Then
                    If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppna") = MsgBoxResult.Yes Then
                        Process.Start(strFilename)
                        Return strFilename
                    End If
                End If
                Return strFilename

            Catch ex As Exception
                Return "FEL-" & ex.Message.ToString
            End Try
        Else
            Return ""
        End If


    End Function
End Class
