' Edits whichever register this shared list form is currently showing, and writes the result back
' to the database, the cached Database_ collections and the visible row. Button3_Click reads the
' form caption to pick a branch, takes the selected item (a ListView Tag, a grid row, the selected
' tree node or Button3.Tag), and passes it to an edit method in cl_skapa, cl_teknik, cl_brf or
' cyvovel. A True or non-Nothing result refreshes the row in place or reloads and redraws the
' list. The account-plan branch does the most: it checks invoice rows, looks for duplicates and
' asks for confirmation before it renames the account across categories, supplement codes and
' supplements in one transaction.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Math
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the edit button for every register. Me.Text selects the branch, so a caption not
    ''' listed here does nothing. Most branches read ListView1.SelectedItems(0), which throws when
    ''' nothing is selected, so a selected row is a precondition. A Nothing or False result from an
    ''' edit method means cancelled or not saved, and the list is then left untouched, except in the
    ''' branches that refresh unconditionally.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' One cl_skapa.Class1 is set up here with the connection, step version, program settings
        ' and bookkeeping accounts, and is shared by all cl_skapa branches. Some branches attach
        ' further collections (ägcol, avtcoll, mtcoll and others) before calling it.
        Dim ch As New cl_skapa.Class1
        ch.Conn = connobj
        ch.stegversion = Stegversion
        ch.progsetting = progsetting
        ch.bokf = Database_bokfkonton
        If Me.Text = "Kategorier" Then

            Dim kat As cl_skapa.Kategori
            ' The Tag holds the Kategori object itself. The row is then refreshed from kat rather
            ' than from the value Change_Kategori returns, so the edit has to land in this same
            ' instance for the row to show it.
            kat = ListView1.SelectedItems(0).Tag
            If ch.Change_Kategori(kat, curräg) IsNot Nothing Then
                'ändra i listViewn också
                ListView1.SelectedItems(0).SubItems(0).Text = kat.Namn
                ListView1.SelectedItems(0).SubItems(1).Text = kat.Konto
                If kat.brf = True Then
                    ListView1.SelectedItems(0).SubItems(2).Text = "Ja"
                Else
                    ListView1.SelectedItems(0).SubItems(2).Text = "Nej"
                End If
                ' Column positions depend on two settings. With the interest portal on, column 3
                ' holds the interest-registration flag and the out-of-rent debit and credit
                ' accounts sit in columns 4 and 5. With the portal off, those accounts move to
                ' columns 3 and 4. With bokaouthyrt off, neither account column is written.
                If progsetting.intresseportal = True Then
                    If kat.tamedpåintresseanmälan = True Then
                        ListView1.SelectedItems(0).SubItems(3).Text = "Ja"
                    Else
                        ListView1.SelectedItems(0).SubItems(3).Text = "Nej"
                    End If
                    If progsetting.bokaouthyrt = True Then
                        ListView1.SelectedItems(0).SubItems(4).Text = kat.outhyrtkonto_debet
                        ListView1.SelectedItems(0).SubItems(5).Text = kat.outhyrtkonto_kredit
                    End If
                Else
                    If progsetting.bokaouthyrt = True Then
                        ListView1.SelectedItems(0).SubItems(3).Text = kat.outhyrtkonto_debet
                        ListView1.SelectedItems(0).SubItems(4).Text = kat.outhyrtkonto_kredit
                    End If
                End If
            End If
        ElseIf Me.Text = "E-faktura bank" Then
            Dim ebank As cl_skapa.efakturabank = Nothing
            Dim SQL As String = ""
            Dim koll As ADODB.Recordset = Nothing
            Dim IDbank As Long = 0

            Try
                ' The Tag holds the bank id. A Tag that cannot be converted becomes 0, and the
                ' whole branch is then skipped.
                IDbank = CLng(ListView1.SelectedItems(0).Tag)
            Catch ex As Exception
                IDbank = 0
            End Try
            If IDbank > 0 Then
                ' A bank that any tenant row still points to through Bank-ID is refused. Only when
                ' no such row exists is the bank deleted.
                SQL = "SELECT [Bank-ID] FROM Hyresgäster WHERE [Bank-ID] = " & IDbank & ";"
                koll = New ADODB.Recordset
                koll.Open(SQL, connobj, 2, 3)
                If Not koll.EOF Then
                    MsgBox("Det finns boende som har denna bank kopplad till sig." & vbNewLine & "Den går därför inte att ta bort.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Ta bort")
                    koll.Close()
                    koll = Nothing
                Else
                    'ta bort banken
                    koll.Close()
                    koll = Nothing

                    Try
                        ' If the delete or the refresh throws, the error is discarded, so no
                        ' failure message is shown.
                        connobj.Execute("DELETE EBanker WHERE [Bank-ID] = " & IDbank)
                        MsgBox("Banken är borttagen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Klart")
                        visaBanker()
                    Catch ex As Exception
                    End Try

                    ' The cached bank list is rebuilt from EBanker, sorted by name, after the
                    ' delete attempt, so the cache mirrors whatever the table now holds.
                    Database_efakturabanker = New cl_skapa.Efakturabanker
                    SQL = "SELECT * FROM EBanker ORDER BY Namn;"
                    koll = New ADODB.Recordset
                    koll.Open(SQL, connobj, 2, 3)
                    While Not koll.EOF
                        ebank = New cl_skapa.efakturabank
                        ebank.Namn = koll.Fields("Namn").Value
                        ebank.kod = koll.Fields("Kod").Value
                        ebank.identitet = koll.Fields("ID").Value
                        ebank.id = koll.Fields("Bank-ID").Value
                        Database_efakturabanker.Add(ebank)
                        koll.MoveNext()
                    End While
                    koll.Close()
                    koll = Nothing
                End If
            End If

        ElseIf Me.Text = "Serviceavtal" Then
            Dim teknik As New cl_teknik.Class1
            ' This register keeps the agreement id on the button's Tag rather than on a list row.
            ' ChangeServiceavtal gets the owner, property, notice, extension and contact
            ' collections it needs for its dialog.
            Dim idava As Long = Button3.Tag
            teknik.Conn = connobj
            teknik.progsetting = progsetting
            If teknik.ChangeServiceavtal(idava, Database_ägarecoll, Database_fastcoll, Database_upps, Database_förl, Database_extkontcoll) = True Then
                VisaServiceavtal(Nothing)
            End If

        ElseIf Me.Text = "Hyresomkostnader" Then
            Dim datuminte As String = ""
            Dim idtill As Long
            'hämta tillägg-id
            idtill = CLng(ListView1.SelectedItems(0).Tag)
            Dim idprev As Long
            ' idprev is the id of the row just above the selected one. For the first row it stays
            ' 0, and the lookup below then finds a row only if one has that id.
            If ListView1.SelectedItems(0).Index > 0 Then
                idprev = CLng(ListView1.Items(ListView1.SelectedItems(0).Index - 1).Tag)
            End If
            Dim datumsql As String = "SELECT * FROM Hyresomkostnader WHERE [Hyresomkostnad-ID]=" & idprev & ";"
            Dim koll As ADODB.Recordset = Nothing
            koll = New ADODB.Recordset
            koll.Open(datumsql, connobj, 2, 3)
            ' The earliest allowed start for the edited row is the day after the previous row's
            ' Tomdatum. For example, a previous period ending on the last day of a month gives the
            ' first of the next month, in short date format. When no previous row is found,
            ' datuminte stays empty.
            If Not koll.EOF Then
                datuminte = koll.Fields("Tomdatum").Value
                Dim ekk As Date = datuminte
                ekk = ekk.AddDays(1)
                datuminte = ekk.ToShortDateString
            End If
            koll.Close()
            koll = Nothing
            ' The agreement collection is attached before the change so Change_Hyresomkostnad can
            ' work with the cached agreements.
            ch.avtcoll = Database_avtalcoll
            If ch.Change_Hyresomkostnad(idtill, datuminte) = True Then
                visaHyresomkostnader(0)
            End If
        ElseIf Me.Text = "Gemensamma ytor" Then
            Dim datuminte As String = ""
            Dim idtill As Long
            'hämta tillägg-id
            idtill = CLng(ListView1.SelectedItems(0).Tag)
            Dim idprev As Long
            ' This follows the same previous-row rule as the rent-cost branch, applied to the
            ' shared-areas table and its id column.
            If ListView1.SelectedItems(0).Index > 0 Then
                idprev = CLng(ListView1.Items(ListView1.SelectedItems(0).Index - 1).Tag)
            End If
            Dim datumsql As String = "SELECT * FROM Gemensammaytor WHERE [Gemensammaytor-ID]=" & idprev & ";"
            Dim koll As ADODB.Recordset = Nothing
            koll = New ADODB.Recordset
            koll.Open(datumsql, connobj, 2, 3)
            If Not koll.EOF Then
                datuminte = koll.Fields("Tomdatum").Value
                Dim ekk As Date = datuminte
                ekk = ekk.AddDays(1)
                datuminte = ekk.ToShortDateString
            End If
            koll.Close()
            koll = Nothing
            ch.avtcoll = Database_avtalcoll
            ' On success the list is redrawn with 0 as the argument, as in the rent-cost branch.
            If ch.Change_Gemensammaytor(idtill, datuminte) = True Then
                visaGemensammaytor(0)
            End If

        ElseIf Me.Text = "Fastighetsägare" Then
            Dim ägarecoll As New ArrayList
            Dim ägar As cl_skapa.Fastägare
            Dim gick_ej_konvertera As Boolean
            Dim ss As String
            'konvertering
            ägar = ListView1.SelectedItems(0).Tag
            ' The brf flag is captured before the edit, so that after the edit the code can tell a
            ' plain owner that has just been turned into a housing association.
            gick_ej_konvertera = Not ägar.brf
            ch.ägcol = Database_ägarecoll
            ch.kodercoll = Database_koder
            ch.bokf = Database_bokfkonton
            ch.externcoll = Database_extkontcoll
            ch.avtcoll = Database_avtalcoll
            ägar = Database_ägarecoll.GetObjektFromID(ägar.ID)
            ' ÄndraÄG may fill ägarecoll with members chosen in its dialog. That list drives the
            ' letter step at the end of this branch.
            If ch.ÄndraÄG(ägar, progsetting, Database_hgcoll, ägarecoll) = True Then
                ' Columns 0 to 11 follow the order name, org number, VAT registration, address,
                ' postal code, town, phone, fax, email, web, bankgiro and plusgiro. Column 12
                ' exists only when e-invoicing is on.
                ListView1.SelectedItems(0).Text = ägar.Namn
                ListView1.SelectedItems(0).SubItems(1).Text = ägar.Orgnummer
                ListView1.SelectedItems(0).SubItems(2).Text = ägar.Momsreg
                ListView1.SelectedItems(0).SubItems(3).Text = ägar.Adress
                ListView1.SelectedItems(0).SubItems(4).Text = ägar.Postnr
                ListView1.SelectedItems(0).SubItems(5).Text = ägar.Ort
                ListView1.SelectedItems(0).SubItems(6).Text = ägar.Telefon
                ListView1.SelectedItems(0).SubItems(7).Text = ägar.Telefax
                ListView1.SelectedItems(0).SubItems(8).Text = ägar.Epost
                ListView1.SelectedItems(0).SubItems(9).Text = ägar.www
                ListView1.SelectedItems(0).SubItems(10).Text = ägar.Bankgiro
                ListView1.SelectedItems(0).SubItems(11).Text = ägar.Plusgiro
                If progsetting.efaktura = True Then
                    ListView1.SelectedItems(0).SubItems(12).Text = ägar.bgcinvoice_avtalsbgnummer
                End If

                'här skall byggas om till brf
                If gick_ej_konvertera = True And ägar.brf = True Then
                    'Konvertera
                    Dim overlåt As New frmÖverlåtelse
                    ' The conversion dialog receives the edited owner and opens on the
                    ' new-association panel. The guided variant of that panel is used when the
                    ' guide setting is on.
                    overlåt.Text = "Konvertera fastighetsägare till bostadsrättsförening"
                    overlåt.Label1.Text = "Konvertera fastighetsägare"
                    overlåt.currägare = ägar
                    If progsetting.visaguide = True Then
                        overlåt.CurrentPanel = overlåt.Panel_nybrf1
                        overlåt.StartPanel = overlåt.Panel_nybrf1
                    Else
                        overlåt.CurrentPanel = overlåt.Panel_nybrf
                        overlåt.StartPanel = overlåt.Panel_nybrf
                    End If

                    overlåt.ShowDialog()
                    ' A restart is requested because the conversion only takes effect after the
                    ' program reloads its data.
                    overlåt = Nothing
                    MsgBox("Ni måste nu starta om dinafastigheter för att konverteringen av fastighetsägaren skall börja gälla.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Starta om")
                End If

                'uppdaterar fastigheterna som är direkt relaterade
                ss = ""
                ' Bankgiro and plusgiro are re-read from the database for every property of this
                ' owner, and copied into the cached properties so they match the owner's current
                ' payment numbers.
                ss = "SELECT [Fastighets-ID], Bankgiro, Plusgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & ägar.ID & ";"
                Dim fastbg As New ADODB.Recordset
                fastbg.Open(ss, connobj, 2, 3)
                While Not fastbg.EOF
                    ' A NULL column becomes an empty string in the cache. The cached property is
                    ' looked up by Fastighets-ID, so each property in this result needs a cached
                    ' entry.
                    If Not (fastbg.Fields("Bankgiro").Value Is DBNull.Value) Then
                        Database_fastcoll.GetObjektFromID(fastbg.Fields("Fastighets-ID").Value).bankgiro = fastbg.Fields("Bankgiro").Value
                    Else
                        Database_fastcoll.GetObjektFromID(fastbg.Fields("Fastighets-ID").Value).bankgiro = ""
                    End If
                    If Not (fastbg.Fields("Plusgiro").Value Is DBNull.Value) Then
                        Database_fastcoll.GetObjektFromID(fastbg.Fields("Fastighets-ID").Value).plusgiro = fastbg.Fields("Plusgiro").Value
                    Else
                        Database_fastcoll.GetObjektFromID(fastbg.Fields("Fastighets-ID").Value).plusgiro = ""
                    End If
                    fastbg.MoveNext()
                End While
                fastbg.Close()
                fastbg = Nothing


                ' The owner is saved once more after any conversion. The return value is not acted
                ' on.
                If ägar.Save(connobj, False, Nothing) = True Then
                End If

            End If

            ' The board dialog's Brev closes it with No (ÄndraÄG returns False) and its ticked members in
            ' ägarecoll, so the letters start whatever the dialog returned.
            If ägarecoll IsNot Nothing And progsetting.brf = True Then
                ' The letter wizard gets the chosen members as its recipient list. The guided or
                ' plain letter panel is chosen from the guide setting.
                Dim aviavi As New Avisera
                aviavi.brevhgcoll = ägarecoll
                If progsetting.visaguide = True Then
                    aviavi.CurrentPanel = aviavi.Panel_Brev1
                    aviavi.StartPanel = aviavi.Panel_Brev1
                Else
                    aviavi.CurrentPanel = aviavi.Panel_Brev
                    aviavi.StartPanel = aviavi.Panel_Brev
                End If

                aviavi.HelpProvider1.HelpNamespace = HelpFileName
                aviavi.ShowDialog()
                aviavi = Nothing
            End If

        ElseIf Me.Text = "Kontakter" Then
            ' After a saved change the contact list is redrawn, with the edited contact passed to
            ' visaExternakontakter.
            Dim kontakt As cl_skapa.extkontakt = ListView1.SelectedItems(0).Tag
            If ch.ÄndraExternkontakt(kontakt) IsNot Nothing Then
                VisaExternakontakter(kontakt)
            End If
        ElseIf Me.Text = "Pantsättning" Then
            Dim pant As cl_brf.pantbrev = ListView1.SelectedItems(0).Tag
            Dim pp As New cl_brf.Class1
            Dim SQL As String = ""
            Dim koll As ADODB.Recordset = Nothing
            pp.progsettings = progsetting
            pp.conn = connobj
            Dim textii As String = ""
            ' The fee flag and the agreement's avi dates are read before the pledge is edited.
            ' Comparing the flag afterwards shows whether the fee was switched on by this edit.
            Dim detfannström As Boolean = pant.addavgift
            Dim avtal As cl_skapa.avtal = Database_avtalcoll.GetObjektFromID(avtalsid)
            ' avtalsid selects the agreement the pledge list belongs to. GetBRFAviDatum returns
            ' Nothing when there are no avi dates, and then no supplement is created.
            Dim aviaviavi As cl_skapa.Avtalsdatum = pp.GetBRFAviDatum(avtal)
            Dim pbrev As cl_brf.pantbrev = pp.Change_Pantbrev(pant, Database_extkontcoll, Database_koder)
            If pbrev IsNot Nothing Then
                ' A fee supplement is added only on the transition from no fee to fee, and only
                ' for a real agreement (avtalsid > 0). Editing a pledge that already had the fee
                ' adds nothing.
                If pbrev.addavgift = True And detfannström = False And avtalsid > 0 Then
                    Dim avtaltillägg As cl_skapa.tillägg = Nothing
                    'Läs av datum
                    Dim cntii As Integer = 0
                    ' The new supplement runs from avifrom to one month later minus a day. A start
                    ' on the 1st ends on the last day of that month, and a start on the 10th ends
                    ' on the 9th of the next month. Its code, amount and account come from the
                    ' pledge's fee code.
                    If aviaviavi IsNot Nothing Then
                        'tillägg skall skapas

                        avtaltillägg = New cl_skapa.tillägg(pbrev.avgiftskod, pbrev.avifrom, CDate(pbrev.avifrom).AddMonths(1).AddDays(-1).ToShortDateString, pbrev.avgift, 0, pbrev.avgiftskod.konto)
                        avtaltillägg.Text = pbrev.avgiftskod.Namn
                        avtaltillägg.avitext = pbrev.avitext
                        ' engång = -1 and årmånad = 1 are stored in Engångsbelopp and årmånad, so
                        ' the supplement row carries them when it is written.
                        avtaltillägg.engång = -1
                        avtaltillägg.årmånad = 1
                        avtaltillägg.Belopp = avtaltillägg.Belopp

                        cntii = 0
                        ' Supplements are read in descending Ordningstal, so the first row holds
                        ' the highest value. The new row gets that value plus one, which is 1 when
                        ' the agreement has no supplements yet.
                        SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " ORDER BY Ordningstal DESC;"
                        Dim ordningstal As ADODB.Recordset = New ADODB.Recordset
                        ordningstal.Open(SQL, connobj, 2, 3)
                        If Not ordningstal.EOF Then
                            cntii = ordningstal.Fields("Ordningstal").Value
                        End If
                        ordningstal.Close()
                        ordningstal = Nothing

                        ' The whole Tillägg table is opened only to get an updatable recordset to
                        ' append to. AddNew and Update insert one row.
                        SQL = "SELECT * FROM Tillägg;"
                        Dim tillägg As New ADODB.Recordset
                        tillägg.Open(SQL, connobj, 2, 3)
                        tillägg.AddNew()
                        tillägg.Fields("Avtals-ID").Value = avtal.ID
                        avtaltillägg.AvtalsID = avtal.ID
                        tillägg.Fields("Text").Value = avtaltillägg.Text
                        tillägg.Fields("Textpåavi").Value = avtaltillägg.avitext
                        tillägg.Fields("Kod-ID").Value = avtaltillägg.Kod.KodID
                        tillägg.Fields("Konto").Value = avtaltillägg.Kod.konto
                        tillägg.Fields("Belopp").Value = avtaltillägg.Belopp
                        tillägg.Fields("Fromdatum").Value = avtaltillägg.From
                        ' The far-future end value is stored as the underscore placeholder, which
                        ' the account queries in this handler treat as an open-ended supplement.
                        If avtaltillägg.Tom = "9998-12-31" Then avtaltillägg.Tom = "____-__-__"
                        tillägg.Fields("Tomdatum").Value = avtaltillägg.Tom
                        tillägg.Fields("Momssats").Value = avtaltillägg.Procent
                        tillägg.Fields("Period").Value = avtal.månader
                        tillägg.Fields("årmånad").Value = avtaltillägg.årmånad
                        ' The new supplement gets the next sequence number, calculated above.
                        tillägg.Fields("Ordningstal").Value = cntii + 1
                        tillägg.Fields("Engångsbelopp").Value = avtaltillägg.engång
                        tillägg.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        ' SkapadAv defaults to 0 and is replaced by the current user's id when
                        ' someone is logged in.
                        tillägg.Fields("SkapadAv").Value = 0
                        If progsetting.CurrentUser IsNot Nothing Then tillägg.Fields("SkapadAv").Value = progsetting.CurrentUser.ID

                        tillägg.Update()
                        ' Tilläggs-ID is read back after Update, as the connection's last identity, so
                        ' the object added to avtal.Tillägg carries the stored row's id.
                        avtaltillägg.TillID = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                        tillägg.Close()
                        tillägg = Nothing
                        ' The supplement is added to the cached agreement too, so it shows up
                        ' without a reload.
                        avtal.Tillägg.Add(avtaltillägg)

                    End If

                End If

                ' The pledge list is redrawn whenever the change was saved, whether or not a
                ' supplement was added.
                Visapanter(pantho)
            End If
        ElseIf Me.Text = "Område" Then
            ' This register is a tree. Without a selected node there is nothing to edit.
            If selnod Is Nothing = True Then
                Exit Sub
            End If
            Dim områd As cl_skapa.område = CType(selnod.Tag, cl_skapa.område)

            ' Only the node caption is refreshed. The område object is changed through the Tag
            ' reference.
            If ch.Change_Område(områd) IsNot Nothing Then
                selnod.Text = områd.Namn
            End If

        ElseIf Me.Text = "Nyckeltyper" Then
            Dim utrustning As cl_teknik.nyckeltyp = ListView1.SelectedItems(0).Tag
            Dim tek As New cl_teknik.Class1
            tek.Conn = connobj
            tek.progsetting = progsetting
            ' After renaming, the key list is also re-read with LäsNycklar, beyond updating the
            ' first column.
            If tek.Change_Nyckeltyp(utrustning) IsNot Nothing Then
                ListView1.SelectedItems(0).SubItems(0).Text = utrustning.namn
                LäsNycklar()
            End If
        ElseIf Me.Text = "Konsumentprisindex" Then
            Dim dddf As New cyvovel.Class1
            Dim SQL As String = ""
            Dim kpital As cl_skapa.kpital = ListView1.SelectedItems(0).Tag
            Dim koll As ADODB.Recordset
            dddf.progsettings = progsettings
            ' Ändrakpital returns the edited year or Nothing on cancel. The KPI row is found by
            ' År, with quotes doubled for the SQL literal.
            kpital = dddf.Ändrakpital(kpital)
            If kpital IsNot Nothing Then
                SQL = "SELECT * FROM KPI WHERE År = '" & Replace(kpital.år, "'", "''") & "';"
                koll = New ADODB.Recordset
                koll.Open(SQL, connobj, 2, 3)
                If Not koll.EOF Then
                    ' The twelve monthly index values are written back one per column.
                    koll.Fields("Index1").Value = kpital.index1
                    koll.Fields("Index2").Value = kpital.index2
                    koll.Fields("Index3").Value = kpital.index3
                    koll.Fields("Index4").Value = kpital.index4
                    koll.Fields("Index5").Value = kpital.index5
                    koll.Fields("Index6").Value = kpital.index6
                    koll.Fields("Index7").Value = kpital.index7
                    koll.Fields("Index8").Value = kpital.index8
                    koll.Fields("Index9").Value = kpital.index9
                    koll.Fields("Index10").Value = kpital.index10
                    koll.Fields("Index11").Value = kpital.index11
                    koll.Fields("Index12").Value = kpital.index12
                    koll.Update()
                    ' The row is updated only when the KPI year exists in the table. Columns 1 to
                    ' 12 hold index1 to index12, and the Tag is replaced with the returned object.
                    ListView1.SelectedItems(0).SubItems(1).Text = kpital.index1
                    ListView1.SelectedItems(0).SubItems(2).Text = kpital.index2
                    ListView1.SelectedItems(0).SubItems(3).Text = kpital.index3
                    ListView1.SelectedItems(0).SubItems(4).Text = kpital.index4
                    ListView1.SelectedItems(0).SubItems(5).Text = kpital.index5
                    ListView1.SelectedItems(0).SubItems(6).Text = kpital.index6
                    ListView1.SelectedItems(0).SubItems(7).Text = kpital.index7
                    ListView1.SelectedItems(0).SubItems(8).Text = kpital.index8
                    ListView1.SelectedItems(0).SubItems(9).Text = kpital.index9
                    ListView1.SelectedItems(0).SubItems(10).Text = kpital.index10
                    ListView1.SelectedItems(0).SubItems(11).Text = kpital.index11
                    ListView1.SelectedItems(0).SubItems(12).Text = kpital.index12
                    ListView1.SelectedItems(0).Tag = kpital
                End If
                koll.Close()
                koll = Nothing
                ' LäsKPI runs whenever the edit returned a value, even if no database row matched.
                LäsKPI()
            End If

        ElseIf Me.Text = "Utrustning" Then
            Dim dsfsdf As New cl_teknik.Class1
            Dim utrustning As cl_teknik.utrustning = ListView1.SelectedItems(0).Tag
            dsfsdf.Conn = connobj
            dsfsdf.progsetting = progsetting
            ' Change_Utrustning returns the saved item or Nothing. On success the list is re-read
            ' and then shown, with that item passed to the display method.
            utrustning = dsfsdf.Change_Utrustning(utrustning)
            If utrustning IsNot Nothing Then
                Läsutrustning()
                visautrustning(utrustning)
            End If
        ElseIf Me.Text = "Rumstyper" Then
            Dim dsfsdf As New cl_teknik.Class1
            Dim rumm As cl_teknik.rum = ListView1.SelectedItems(0).Tag
            dsfsdf.Conn = connobj
            dsfsdf.progsetting = progsetting
            ' This follows the same pattern as equipment: change, re-read the room types, then
            ' show them with the edited room passed in.
            rumm = dsfsdf.Change_Rum(rumm)
            If rumm IsNot Nothing Then
                Läsrumstyper()
                visarumstyper(rumm)
            End If

        ElseIf Me.Text = "Avimeddelande" Then
            Dim påm2 As cl_skapa.påmtext = ListView1.SelectedItems(0).Tag
            ' The text list is re-read and shown whatever Change_avitext returns, including on
            ' cancel.
            påm2 = ch.Change_avitext(påm2)
            Läspåmtexter()
            visapåmtexter(påm2)
        ElseIf Me.Text = "Avimeddelande/Påminnelsetexter" Then
            Dim påm As cl_skapa.påmtext = ListView1.SelectedItems(0).Tag
            ' This is the reminder-text counterpart of the branch above. It refreshes
            ' unconditionally, in the same way.
            påm = ch.Change_Påmtext(påm)
            Läspåmtexter()
            visapåmtexter(påm)
        ElseIf Me.Text = "Hyresgäster" Then
            Dim textat As String = ""

            Dim hg As cl_skapa.hyresgäst
            ' The tenant list is a grid. The id is taken from the first cell of the first selected
            ' row and resolved against the cached tenants, so the edit works on the cached
            ' instance.
            hg = Database_hgcoll.GetObjektFromID(CType(Me.DataGridViewX1.SelectedRows(0).Cells(0).Value, Long))
            ' The counterpart collection is attached for the tenant dialog, and the agreement
            ' collection is passed as the third argument.
            ch.mtcoll = Database_motpartcoll
            If ch.ÄndraHG(hg, Nothing, Database_avtalcoll) = True Then
                visahg(hg)
            End If

        ElseIf Me.Text = "Typer" Then
            Dim typ As cl_skapa.Typ = ListView1.SelectedItems(0).Tag
            If ch.Change_Typ(typ) IsNot Nothing Then
                ' The cached type is renamed so other forms that read Database_typer see the new
                ' name. Column 1 holds the interest-registration flag, which is only shown when
                ' the portal is on.
                Database_typer.GetObjektFromID(typ.TypID).Namn = typ.Namn
                ListView1.SelectedItems(0).Text = typ.Namn
                If progsetting.intresseportal = True Then

                    If typ.tamedpåintresseanmälan = True Then
                        ListView1.SelectedItems(0).SubItems(1).Text = "Ja"
                    Else
                        ListView1.SelectedItems(0).SubItems(1).Text = "Nej"
                    End If
                End If
            End If
        ElseIf Me.Text = "Motpart" Then
            Dim motp As cl_skapa.motpart = ListView1.SelectedItems(0).Tag
            If ch.Change_Motpart(motp) IsNot Nothing Then
                ' Only the name column exists for counterparts, so only the row text changes.
                ListView1.SelectedItems(0).Text = motp.namn
            End If

        ElseIf Me.Text = "Dokumenttyper" Then
            Dim dok As cl_skapa.dokumenttyp = ListView1.SelectedItems(0).Tag
            If ch.Change_Dokumenttyp(dok) IsNot Nothing Then
                ' The cached document type is found by id and renamed to match the edited one.
                Database_Dokumenttypcoll.GetObjektFromID(dok.id).namn = dok.namn
                ListView1.SelectedItems(0).Text = dok.namn
            End If
        ElseIf Me.Text = "Uppsägningstider" Then
            Dim typ As cl_skapa.Upps = ListView1.SelectedItems(0).Tag
            If ch.ChangeUppstid(typ) IsNot Nothing Then
                ' The cached notice period found by ID gets the edited name and number of months.
                ' The row is then refreshed and its Tag replaced with the edited object.
                Database_upps.GetObjektFromID(typ.ID).ID = typ.ID
                Database_upps.GetObjektFromID(typ.ID).Månader = typ.Månader
                Database_upps.GetObjektFromID(typ.ID).Namn = typ.Namn
                ListView1.SelectedItems(0).SubItems(0).Text = typ.Namn
                ListView1.SelectedItems(0).Tag = typ
            End If
        ElseIf Me.Text = "Förlängningstider" Then
            Dim typ As cl_skapa.Förl = ListView1.SelectedItems(0).Tag
            If ch.ChangeFörltid(typ) IsNot Nothing Then
                ' This is the same cache and row update as for notice periods, applied to
                ' extension periods.
                Database_förl.GetObjektFromID(typ.ID).ID = typ.ID
                Database_förl.GetObjektFromID(typ.ID).Månader = typ.Månader
                Database_förl.GetObjektFromID(typ.ID).Namn = typ.Namn
                ListView1.SelectedItems(0).SubItems(0).Text = typ.Namn
                ListView1.SelectedItems(0).Tag = typ
            End If
        ElseIf Me.Text = "Kontoplan" Then
            Dim ddd As New Avisering.Class1
            Dim konto As cl_skapa.konto
            ' konto1 is the account as it was before the edit. Its number is used below as the old
            ' value in every WHERE clause and comparison.
            Dim konto1 As cl_skapa.konto = ListView1.SelectedItems(0).Tag
            Dim konotomk As Boolean
            Dim SQL As String = ""
            Dim koll As ADODB.Recordset = Nothing

            'spara det gamla
            konto = New cl_skapa.konto(konto1.konto, konto1.text, konto1.id, konto1.ägid, konto1.kst)
            ' idde is the account's own id, so the duplicate check below skips the account being
            ' edited.
            Dim idde As Long = konto1.id
            ch.Conn = connobj
            ' Change_Konto works on a copy built from konto1. When it returns, konto holds the new
            ' values while konto1 keeps the old ones.
            konto = ch.Change_Konto(konto)
            If konto IsNot Nothing Then
                ' With an owner selected (curräg), every check and cascade below is limited to
                ' that owner's properties and lists. Without one, they work on the global tables
                ' and caches. When the number itself is unchanged, only the Kontoplan row is
                ' updated.
                If Not curräg Is Nothing Then
                    'Fastighetsägarditen
                    If konto1.konto <> konto.konto Then
                        'börja med att kolla om det finns avier som använder kontot
                        Try

                            Dim kolla As ADODB.Recordset
                            ' The old account is still in use if any invoice row under this
                            ' owner's properties, tenancies and agreements has it in Konto1 or
                            ' Konto2. Renaming is then refused, and the user is told to add a new
                            ' account instead.
                            SQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Avirader.Konto1, Avirader.Konto2"
                            SQL = SQL & " FROM ((((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                            SQL = SQL & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & curräg.ID & ") AND ((Avirader.Konto1)='" & Replace(konto1.konto, "'", "''") & "')) OR (((Fastighetsägare.[Fastighetsägare-ID])=" & curräg.ID & ") AND ((Avirader.Konto2)='" & Replace(konto1.konto, "'", "''") & "'));"
                            kolla = New ADODB.Recordset
                            kolla.Open(SQL, connobj, 2, 3)
                            If kolla.EOF = False Then
                                MsgBox("Kontot Ni vill ändra används i befintlig reskontra." & vbNewLine & _
                                       "I stället för att ändra, lägg till ett nytt konto.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Ändra konto")
                                kolla.Close()
                                kolla = Nothing
                                Exit Sub
                            End If
                            kolla.Close()
                            kolla = Nothing
                        Catch
                        End Try

                        'se till att inte kontot finns i kontoplanen redan...
                        For Each kontoo As cl_skapa.konto In curräg.kontoplan
                            ' The new number must not already belong to another account in this
                            ' owner's plan. The comparison is on the number, with the account's
                            ' own id excluded.
                            If kontoo.konto = konto.konto And idde <> kontoo.id Then
                                MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Ändra konto")
                                Exit Sub
                            End If
                        Next

                        ' konotomk becomes True if any of the owner's categories or supplement
                        ' codes uses the old account. The user must then accept that those follow
                        ' the rename, and cancelling leaves everything untouched.
                        For Each kategori As cl_skapa.Kategori In curräg.kategorier
                            If kategori.Konto = konto1.konto Then
                                konotomk = True
                            End If
                        Next
                        If konotomk = False Then
                            For Each tilläggskod As cl_skapa.Koder In curräg.tilläggskoder
                                If tilläggskod.konto = konto1.konto Then
                                    konotomk = True
                                End If
                            Next
                        End If
                        If konotomk = True Then
                            If MsgBox("Det finns kategorier och/eller tilläggskoder som använder kontot " & konto1.konto & "." & vbNewLine & _
                                   "Ändrar Ni kontot så ändras även kontot för dessa." & vbNewLine & vbNewLine & _
                                   "Ändra konto?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Ändra konto på kategori/tilläggskoder") = MsgBoxResult.Cancel Then
                                Exit Sub
                            End If
                        End If

                        'ändra kategorikonton
                        ' The cascade runs in one transaction. An error in any table undoes the rows
                        ' already renamed, is shown, and leaves the account and the cached lists as
                        ' they were.
                        connobj.BeginTrans()
                        Try
                            'kategori
                            SQL = "SELECT * FROM Kategorier WHERE [Konto] = '" & Replace(konto1.konto, "'", "''") & "' AND [Fastighetsägare-ID] = " & curräg.ID & ";"
                            ' Every category row of this owner that carries the old account is
                            ' moved to the new number, one row at a time.
                            koll = New ADODB.Recordset
                            koll.Open(SQL, connobj, 2, 3)
                            While Not koll.EOF
                                koll.Fields("Konto").Value = konto.konto
                                koll.Update()
                                koll.MoveNext()
                            End While
                            koll.Close()
                            koll = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try

                        Try
                            'koder
                            SQL = "SELECT * FROM Tilläggskoder WHERE [Konto] = '" & Replace(konto1.konto, "'", "''") & "' AND [Fastighetsägare-ID] = " & curräg.ID & ";"
                            ' The same rename is applied to the owner's supplement codes.
                            koll = New ADODB.Recordset
                            koll.Open(SQL, connobj, 2, 3)
                            While Not koll.EOF
                                koll.Fields("Konto").Value = konto.konto
                                koll.Update()
                                koll.MoveNext()
                            End While
                            koll.Close()
                            koll = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try

                        'tilläggket
                        Try
                            '1: ta fram alla hyresgäster som vill ha tilläggskoden.
                            SQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Tillägg.Konto, Tillägg.[Tilläggs-ID], Tillägg.Fromdatum, Tillägg.Tomdatum"
                            SQL = SQL & " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                            ' Only supplements still running are moved: those whose Tomdatum is
                            ' not before today's short date text, or that carry the open-ended
                            ' placeholder. Supplements that have already ended keep the old
                            ' account.
                            SQL = SQL & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & curräg.ID & ") AND ((Tillägg.Konto)='" & Replace(konto1.konto, "'", "''") & "') AND ((Tillägg.Tomdatum)>='" & Now.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'));"
                            Dim konten As ADODB.Recordset = New ADODB.Recordset
                            konten.Open(SQL, connobj, 2, 3)
                            While Not konten.EOF
                                'Uppdatera kod.

                                SQL = "SELECT * FROM Tillägg WHERE [Tilläggs-ID] = " & konten.Fields("Tilläggs-ID").Value & ";"
                                ' Each matching supplement is reopened by its id and updated
                                ' through its own recordset.
                                koll = New ADODB.Recordset
                                koll.Open(SQL, connobj, 2, 3)
                                If Not koll.EOF Then
                                    koll.Fields("Konto").Value = konto.konto
                                    koll.Update()
                                End If
                                koll.Close()
                                koll = Nothing
                                konten.MoveNext()
                            End While
                            konten.Close()
                            konten = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try
                        ' The cached categories and codes are renamed only after the commit, so
                        ' the cache never runs ahead of the database.
                        connobj.CommitTrans()
                        For Each kategori As cl_skapa.Kategori In curräg.kategorier
                            If kategori.Konto = konto1.konto Then
                                kategori.Konto = konto.konto
                            End If
                        Next
                        For Each kod As cl_skapa.Koder In curräg.tilläggskoder
                            If kod.konto = konto1.konto Then
                                kod.konto = konto.konto
                            End If
                        Next
                    End If

                    'ändra i kontoplan...
                    SQL = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & konto1.id & ";"
                    ' The Kontoplan row is updated by id whether or not the number changed. This
                    ' also saves edits to the cost centre and text alone.
                    koll = New ADODB.Recordset
                    koll.Open(SQL, connobj, 2, 3)
                    If Not koll.EOF Then
                        koll.Fields("kst").Value = konto.kst
                        koll.Fields("Konto").Value = konto.konto
                        koll.Fields("Text").Value = konto.text
                        koll.Update()
                    End If
                    koll.Close()
                    ' The owner's account plan is then re-read from the database, so curräg
                    ' reflects the saved row.
                    koll = Nothing

                    'Uppdatera curräg
                    curräg.kontoplan = curräg.kontoplan.Läsomkontoplan(connobj, curräg.ID)
                Else
                    'Fortsätt...
                    If konto1.konto <> konto.konto Then
                        'börja med att kolla om det finns avier som använder kontot
                        Try

                            Dim kolla As ADODB.Recordset
                            ' Without an owner, any invoice row in the whole system that uses the
                            ' old account blocks the rename.
                            SQL = "SELECT Avirader.Konto1, Avirader.Konto2"
                            SQL = SQL & " FROM Avirader"
                            SQL = SQL & " WHERE (((Avirader.Konto1)='" & Replace(konto1.konto, "'", "''") & "')) OR (((Avirader.Konto2)='" & Replace(konto1.konto, "'", "''") & "'));"
                            kolla = New ADODB.Recordset
                            kolla.Open(SQL, connobj, 2, 3)
                            If kolla.EOF = False Then
                                MsgBox("Kontot Ni vill ändra används i befintlig reskontra." & vbNewLine & _
                                       "I stället för att ändra, lägg till ett nytt konto.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Ändra konto")
                                kolla.Close()
                                kolla = Nothing
                                Exit Sub
                            End If
                            kolla.Close()
                            kolla = Nothing
                        Catch
                        End Try

                        'se till att inte kontot finns i kontoplanen redan...
                        For Each kontoo As cl_skapa.konto In Database_kontoplan
                            ' The duplicate check runs against the global account plan cache. It
                            ' uses the same number-and-id rule as above.
                            If kontoo.konto = konto.konto And idde <> kontoo.id Then
                                MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Lägg till konto")
                                Exit Sub
                            End If
                        Next

                        ' The flag is reset before scanning the global categories and supplement
                        ' codes.
                        konotomk = False
                        For Each kategori As cl_skapa.Kategori In Database_kategorier
                            If kategori.Konto = konto1.konto Then
                                konotomk = True
                            End If
                        Next
                        If konotomk = False Then
                            For Each tilläggskod As cl_skapa.Koder In Database_koder
                                If tilläggskod.konto = konto1.konto Then
                                    konotomk = True
                                End If
                            Next
                        End If
                        If konotomk = True Then
                            If MsgBox("Det finns kategorier och/eller tilläggskoder som använder kontot " & konto1.konto & "." & vbNewLine & _
                                   "Ändrar Ni kontot så ändras även kontot för dessa." & vbNewLine & vbNewLine & _
                                   "Ändra konto?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Ändra konto på kategori/tilläggskoder") = MsgBoxResult.Cancel Then
                                Exit Sub
                            End If
                        End If

                        'ändra kategorikonton
                        ' The cascade runs in one transaction. An error in any table undoes the rows
                        ' already renamed, is shown, and leaves the account and the cached lists as
                        ' they were.
                        connobj.BeginTrans()
                        Try
                            'kategori
                            SQL = "SELECT * FROM Kategorier WHERE [Konto] = '" & Replace(konto1.konto, "'", "''") & "';"
                            koll = New ADODB.Recordset
                            koll.Open(SQL, connobj, 2, 3)
                            While Not koll.EOF
                                koll.Fields("Konto").Value = konto.konto
                                koll.Update()
                                koll.MoveNext()
                            End While
                            koll.Close()
                            koll = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try

                        Try
                            'koder
                            SQL = "SELECT * FROM Tilläggskoder WHERE [Konto] = '" & Replace(konto1.konto, "'", "''") & "';"
                            koll = New ADODB.Recordset
                            koll.Open(SQL, connobj, 2, 3)
                            While Not koll.EOF
                                koll.Fields("Konto").Value = konto.konto
                                koll.Update()
                                koll.MoveNext()
                            End While
                            koll.Close()
                            koll = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try

                        'tilläggket
                        Try
                            ' In the global path, every supplement carrying the old account is
                            ' renamed, including those whose end date has passed.
                            SQL = "SELECT * FROM Tillägg WHERE [Konto] = '" & Replace(konto1.konto, "'", "''") & "';"
                            koll = New ADODB.Recordset
                            koll.Open(SQL, connobj, 2, 3)
                            While Not koll.EOF
                                koll.Fields("Konto").Value = konto.konto
                                koll.Update()
                                koll.MoveNext()
                            End While
                            koll.Close()
                            koll = Nothing
                        Catch ex As Exception
                            connobj.RollbackTrans()
                            MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
                            Exit Sub
                        End Try
                        ' As in the owner path, the cached global categories and codes are updated
                        ' only after the commit.
                        connobj.CommitTrans()
                        For Each kategori As cl_skapa.Kategori In Database_kategorier
                            If kategori.Konto = konto1.konto Then
                                kategori.Konto = konto.konto
                            End If
                        Next
                        For Each kod As cl_skapa.Koder In Database_koder
                            If kod.konto = konto1.konto Then
                                kod.konto = konto.konto
                            End If
                        Next
                    End If

                    'ändra i kontoplan...
                    SQL = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & konto1.id & ";"
                    koll = New ADODB.Recordset
                    koll.Open(SQL, connobj, 2, 3)
                    If Not koll.EOF Then
                        koll.Fields("kst").Value = konto.kst
                        koll.Fields("Konto").Value = konto.konto
                        koll.Fields("Text").Value = konto.text
                        koll.Update()
                    End If
                    koll.Close()

                    ' The global account plan cache is re-read from the database.
                    LäsKontoplan()
                End If

                ' The account plan is redrawn for both paths, with the edited account passed to
                ' Visakontoplan.
                Visakontoplan(konto)
            End If

        ElseIf Me.Text = "Fastigheter" Then
            ' The list rows are property addresses. The edit works on the property that owns the
            ' selected address.
            Dim fast As cl_skapa.Fastighet = CType(ListView1.SelectedItems(0).Tag, cl_skapa.Fastighetsadress).Fastighet

            ch.ägcol = Database_ägarecoll
            ch.usercoll = Database_Usercol
            ch.externcoll = Database_extkontcoll
            ' ÄndraFastighet gets the owner, user and contact collections plus the cost-centre
            ' setting. It returns the edited property, or Nothing when the edit was not saved.
            fast = ch.ÄndraFastighet(fast, connobj, progsetting.kst)
            If fast IsNot Nothing Then
                ' Each address of the edited property is synced into the address cache. Addresses
                ' with an unknown AdressID are added, and known ones have their street, postal
                ' code, town, municipality and lift flag copied over.
                For Each adr As cl_skapa.Fastighetsadress In fast.adresser
                    If Database_fastadrcoll.GetObjektFromID(adr.AdressID) Is Nothing Then
                        Database_fastadrcoll.Add(adr)
                    Else
                        Database_fastadrcoll.GetObjektFromID(adr.AdressID).Adress = adr.Adress
                        Database_fastadrcoll.GetObjektFromID(adr.AdressID).Postnr = adr.Postnr
                        Database_fastadrcoll.GetObjektFromID(adr.AdressID).Ort = adr.Ort
                        Database_fastadrcoll.GetObjektFromID(adr.AdressID).Kommun = adr.Kommun
                        Database_fastadrcoll.GetObjektFromID(adr.AdressID).harhiss = adr.harhiss
                    End If
                Next

                ' If the objects form is open and showing its selection box, that box is refilled
                ' so it lists the changed addresses.
                If frmMinaObjekt IsNot Nothing Then
                    If frmMinaObjekt.ComboBoxEx1.Visible = True Then frmMinaObjekt.FyllSelekteringsBox(False)

                End If
                ' The property list and the area tree are rebuilt after the edit.
                visafast()
                LäsOmråde()
            End If
        ElseIf Me.Text = "Tilläggskoder" Then
            Dim kod As cl_skapa.Koder = ListView1.SelectedItems(0).Tag
            ch.progsetting = progsettings
            ch.Conn = connobj
            ' Change_Kod gets the current owner and False as its third argument, and returns the
            ' saved code or Nothing.
            kod = ch.Change_Kod(kod, curräg, False)
            If kod IsNot Nothing Then
                Dim SQL As String = ""
                ' After a code's account changes, every supplement using this code with a
                ' different account is moved to the code's account, whatever its dates.
                SQL = "SELECT * FROM Tillägg WHERE [Kod-ID] = " & kod.KodID & " AND Konto <> '" & Replace(kod.konto, "'", "''") & "';"
                Dim koll As ADODB.Recordset = New ADODB.Recordset
                koll.Open(SQL, connobj, 2, 3)
                While Not koll.EOF
                    koll.Fields("Konto").Value = kod.konto
                    koll.Update()
                    koll.MoveNext()
                End While
                koll.Close()
                koll = Nothing
                visakoder(kod, curräg)
            End If
        ElseIf Me.Text = "Stadsdelsförvaltningar" Then
            Dim stadsdel As cl_skapa.stadsdel = ListView1.SelectedItems(0).Tag
            ch.progsetting = progsettings
            ch.Conn = connobj
            ' The result of Change_Stadsdel is not checked. The list is redrawn by the district's
            ' id either way.
            ch.Change_Stadsdel(stadsdel)
            visastadsdel(stadsdel.id)
        ElseIf Me.Text = "Verksamhetsinriktning" Then
            Dim verk As cl_skapa.verksamhet = ListView1.SelectedItems(0).Tag
            ch.progsetting = progsettings
            ch.Conn = connobj
            ' This is the same unconditional redraw by id as for city districts.
            ch.Change_Verksamhet(verk)
            visaVerksamhet(verk.id)

        End If
    End Sub
End Class
