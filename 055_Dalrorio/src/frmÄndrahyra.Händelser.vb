Imports ADODB

' The wizard's steps (CurrentPanel/StartPanel, the step loader, Tillbaka, Stäng and Load), the
' supplements to add to many contracts (tillcoll) and the index uplift of the last Index step.
Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    Private currpanel As Panel
    Private mystartpanel As Panel
    ''' <summary>The steps shown before the current one, for Tillbaka.</summary>
    Private stegen As New List(Of Panel)
    ''' <summary>The supplements/deductions Skapatilläggavdrag adds to every contract in ListView10.</summary>
    Private tillcoll As New cl_skapa.TilläggCollection

    Public Property CurrentPanel() As Panel
        Get
            Return currpanel
        End Get
        Set(ByVal Value As Panel)
            If currpanel IsNot Nothing AndAlso currpanel IsNot Value Then stegen.Add(currpanel)
            currpanel = Value
            LoadPanelProperties(currpanel)
        End Set
    End Property

    Public Property StartPanel() As Panel
        Get
            Return mystartpanel
        End Get
        Set(ByVal Value As Panel)
            mystartpanel = Value
        End Set
    End Property

    Private Sub frmÄndrahyra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VisaFastigheter()
        VisaKategorier()
        Visatyper()
        For Each cb As ComboBox In New ComboBox() {ComboBox5, ComboBox6, ComboBox7, ComboBox8, ComboBox9, ComboBox10, ComboBox11}
            For Each äg As cl_skapa.Fastägare In Database_ägarecoll
                cb.Items.Add(äg)
            Next
        Next
        If currpanel Is Nothing Then CurrentPanel = If(mystartpanel, Panel_Idx)
    End Sub

    ''' <summary>The choice of change on the first step (Panel_Idx) opens its first step.</summary>
    Private Sub Val_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button5.Click, Button7.Click, Button9.Click, Button15.Click, Button17.Click
        Dim steg As New Dictionary(Of Object, Panel) From {{Button1, Panel_Avt}, {Button2, Panel_Idx1}, {Button5, Panel_Till}, {Button7, Panel_Ret}, {Button9, Panel_Förd}, {Button15, Panel_Höjtill}, {Button17, Panel_proc}}
        CurrentPanel = steg(sender)
    End Sub

    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If stegen.Count = 0 Then Exit Sub
        currpanel = stegen(stegen.Count - 1)
        stegen.RemoveAt(stegen.Count - 1)
        LoadPanelProperties(currpanel)
    End Sub

    Private Sub Button_Stäng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Stäng.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows one step and fills what it lists: the units (Avt1), the indexed and percentage-raised
    ''' contracts (Idx2, proc1) and the previews of the last steps (Avt3, Idx3, proc2, Ret3).
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is Panel AndAlso ctl.Name.StartsWith("Panel_") Then ctl.Visible = ctl Is pan
        Next
        pan.BringToFront()
        Button_Tillbaka.Enabled = stegen.Count > 0
        Button_Nästa.Enabled = True
        If pan Is Panel_Avt1 AndAlso ListView6.Items.Count = 0 Then
            For Each ho As cl_skapa.hyresobjekt In Database_hocoll
                ListView6.Items.Add(ho.Namn).Tag = ho
            Next
        ElseIf pan Is Panel_Idx2 AndAlso ListView3.Items.Count = 0 Then
            For Each avt As cl_skapa.avtal In Database_avtalcoll
                If avt.index IsNot Nothing AndAlso avt.Hyresobjekt IsNot Nothing Then
                    Dim lvi As ListViewItem = ListView3.Items.Add(avt.Hyresobjekt.Namn)
                    lvi.SubItems.Add(avt.Nr)
                    lvi.Tag = avt
                End If
            Next
        ElseIf pan Is Panel_proc1 AndAlso ListView23.Items.Count = 0 Then
            For Each avt As cl_skapa.avtal In Database_avtalcoll
                If avt.procuppr IsNot Nothing AndAlso avt.Hyresobjekt IsNot Nothing Then
                    Dim lvi As ListViewItem = ListView23.Items.Add(avt.Hyresobjekt.Namn)
                    lvi.SubItems.Add(avt.Nr)
                    lvi.Tag = avt
                End If
            Next
        ElseIf pan Is Panel_Idx Then
            Button_Nästa.Enabled = False
        ElseIf pan Is Panel_Till1 AndAlso ListView8.Items.Count = 0 Then
            Visagällandeavtal(ListView8)
        ElseIf pan Is Panel_Förd1 AndAlso ListView16.Items.Count = 0 Then
            Visagällandeavtal(ListView16)
        ElseIf pan Is Panel_Höjtill1 AndAlso ListView20.Items.Count = 0 Then
            Visagällandeavtal(ListView20)
        ElseIf pan Is Panel_Höjtill3 Then
            Visahöjtillutfall()
        ElseIf pan Is Panel_Förd3 Then
            Visafördutfall()
        ElseIf pan Is Panel_Till3 Then
            Visatilläggutfall()
        ElseIf pan Is Panel_Ret1 AndAlso ListView13.Items.Count = 0 Then
            For Each ho As cl_skapa.hyresobjekt In Database_hocoll
                ListView13.Items.Add(ho.Namn).Tag = ho
            Next
        ElseIf pan Is Panel_Ret2 OrElse pan Is Panel_Höjtill2 OrElse pan Is Panel_Förd2 Then
            VisaKoder()
            If pan Is Panel_Förd2 Then
                ListView18.Items.Clear()
                For Each rad As ListViewItem In ListView16.CheckedItems
                    Dim avt As cl_skapa.avtal = rad.Tag
                    Dim fo As New cl_skapa.fördobj
                    fo.avt = avt
                    fo.hyresobjekt = avt.Hyresobjekt
                    fo.andelstal = avt.Hyresobjekt.andelstal
                    fo.kod = ComboBox2.SelectedItem
                    Dim lvi As ListViewItem = ListView18.Items.Add(avt.Hyresobjekt.Namn)
                    lvi.SubItems.AddRange(New String() {"", "", "", ""})
                    lvi.Tag = fo
                Next
                Fördela()
            End If
        ElseIf pan Is Panel_Avt3 Then
            Visautfall()
        ElseIf pan Is Panel_Idx3 Then
            Visaidxutfall()
        ElseIf pan Is Panel_proc2 Then
            Visaprocutfall()
        ElseIf pan Is Panel_Ret3 Then
            VisaRetutfall()
        End If
    End Sub

    ''' <summary>
    ''' Raises the index of each contract listed in ListView1 to the latest KPI (the year, and for
    ''' quarterly indexes the quarter: 1, 4, 7 or X) from the date in From: the index row in force
    ''' ends the day before and a copy with the new year starts on it. A row starting on that date
    ''' only gets the new year.
    ''' </summary>
    Sub UtförIndexUppräkning()
        Dim sista As cl_skapa.kpital = Database_Kpi(Database_Kpi.Count - 1)
        Dim kvartal As String = If(sista.index10 <> 0, "X", If(sista.index7 <> 0, "7", If(sista.index4 <> 0, "4", "1")))
        Dim från As String = From.Value.ToShortDateString
        Dim avtalen As New List(Of cl_skapa.avtal)
        For Each lvi As ListViewItem In ListView1.Items
            If TypeOf lvi.Tag Is cl_skapa.avtal Then avtalen.Add(CType(lvi.Tag, cl_skapa.avtal))
        Next
        If avtalen.Count = 0 Then Exit Sub
        If MsgBox("Ni kommer nu indexuppräkna " & avtalen.Count & " avtal fr.o.m. " & från & "." & NL & NL & "Fortsätt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Utför indexuppräkning") <> MsgBoxResult.Yes Then Exit Sub
        Tabackup()
        Me.Cursor = Cursors.WaitCursor
        connobj.BeginTrans()
        Try
            For Each avt As cl_skapa.avtal In avtalen
                Dim rs As New Recordset
                rs.Open(Kommando("SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = ? AND [From] = ? AND [Tilläggs-ID] = 0", avt.ID, avt.index.from), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    Dim tillår As String = sista.år & If(CInt(rs.Fields("Typ").Value) = 0, "", kvartal)
                    If CStr(rs.Fields("From").Value) >= från Then
                        rs.Fields("Tillårochmånad").Value = tillår
                    Else
                        Kommando("INSERT INTO Indexuppräkning (Avrunda, [Avtals-ID], Bashyra, Basmånad, Basår, [From], Procent, Skillnad, Tillårochmånad, Tom, Typ, [Tilläggs-ID], Tomdatum, fårsänkas, SkapadAv, SkapadNär) " &
                                 "SELECT Avrunda, [Avtals-ID], Bashyra, Basmånad, Basår, ?, Procent, Skillnad, ?, Tom, Typ, [Tilläggs-ID], Tomdatum, fårsänkas, ?, ? FROM Indexuppräkning WHERE [Avtals-ID] = ? AND [From] = ? AND [Tilläggs-ID] = 0",
                                 från, tillår, If(progsetting.CurrentUser Is Nothing, 0, progsetting.CurrentUser.ID), Now.ToShortDateString & " " & Now.ToShortTimeString, avt.ID, avt.index.from).Execute()
                        rs.Fields("Tom").Value = From.Value.AddDays(-1).ToShortDateString
                        rs.Fields("Tomdatum").Value = From.Value.AddDays(-1).ToShortDateString
                    End If
                    rs.Update()
                End If
                rs.Close()
            Next
            connobj.CommitTrans()
        Catch ex As Exception
            connobj.RollbackTrans()
            Me.Cursor = Cursors.Default
            MsgBox("Ett fel uppstod när indexuppräkningen skulle ske." & NL & NL & "Ingen uppräkning utfördes.", MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End Try
        For Each avt As cl_skapa.avtal In avtalen
            LäsAvtal(avt.ID)
        Next
        Me.Cursor = Cursors.Default
        MsgBox("Indexuppräkningen är utförd.", MsgBoxStyle.Information, "Klar")
        Me.Close()
    End Sub

    ''' <summary>An SQL statement on the program's connection with its values as parameters ("?").</summary>
    Private Function Kommando(ByVal sql As String, ByVal ParamArray värden() As Object) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = sql
        For Each v As Object In värden
            cmd.Parameters.Append(cmd.CreateParameter("", If(TypeOf v Is String, DataTypeEnum.adVarWChar, DataTypeEnum.adInteger), , 255, v))
        Next
        Return cmd
    End Function

    ''' <summary>The supplement codes in the code lists of the retroactive (ComboBox1), per-code (ComboBox3) and allocation (ComboBox2) steps.</summary>
    Private Sub VisaKoder()
        For Each cb As ComboBox In New ComboBox() {ComboBox1, ComboBox2, ComboBox3}
            Dim vald As Object = cb.SelectedItem
            cb.Items.Clear()
            For Each kod As cl_skapa.Koder In Database_koder
                cb.Items.Add(kod)
                If vald IsNot Nothing AndAlso kod.KodID = CType(vald, cl_skapa.Koder).KodID Then cb.SelectedItem = kod
            Next
        Next
    End Sub

    ''' <summary>Lägg till/Skapa ny tilläggskod (Button10, Button11): the new code is read in and chosen.</summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click, Button11.Click
        Dim skapa As New cl_skapa.Class1
        skapa.Conn = connobj
        skapa.progsetting = progsetting
        skapa.ägcol = Database_ägarecoll
        Dim kod As cl_skapa.Koder = skapa.Add_Kod()
        If kod Is Nothing Then Exit Sub
        Läskoder()
        VisaKoder()
        Dim cb As ComboBox = If(sender Is Button10, ComboBox1, ComboBox2)
        For Each k As cl_skapa.Koder In cb.Items
            If k.Namn = kod.Namn Then cb.SelectedItem = k
        Next
    End Sub

    ''' <summary>
    ''' The contracts chosen for the supplements, one row each: the supplements, their yearly sum
    ''' and the date they go on the contract from, the latest of the supplements' own start, the
    ''' contract's start and the day after its last notice. A contract that ends before then gets no
    ''' date and is left out.
    ''' </summary>
    Private Sub Visatilläggutfall()
        ListView10.Items.Clear()
        For Each rad As ListViewItem In ListView8.CheckedItems
            Dim avt As cl_skapa.avtal = rad.Tag
            Dim från As String = avt.From
            Dim namn As String = "", summa As Double = 0, moms As Double = 0
            For Each till As cl_skapa.tillägg In tillcoll
                If till.From > från Then från = till.From
                namn &= If(namn = "", "", ", ") & till.Text
                summa += till.Belopp
                moms += till.Procent
            Next
            Dim rs As New Recordset
            rs.Open(Kommando("SELECT Max(Tom) AS Sista FROM Avier WHERE [Avtals-ID] = ? AND Backad = 0", avt.ID), , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF AndAlso Not IsDBNull(rs.Fields("Sista").Value) AndAlso IsDate(rs.Fields("Sista").Value) Then
                Dim efter As String = CDate(rs.Fields("Sista").Value).AddDays(1).ToShortDateString
                If efter > från Then från = efter
            End If
            rs.Close()
            Dim lvi As ListViewItem = ListView10.Items.Add(avt.Hyresobjekt.Namn)
            lvi.SubItems.Add(rad.SubItems(1).Text)
            lvi.SubItems.Add(namn)
            lvi.SubItems.Add(Format(summa, "##,##0") & " kr")
            lvi.SubItems.Add(If(moms > 0, "Ja", ""))
            If avt.Tom <> "____-__-__" AndAlso avt.Tom < från Then
                lvi.SubItems.Add("")
                lvi.SubItems.Add("Avtalet upphör före " & från)
            Else
                lvi.SubItems.Add(från)
                lvi.SubItems.Add("")
            End If
            lvi.Tag = avt
        Next
    End Sub

    ''' <summary>Lägg till ett tillägg: a supplement made in the supplement dialog (as for the first chosen contract) is added to those for all chosen contracts.</summary>
    Private Sub AddAvtTill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddAvtTill.Click
        If ListView8.CheckedItems.Count = 0 Then Exit Sub
        Dim avt As cl_skapa.avtal = ListView8.CheckedItems(0).Tag
        Dim skapa As New cl_skapa.Class1
        skapa.Conn = connobj
        skapa.progsetting = progsetting
        skapa.kodercoll = Database_koder
        skapa.ägcol = Database_ägarecoll
        Dim avdat As New cl_skapa.Avtalsdatum
        avdat.avtal = avt
        avdat.AvtalFrom = avt.From
        avdat.AvtalTom = If(avt.Tom = "____-__-__", "9998-12-31", avt.Tom)
        Dim till As cl_skapa.tillägg = skapa.Add_Tillägg("", avdat, 0, False, "", "", If(progsetting.egenkontoplan, avt.Hyresobjekt.Fastighet.Ägare, Nothing))
        If till Is Nothing Then Exit Sub
        tillcoll.Add(till)
        Dim lvi As ListViewItem = ListView11.Items.Add(till.Text)
        lvi.SubItems.Add(Format(till.Belopp, "##,##0"))
        lvi.SubItems.Add(till.From)
        lvi.Tag = till
    End Sub

    ''' <summary>Ta bort markerat tillägg: the marked supplement is not added.</summary>
    Private Sub DelAvtTill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelAvtTill.Click
        If ListView11.SelectedItems.Count = 0 Then Exit Sub
        tillcoll.RemoveAt(tillcoll.IndexOf(ListView11.SelectedItems(0).Tag))
        ListView11.SelectedItems(0).Remove()
    End Sub

    Private Sub ListView11_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView11.SelectedIndexChanged
        DelAvtTill.Enabled = ListView11.SelectedItems.Count > 0
    End Sub

    ''' <summary>Markera/Avmarkera alla of a step's list of objects or contracts.</summary>
    Private Sub Markeraalla_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox13.CheckedChanged
        Dim lista As ListView = New Dictionary(Of Object, ListView) From {{CheckBox4, ListView8}, {CheckBox5, ListView13}, {CheckBox6, ListView16}, {CheckBox13, ListView7}}(sender)
        For Each lvi As ListViewItem In lista.Items
            lvi.Checked = CType(sender, CheckBox).Checked
        Next
    End Sub

    ''' <summary>The property owner chosen above a step's property list: the list shows that owner's properties.</summary>
    Private Sub Ägare_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged, ComboBox6.SelectedIndexChanged, ComboBox7.SelectedIndexChanged, ComboBox8.SelectedIndexChanged, ComboBox9.SelectedIndexChanged, ComboBox10.SelectedIndexChanged, ComboBox11.SelectedIndexChanged
        Dim lista As ListView = New Dictionary(Of Object, ListView) From {{ComboBox5, ListView4}, {ComboBox6, ListView17}, {ComboBox7, ListView21}, {ComboBox8, ListView7}, {ComboBox9, ListView24}, {ComboBox10, ListView14}, {ComboBox11, ListView9}}(sender)
        Dim äg As cl_skapa.Fastägare = CType(sender, ComboBox).SelectedItem
        lista.Items.Clear()
        For Each fas As cl_skapa.Fastighet In Database_fastcoll
            If äg Is Nothing OrElse (fas.Ägare IsNot Nothing AndAlso fas.Ägare.ID = äg.ID) Then
                Dim map As ListViewItem = lista.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas
            End If
        Next
    End Sub

    ''' <summary>A property or category chosen in a step: the objects (or contracts) of it are ticked in the step's list.</summary>
    Private Sub Urval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged, ListView5.SelectedIndexChanged, ListView9.SelectedIndexChanged, ListView12.SelectedIndexChanged, ListView24.SelectedIndexChanged
        Dim urval As ListView = sender
        If urval.SelectedItems.Count = 0 Then Exit Sub
        Dim lista As ListView = New Dictionary(Of Object, ListView) From {{ListView4, ListView6}, {ListView5, ListView6}, {ListView9, ListView8}, {ListView12, ListView13}, {ListView24, ListView23}}(sender)
        Dim valt As Object = urval.SelectedItems(0).Tag
        For Each lvi As ListViewItem In lista.Items
            Dim ho As cl_skapa.hyresobjekt = If(TypeOf lvi.Tag Is cl_skapa.avtal, CType(lvi.Tag, cl_skapa.avtal).Hyresobjekt, CType(lvi.Tag, cl_skapa.hyresobjekt))
            If TypeOf valt Is cl_skapa.Fastighet Then
                If ho.Fastighet IsNot Nothing AndAlso ho.Fastighet.ID = CType(valt, cl_skapa.Fastighet).ID Then lvi.Checked = True
            ElseIf ho.Kategori IsNot Nothing AndAlso ho.Kategori.KategoriID = CType(valt, cl_skapa.Kategori).KategoriID Then
                lvi.Checked = True
            End If
        Next
    End Sub

    ''' <summary>The unit of the retroactive change: % for a percentage, kr for an amount.</summary>
    Private Sub RadioButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.Click, RadioButton6.Click, RadioButton7.Click, RadioButton8.Click
        Label61.Text = If(sender Is RadioButton5 OrElse sender Is RadioButton7, "%", "kr")
    End Sub

    ''' <summary>Tillsvidare: the allocation has no end date.</summary>
    Private Sub CheckBox12_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
        DateTimePicker5.Enabled = Not CheckBox12.Checked
    End Sub

    ''' <summary>The contracts in force today or later, one row each (object, first tenant), for a step's choice.</summary>
    Private Sub Visagällandeavtal(ByVal lista As ListView)
        For Each avt As cl_skapa.avtal In Database_avtalcoll
            If avt.Hyresobjekt IsNot Nothing AndAlso (avt.Tom = "____-__-__" OrElse avt.Tom >= Now.ToShortDateString) Then
                Dim lvi As ListViewItem = lista.Items.Add(avt.Hyresobjekt.Namn)
                lvi.SubItems.Add(If(avt.Hyresgäster.Count > 0, avt.Hyresgäster(0).Namn, ""))
                lvi.Tag = avt
            End If
        Next
    End Sub

    ''' <summary>
    ''' Spreads the amount in MaxBox4 over the chosen objects by area (RadioButton9) or by share
    ''' number (RadioButton10); with Fördela fritt (RadioButton11) each keeps the amount given it.
    ''' </summary>
    Private Sub Fördela()
        Dim belopp As Double = If(IsNumeric(MaxBox4.Text.Trim), CDbl(MaxBox4.Text.Trim), 0)
        Dim summa As Double = 0
        For Each lvi As ListViewItem In ListView18.Items
            Dim fo As cl_skapa.fördobj = lvi.Tag
            summa += If(RadioButton9.Checked, Val(fo.hyresobjekt.Storlek), fo.andelstal)
        Next
        For Each lvi As ListViewItem In ListView18.Items
            Dim fo As cl_skapa.fördobj = lvi.Tag
            If Not RadioButton11.Checked Then fo.fördelningsbelopp = If(summa > 0, Math.Round(belopp * If(RadioButton9.Checked, Val(fo.hyresobjekt.Storlek), fo.andelstal) / summa), 0)
            lvi.SubItems(1).Text = fo.hyresobjekt.Storlek
            lvi.SubItems(2).Text = fo.andelstal
            lvi.SubItems(3).Text = Format(fo.fördelningsbelopp, "##,##0")
            lvi.SubItems(4).Text = If(fo.moms, "Ja", "")
        Next
    End Sub

    ''' <summary>Uppdatera fördelning: the amount spread anew.</summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        Fördela()
    End Sub

    ''' <summary>How the amount is spread: the share number can be edited when spreading by it, the amount when spreading freely.</summary>
    Private Sub RadioButton9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton9.Click, RadioButton10.Click, RadioButton11.Click
        MaxBox5.Enabled = RadioButton10.Checked
        MaxBox6.Enabled = RadioButton11.Checked
        Fördela()
    End Sub

    ''' <summary>The chosen object's share number, amount and VAT, to be changed in the box below the list.</summary>
    Private Sub ListView18_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView18.SelectedIndexChanged
        Button13.Enabled = ListView18.SelectedItems.Count > 0
        If ListView18.SelectedItems.Count = 0 Then Exit Sub
        Dim fo As cl_skapa.fördobj = ListView18.SelectedItems(0).Tag
        MaxBox5.Text = fo.andelstal
        MaxBox6.Text = fo.fördelningsbelopp
        CheckBox7.Checked = fo.moms
    End Sub

    ''' <summary>Spara: the chosen object's share number, amount and VAT as given; the amount is spread anew.</summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        If ListView18.SelectedItems.Count = 0 OrElse Not IsNumeric(MaxBox5.Text.Trim) OrElse Not IsNumeric(MaxBox6.Text.Trim) Then Exit Sub
        Dim fo As cl_skapa.fördobj = ListView18.SelectedItems(0).Tag
        fo.andelstal = CDbl(MaxBox5.Text.Trim)
        fo.fördelningsbelopp = CDbl(MaxBox6.Text.Trim)
        fo.moms = CheckBox7.Checked
        Fördela()
    End Sub

    ''' <summary>The supplement code the spread amount is charged with, for every object.</summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        For Each lvi As ListViewItem In ListView18.Items
            CType(lvi.Tag, cl_skapa.fördobj).kod = ComboBox2.SelectedItem
        Next
    End Sub

    ''' <summary>
    ''' The spread amounts as the one-off supplements they become: from the date given, or the
    ''' contract's start if later, to the end date (or open with Tillsvidare). A contract that ends
    ''' before then gets no date and is left out.
    ''' </summary>
    Private Sub Visafördutfall()
        ListView19.Items.Clear()
        For Each rad As ListViewItem In ListView18.Items
            Dim fo As cl_skapa.fördobj = rad.Tag
            Dim från As String = DateTimePicker3.Value.ToShortDateString
            If fo.avt.From > från Then från = fo.avt.From
            Dim lvi As ListViewItem = ListView19.Items.Add(fo.hyresobjekt.Namn)
            lvi.SubItems.Add(If(fo.avt.Hyresgäster.Count > 0, fo.avt.Hyresgäster(0).Namn, ""))
            lvi.SubItems.Add(fo.kod.Namn)
            lvi.SubItems.Add(fo.fördelningsbelopp)
            lvi.SubItems.Add(If(fo.moms, "Ja", ""))
            Dim slutar As Boolean = fo.avt.Tom <> "____-__-__" AndAlso fo.avt.Tom < från
            lvi.SubItems.Add(If(slutar, "", från))
            lvi.SubItems.Add(If(CheckBox12.Checked, "____-__-__", DateTimePicker5.Value.ToShortDateString))
            lvi.SubItems.Add(If(slutar, "Avtalet upphör " & fo.avt.Tom, ""))
            lvi.Tag = fo
        Next
    End Sub

    ''' <summary>
    ''' The chosen contracts' supplements of the code in ComboBox3 that run on the date given: each
    ''' with its amount, the change (kr a year or a percentage of the amount) and the new amount from
    ''' that date, or from the supplement's own start if later.
    ''' </summary>
    Private Sub Visahöjtillutfall()
        ListView22.Items.Clear()
        Dim kod As cl_skapa.Koder = ComboBox3.SelectedItem
        Dim förändring As Double = CDbl(MaxBox7.Text.Trim)
        Dim från As String = DateTimePicker4.Value.ToShortDateString
        For Each rad As ListViewItem In ListView20.CheckedItems
            Dim avt As cl_skapa.avtal = rad.Tag
            If avt.Tillägg Is Nothing Then Continue For
            For Each till As cl_skapa.tillägg In avt.Tillägg
                If till.Kod Is Nothing OrElse till.Kod.KodID <> kod.KodID OrElse (till.Tom <> "____-__-__" AndAlso till.Tom < från) Then Continue For
                Dim nytt As Double = If(RadioButton13.Checked, till.Belopp + förändring, Fix(till.Belopp * (1 + förändring / 100) + 0.5))
                Dim lvi As ListViewItem = ListView22.Items.Add(avt.Hyresobjekt.Namn)
                lvi.SubItems.Add(Format(till.Belopp, "##,##0") & " kr")
                lvi.SubItems.Add(Format(nytt - till.Belopp, "##,##0") & " kr")
                lvi.SubItems.Add(nytt)
                lvi.SubItems.Add(If(till.From > från, till.From, från))
                lvi.Tag = till
            Next
        Next
    End Sub
End Class
