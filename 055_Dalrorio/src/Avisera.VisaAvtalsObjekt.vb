' Fills the notice form's selection controls from the database and from the collections held on
' DalrorioMDI. The period and account combo boxes feed a filter that gathers unpaid notices into
' the shared inbetalningsavier list, and the search box narrows how that list is shown. Rental
' objects are shown with tenant, notice method and last notified period, either as a flat
' checkable list or as an owner, property, object tree that nests objects notified jointly under
' their partner. CheckBox1 checks or unchecks the whole visible view and sets whether the Next
' button is enabled. Every query runs on its own ADODB recordset over DalrorioMDI.connobj, opened
' and closed inside the same method.
Imports System.Data.SqlClient
Imports Avisering
Imports Rapporter

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

#Region "Globala variabler"
    Dim avier As Avisering.AviColl
    Dim nl As String
    ''' <summary>
    ''' Rebuilt from scratch by LäsInbetalningsavier on each read and only read by
    ''' VisaInbetalningsavier, so the list shows whatever the last read selected.
    ''' </summary>
    Dim inbetalningsavier As List(Of Avisering.avi)
#End Region

    ''' <summary>
    ''' TreeView3 and ListView13 are used by VisaAvtalsObjekt when Label1 reads "Skriv ut avier";
    ''' otherwise TreeView1 and ListView2 are used.
    ''' </summary>
    Friend WithEvents TreeView3 As System.Windows.Forms.TreeView
    Friend WithEvents ListView13 As System.Windows.Forms.ListView
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Toggles every item of whichever view is visible; see CheckBox1_CheckedChanged.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Avisätt As System.Windows.Forms.ColumnHeader
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Holds cl_inbet account entries from VisaBGPG; the first entry has no owner and means all
    ''' accounts.
    ''' </summary>
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Fills ComboBox3 with six monthly periods, from the month before the current one through four
    ''' months ahead, and selects the first (the previous month).
    ''' </summary>
    Public Sub VisaPeriod()
        Dim i As Integer
        Dim dat1 As Date
        Dim dat2 As Date
        Dim cl As New cl_skapa.Class1

        ComboBox3.Items.Clear()
        Dim pp As New cl_skapa.cl_inbetdat
        pp.from = ""
        pp.tom = ""
        pp.period = "Välj period ..."
        pp = New cl_skapa.cl_inbetdat
        pp.from = "1900-01-01"
        pp.tom = ""
        pp.period = "Tidigare perioder ..."
        dat2 = Date.Now
        ' Cuts the short date to its first eight characters and appends "01", so it assumes a
        ' short date that begins with a yyyy-MM- prefix; the result is then converted back to a
        ' Date as the first day of the current month.
        dat2 = dat2.ToShortDateString.ToString.Substring(0, 8) & "01"
        dat1 = dat2.AddMonths(-1)

        For i = 1 To 6
            pp = New cl_skapa.cl_inbetdat
            pp.from = dat1.ToShortDateString.ToString
            ' The end is one month after the start minus one day, so a period starting on the
            ' first of a 30-day month ends on the 30th.
            pp.tom = dat1.AddMonths(1).AddDays(-1).ToShortDateString.ToString
            ' The period label shown in the combo comes from GörOmDatum with the ÅrMånadsdatum
            ' format, while from and tom keep the full short dates used for filtering.
            pp.period = cl.GörOmDatum(dat1.ToShortDateString.ToString, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
            ComboBox3.Items.Add(pp)
            dat1 = dat1.AddMonths(1)
        Next

        ComboBox3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills ComboBox2 with an empty entry followed by one entry per owner account, bankgiro rows
    ''' typed "B" and plusgiro rows typed "P"; an owner with both accounts gets two entries.
    ''' </summary>
    Public Sub VisaBGPG()
        Dim sqlsträng As String = ""
        Dim rs As ADODB.Recordset

        ComboBox2.Items.Clear()
        Dim obj As New cl_skapa.cl_inbet
        obj.ägare = Nothing
        obj.typ = ""
        obj.konto = ""
        ' This entry has ägare Nothing, which LäsInbetalningsavier treats as no account filter.
        ComboBox2.Items.Add(obj)
        sqlsträng = "SELECT Fastighetsägare.Bankgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, 'B' AS BG"
        sqlsträng &= " FROM Fastighetsägare WHERE ((Not (Fastighetsägare.Bankgiro) Is Null And (Fastighetsägare.Bankgiro)<>''))"
        sqlsträng &= " UNION SELECT Fastighetsägare.Plusgiro, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, 'P' AS BG"
        sqlsträng &= " FROM Fastighetsägare WHERE ((Not (Fastighetsägare.Plusgiro) Is Null And (Fastighetsägare.Plusgiro)<>''))"
        ' In a UNION the result columns take their names from the first SELECT, so this ORDER BY
        ' sorts the plusgiro numbers together with the bankgiro numbers.
        sqlsträng &= " ORDER BY Fastighetsägare.Bankgiro;"

        rs = New ADODB.Recordset
        rs.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            obj = New cl_skapa.cl_inbet
            ' The owner object is looked up in the in-memory owner collection by the row's ID
            ' instead of being built from the row.
            obj.ägare = DalrorioMDI.Database_ägarecoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
            obj.typ = CStr(rs.Fields("BG").Value)
            ' For "P" rows this column holds the plusgiro number, because the union names the
            ' column after the first SELECT.
            obj.konto = CStr(rs.Fields("Bankgiro").Value)
            ComboBox2.Items.Add(obj)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Panel_Inb1: the unpaid notices (rest above 0), read per agreement by the program's loader (LäsAvier): those of
    ''' the account chosen on Panel_Inb (its owner's agreements paid to bankgiro, bg/bgocr/ag, or to plusgiro, pg/pgocr;
    ''' with none chosen, all) whose period starts in the chosen period. Panel_Inb2 lists them (VisaInbetalningsavier).
    ''' </summary>
    Private Sub LäsInbetalningsavier()
        ' TryCast yields Nothing when nothing is selected, which disables the account filter
        ' below.
        Dim konto As cl_skapa.cl_inbet = TryCast(ComboBox2.SelectedItem, cl_skapa.cl_inbet)
        Dim period As cl_skapa.cl_inbetdat = TryCast(ComboBox3.SelectedItem, cl_skapa.cl_inbetdat)
        inbetalningsavier = New List(Of Avisering.avi)
        For Each avt As cl_skapa.avtal In DalrorioMDI.Database_avtalcoll
            ' The filter applies only when a real owner is chosen; the empty first entry lets
            ' every agreement through.
            If konto IsNot Nothing AndAlso konto.ägare IsNot Nothing Then
                ' Under the filter, agreements without a rental object, or whose property belongs
                ' to another owner, are skipped.
                If avt.Hyresobjekt Is Nothing OrElse avt.Hyresobjekt.Fastighet.Ägare.ID <> konto.ägare.ID Then Continue For
                ' Maps the payment method to a giro type: "pgocr" gives "P", "bgocr" or exactly
                ' "ag" gives "B", and anything else gives "", which matches no account entry and
                ' so drops the agreement.
                Dim giro As String = If(LCase(avt.Betsätt).StartsWith("pg"), "P", If(LCase(avt.Betsätt).StartsWith("bg") Or LCase(avt.Betsätt) = "ag", "B", ""))
                If giro <> konto.typ Then Continue For
            End If
            ' The agreement's notices must be loaded before aviserings_avier is walked below.
            DalrorioMDI.LäsAvier(avt, Nothing)
            For Each a As Avisering.avi In avt.aviserings_avier
                ' Notices with rest 0 or below are paid or overpaid and are left out.
                If a.rest <= 0 Then Continue For
                ' Both period bounds are inclusive: a notice whose from equals period.tom is kept.
                ' With no period chosen, no date filter applies.
                If period IsNot Nothing AndAlso (a.from < period.from OrElse a.from > period.tom) Then Continue For
                inbetalningsavier.Add(a)
            Next
        Next
    End Sub

    ''' <summary>The notices read for Panel_Inb2 into ListView4, each as its Tag: those whose number or tenant holds the search text (MaxBox1).</summary>
    Private Sub VisaInbetalningsavier()
        ' With an empty search text every notice in inbetalningsavier is listed.
        Dim sök As String = MaxBox1.Text.Trim
        ListView4.Items.Clear()
        For Each a As Avisering.avi In inbetalningsavier
            ' The notice number is matched case-sensitively and the tenant name
            ' case-insensitively; a notice is shown if either one contains the text.
            If sök <> "" AndAlso a.nr.IndexOf(sök) < 0 AndAlso (a.hyresgäst Is Nothing OrElse a.hyresgäst.Namn.IndexOf(sök, StringComparison.CurrentCultureIgnoreCase) < 0) Then Continue For
            Dim lvi As ListViewItem = ListView4.Items.Add(a.nr)
            ' The Tag carries the notice object, so code that reads the selected row gets the
            ' notice itself rather than its number.
            lvi.Tag = a
            lvi.SubItems.Add(If(a.hyresgäst Is Nothing, "", a.hyresgäst.Namn))
            lvi.SubItems.Add(a.period)
            lvi.SubItems.Add(a.ffdatum)
            ' The "##,##0.00" format always gives two decimals and group separators, so 1234.5
            ' shows as 1,234.50 under a culture that uses those separators.
            lvi.SubItems.Add(Format(a.rest, "##,##0.00"))
        Next
    End Sub

    ''' <summary>The search text narrows the notices of Panel_Inb2 as it is typed.</summary>
    Private Sub MaxBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MaxBox1.TextChanged
        ' On other panels the list is not rebuilt while typing.
        If CurrentPanel Is Panel_Inb2 Then VisaInbetalningsavier()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Which view is in use is judged by whether TreeView1 is visible.
        If TreeView1.Visible = True Then
            If CheckBox1.Checked = False Then
                ' Only top-level nodes are set here; their child nodes are not changed by this
                ' loop.
                For Each nod As TreeNode In TreeView1.Nodes
                    nod.Checked = False
                Next
            Else
                For Each nod As TreeNode In TreeView1.Nodes
                    nod.Checked = True
                Next
            End If

            ' In tree mode, Next is enabled only if some node on the second level (a property
            ' node) is checked; the checkbox state itself is not used.
            Me.Button_Nästa.Enabled = False
            For Each nod As TreeNode In TreeView1.Nodes
                If nod.GetNodeCount(True) > 0 Then
                    For Each underhod As TreeNode In nod.Nodes
                        If underhod.Checked = True Then
                            Me.Button_Nästa.Enabled = True
                        End If
                    Next
                End If
            Next
        Else
            If CheckBox1.Checked = False Then
                For Each it As ListViewItem In ListView2.Items
                    it.Checked = False
                Next
                ' In list mode, Next simply follows the checkbox, without checking whether the
                ' list has any items.
                Me.Button_Nästa.Enabled = False
            Else
                For Each it As ListViewItem In ListView2.Items
                    it.Checked = True
                Next
                Me.Button_Nästa.Enabled = True
            End If
        End If
    End Sub

    Public Sub VisaDröj()

        Dim sqlsträng As String = ""
        Dim rs As ADODB.Recordset

        ListView3.Items.Clear()
        sqlsträng = "SELECT * FROm Dröjsmålsdebitering;"
        rs = New ADODB.Recordset
        rs.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the object's agreement appears as Avtals-ID2 in Samaviserat, meaning the
    ''' object is the partner in a joint notice. VisaAvtalsObjekt then shows it only nested under
    ''' the object whose agreement is Avtals-ID1.
    ''' </summary>
    Public Function Ärdetta_ho_samaviserat(ByVal ho As cl_skapa.hyresobjekt) As Boolean

        Dim sqlsträng As String = ""
        Dim rs As ADODB.Recordset
        Dim av As cl_skapa.avtal = Nothing


        ' The current agreement is preferred; otherwise the first upcoming agreement is used. With
        ' neither, the result is False without a query.
        If ho.nuvarandeavtal IsNot Nothing Then
            av = ho.nuvarandeavtal
        ElseIf ho.kommandeavtal IsNot Nothing Then
            If ho.kommandeavtal.Count > 0 Then
                av = ho.kommandeavtal.Item(0)
            Else
                av = Nothing
            End If
        End If

        If av IsNot Nothing Then
            sqlsträng = "SELECT Samaviserat.[Avtals-ID2], Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID]"
            sqlsträng &= " FROM Samaviserat INNER JOIN Avtal ON Samaviserat.[Avtals-ID2] = Avtal.[Avtals-ID]"
            ' The agreement ID is concatenated into the SQL as a number.
            sqlsträng &= " WHERE (((Samaviserat.[Avtals-ID2])=" & av.ID & "));"
            rs = New ADODB.Recordset
            rs.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' EOF is read before the recordset is closed, because the answer only depends on
            ' whether any row exists.
            Dim finns As Boolean = (rs.EOF = False)
            rs.Close()
            rs = Nothing
            If finns Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shows the rental objects for selection in one of two layouts chosen by
    ''' progsetting.stegversion: with 1, a flat checkable list; otherwise a tree of owners, their
    ''' properties, their rental objects and any jointly notified objects.
    ''' </summary>
    Public Sub VisaAvtalsObjekt()
        Dim sqlsträng As String = ""
        Dim rs As ADODB.Recordset
        Dim adress As String = ""
        Dim vyItem As ListViewItem
        Dim cl As New cl_skapa.Class1
        Dim ho As cl_skapa.hyresobjekt
        Dim objID As Long
        Dim adr As cl_skapa.Fastighetsadress
        Dim hoid As Long
        Dim avtalet As cl_skapa.avtal
        Dim tv1 As TreeView
        Dim lv1 As ListView

        ' The label text decides which pair of controls receives the view.
        If Label1.Text = "Skriv ut avier" Then
            lv1 = ListView13
            tv1 = TreeView3
        Else
            lv1 = ListView2
            tv1 = TreeView1
        End If

        adress = Date.Now.ToShortDateString

        ' Both controls are hidden first; only the one filled below is made visible again.
        lv1.Visible = False
        tv1.Visible = False

        If DalrorioMDI.progsetting.stegversion = 1 Then

            lv1.Items.Clear()
            lv1.Visible = True
            For Each ho In DalrorioMDI.Database_hocoll
                If Not hoid = ho.HyresobjektID Then
                    avtalet = Nothing
                    vyItem = lv1.Items.Add(ho.Namn & ", " & ho.Kategori.Namn & ", " & ho.Typ.Namn)
                    ' The agreement shown is the current one, or else the first upcoming one; with
                    ' neither, the row is marked as unrented in red and objID is 0.
                    If ho.nuvarandeavtal IsNot Nothing Then
                        avtalet = ho.nuvarandeavtal
                    ElseIf ho.kommandeavtal.Count > 0 Then
                        avtalet = ho.kommandeavtal.Item(0)
                    End If

                    If avtalet IsNot Nothing Then
                        vyItem.SubItems.Add(avtalet.Hyresgäster(0).Namn)
                        vyItem.SubItems.Add(avtalet.Avisätt.Namn)
                        objID = avtalet.ID
                    Else
                        vyItem.SubItems.Add("Outhyrd")
                        vyItem.SubItems.Add("")
                        vyItem.ForeColor = Color.Red
                        objID = 0
                    End If

                    If Not avtalet Is Nothing Then ' Leta reda på sista avisering
                        ' Grouping by agreement and Backad and then keeping Backad = 0 leaves at
                        ' most one row, whose MaxförFrom is the latest Tom among notices that were
                        ' not backed out. Notices ending months 1, 2 and 3, with the month-3
                        ' notice backed out, give the end of month 2.
                        sqlsträng = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                        sqlsträng &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                        sqlsträng &= " HAVING (((Avier.[Avtals-ID])=" & avtalet.ID & ") AND ((Avier.Backad)=0));"
                        rs = New ADODB.Recordset
                        rs.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' No row, a NULL maximum, or a value that is not a date all show the same
                        ' "Ej aviserad tidigare" text.
                        If Not rs.EOF = True Then
                            If Not rs.Fields("MaxförFrom").Value Is System.DBNull.Value Then
                                If IsDate(rs.Fields("MaxförFrom").Value) Then
                                    vyItem.SubItems.Add(cl.GörOmDatum(CStr(rs.Fields("MaxförFrom").Value), cl_skapa.Class1.Datumformat.ÅrMånadsdatum))
                                Else
                                    vyItem.SubItems.Add("Ej aviserad tidigare")
                                End If
                            Else
                                vyItem.SubItems.Add("Ej aviserad tidigare")
                            End If
                        Else
                            vyItem.SubItems.Add("Ej aviserad tidigare")
                        End If
                        rs.Close()
                        rs = Nothing
                    Else
                        vyItem.SubItems.Add("Ej aviserad tidigare")
                    End If

                    ' The Tag holds the rental object, so later steps read the chosen objects from
                    ' the checked rows' Tags; every row starts unchecked.
                    vyItem.Tag = ho
                    vyItem.Checked = False

                    ' When the object has both a current and an upcoming agreement, an extra
                    ' column shows when the upcoming one starts and its first tenant.
                    If ho.nuvarandeavtal IsNot Nothing Then
                        If ho.kommandeavtal.Count > 0 Then
                            vyItem.SubItems.Add("Fr.o.m " & ho.kommandeavtal.Item(0).From & ", " & ho.kommandeavtal.Item(0).Hyresgäster(0).Namn)
                        End If
                    ElseIf ho.kommandeavtal.Count > 0 Then
                        avtalet = ho.kommandeavtal.Item(0)
                    End If


                End If
            Next

        Else


            Dim skippa As Boolean

            skippa = True
            ' Collects every rental object already placed in the tree during this call, across all
            ' owners and properties, so an object shown as a joint partner is not added again as
            ' its own node.
            Dim hov As New cl_skapa.HOCollection
            tv1.Nodes.Clear()
            tv1.Visible = True
            Dim huvudnod As TreeNode
            Dim undernod As TreeNode
            Dim bottennod As TreeNode
            Dim samnod As TreeNode
            Dim ho2 As cl_skapa.hyresobjekt
            Dim rs2 As ADODB.Recordset
            Dim rs1 As ADODB.Recordset
            For Each äg As cl_skapa.Fastägare In DalrorioMDI.Database_ägarecoll
                ' Node Tags mark the level: "Ä" for an owner, "F" plus the property ID, "H" plus
                ' the object ID, and "S" plus the partner object's ID; object ID 42 gives "H42".
                huvudnod = tv1.Nodes.Add(äg.Namn)
                huvudnod.Tag = "Ä"
                huvudnod.Checked = False
                ' All properties are scanned for each owner and kept only when the owner IDs
                ' match.
                For Each fa As cl_skapa.Fastighet In DalrorioMDI.Database_fastcoll
                    If fa.Ägare.ID = äg.ID Then
                        undernod = huvudnod.Nodes.Add(fa.Nr & ", " & fa.Namn)
                        undernod.Tag = "F" & fa.ID
                        undernod.Checked = False
                        ' With snabbauppavisering set, the tree stops at the property level and no
                        ' object queries are run.
                        If Not DalrorioMDI.progsetting.snabbauppavisering Then
                            For Each ho In fa.hocoll

                                ' The object is recorded before the joint-notice test, so it is
                                ' treated as placed even if that test hides it.
                                If hov.Contains(ho) = False Then ' säkerställa att endast 1 samavisering av fastighet görs!
                                    hov.Add(ho)
                                    avtalet = Nothing
                                    If Not ho.nuvarandeavtal Is Nothing Then
                                        avtalet = ho.nuvarandeavtal
                                    ElseIf Not ho.kommandeavtal Is Nothing Then
                                        If ho.kommandeavtal.Count > 0 Then
                                            avtalet = ho.kommandeavtal.Item(0)
                                        Else
                                            avtalet = Nothing
                                        End If
                                    End If

                                    ' Objects that are the partner in a joint notice get no node
                                    ' of their own here; they appear only as a "Samaviseras med"
                                    ' child of their partner.
                                    If Ärdetta_ho_samaviserat(ho) = False Then
                                        bottennod = undernod.Nodes.Add(ho.Namn & ", " & ho.Kategori.Namn & ", " & ho.Typ.Namn)
                                        bottennod.Checked = False
                                        bottennod.Tag = "H" & ho.HyresobjektID.ToString

                                        If Not avtalet Is Nothing Then
                                            avtalet.aviserings_avier = Nothing ' endast för att underlätta
                                            bottennod.Text = bottennod.Text & " [" & avtalet.Hyresgäster(0).Namn & "]"
                                            bottennod.Text = bottennod.Text & " [" & avtalet.Avisätt.Namn & "]"
                                            objID = avtalet.ID
                                            ' A failed query shows a message and closes the
                                            ' recordset, and the tree build goes on with the
                                            ' joint-notice lookup.
                                            Try ' Leta reda på sista aviseringsperiod
                                                sqlsträng = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                                                sqlsträng &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                                                sqlsträng &= " HAVING (((Avier.[Avtals-ID])=" & avtalet.ID & ") AND ((Avier.Backad)=0));"
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                If Not rs2.EOF = True Then
                                                    If Not rs2.Fields("MaxförFrom").Value Is System.DBNull.Value Then
                                                        If IsDate(rs2.Fields("MaxförFrom").Value) Then
                                                            bottennod.Text = bottennod.Text & " " & cl.GörOmDatum(CStr(rs2.Fields("MaxförFrom").Value), cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                                        Else
                                                            bottennod.Text = bottennod.Text & " Ej aviserad tidigare"
                                                        End If
                                                    Else
                                                        bottennod.Text = bottennod.Text & " Ej aviserad tidigare"
                                                    End If
                                                Else
                                                    bottennod.Text = bottennod.Text & " Ej aviserad tidigare"
                                                End If
                                                rs2.Close()
                                                rs2 = Nothing
                                            Catch ex As Exception
                                                MsgBox("Fel när sista aviseringsperiod skulle kontrolleras." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                                                If rs2 IsNot Nothing AndAlso rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                                                rs2 = Nothing
                                            End Try
                                            ' Cleared so the partner loop below does not begin
                                            ' with the main object's agreement.
                                            avtalet = Nothing
                                            Try ' Samaviseras med  hyresobjekt?
                                                ' Finds rows whose Avtals-ID1 is the main object's
                                                ' agreement and joins on Avtals-ID2 to reach the
                                                ' partner agreement's rental object; each row
                                                ' becomes one child node.
                                                sqlsträng = "SELECT Samaviserat.[Avtals-ID1], Avtal.[Avtals-ID], Avtal.[Hyresobjekt-ID]"
                                                sqlsträng &= " FROM Samaviserat INNER JOIN Avtal ON Samaviserat.[Avtals-ID2] = Avtal.[Avtals-ID]"
                                                sqlsträng &= " WHERE (((Samaviserat.[Avtals-ID1])=" & objID & "));"
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                Do While Not rs2.EOF = True
                                                    ' The partner is looked up by rental object ID in
                                                    ' the in-memory collection.
                                                    ho2 = DalrorioMDI.Database_hocoll.GetObjektFromID(CLng(rs2.Fields("Hyresobjekt-ID").Value))
                                                    samnod = bottennod.Nodes.Add("Samaviseras med: " & ho2.Namn & ", " & ho2.Kategori.Namn & ", " & ho2.Typ.Namn)
                                                    samnod.Tag = "S" & ho2.HyresobjektID.ToString
                                                    ' Adding the partner keeps a later property from
                                                    ' listing it again as its own node.
                                                    hov.Add(ho2)
                                                    If Not ho2.nuvarandeavtal Is Nothing Then
                                                        avtalet = ho2.nuvarandeavtal
                                                    ElseIf Not ho2.kommandeavtal Is Nothing Then
                                                        If ho2.kommandeavtal.Count > 0 Then
                                                            avtalet = ho2.kommandeavtal.Item(0)
                                                        Else
                                                            avtalet = Nothing
                                                        End If
                                                    End If
                                                    If Not avtalet Is Nothing Then
                                                        avtalet.aviserings_avier = Nothing ' endast för att underlätta
                                                        objID = avtalet.ID
                                                        ' A second recordset is needed because rs2 is still
                                                        ' being stepped through for the partner rows.
                                                        sqlsträng = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                                                        sqlsträng &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                                                        sqlsträng &= " HAVING (((Avier.[Avtals-ID])=" & avtalet.ID & ") AND ((Avier.Backad)=0));"
                                                        rs1 = New ADODB.Recordset
                                                        rs1.Open(sqlsträng, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                        If Not rs1.EOF = True Then
                                                            If Not rs1.Fields("MaxförFrom").Value Is System.DBNull.Value Then
                                                                If IsDate(rs1.Fields("MaxförFrom").Value) Then
                                                                    samnod.Text = samnod.Text & " " & cl.GörOmDatum(CStr(rs1.Fields("MaxförFrom").Value), cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                                                Else
                                                                    samnod.Text = samnod.Text & " Ej aviserad tidigare"
                                                                End If
                                                            Else
                                                                samnod.Text = samnod.Text & " Ej aviserad tidigare"
                                                            End If
                                                        Else
                                                            samnod.Text = samnod.Text & " Ej aviserad tidigare"
                                                        End If
                                                        rs1.Close()
                                                        rs1 = Nothing
                                                    Else
                                                        ' A partner without an agreement is shown in red as
                                                        ' unrented, with no last-period lookup.
                                                        samnod.Text = samnod.Text & " [Outhyrd] Ej aviserad tidigare"
                                                        samnod.ForeColor = Color.Red
                                                        objID = 0
                                                    End If
                                                    rs2.MoveNext()
                                                Loop
                                                rs2.Close()
                                                rs2 = Nothing
                                            Catch ex As Exception
                                                ' At this point objID holds the last agreement
                                                ' handled, either the main one or a partner's.
                                                MsgBox("Fel när samavisering skulle kontrolleras. [Avtals ID:" & objID & "]" & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                                                If rs1 IsNot Nothing AndAlso rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
                                                rs1 = Nothing
                                                If rs2 IsNot Nothing AndAlso rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                                                rs2 = Nothing
                                            End Try
                                        Else
                                            ' A main object without an agreement is shown in red,
                                            ' and no joint-notice lookup is made for it.
                                            bottennod.Text = bottennod.Text & " [Outhyrd] Ej aviserad tidigare"
                                            bottennod.ForeColor = Color.Red
                                            objID = 0
                                        End If

                                        ' As in the list view, an upcoming agreement is appended
                                        ' to the text when a current one also exists.
                                        If ho.nuvarandeavtal IsNot Nothing Then
                                            If ho.kommandeavtal.Count > 0 Then
                                                bottennod.Text = bottennod.Text & ", Fr.o.m " & ho.kommandeavtal.Item(0).From & ", " & ho.kommandeavtal.Item(0).Hyresgäster(0).Namn
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
                ' Owner nodes are expanded so their property nodes are visible; property nodes
                ' stay collapsed.
                huvudnod.Expand()
            Next

            ' Scrolls the tree to its first node, but only when the tree has any nodes.
            If tv1.GetNodeCount(True) > 0 Then
                tv1.Nodes(0).EnsureVisible()
            End If

        End If
    End Sub

End Class
