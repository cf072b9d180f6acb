' Drives the later steps of a multi-panel wizard: Button_Nästa_Click checks which panel is current
' and either moves to the next one, gathering selections into form-level fields such as
' nuvförsäljning, katcoll, hocoll and uppcoll, or, on the last panel of a sequence, calls the
' routine that writes the result. Utförkonvertering turns the entries in uppcoll into
' BRFTransaktioner and BRFÄgare rows inside one database transaction and saves the objects in
' hocoll, so the nybrf panels must have filled both collections first. Visaunderlag_yf lists
' Yttrefond amounts whose Journal is 0, with subtotals. Skapabokfunderlag writes the Inrefond
' journal through an Avisering.Class1 object and hands the result to the configured accounting
' link. UtförandraÄgaretillBRF moves every object in the checked categories to a newly selected
' category.
Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills ListView6 with one row per group of company, date, debit account and credit account,
    ''' summed over Yttrefond rows still at Journal 0. The query is restricted to one owner only
    ''' when ComboBox2 holds an owner with an ID of 0 or more.
    ''' </summary>
    Public Sub Visaunderlag_yf()
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim litem As ListViewItem
        Dim nuvbolag As String = ""
        Dim aktägare As cl_skapa.Fastägare
        Dim sumbelopp As Double = 0
        Button_Nästa.Enabled = False

        ListView6.Items.Clear()
        If ComboBox2.SelectedItem IsNot Nothing Then
            aktägare = CType(ComboBox2.SelectedItem, cl_skapa.Fastägare)
        End If
        ' The same summed amount is shown twice on each row, once beside the debit account and
        ' once beside the credit account, so both sides of every booking balance.
        strSQL = "SELECT Fastighetsägare.Bolag, Yttrefond.Datum, Sum(Yttrefond.Belopp) AS SumOfBelopp, Yttrefond.Debet, Yttrefond.Kredit"
        strSQL &= " FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        If aktägare IsNot Nothing AndAlso aktägare.ID > -1 Then
            strSQL &= " WHERE (((Yttrefond.Journal)=0) AND ((Yttrefond.[Fastighetsägare-ID])=" & aktägare.ID & "))"
        Else
            strSQL &= " WHERE (((Yttrefond.Journal)=0))"
        End If
        strSQL &= " GROUP BY Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.Debet, Yttrefond.Kredit"
        strSQL &= " ORDER BY Yttrefond.Datum;"


        rs = New ADODB.Recordset
        ' In the ADO Open call, 2 and 3 are the dynamic cursor and optimistic lock settings.
        rs.Open(strSQL, connobj, 2, 3)
        Do While rs.EOF = False
            ' Lägg in datum och summeringen
            If nuvbolag <> rs.Fields("Bolag").Value And nuvbolag <> "" Then
                ' A subtotal row leaves the text columns empty and puts the running sum in both
                ' amount columns.
                litem = ListView6.Items.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add("")
                litem.SubItems.Add(Format(sumbelopp, "##,##0"))
                litem.SubItems.Add("")
                litem.SubItems.Add(Format(sumbelopp, "##,##0"))
                sumbelopp = 0
            End If
            litem = ListView6.Items.Add(rs.Fields("Bolag").Value)
            litem.SubItems.Add(rs.Fields("Datum").Value)
            litem.SubItems.Add(rs.Fields("debet").Value)
            litem.SubItems.Add(Format(rs.Fields("SumOfBelopp").Value, "##,##0"))
            litem.SubItems.Add(rs.Fields("kredit").Value)
            litem.SubItems.Add(Format(rs.Fields("SumOfBelopp").Value, "##,##0"))
            ' summera hela beloppet 
            sumbelopp += rs.Fields("SumOfBelopp").Value
            nuvbolag = rs.Fields("Bolag").Value
            rs.MoveNext()
        Loop
        ' Closes the last run with its subtotal. When no rows were read, nuvbolag is still empty
        ' and no subtotal is added.
        If nuvbolag <> "" Then
            litem = ListView6.Items.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add("")
            litem.SubItems.Add(Format(sumbelopp, "##,##0"))
            litem.SubItems.Add("")
            litem.SubItems.Add(Format(sumbelopp, "##,##0"))
        End If
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Each branch tests the current panel and either advances to the next panel or, on the final
    ''' panel of a sequence, performs the save or journal step. The branches cover the brf sale,
    ''' nybrf conversion, infj and ytfj sequences.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        Dim StrSQL As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim mellandepå As Boolean = False

        If CurrentPanel Is Panel_brf Then
            CurrentPanel = Panel_brf1

        ElseIf CurrentPanel Is Panel_brf1 Then
            If nuvförsäljning Is Nothing Then
                nuvförsäljning = New cl_brf.försäljning
            End If
            ' Requires a selected row in ListView7. Its Tag carries both the object ID and the
            ' agreement ID used on the next line.
            nuvförsäljning.ho = CType(ListView7.SelectedItems(0).Tag, MittObjekt).HoID
            ' Läsbrfägare is called with the object's ID only when the object has no ägare
            ' attached yet.
            If nuvförsäljning.ho.ägare Is Nothing Then Läsbrfägare(nuvförsäljning.ho.HyresobjektID)
            nuvförsäljning.avt = Database_avtalcoll.GetObjektFromID(CType(ListView7.SelectedItems(0).Tag, MittObjekt).AvtID)
            nuvförsäljning.datum = Now.ToShortDateString
            ' An existing buyer list is kept, so buyers added on an earlier pass through these
            ' panels remain.
            If nuvförsäljning.köpare Is Nothing Then
                nuvförsäljning.köpare = New ArrayList
            End If
            ' Prefills the fee box with the property owner's överlåtelseavgift, which the user may
            ' edit before panel 3 reads it back.
            TextBox2.Text = nuvförsäljning.ho.Fastighet.Ägare.överlåtelseavgift
            CurrentPanel = Panel_brf2
        ElseIf CurrentPanel Is Panel_brf2 Then
            CurrentPanel = Panel_brf3
        ElseIf CurrentPanel Is Panel_brf3 Then
            ' Spara ändringarna
            nuvförsäljning.säljpris = TextBox1.Text.Trim
            nuvförsäljning.datum = DateTimePicker1.Value.ToShortDateString.ToString
            ' CInt of a Boolean in VB gives -1 for True, so arv is -1 when CheckBox1 is ticked and
            ' 0 otherwise.
            nuvförsäljning.arv = CInt(CheckBox1.Checked)
            nuvförsäljning.avgift = 0
            ' If TextBox2 does not convert to the avgift field's type, the exception is swallowed
            ' and avgift stays 0.
            Try
                nuvförsäljning.avgift = TextBox2.Text
            Catch ex As Exception

            End Try

            CurrentPanel = Panel_brf4
        ElseIf CurrentPanel Is Panel_brf4 Then
            Sparaöverlåtelse()

        ElseIf CurrentPanel Is Panel_nybrf Then
            CurrentPanel = Panel_nybrf1
        ElseIf CurrentPanel Is Panel_nybrf1 Then
            Dim litem As ListViewItem
            ' katcoll is rebuilt on every pass, so going back and changing the ticks replaces the
            ' earlier choice.
            katcoll = New ArrayList
            For Each litem In ListView9.CheckedItems
                katcoll.Add(litem.Tag)
            Next
            CurrentPanel = Panel_nybrf2
        ElseIf CurrentPanel Is Panel_nybrf2 Then
            Dim tnode As TreeNode
            Dim hynode As TreeNode
            hocoll = New cl_skapa.HOCollection
            ' Only child nodes are read; a ticked top-level node adds nothing by itself.
            ' mellandepå records whether at least one child was ticked.
            For Each tnode In Me.TreeView1.Nodes
                If tnode.GetNodeCount(True) > 0 Then
                    For Each hynode In tnode.Nodes
                        If hynode.Checked Then
                            hocoll.Add(hynode.Tag)
                            mellandepå = True
                        End If
                    Next
                End If
            Next
            If Not mellandepå Then
                MsgBox("Ni måste markera minst ett objekt som skall göras om till bostadsrätt.", MsgBoxStyle.Exclamation, "Fel")
            Else

                uppcoll = New ArrayList
                Dim objek As cl_skapa.hyresobjekt
                For Each objek In hocoll
                    ' mellandepå is reused here to record whether the object has a current
                    ' agreement.
                    mellandepå = False
                    Dim ajäldre As cl_skapa.avtal
                    Dim hyresgäst As cl_skapa.hyresgäst
                    Dim ko As cl_brf.konvuppl
                    Dim andel As cl_brf.ägare

                    ko = New cl_brf.konvuppl
                    ko.myho = objek
                    ko.mydatum = Now
                    ko.mybelopp = 0
                    ko.myägare = New ArrayList

                    For Each ajäldre In Database_avtalcoll
                        ' An agreement counts as current when it started on or before today and
                        ' either ends today or later or has the blank pattern as its end. The
                        ' comparison is made on date strings.
                        If ajäldre.Hyresobjekt.HyresobjektID = objek.HyresobjektID And ajäldre.From <= Now.ToShortDateString And (ajäldre.Tom >= Now.ToShortDateString Or ajäldre.Tom = "____-__-__") Then
                            mellandepå = True
                            ' When several agreements match, the last one's start date wins, and
                            ' owners from every match are added.
                            ko.mydatum = CDate(ajäldre.From)
                            ' För varje hyresgäst
                            Dim andelsberäkning As Integer = ajäldre.Hyresgäster.Count
                            For Each hyresgäst In ajäldre.Hyresgäster
                                andel = New cl_brf.ägare
                                andel.hg = hyresgäst
                                andel.from = ajäldre.From
                                ' Every tenant gets an equal share. For example, two tenants get
                                ' 100 / 2 = 50 each.
                                andel.andel = 100 / andelsberäkning
                                ko.myägare.Add(andel)
                            Next
                        End If
                    Next
                    If mellandepå = False Then
                    End If
                    ' Objects without a current agreement are still added, with no owners and an
                    ' amount of 0. The panel 3 check later flags them.
                    uppcoll.Add(ko)
                Next
                CurrentPanel = Panel_nybrf3
            End If
        ElseIf CurrentPanel Is Panel_nybrf3 Then
            Dim k As cl_brf.konvuppl
            mellandepå = True
            ' aktivtid is 1-based, so aktivtid 1 edits uppcoll item 0. Only this entry takes the
            ' amount, fee, date and owners from the panel; every other entry keeps what it already
            ' holds.
            k = uppcoll.Item(aktivtid - 1)
            k.mybelopp = CDbl(TextBox4.Text)
            k.upplavg = CDbl(TextBox15.Text)
            k.mydatum = DateTimePicker3.Value

            k.myägare = New ArrayList
            Dim litem As ListViewItem
            Dim andel As cl_brf.ägare
            For Each litem In ListView11.Items
                andel = litem.Tag
                k.myägare.Add(andel)
            Next

            For Each k In uppcoll
                ' Only the first incomplete entry prompts. Answering Yes skips checking the rest
                ' and converts; No leaves the wizard on this panel.
                If k.myägare.Count = 0 Or k.mybelopp <= 0 Then
                    mellandepå = False
                    If MsgBox("Det saknas uppgifter på ägare och/eller insats på en eller flera objekt." & nl & nl & "Vill Ni ändå fortsätta?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fortsätt konvertering") = MsgBoxResult.Yes Then
                        mellandepå = True
                        Exit For
                    Else
                        Exit Sub
                    End If
                End If
            Next
            ' Utförkonvertering relies on uppcoll and hocoll as built on the previous two panels.
            Utförkonvertering()

        ElseIf CurrentPanel Is Panel_infj Then
            CurrentPanel = Panel_infj1

        ElseIf CurrentPanel Is Panel_infj1 Then
            CurrentPanel = Panel_infj2
        ElseIf CurrentPanel Is Panel_infj2 Then
            Skapabokfunderlag()
        ElseIf CurrentPanel Is Panel_ytfj Then
            CurrentPanel = Panel_ytfj1
        ElseIf CurrentPanel Is Panel_ytfj1 Then
            CurrentPanel = Panel_ytfj2
        ElseIf CurrentPanel Is Panel_ytfj2 Then
            Skapabokfunderlag_yf()
        End If
    End Sub


    ''' <summary>
    ''' All inserts and object saves run inside one transaction on connobj, so a failure anywhere
    ''' rolls back every row written so far.
    ''' </summary>
    Public Sub Utförkonvertering()
        Dim mellandepå As Boolean = False
        Dim strSQL As String = ""
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset

        connobj.BeginTrans()
        strSQL = "SELECT * FROM BRFTransaktioner;"
        rs2 = New ADODB.Recordset
        ' Both tables are opened whole only so that new rows can be appended with AddNew.
        rs2.Open(strSQL, connobj, 2, 3)
        strSQL = "SELECT * FROM BRFÄgare;"
        rs3 = New ADODB.Recordset
        rs3.Open(strSQL, connobj, 2, 3)

        Try
            Dim objek As cl_skapa.hyresobjekt
            Dim ko As cl_brf.konvuppl
            For Each ko In uppcoll

                Dim ajäldre As cl_skapa.avtal

                For Each ajäldre In Database_avtalcoll
                    ' Rows are written only while a current agreement for the object is found,
                    ' repeating the test from the nybrf2 step. An entry whose object has none
                    ' writes nothing, even if owners were entered on the panel. Each matching
                    ' agreement writes every owner again.
                    If ajäldre.Hyresobjekt.HyresobjektID = ko.myho.HyresobjektID And ajäldre.From <= Now.ToShortDateString And (ajäldre.Tom >= Now.ToShortDateString Or ajäldre.Tom = "____-__-__") Then
                        mellandepå = True
                        ' För varje hyresgäst
                        Dim andel As cl_brf.ägare

                        For Each andel In ko.myägare

                            rs2.AddNew()
                            rs2.Fields("Hyresobjekt-ID").Value = ko.myho.HyresobjektID
                            ' A seller ID of 0 marks the first sale out of the conversion rather
                            ' than a sale from an existing owner.
                            rs2.Fields("Säljare-ID").Value = 0
                            rs2.Fields("Köpare-ID").Value = andel.hg.HyresgästID
                            rs2.Fields("Datum").Value = ko.mydatum
                            rs2.Fields("Andel").Value = andel.andel
                            ' Belopp includes the fee. For example, an insats of 500000 and an
                            ' upplavg of 10000 store 510000 here and 10000 in Upplavgift.
                            rs2.Fields("Belopp").Value = ko.mybelopp + ko.upplavg
                            rs2.Fields("Upplavgift").Value = ko.upplavg
                            rs2.Fields("SkapadNär").Value = Now
                            rs2.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rs2.Fields("LåstAv").Value = 0
                            rs2.Fields("Arv").Value = 0
                            rs2.Update()
                            rs3.AddNew()

                            rs3.Fields("Hyresobjekt-ID").Value = ko.myho.HyresobjektID
                            rs3.Fields("Hyresgäst-ID").Value = andel.hg.HyresgästID
                            rs3.Fields("Andel").Value = andel.andel
                            rs3.Fields("From").Value = ko.mydatum
                            ' The owner row is left open-ended with the same blank-date pattern
                            ' that the agreement test treats as having no end.
                            rs3.Fields("Tom").Value = "____-__-__"
                            rs3.Fields("SkapadNär").Value = Now
                            rs3.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs3.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rs3.Fields("LåstAv").Value = 0
                            rs3.Update()
                        Next
                        ajäldre.Hyresobjekt.insats = ko.mybelopp
                    End If
                Next
            Next
            For Each objek In hocoll
                ' Every converted object gets the category selected in ListView10, so a selection
                ' there is required. Each save is passed connobj, which still holds the open
                ' transaction.
                objek.Kategori = CType(ListView10.SelectedItems(0).Tag, cl_skapa.Kategori)
                objek.Save(connobj, False, Nothing)
            Next
            connobj.CommitTrans()
        Catch ex As Exception
            ' On error the recordsets are closed before the rollback, and the form stays open so
            ' the user can retry.
            cl_skapa.StängRecordset(rs2)
            cl_skapa.StängRecordset(rs3)
            connobj.RollbackTrans()
            MsgBox("Ett fel uppstod när konverteringen skulle göras. Inget sparades." & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End Try

        rs2.Close()
        rs3.Close()

        MsgBox("Konverteringen är utförd.", MsgBoxStyle.Information, "Klar")
        ' The form closes only after the commit and the confirmation message.
        Me.Close()
    End Sub

    ''' <summary>
    ''' For each ticked old category, every object in Database_hocoll with that KategoriID is moved
    ''' to the category selected in ListView10. Each object is saved on its own, with no surrounding
    ''' transaction.
    ''' </summary>
    Public Sub UtförandraÄgaretillBRF()
        Dim litem As ListViewItem
        Dim katgammal As cl_skapa.Kategori
        Dim katnyaägare As cl_skapa.Kategori = CType(ListView10.SelectedItems(0).Tag, cl_skapa.Kategori)
        For Each litem In ListView9.CheckedItems
            katgammal = CType(litem.Tag, cl_skapa.Kategori)
            For Each ho As cl_skapa.hyresobjekt In Database_hocoll
                If ho.Kategori.KategoriID = katgammal.KategoriID Then
                    ho.Kategori = katnyaägare
                    ho.Save(connobj, False, Nothing)
                End If
            Next
        Next
        MsgBox("Konverteringen av fastighetsägaren är nu klar.", MsgBoxStyle.Information, "Klart")

    End Sub


    ''' <summary>
    ''' Gets the last journal number from the Avisering object and has it write the Inrefond journal
    ''' for the chosen owner, or with Nothing when no owner is chosen. Only on success are the lists
    ''' cleared and the data handed on.
    ''' </summary>
    Public Sub Skapabokfunderlag()
        ' Funktion för att spara och skriva införfondjournal
        Dim strSQL As String = ""
        Dim aktjournal As String = ""
        Dim oAvi As New Avisering.Class1
        Dim nuvägare As cl_skapa.Fastägare = Nothing
        Dim tempkrit As String = ""

        If ComboBox1.SelectedItem IsNot Nothing Then
            nuvägare = CType(ComboBox1.SelectedItem, cl_skapa.Fastägare)
        End If

        ' Connection, settings, program version, codes and chart of accounts must all be set on
        ' oAvi before its journal methods are called.
        oAvi.conn = connobj
        oAvi.progsetting = progsetting

        oAvi.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        ' Hämta sista journalnr
        aktjournal = oAvi.LastInfjournalnr()

        oAvi.mykoder = Database_koder
        oAvi.kontoplan = Database_kontoplan
        If oAvi.SkrivInrefondjournal(nuvägare, aktjournal) Then
            ' Rensa listview då allt nu är klart
            ListView3.Items.Clear()
            ListView4.Items.Clear()
            ' Visa resultatet
            ComboBox1.SelectedItem = Nothing
            ' When INJYTJval is above 1, the existing data is only shown through the link. The
            ' Journal stamping and SaveSIE export below are skipped.
            If progsetting.INJYTJval > 1 Then
                ' The links are tried in a fixed order, and only the first enabled one is used.
                If progsetting.koppling_vismaadministration Then
                    oAvi.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.koppling_fortnox Then
                    oAvi.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.koppling_vismabusiness Then
                    oAvi.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                ElseIf progsetting.AnvändSIE Then
                    oAvi.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                End If
            Else
                If nuvägare IsNot Nothing Then
                    ' Every Inrefond row with a Journal of 0 or less, for this owner or for all
                    ' owners, is stamped with the journal number before the export.
                    tempkrit = "SELECT Journal FROM Inrefond WHERE Journal <= 0 AND [Fastighetsägare-ID]=" & nuvägare.ID & ";"
                Else
                    tempkrit = "SELECT Journal FROM Inrefond WHERE Journal <= 0;"
                End If

                Dim rs3 As New ADODB.Recordset
                rs3.Open(tempkrit, connobj, 2, 3)
                Do While rs3.EOF = False
                    rs3.Fields("Journal").Value = aktjournal
                    rs3.Update()
                    rs3.MoveNext()
                Loop
                rs3.Close()
                rs3 = Nothing
                ' Spara konteringen i det valda ekonomisystemet
                If progsetting.koppling_vismaadministration Then
                    ' The three accounting links use an "A" prefix with the cost-centre settings,
                    ' while plain SIE uses "INF" with both options off. Data is shown only when
                    ' saving succeeds.
                    If oAvi.SparaSIEData("A" & aktjournal, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        oAvi.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.koppling_fortnox Then
                    If oAvi.SparaSIEData("A" & aktjournal, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        oAvi.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.koppling_vismabusiness Then
                    If oAvi.SparaSIEData("A" & aktjournal, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                        oAvi.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                    End If
                ElseIf progsetting.AnvändSIE Then
                    If oAvi.SparaSIEData("INF" & aktjournal, False, False, Nothing, 0, "") Then
                        oAvi.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                    End If

                End If
            End If
        End If

    End Sub

End Class
