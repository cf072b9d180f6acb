' Turns unpaid rent notices in an ADODB database into debt-collection export files. Visaavier
' shows a selection dialog, coloured from prog and filled with owners from ägcoll. For the two
' XML-format entries it reads the checked notices and builds a tree of ärendestartpost →
' gäldenärspost → skuldpost objects, which SkrivXMLFil or SkrivXMLColligentFil then writes out.
' For the semicolon format it passes the checked notice IDs to SkrivDFfil instead. Afterwards each
' notice still checked gets a timestamp in Avier.inkassoskickat. conn, prog and ägcoll must be set
' before Visaavier runs. Skrivfil writes the same tree as fixed-width records and pads the tree's
' strings in place while doing so.
Imports ADODB
Public Class Class1
    ''' <summary>
    ''' Shared by every query in the class and also handed to the dialog, so it must already be open
    ''' when Visaavier is called.
    ''' </summary>
    Public conn As ADODB.Connection
    ''' <summary>
    ''' Reused as the working recordset: first for the main notice query, then once per checked item
    ''' in the marking loop, and set to Nothing after each use.
    ''' </summary>
    Public Results As ADODB.Recordset
    ''' <summary>
    ''' Overwritten for every query, including the co-tenant query inside the main read loop. It
    ''' therefore holds only the most recent statement.
    ''' </summary>
    Public SqlText As String = ""
    ''' <summary>
    ''' Supplies the two dialog colours (col1, col2) and the company string that decides which extra
    ''' format entry the combo box gets.
    ''' </summary>
    Public prog As cl_skapa.progsettings
    ''' <summary>
    ''' Replaced with a new Collection at the start of each export, so cases from an earlier run
    ''' never reach the next file.
    ''' </summary>
    Public ärendestartposter As Collection = New Collection()
    Public NewLine As String = vbCrLf
    ''' <summary>
    ''' Iterated to fill the owner combo box. It must hold Fastägare items, because the For Each
    ''' assigns each element to a Fastägare variable.
    ''' </summary>
    Public ägcoll As cl_skapa.ÄGCollection
    ''' <summary>
    ''' rub is both the dialog caption and a mode switch. An empty rub selects the KundnrCollector
    ''' column as KUNDNR and saves no path. A non-empty rub saves the path and uses
    ''' Colligent_kundnummer. The exact text "Skapa inkassofil på obetalda avier" leads to the
    ''' semicolon-file branch, but only when neither XML entry is selected.
    ''' </summary>
    Public Sub Visaavier(rub As String)
        Dim avf As frmAvier = New frmAvier
        Dim avinr As String = ""
        Dim kundn As String = ""
        Dim kundid As String = ""
        ' With an empty rub the form keeps its own designer caption.
        If rub <> "" Then
            avf.Text = rub
        End If
        avf.Panel1.BackColor = prog.col2
        avf.Panel2.BackColor = prog.col2
        avf.Panel3.BackColor = prog.col2
        avf.Button1.BackColor = prog.col1
        avf.Button2.BackColor = prog.col1
        avf.Button3.BackColor = prog.col1
        ' Index 0 is always the semicolon format. A second entry is added, and preselected, only
        ' for the listed company values. Otherwise index 0 is selected, and the XML branch below
        ' cannot be reached.
        avf.ComboBox2.Items.Add("dinafastigheter - Inkassoformat")
        If prog.company = "Granlunda Bostäder HB" Or prog.company = "Tallvik Data HB" Then
            avf.ComboBox2.Items.Add("Resultat Finans")
            avf.ComboBox2.SelectedIndex = 1
        ElseIf prog.company = "Björkstrand Hus HB" Then
            avf.ComboBox2.Items.Add("Colligent")
            avf.ComboBox2.SelectedIndex = 1
        Else
            avf.ComboBox2.SelectedIndex = 0
        End If
        ' The owner list always starts with this entry, ID 0. The loop reuses the variable ägarp,
        ' but the first instance is already stored in the list, so rebinding the variable does not
        ' affect it.
        Dim ägarp As cl_skapa.Fastägare = New cl_skapa.Fastägare(0, "[ALLA]")
        avf.ComboBox1.Items.Add(ägarp)
        For Each ägarp In ägcoll
            avf.ComboBox1.Items.Add(ägarp)
        Next
        ' The ListView items read below carry a notice ID (Avi-ID) in their Tag. Every use
        ' converts that Tag with CLng.
        avf.conn = conn
        If avf.ShowDialog() = DialogResult.OK Then
            If rub = "" Then
            Else
                ' SaveSetting keeps the output path in the per-user VB application settings. An
                ' empty rub never stores one.
                SaveSetting("Dalrorio", "Användarinformation", "Colligentpath", avf.TextBox1.Text)
            End If
            Dim ik As ärendestartpost = Nothing
            Dim gp As gäldenärspost = Nothing
            Dim övgp As gäldenärspost = Nothing
            Dim rstg As ADODB.Recordset
            Dim sd As skuldpost = Nothing
            Dim hp As String = ""
            'SÖKARGUMENT-----------------------------------------------------------
            ärendestartposter = New Collection
            ' SelectedItem is compared as text. The same comparison at the writer choice further
            ' down decides which of the two XML layouts is produced.
            If avf.ComboBox2.SelectedItem = "Resultat Finans" Or avf.ComboBox2.SelectedItem = "Colligent" Then
                Dim avlistitem As ListViewItem
                ' Builds an OR filter from the checked tags. Example: tags 12 and 15 give
                ' "(((Avier.[Avi-ID]) = 12) OR ((Avier.[Avi-ID]) = 15) OR )". The Substring then
                ' removes the trailing " OR " and the closing ")" is appended.
                avinr = "("
                For Each avlistitem In avf.ListView1.CheckedItems()
                    avinr &= "((Avier.[Avi-ID]) = " & CLng(avlistitem.Tag) & ") OR "
                Next
                avinr = avinr.Substring(0, avinr.Length - 4)
                avinr &= ")"
                ' The two SELECT lists are identical except for the column aliased KUNDNR, which
                ' is what the grouping loop keys cases on.
                If rub = "" Then
                    SqlText = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.KundnrCollector AS KUNDNR, Hyresobjekt.Namn AS KUNDID, Avier.[Avtals-ID], " &
                        "Avier.[Avi-ID], Avier.Avinummer, Avier.FFDatum, Avier.[From], Avier.Belopp, Avier.Inkasso, Avier.inkassonär, " &
                        "Avier.inkassoskickat, Avier.Skapad, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Personnummer, Hyresgäster.Namn, " &
                        "Hyresgäster.Företag, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresgäster.Telefon_hem"
                Else
                    SqlText = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Colligent_kundnummer AS KUNDNR, Hyresobjekt.Namn AS KUNDID, Avier.[Avtals-ID], " &
                        "Avier.[Avi-ID], Avier.Avinummer, Avier.FFDatum, Avier.[From], Avier.Belopp, Avier.Inkasso, Avier.inkassonär, " &
                        "Avier.inkassoskickat, Avier.Skapad, Hyresgäster.[Hyresgäst-ID], Hyresgäster.Personnummer, Hyresgäster.Namn, " &
                        "Hyresgäster.Företag, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Hyresgäster.Telefon_hem"
                End If
                ' Inner joins chain notice → contract → rental object → property → owner, plus
                ' object address and tenant. A notice that lacks any of these links returns no
                ' row.
                SqlText &= " FROM (((((Avier " &
                    "INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) " &
                    "INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON " &
                    "Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = " &
                    "FastighetsAdresser.[Adress-ID]) " &
                    "INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                ' Only notices with Inkasso = 1 and an empty inkassoskickat are read, so notices
                ' that an earlier run already timestamped are left out of the file.
                SqlText &= " WHERE (" & avinr & " AND ((Avier.Inkasso)=1) AND ((Avier.inkassoskickat)=''))"
                ' The loop below depends on rows with the same KUNDNR, and then the same KUNDID,
                ' arriving next to each other. It starts a new case or debtor only when the value
                ' differs from the previous row.
                SqlText &= " ORDER BY Fastighetsägare.KundnrCollector, Avtal.[Hyresgäst-ID], Avier.[Avtals-ID], Fastighetsägare.KundnrAG;"
                Results = New ADODB.Recordset
                Results.Open(SqlText, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Results.EOF = False
                    ' Rows with a null or empty KUNDNR are skipped entirely and add nothing to the
                    ' file; their items are unchecked below, so they are not marked as sent.
                    If Not Results.Fields("KUNDNR").Value Is DBNull.Value Then
                        If Results.Fields("KUNDNR").Value <> "" Then
                            ' Control break on KUNDNR. The finished case is added only when the
                            ' next one starts, because kundn is "" before the first row. Example:
                            ' KUNDNR values A, A, B add case A when B arrives; case B is added
                            ' after the loop.
                            If kundn <> Results.Fields("KUNDNR").Value Then
                                If kundn <> "" Then
                                    ärendestartposter.Add(ik)
                                End If
                                kundn = Results.Fields("KUNDNR").Value
                                ik = New ärendestartpost
                                ik.kundnr = Results.Fields("KUNDNR").Value
                                ik.kundid = Results.Fields("KUNDID").Value
                                ik.avser = "Förfallna obetalda avier"
                                ik.gäldenärsposter = New Collection
                            End If
                            ' Control break on KUNDID, the object name. kundid is not reset when
                            ' KUNDNR changes, so the comparison is always against the last row
                            ' read.
                            If kundid <> Results.Fields("KUNDID").Value Then
                                kundid = Results.Fields("KUNDID").Value
                                gp = New gäldenärspost
                                gp.kundid = Results.Fields("KUNDID").Value
                                ' Företag = -1 is how ADO returns a true boolean. Companies keep
                                ' the whole name as efternamn. Person names are split on spaces:
                                ' "A B C" gives efternamn "A" and förnamn "B", and later parts are
                                ' dropped.
                                If Results.Fields("Företag").Value = -1 Then
                                    gp.efternamn = Results.Fields("Namn").Value
                                    gp.förnamn = ""
                                Else
                                    Dim s() As String = CStr(Results.Fields("Namn").Value).Split(New Char() {" "c})
                                    gp.efternamn = s(0)
                                    If s.Count > 1 Then
                                        gp.förnamn = s(1)
                                    End If
                                End If
                                gp.adress1 = Results.Fields("Gata").Value
                                gp.adress2 = ""
                                ' Spaces are removed from postal codes, so "123 45" becomes
                                ' "12345".
                                hp = Results.Fields("Postnr").Value
                                hp = hp.Replace(" ", "")
                                gp.postnr = hp
                                gp.ort = Results.Fields("Ort").Value
                                gp.orgnr = Results.Fields("Personnummer").Value
                                ' Concatenating "" turns a DBNull phone number into an empty
                                ' string instead of failing the assignment.
                                gp.telefon = Results.Fields("Telefon_hem").Value & ""
                                gp.skuldposter = New Collection
                                gp.övrigagäldenärer = New Collection()
                                ' Loads the co-tenants (Huvudperson = 0) of the contract on the
                                ' row that opened this debtor group. Later rows for the same
                                ' debtor do not rerun this query.
                                SqlText = "SELECT Medboende.[Avtals-ID], Medboende.[Hyresgäst-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Personnummer, " &
                                    "Hyresgäster.Företag, Hyresgäster.Namn, Hyresgäster.Telefon_hem"
                                SqlText &= " FROM Medboende INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                                SqlText &= " WHERE (((Medboende.[Avtals-ID])=" & CLng(Results.Fields("Avtals-ID").Value) & ") AND ((Medboende.[Huvudperson])= 0));"
                                rstg = New ADODB.Recordset
                                rstg.Open(SqlText, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                While rstg.EOF = False
                                    övgp = New gäldenärspost
                                    övgp.kundid = rstg.Fields("Hyresgäst-ID").Value
                                    If rstg.Fields("Företag").Value = -1 Then
                                        övgp.efternamn = rstg.Fields("Namn").Value
                                        övgp.förnamn = ""
                                    Else
                                        Dim s() As String = CStr(rstg.Fields("Namn").Value).Split(New Char() {" "c})
                                        övgp.efternamn = s(0)
                                        If s.Count > 1 Then
                                            övgp.förnamn = s(1)
                                        End If
                                    End If
                                    övgp.adress1 = Results.Fields("Gata").Value
                                    övgp.adress2 = ""
                                    hp = Results.Fields("Postnr").Value
                                    hp = hp.Replace(" ", "")
                                    övgp.postnr = hp
                                    övgp.ort = Results.Fields("Ort").Value
                                    övgp.orgnr = rstg.Fields("Personnummer").Value
                                    övgp.telefon = rstg.Fields("Telefon_hem").Value & ""
                                    gp.övrigagäldenärer.Add(övgp)
                                    rstg.MoveNext()
                                End While
                                rstg.Close()
                                rstg = Nothing
                                ' The debtor is added to the case before its first debt. This
                                ' works because the collections hold the same object, so debts
                                ' added to gp later still appear under the case.
                                ik.gäldenärsposter.Add(gp)
                                sd = New skuldpost
                                sd.skuldtyp = "HYRA"
                                sd.skuldref = Results.Fields("Avinummer").Value
                                ' CLng rounds to a whole number before ".00" is appended. Example:
                                ' a Belopp of 1234.6 becomes "1235.00".
                                sd.belopp = CLng(Results.Fields("Belopp").Value) & ".00"
                                ' Takes the first 10 characters of Skapad as the invoice date. If
                                ' Skapad is null, or shorter than 10 characters, the conversion or
                                ' Substring throws and the From value is used instead.
                                Try
                                    sd.fakturadatum = CStr(Results.Fields("Skapad").Value).Substring(0, 10)
                                Catch ex As Exception
                                    sd.fakturadatum = Results.Fields("From").Value
                                End Try
                                sd.förfallodatum = Results.Fields("FFDatum").Value
                                gp.skuldposter.Add(sd)
                            Else
                                sd = New skuldpost
                                sd.skuldtyp = "HYRA"
                                sd.skuldref = Results.Fields("Avinummer").Value
                                sd.belopp = CLng(Results.Fields("Belopp").Value) & ".00"
                                Try
                                    sd.fakturadatum = CStr(Results.Fields("Skapad").Value).Substring(0, 10)
                                Catch ex As Exception
                                    sd.fakturadatum = Results.Fields("From").Value
                                End Try
                                sd.förfallodatum = Results.Fields("FFDatum").Value
                                gp.skuldposter.Add(sd)
                            End If
                        End If
                    End If
                    If Results.Fields("KUNDNR").Value Is DBNull.Value OrElse Results.Fields("KUNDNR").Value = "" Then avf.ListView1.Items.Cast(Of ListViewItem).First(Function(i) CLng(i.Tag) = CLng(Results.Fields("Avi-ID").Value)).Checked = False
                    Results.MoveNext()
                End While
                ' If no row had a usable KUNDNR, ik is still Nothing and no case is added.
                Results.Close()
                Results = Nothing
                ' Adds the last case, which the control break never adds.
                If Not ik Is Nothing Then ärendestartposter.Add(ik)
                ' Both writers receive the same case tree and output path. Only the XML layout and
                ' encoding differ.
                If avf.ComboBox2.SelectedItem = "Resultat Finans" Then
                    SkrivXMLFil(avf.TextBox1.Text, ärendestartposter)
                Else
                    SkrivXMLColligentFil(avf.TextBox1.Text, ärendestartposter)
                End If
                MsgBox("Filen är skapad." & NewLine & avf.TextBox1.Text, MsgBoxStyle.Information, "Klart")
            ElseIf rub = "Skapa inkassofil på obetalda avier" Then
                ' The semicolon format builds no object tree. It only needs the checked notice
                ' IDs, which SkrivDFfil looks up one at a time.
                Dim avlistitem As ListViewItem
                Dim alacoll As Collection = New Collection
                Dim okcoll As New Collection
                Dim errcoll As New Collection
                For Each avlistitem In avf.ListView1.CheckedItems()
                    alacoll.Add(avlistitem.Tag)
                Next
                ' okcoll and errcoll are filled by SkrivDFfil through ByRef. Every ID ends up in
                ' errcoll if it is missing, has no KundnrCollector, or throws.
                SkrivDFfil(avf.TextBox1.Text, alacoll, okcoll, errcoll)
                Dim cl As Long
                ' Items that failed are unchecked here, so the marking loop further down marks
                ' only the notices that went into the file.
                For Each cl In errcoll
                    For Each avlistitem In avf.ListView1.CheckedItems()
                        If CLng(avlistitem.Tag) = cl Then
                            avlistitem.Checked = False
                            Exit For
                        End If
                    Next
                Next
                ' With no checked items both counts are 0 and no message is shown, although the
                ' file has still been created.
                If okcoll.Count > 0 And errcoll.Count > 0 Then
                    MsgBox("Filen är skapad. " & okcoll.Count & " korrekt skapade och " & errcoll.Count & " gick fel och ej medtagna." & NewLine & avf.TextBox1.Text, MsgBoxStyle.Information, "Klart")
                ElseIf okcoll.Count > 0 Then
                    MsgBox("Filen är skapad. " & okcoll.Count & " korrekt skapade." & NewLine & avf.TextBox1.Text, MsgBoxStyle.Information, "Klart")
                ElseIf errcoll.Count > 0 Then
                    MsgBox("Filen är skapad. " & errcoll.Count & " gick fel och ej medtagna." & NewLine & avf.TextBox1.Text, MsgBoxStyle.Information, "Klart")
                End If
            End If
            'Markera att avierna är skickade till inkasso 
            Dim avlistitem2 As ListViewItem
            ' Runs after either branch, so every item still checked is stamped with the current
            ' short date and time. A notice ID with no matching row is skipped without an error.
            For Each avlistitem2 In avf.ListView1.CheckedItems()
                SqlText = "SELECT inkassoskickat FROM Avier WHERE [Avi-ID] = " & CLng(avlistitem2.Tag) & ";"
                Results = New ADODB.Recordset
                Results.Open(SqlText, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Results.EOF = False Then
                    Results.Fields("inkassoskickat").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    Results.Update()
                End If
                Results.Close()
                Results = Nothing
            Next
        End If

        avf = Nothing
    End Sub
    ''' <summary>
    ''' Writes one semicolon-separated line of 33 columns per invoice ID, matching the optional
    ''' header. An ID is added to okcoll when its line is written, and to errorcoll when it fails or
    ''' produces no line because the row was missing or KundnrCollector was null.
    ''' </summary>
    Public Function SkrivDFfil(ByVal filpath As String, ByVal ärenden As Collection, ByRef okcoll As Collection, ByRef errorcoll As Collection) As Boolean
        Dim q As String = ChrW(34)
        Dim kp As String = ""
        Dim sq1 As String = ""
        Dim rst2 As Recordset = Nothing
        ' Opened before the header prompt with append set to False, so an existing file is
        ' overwritten. The text is encoded as ISO-8859-15.
        Dim sw As New System.IO.StreamWriter(filpath, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        If MsgBox("Vill Ni ta med rubrikerna i filen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Rubriker") = MsgBoxResult.Yes Then
            sw.WriteLine("Kundnummer;Avinummer;OCR;Avidatum;Förfallodatum;Belopp;Restbelopp;Mottagare namn;Mottagare persnr;Gata;Postnr;Ort;Avser;Period;Objekt;Storlek;Adress;Postnr;Ort;Borgensman1;Persnr;Adress;Postnr;Ort;Mobil;epost;Borgensman2;Persnr;Adress;Postnr;Ort;Mobil;epost")
        End If
        ' The items arrive as ListView Tag objects. For Each As Long converts each one, so a Tag
        ' that cannot convert throws here, outside the per-item Try.
        For Each a As Long In ärenden
            Try
                sq1 = "Select Avier.[Avi-ID], Avier.Avinummer, Avier.OCR, Avier.Skapad, Avier.FFDatum, Avier.Belopp, Avier.Rest, Hyresgäster.Namn, Hyresgäster.Personnummer, View_25.Gata,"
                sq1 &= " View_25.Postnr, View_25.Ort, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Avier.Period, Hyresobjekt.Namn As HONamn, Hyresobjekt.Storlek, FastighetsAdresser.Gata As HOGata,"
                sq1 &= " FastighetsAdresser.Postnr AS HOPostnr, FastighetsAdresser.Ort As HOOrt, View_23.Namn As Borgnamn1, View_23.Personnummer As Borgpnr1, View_23.Adress As Borgad1,"
                sq1 &= " View_23.Postnr AS Borgpost1, View_23.Ort As Borgort1, View_23.Mobil As Borgmob1, View_23.epost As Borgepost1, View_23.Expr1 As Borgnamn2, View_23.Expr2 As Borgpnr2,"
                sq1 &= " View_23.Expr3 AS Borgad2, View_23.Expr4 As Borgpost2, View_23.Expr5 As Borgort2, View_23.Expr6 As Borgmob2, View_23.Expr7 AS Borgepost2, dbo.Fastighetsägare.KundnrCollector"
                sq1 &= " From Avier INNER Join"
                sq1 &= " Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID] INNER Join"
                sq1 &= " Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID] INNER Join"
                sq1 &= " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID] INNER Join"
                sq1 &= " Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID] INNER Join"
                ' The recipient columns come from the contract's Betalar-ID (payer), not from its
                ' Hyresgäst-ID.
                sq1 &= " Hyresgäster ON Avtal.[Betalar-ID] = Hyresgäster.[Hyresgäst-ID] INNER Join"
                sq1 &= " Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID] INNER Join"
                sq1 &= " HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID] INNER Join"
                sq1 &= " FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID] LEFT Join"
                ' Guarantor subquery. A guarantee counts if its tom value is a text date not
                ' earlier than today's short date string, or is the placeholder '____-__-__', or
                ' is empty. Because the joins are LEFT, a notice with no guarantee still returns a
                ' row.
                sq1 &= " (SELECT Borgen.[Avtals-ID], Borgen.tom, Borgensmän_1.Namn, Borgensmän_1.Personnummer, Borgensmän_1.Adress, Borgensmän_1.Postnr, Borgensmän_1.Ort, Borgensmän_1.Mobil, Borgensmän_1.epost, Borgensmän.Namn AS Expr1, Borgensmän.Personnummer AS Expr2, Borgensmän.Adress AS Expr3, Borgensmän.Postnr AS Expr4, Borgensmän.Ort AS Expr5, Borgensmän.Mobil AS Expr6, Borgensmän.epost AS Expr7"
                sq1 &= " FROM Borgen LEFT OUTER JOIN Borgensmän AS Borgensmän_1 ON Borgen.[Borgensman1-ID] = Borgensmän_1.[Borgensman-ID] LEFT OUTER JOIN Borgensmän ON Borgen.[Borgensman2-ID] = Borgensmän.[Borgensman-ID]"
                sq1 &= " WHERE (Borgen.tom >= '" & Now.ToShortDateString & "') OR (Borgen.tom = '____-__-__') OR (Borgen.tom = '')) AS View_23 ON Avtal.[Avtals-ID] = View_23.[Avtals-ID] LEFT Join"
                ' Notice-address subquery: the address row valid today, compared as text. When no
                ' row matches, Gata is null and the object's own address is written instead.
                sq1 &= " (SELECT [Avtals-ID], Gata, Postnr, Ort, fromdatum, tomdatum FROM Aviseringsadresser WHERE (fromdatum <= '" & Now.ToShortDateString & "') AND (tomdatum >= '" & Now.ToShortDateString & "' OR"
                sq1 &= " tomdatum = '____-__-__')) AS View_25 ON Avtal.[Avtals-ID] = View_25.[Avtals-ID]"
                sq1 &= " Where (Avier.[Avi-ID] = " & a & ")"
                rst2 = New ADODB.Recordset
                rst2.Open(sq1, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Only the first row is read. If several guarantees or notice addresses match, the
                ' extra joined rows are ignored.
                If rst2.EOF = False Then
                    ' With no KundnrCollector nothing is written for this notice, and the status
                    ' check below files it under errorcoll.
                    If Not rst2.Fields("KundnrCollector").Value Is DBNull.Value Then
                        sw.Write(rst2.Fields("KundnrCollector").Value & ";")
                        sw.Write(rst2.Fields("Avinummer").Value & ";")
                        sw.Write(rst2.Fields("OCR").Value & ";")
                        sw.Write(rst2.Fields("Skapad").Value & ";")
                        sw.Write(rst2.Fields("FFDatum").Value & ";")
                        sw.Write(rst2.Fields("Belopp").Value & ";")
                        sw.Write(rst2.Fields("Rest").Value & ";")
                        sw.Write(rst2.Fields("Namn").Value & ";")
                        sw.Write(rst2.Fields("Personnummer").Value & ";")
                        ' Columns 10–12 hold the notice address when one is valid today; otherwise
                        ' they repeat the object address that also appears in columns 17–19.
                        If Not rst2.Fields("Gata").Value Is DBNull.Value Then
                            sw.Write(rst2.Fields("Gata").Value & ";")
                            sw.Write(rst2.Fields("Postnr").Value & ";")
                            sw.Write(rst2.Fields("Ort").Value & ";")
                        Else
                            sw.Write(rst2.Fields("HOGata").Value & ";")
                            sw.Write(rst2.Fields("HOPostnr").Value & ";")
                            sw.Write(rst2.Fields("HOOrt").Value & ";")
                        End If
                        ' Category and object type share one column, written as "Kategori, Typ".
                        sw.Write(rst2.Fields("KategoriNamn").Value & ", " & rst2.Fields("TypNamn").Value & ";")
                        sw.Write(rst2.Fields("Period").Value & ";")
                        sw.Write(rst2.Fields("HONamn").Value & ";")
                        sw.Write(rst2.Fields("Storlek").Value & ";")
                        sw.Write(rst2.Fields("HOGata").Value & ";")
                        sw.Write(rst2.Fields("HOPostnr").Value & ";")
                        sw.Write(rst2.Fields("HOOrt").Value & ";")
                        ' Guarantor 1 fills columns 20–26. When there is no name, seven bare
                        ' separators keep the later columns in place.
                        If Not rst2.Fields("Borgnamn1").Value Is DBNull.Value Then
                            sw.Write(rst2.Fields("Borgnamn1").Value & ";")
                            Try
                                sw.Write(rst2.Fields("Borgpnr1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgad1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgpost1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgort1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgmob1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgepost1").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                        Else
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                        End If
                        ' Guarantor 2 fills columns 27–33. The last field ends the line with
                        ' WriteLine instead of ";". The empty case writes six separators and then
                        ' an empty final field, so the line still has 33 columns.
                        If Not rst2.Fields("Borgnamn2").Value Is DBNull.Value Then
                            sw.Write(rst2.Fields("Borgnamn2").Value & ";")
                            Try
                                sw.Write(rst2.Fields("Borgpnr2").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgad2").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgpost2").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgort2").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.Write(rst2.Fields("Borgmob2").Value & ";")
                            Catch ex As Exception
                                sw.Write("")
                            End Try
                            Try
                                sw.WriteLine(rst2.Fields("Borgepost2").Value)
                            Catch ex As Exception
                                sw.WriteLine("")
                            End Try
                        Else
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.Write(";")
                            sw.WriteLine("")
                        End If
                    End If
                End If
                ' Only a found row with a non-null KundnrCollector counts as written. Any
                ' exception in the block sends the ID to errorcoll through the Catch.
                If rst2.EOF = False AndAlso Not rst2.Fields("KundnrCollector").Value Is DBNull.Value Then okcoll.Add(a) Else errorcoll.Add(a)
                rst2.Close()
                rst2 = Nothing
            Catch ex As Exception
                errorcoll.Add(a)
            End Try
        Next
        sw.Close()
        sw = Nothing
    End Function
    ''' <summary>
    ''' Pads on the right with spaces or cuts to exactly maxl characters. For example, "ABC" with 5
    ''' gives "ABC  ", and "ABCDEFG" with 5 gives "ABCDE". A Nothing txt throws on .Length.
    ''' </summary>
    Private Function FyllStrMedBlanka(ByVal txt As String, ByVal maxl As Integer) As String
        Dim i As Integer
        If txt.Length < maxl Then
            For i = maxl - txt.Length To 1 Step -1
                txt &= " "
            Next
            Return txt
        Else
            Return txt.Substring(0, maxl)
        End If
    End Function
    ''' <summary>
    ''' Pads on the left with zeros, or keeps the leftmost maxl characters. For example, "42" with 7
    ''' gives "0000042", and "1234.00" with 13 gives "0000001234.00".
    ''' </summary>
    Private Function FyllStrMedNollor(ByVal txt As String, ByVal maxl As Integer) As String
        Dim i As Integer
        If txt.Length < maxl Then
            For i = maxl - txt.Length To 1 Step -1
                txt = "0" & txt
            Next
            Return txt
        Else
            Return txt.Substring(0, maxl)
        End If
    End Function
    ''' <summary>
    ''' Turns a date string into a month abbreviation followed by the year. An undashed input must
    ''' have at least 8 characters and is split 4-2-2. For example, "yyyy03dd" becomes "yyyy-03-dd"
    ''' and returns "Mars yyyy". Input that IsDate rejects under the current culture returns
    ''' "Error".
    ''' </summary>
    Public Function GörOmDatum(ByVal dat As String) As String
        If dat.IndexOf("-") = -1 Then
            dat = dat.Substring(0, 4) & "-" & dat.Substring(4, 4)
            dat = dat.Substring(0, 7) & "-" & dat.Substring(7, 2)
        End If
        If IsDate(dat) = False Then
            Return "Error"
        Else
            Dim hp As String = dat.Substring(0, 4)
            If dat.Substring(5, 2) = "01" Then
                Return "Jan " & hp
            ElseIf dat.Substring(5, 2) = "02" Then
                Return "Feb " & hp
            ElseIf dat.Substring(5, 2) = "03" Then
                Return "Mars " & hp
            ElseIf dat.Substring(5, 2) = "04" Then
                Return "April " & hp
            ElseIf dat.Substring(5, 2) = "05" Then
                Return "Maj " & hp
            ElseIf dat.Substring(5, 2) = "06" Then
                Return "Juni " & hp
            ElseIf dat.Substring(5, 2) = "07" Then
                Return "Juli " & hp
            ElseIf dat.Substring(5, 2) = "08" Then
                Return "Aug " & hp
            ElseIf dat.Substring(5, 2) = "09" Then
                Return "Sep " & hp
            ElseIf dat.Substring(5, 2) = "10" Then
                Return "Okt " & hp
            ElseIf dat.Substring(5, 2) = "11" Then
                Return "Nov " & hp
            ElseIf dat.Substring(5, 2) = "12" Then
                Return "Dec " & hp
            Else
                Return "Fel datum"
            End If
        End If
    End Function
    ''' <summary>
    ''' Writes one journal per case, using kundnr as creditor. Each debtor gets an account with a
    ''' debtor block and its debts. Co-debtors in övrigagäldenärer are not written. Values are
    ''' inserted as plain text between tags.
    ''' </summary>
    Public Function SkrivXMLFil(ByVal filpath As String, ByVal ärenden As Collection) As Boolean
        Dim q As String = ChrW(34)
        Dim kp As String = ""
        Dim sw As New System.IO.StreamWriter(filpath, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        sw.WriteLine("<?xml version=" & q & "1.0" & q & " encoding=" & q & "ISO-8859-1" & q & "?>")
        sw.WriteLine("<accounts xmlns:xsi=" & q & "http://www.w3.org/2001/XMLSchema-instance" & q & " xsi:noNamespaceSchemaLocation=" & q & "http://schema.aptic.net/aptic-link-import-collectionaccounts-v2.xsd" & q & ">")
        For Each ärende As ärendestartpost In ärenden
            sw.WriteLine("<journal>")
            sw.WriteLine("<currencycode>SEK</currencycode>")
            sw.WriteLine("<creditor>" & ärende.kundnr & "</creditor>")
            For Each gp As gäldenärspost In ärende.gäldenärsposter
                sw.WriteLine("<account>")
                sw.WriteLine("<debtor>")
                sw.WriteLine("<idnumber>" & gp.orgnr & "</idnumber>")
                sw.WriteLine("<firstname>" & gp.förnamn & "</firstname>")
                sw.WriteLine("<lastname>" & gp.efternamn & "</lastname>")
                sw.WriteLine("<street>" & gp.adress1 & "</street>")
                sw.WriteLine("<city>" & gp.ort & "</city>")
                sw.WriteLine("<zipcode>" & gp.postnr & "</zipcode>")
                sw.WriteLine("<address>")
                sw.WriteLine("<addresstype>avi</addresstype>")
                sw.WriteLine("<street>" & gp.adress1 & "</street>")
                sw.WriteLine("<city>" & gp.ort & "</city>")
                sw.WriteLine("<zipcode>" & gp.postnr & "</zipcode>")
                sw.WriteLine("</address>")
                sw.WriteLine("</debtor>")
                ' Every debt repeats the case's avser text as description and the debtor's kundid,
                ' the object name, as accountref.
                For Each sd As skuldpost In gp.skuldposter
                    sw.WriteLine("<debt>")
                    sw.WriteLine("<description>" & ärende.avser & "</description>")
                    sw.WriteLine("<referencenumber>" & sd.skuldref & "</referencenumber>")
                    sw.WriteLine("<accountref>" & gp.kundid & "</accountref>")
                    sw.WriteLine("<remainingprincipal>" & sd.belopp & "</remainingprincipal>")
                    sw.WriteLine("<billdate>" & sd.fakturadatum & "</billdate>")
                    sw.WriteLine("<duedate>" & sd.förfallodatum & "</duedate>")
                    sw.WriteLine("<ourreference></ourreference>")
                    sw.WriteLine("</debt>")
                Next
                sw.WriteLine("</account>")
            Next
            sw.WriteLine("</journal>")
        Next
        sw.WriteLine("</accounts>")
        sw.Close()
    End Function
    ''' <summary>
    ''' Writes one Case per debtor, not per case object, with CreditorID taken from the case's
    ''' kundid. Visaavier never assigns kundrefnr or epost, so for its data DebtorReferenceNumber
    ''' and Email are written empty.
    ''' </summary>
    Public Function SkrivXMLColligentFil(ByVal filpath As String, ByVal ärenden As Collection) As Boolean
        Dim q As String = ChrW(34)
        Dim kp As String = ""
        Dim totamt As Double = 0
        Dim sw As New System.IO.StreamWriter(filpath, False, System.Text.Encoding.GetEncoding("utf-8"))
        sw.WriteLine("<?xml version=" & q & "1.0" & q & " encoding=" & q & "utf-8" & q & "?>")
        sw.WriteLine("<DebtCollectionObject xmlns:xsd=" & q & "http://www.w3.org/2001/XMLSchema" & q & " xmlns:xsi=" & q & "http://www.w3.org/2001/XMLSchema-instance" & q)
        sw.WriteLine("xmlns=" & q & "urn:Namespaces.collector.se:Cmf:InfoModel:FinancialManagement:DebtCollectionHandling:DebtCollection:0001" & q & ">")
        sw.WriteLine("<InfoStatus Version=" & q & "1" & q & " />")
        sw.WriteLine("<Header>")
        sw.WriteLine("<MessageID>8b18486d-affb-4d67-97d9-cd1b6af7935a</MessageID>")
        sw.WriteLine("<OriginalMessageID>CaseExample.txt</OriginalMessageID>")
        ' The date and time come from the current culture's short formats, joined with "T" to a
        ' fixed seconds-and-offset suffix.
        sw.WriteLine("<CreatedDate>" & Now.ToShortDateString & "T" & Now.ToShortTimeString & ":00.2468651+02:00</CreatedDate>")
        sw.WriteLine("<Sender>dinafastigheter</Sender>")
        sw.WriteLine("<Scope>external</Scope>")
        sw.WriteLine("</Header>")
        sw.WriteLine("<Cases>")
        'Journalen
        For Each ärende As ärendestartpost In ärenden
            For Each gp As gäldenärspost In ärende.gäldenärsposter
                sw.WriteLine("<Case>")
                sw.WriteLine("<CaseHeader>")
                sw.WriteLine("<CreditorID>" & ärende.kundid & "</CreditorID>")
                sw.WriteLine("<DebtorReferenceNumber>" & gp.kundrefnr & "</DebtorReferenceNumber>")
                sw.WriteLine("<Comments>Obetald hyresavi</Comments>")
                sw.WriteLine("</CaseHeader>")
                sw.WriteLine("<Debtors>")
                sw.WriteLine("<Debtor>")
                sw.WriteLine("<DebtorRole>J</DebtorRole>")
                sw.WriteLine("<DebtorType>evPerson</DebtorType>")
                sw.WriteLine("<IdentityNumber>" & gp.orgnr & "</IdentityNumber>")
                sw.WriteLine("<Name>" & gp.efternamn & "</Name>")
                sw.WriteLine("<FirstName>" & gp.förnamn & "</FirstName>")
                sw.WriteLine("<Address1>" & gp.adress1 & "</Address1>")
                sw.WriteLine("<ZipCode>" & gp.postnr & "</ZipCode>")
                sw.WriteLine("<City>" & gp.ort & "</City>")
                sw.WriteLine("<Country>SE</Country>")
                sw.WriteLine("<Phone>" & gp.telefon & "</Phone>")
                sw.WriteLine("<Email>" & gp.epost & "</Email>")
                sw.WriteLine("</Debtor>")
                sw.WriteLine("</Debtors>")
                'SKULDPOSTER
                sw.WriteLine("<Debts>")
                For Each sd As skuldpost In gp.skuldposter
                    sw.WriteLine("<Debt>")
                    sw.WriteLine("<InvoiceType>enInvoice</InvoiceType>")
                    sw.WriteLine("<DebtType>AVI</DebtType>")
                    sw.WriteLine("<CapitalAmount>" & sd.belopp & "</CapitalAmount>")
                    ' A running total over all debts of all cases, converted from the belopp
                    ' strings with CDbl and written to the footer.
                    totamt = totamt + CDbl(sd.belopp)
                    ' ränta defaults to "J" in skuldpost, and Visaavier does not change it, so
                    ' CalculateInterest is Yes for the debts it builds.
                    If sd.ränta = "J" Then
                        sw.WriteLine("<CalculateInterest>Yes</CalculateInterest>")
                    Else
                        sw.WriteLine("<CalculateInterest>No</CalculateInterest>")
                    End If
                    sw.WriteLine("<InterestRate>14.88</InterestRate>")
                    ' Interest starts from the invoice date, the same value written as
                    ' InvoiceDate.
                    sw.WriteLine("<InterestFromDate>" & sd.fakturadatum & "</InterestFromDate>")
                    sw.WriteLine("<InvoiceDate>" & sd.fakturadatum & "</InvoiceDate>")
                    sw.WriteLine("<ExpirationDate>" & sd.förfallodatum & "</ExpirationDate>")
                    sw.WriteLine("<InvoiceNumber>" & sd.skuldref & "</InvoiceNumber>")
                    sw.WriteLine("</Debt>")
                Next
                sw.WriteLine("</Debts>")
                sw.WriteLine("</Case>")
            Next
        Next
        sw.WriteLine("</Cases>")
        sw.WriteLine("<Footer>")
        sw.WriteLine("<NrOfObjects>2</NrOfObjects>")
        sw.WriteLine("<TotalAmount>" & totamt.ToString & "</TotalAmount>")
        sw.WriteLine("</Footer>")
        sw.WriteLine("</DebtCollectionObject>")
        sw.Close()
    End Function
    ''' <summary>
    ''' Writes a fixed-width record file. It starts with a "100" header carrying today's date with
    ''' dashes removed. Each debtor then produces a "200" case line, a "300" line for itself and for
    ''' each co-debtor, and a "400" line per debt. A "900" trailer holds both counts. Padding
    ''' changes the tree's strings in place.
    ''' </summary>
    Public Function Skrivfil(ByVal filpath As String, ByVal ärenden As Collection)
        Dim datum As String
        Dim flytt As Long
        Dim avser As String
        Dim kundf As Integer
        Dim skuldf As Integer
        Dim kfs As String
        Dim skuldfs As String
        Try
            datum = Now.ToShortDateString
            flytt = 0
            avser = ""
            kundf = 0
            skuldf = 0
            Dim sw As New System.IO.StreamWriter(filpath, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
            datum = datum.Replace("-", "")
            sw.WriteLine("100                  " & datum)
            ' The first pass appends each debt's due month, from GörOmDatum, to the case's avser
            ' and pads or cuts it to 30 characters. With the 24-character default text, only six
            ' characters of the appended months fit.
            For Each är As ärendestartpost In ärenden
                For Each gp As gäldenärspost In är.gäldenärsposter
                    For Each sp As skuldpost In gp.skuldposter
                        är.avser &= " " & GörOmDatum(sp.förfallodatum) & ", "
                    Next
                    If är.avser <> "Förfallna obetalda avier" Then
                        är.avser = är.avser.Substring(0, är.avser.Length - 2)
                    End If
                    är.avser = FyllStrMedBlanka(är.avser, 30)
                Next
            Next
            ' The case line is written once for each debtor, so a case with two debtors produces
            ' two "200" lines.
            For Each är As ärendestartpost In ärenden
                For Each gp As gäldenärspost In är.gäldenärsposter
                    är.kundnr = FyllStrMedBlanka(är.kundnr, 10)
                    är.kundid = FyllStrMedBlanka(är.kundid, 15)
                    är.flyttdat = FyllStrMedBlanka(är.flyttdat, 6)
                    är.avser = FyllStrMedBlanka(är.avser, 30)
                    sw.WriteLine(är.posttyp & är.kundnr & är.kundid & är.flyttdat & är.avser)
                    ' kundf counts "300" lines for debtors and co-debtors alike, while skuldf
                    ' counts "400" lines. Both go into the trailer.
                    kundf = kundf + 1
                    gp.kundid = FyllStrMedBlanka(gp.kundid, 15)
                    gp.efternamn = FyllStrMedBlanka(gp.efternamn, 30)
                    gp.förnamn = FyllStrMedBlanka(gp.förnamn, 15)
                    gp.adress1 = FyllStrMedBlanka(gp.adress1, 30)
                    gp.adress2 = FyllStrMedBlanka(gp.adress2, 30)
                    gp.postnr = FyllStrMedBlanka(gp.postnr, 5)
                    gp.ort = FyllStrMedBlanka(gp.ort, 20)
                    gp.orgnr = FyllStrMedBlanka(gp.orgnr, 12)
                    gp.telefon = FyllStrMedBlanka(gp.telefon, 15)
                    ' The debtor line ends with typ, a single space by default.
                    sw.WriteLine(gp.posttyp & gp.kundid & gp.efternamn & gp.förnamn & gp.adress1 & gp.adress2 & gp.postnr & gp.ort & gp.orgnr & gp.telefon & gp.typ)
                    If Not gp.övrigagäldenärer Is Nothing Then
                        For Each övgp As gäldenärspost In gp.övrigagäldenärer
                            kundf = kundf + 1
                            övgp.kundid = FyllStrMedBlanka(övgp.kundid, 15)
                            övgp.efternamn = FyllStrMedBlanka(övgp.efternamn, 30)
                            övgp.förnamn = FyllStrMedBlanka(övgp.förnamn, 15)
                            övgp.adress1 = FyllStrMedBlanka(övgp.adress1, 30)
                            övgp.adress2 = FyllStrMedBlanka(övgp.adress2, 30)
                            övgp.postnr = FyllStrMedBlanka(övgp.postnr, 5)
                            övgp.ort = FyllStrMedBlanka(övgp.ort, 20)
                            övgp.orgnr = FyllStrMedBlanka(övgp.orgnr, 12)
                            övgp.telefon = FyllStrMedBlanka(övgp.telefon, 15)
                            sw.WriteLine(övgp.posttyp & övgp.kundid & övgp.efternamn & övgp.förnamn & övgp.adress1 & övgp.adress2 & övgp.postnr & övgp.ort & övgp.orgnr & övgp.telefon & övgp.typ)
                        Next
                    End If
                    For Each sp As skuldpost In gp.skuldposter
                        skuldf = skuldf + 1
                        sp.skuldtyp = FyllStrMedBlanka(sp.skuldtyp, 15)
                        sp.skuldref = FyllStrMedBlanka(sp.skuldref, 20)
                        sp.belopp = FyllStrMedNollor(sp.belopp, 13)
                        sp.fakturadatum = FyllStrMedBlanka(sp.fakturadatum, 10)
                        sp.förfallodatum = FyllStrMedBlanka(sp.förfallodatum, 10)
                        sp.kredittid = FyllStrMedNollor(sp.kredittid, 2)
                        ' The record type is the literal "400", not sp.typ. tecken defaults to
                        ' "+", and an empty kredittid is padded to "00".
                        sw.WriteLine("400" & sp.skuldtyp & sp.skuldref & sp.belopp & sp.tecken & sp.fakturadatum & sp.förfallodatum & sp.ränta & sp.kredittid)
                    Next
                Next
            Next
            ' Counts are zero-padded to 7 digits, so 3 debtor lines give "0000003".
            kfs = FyllStrMedNollor(CStr(kundf), 7)
            skuldfs = FyllStrMedNollor(CStr(skuldf), 7)
            sw.WriteLine("900" & kfs & skuldfs)
            sw.Close()
            MsgBox("Filen till Collector är skapad och finns på sökväg:" & NewLine & NewLine & filpath, MsgBoxStyle.Information, "Klart")
            Return True
        Catch ex As Exception
            MsgBox("Ett fel uppstod när SIE-filen skapades." & NewLine & NewLine & ex.Message, MsgBoxStyle.Critical, "Fel när SIE-filen skulle skapas (2)")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' One debt, one per notice. Every field is a string, so amounts and dates are stored already
    ''' formatted for the output files.
    ''' </summary>
    Public Class skuldpost
        Public typ As String = "400"
        ''' <summary>
        ''' The default is already padded to 15 characters. Visaavier overwrites it with an unpadded
        ''' "HYRA", which Skrivfil pads again.
        ''' </summary>
        Public skuldtyp As String = "HYRA           "
        Public skuldref As String = ""
        Public belopp As String = ""
        Public orgbelopp As String = ""
        Public tecken As String = "+"
        Public fakturadatum As String = ""
        Public förfallodatum As String = ""
        Public ränta As String = "J"
        Public kredittid As String = ""
    End Class
    ''' <summary>
    ''' One debtor with its own debts and co-debtors. Both collections start as Nothing. Skrivfil
    ''' checks övrigagäldenärer for Nothing but iterates skuldposter without a check.
    ''' </summary>
    Public Class gäldenärspost
        Public posttyp As String = "300"
        Public kundid As String = ""
        Public kundrefnr As String = ""
        Public efternamn As String = ""
        Public förnamn As String = ""
        Public adress1 As String = ""
        Public adress2 As String = ""
        Public postnr As String = ""
        Public ort As String = ""
        Public telefon As String = ""
        Public orgnr As String = ""
        Public epost As String = ""
        Public typ As String = " "
        Public övrigagäldenärer As Collection
        Public skuldposter As Collection
    End Class
    ''' <summary>
    ''' One case per customer number. gäldenärsposter is Nothing until assigned, and every writer
    ''' iterates it without a check.
    ''' </summary>
    Public Class ärendestartpost
        Public posttyp As String = "200"
        Public kundnr As String = ""
        Public kundid As String = ""
        Public flyttdat As String = ""
        Public avser As String = ""
        Public gäldenärsposter As Collection
    End Class
End Class
