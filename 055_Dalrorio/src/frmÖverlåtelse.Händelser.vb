' Event handlers for a wizard form that records a transfer of shares in a housing object, plus
' panels for inner- and outer-fund postings and for splitting converted objects among owners.
' Visaägare lists the object's current owners and sets tidigastdat. Visaägareochbelopp then reads
' tidigastdat, totals the sale shares into nuvförsäljning.säljandel and splits the takeover
' amount. Visaköpare divides by that total to price each buyer. Buyers come from the register
' (Button5) or a newly created person (Button3). Button_Nästa is switched on and off by nearly
' every handler as its own rule for the current panel is met.
Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fetches persons from the register and drops any who are current selling owners. Each
    ''' remaining person is offered to Angeköpare as a buyer of the part of the sale share that
    ''' earlier buyers have not yet taken.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim clhg As New cl_skapa.Class1
        Dim hgc As cl_skapa.HGCollection
        Dim lvi As ListViewItem
        Dim cl As String = vbNewLine
        Dim x As Boolean = False
        clhg.Conn = connobj
        clhg.progsetting = progsetting


        Button_Nästa.Enabled = False

        ' A Nothing result adds no buyers, but the buyer list is still redrawn at the end.
        hgc = clhg.HämtaHyresgäst(Database_hgcoll, False)

        If hgc Is Nothing = False Then
            For Each hyresgäst As cl_skapa.hyresgäst In hgc
                ' Reset for each person, so one rejected person does not block the ones after it.
                x = False
                'Kolla så den inte då är ägare
                For Each ägare As cl_brf.ägare In nuvförsäljning.ho.ägare

                    ' An owner counts as a current seller when it has a sale share and its tom is
                    ' on or after the sale date, or still equals the literal "____-__-__" pattern.
                    If ägare.säljandel > 0 And (ägare.tom >= nuvförsäljning.datum Or ägare.tom = "____-__-__") Then
                        If ägare.hg.HyresgästID = hyresgäst.HyresgästID Then
                            ' The person is reported and skipped; the loop goes on, so the same
                            ' person may be reported once per matching owner.
                            MsgBox("Ni kan inte ange samma person som både säljare och köpare." & cl & cl & "Avser: " & hyresgäst.Namn, MsgBoxStyle.Critical, "Fel")
                            x = True
                        End If
                    End If
                Next

                If x = False Then

                    Dim cl1 As New cl_brf.Class1
                    Dim ä As cl_brf.köpare
                    Dim samsäl As Double = 0

                    cl1.progsettings = progsetting
                    cl1.conn = connobj

                    ' Remaining share example: säljandel 100 with existing buyers of 30 and 20
                    ' gives samsäl 50, so 50 is offered to Angeköpare.
                    For Each ä In nuvförsäljning.köpare
                        samsäl = samsäl + ä.köperandel
                    Next

                    ä = cl1.Angeköpare(hyresgäst, nuvförsäljning.säljandel - samsäl)
                    ' A Nothing result from Angeköpare leaves the buyer list unchanged.
                    If ä Is Nothing = False Then
                        nuvförsäljning.köpare.Add(ä)
                    End If
                End If

            Next


        End If
        ' Always redrawn, which also recomputes whether Nästa may be used.
        Visaköpare()
    End Sub

    ''' <summary>
    ''' Totals the sale shares of the owners in the current period and stores the total in
    ''' nuvförsäljning.säljandel. Each seller is then listed with its share of the takeover amount
    ''' in TextBox1, in proportion to its sale share.
    ''' </summary>
    Public Sub Visaägareochbelopp()
        Dim lvi As ListViewItem
        Dim övertagande As Double = 0
        Dim säljandel As Double = 0

        ' Blank or unparsable input leaves övertagande at 0, so every amount shows 0.
        If TextBox1.Text.Trim <> "" Then
            Try
                övertagande = CDbl(TextBox1.Text.Trim)
            Catch ex As Exception
                övertagande = 0
            End Try
        End If

        ListView1.Items.Clear()
        For Each ägar As cl_brf.ägare In nuvförsäljning.ho.ägare
            ' tidigastdat is set by Visaägare, which must have run first; when it is empty (no
            ' transactions), every owner with a sale share counts.
            If tidigastdat <> "" Then
                If ägar.from = tidigastdat Then
                    If ägar.säljandel > 0 Then
                        säljandel = säljandel + ägar.säljandel
                    End If
                End If
            Else
                If ägar.säljandel > 0 Then
                    säljandel = säljandel + ägar.säljandel
                End If
            End If
        Next
        ' Visaköpare divides by this value, so it must be set before buyer prices are shown.
        nuvförsäljning.säljandel = säljandel

        For Each ägare As cl_brf.ägare In nuvförsäljning.ho.ägare
            If tidigastdat <> "" Then
                If ägare.from = tidigastdat Then
                    If ägare.säljandel > 0 Then
                        lvi = ListView1.Items.Add(ägare.hg.Namn)
                        lvi.SubItems.Add(ägare.andel)
                        lvi.SubItems.Add(ägare.säljandel)
                        ' Rounds half up for positive values: sale shares 10 and 20 (total 30)
                        ' with 1000 give 333.33+0.5 → 333 and 666.67+0.5 → 667, summing to 1000.
                        lvi.SubItems.Add(Fix((ägare.säljandel / säljandel) * övertagande + 0.5))

                    End If
                End If
            Else
                If ägare.säljandel > 0 Then
                    lvi = ListView1.Items.Add(ägare.hg.Namn)
                    lvi.SubItems.Add(ägare.andel)
                    lvi.SubItems.Add(ägare.säljandel)
                    lvi.SubItems.Add(Fix((ägare.säljandel / säljandel) * övertagande + 0.5))

                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Finds the object's transaction date, lists the owners from that period in ListView8, and
    ''' opens Nästa when any listed owner has a sale share. If äg1 is given, the same person is
    ''' selected again after the rebuild.
    ''' </summary>
    Public Sub Visaägare(Optional ByVal äg1 As cl_brf.ägare = Nothing)
        Dim lvi As ListViewItem
        Dim x As String = ""
        Dim att As ADODB.Recordset
        Dim äg As cl_brf.ägare
        ' Cleared first, so an object with no transactions shows all its owners.
        tidigastdat = ""

        x = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum"
        x = x & " FROM BRFTransaktioner"
        x = x & " WHERE (((BRFTransaktioner.[Hyresobjekt-ID])=" & nuvförsäljning.ho.HyresobjektID & "))"
        x = x & " ORDER BY BRFTransaktioner.Datum DESC;"

        att = New ADODB.Recordset
        ' Arguments 2 and 3 are the ADODB adOpenDynamic cursor and adLockOptimistic lock.
        att.Open(x, connobj, 2, 3)

        If att.EOF = False Then
            ' Rows are sorted by Datum descending, so the first row holds the most recent date.
            tidigastdat = att.Fields("Datum").Value
        End If

        att.Close()
        att = Nothing

        ListView8.Items.Clear()
        ' Editing stays locked until a row is selected; Nästa is reopened below only if a listed
        ' owner sells something.
        TextBox3.Enabled = False
        Button2.Enabled = False
        Button_Nästa.Enabled = False

        For Each äg In nuvförsäljning.ho.ägare
            If tidigastdat <> "" Then
                If äg.from = tidigastdat Then
                    lvi = ListView8.Items.Add(äg.hg.Namn)
                    lvi.SubItems.Add(äg.andel)
                    lvi.SubItems.Add(äg.säljandel)
                    If äg.säljandel > 0 Then
                        Button_Nästa.Enabled = True
                    End If

                    ' The owner object rides in Tag; the ListView8 selection handler and Button2
                    ' read it back from here.
                    lvi.Tag = äg

                End If
            Else
                lvi = ListView8.Items.Add(äg.hg.Namn)
                lvi.SubItems.Add(äg.andel)
                lvi.SubItems.Add(äg.säljandel)
                If äg.säljandel > 0 Then
                    Button_Nästa.Enabled = True
                End If
                lvi.Tag = äg

            End If

        Next

        ' The list was rebuilt with new items, so the owner is matched by HyresgästID. Selecting
        ' the item raises ListView8_SelectedIndexChanged, which refills TextBox3 and valdägare.
        If äg1 Is Nothing = False Then
            For Each fi As ListViewItem In ListView8.Items
                If DirectCast(fi.Tag, cl_brf.ägare).hg.HyresgästID = äg1.hg.HyresgästID Then
                    fi.Selected = True
                    fi.EnsureVisible()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Lists buyers with their share and price, where price is köperandel / säljandel × säljpris.
    ''' Example: säljandel 50, buyer 25, säljpris 2 000 000 gives 1 000 000 kr.
    ''' </summary>
    Public Sub Visaköpare()
        ListView2.Items.Clear()
        Button_Nästa.Enabled = False
        Dim x As Double

        Dim lvi As ListViewItem
        For Each ko As cl_brf.köpare In nuvförsäljning.köpare
            lvi = ListView2.Items.Add(ko.hg.Namn)
            lvi.SubItems.Add(ko.köperandel)
            x = x + ko.köperandel

            lvi.SubItems.Add(Format(((ko.köperandel / nuvförsäljning.säljandel) * nuvförsäljning.säljpris), "##,##0") & " kr")
            lvi.Tag = ko


        Next
        ' Nästa opens only when buyer shares add up to exactly the sale share; e.g. 30 + 20
        ' against 50 opens it, 30 alone does not.
        If x = nuvförsäljning.säljandel Then
            Button_Nästa.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the Skapa dialog set to create a single tenant only. If one was created, it is added
    ''' as a buyer of the remaining sale share, computed as in Button5.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frm As New Skapa
        frm.HelpProvider1.HelpNamespace = HelpFileName
        frm.BaraskapaHG = True
        frm.CurrentPanel = frm.Panel_HG
        frm.StartPanel = frm.Panel_HG
        frm.Button1.Visible = False
        frm.Timer1.Enabled = True
        frm.ShowDialog()
        ' With no tenant created nothing is added, but the buyer list is still redrawn.
        If frm.AktivtHyresgäst Is Nothing = False Then
            Dim clnly As New cl_brf.Class1
            Dim ä As cl_brf.köpare
            Dim samsäl As Double = 0
            Dim clhg As cl_skapa.hyresgäst
            clhg = frm.AktivtHyresgäst
            clnly.progsettings = progsetting
            clnly.conn = connobj


            For Each ko As cl_brf.köpare In nuvförsäljning.köpare
                samsäl = samsäl + ko.köperandel
            Next

            ä = clnly.Angeköpare(clhg, nuvförsäljning.säljandel - samsäl)
            If ä Is Nothing = False Then
                nuvförsäljning.köpare.Add(ä)
            End If
        End If
        frm = Nothing
        Visaköpare()
    End Sub

    ''' <summary>
    ''' Rows without a Tag keep Nästa closed; tagged rows carry a MittObjekt whose avtal and HoID
    ''' become the active agreement and object.
    ''' </summary>
    Private Sub ListView7_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView7.SelectedIndexChanged
        Button_Nästa.Enabled = False
        If ListView7.SelectedItems.Count > 0 Then
            If ListView7.SelectedItems(0).Tag Is Nothing = False Then
                Button_Nästa.Enabled = True
                AktivtAvtal = DirectCast(ListView7.SelectedItems(0).Tag, MittObjekt).avtal
                AktivtObjekt = DirectCast(ListView7.SelectedItems(0).Tag, MittObjekt).HoID

            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the selection state. It then loads the chosen owner's sale share into TextBox3 and
    ''' allows editing only while CheckBox5 (sell every whole share) is unchecked.
    ''' </summary>
    Private Sub ListView8_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView8.SelectedIndexChanged
        Dim äg As cl_brf.ägare
        valdägare = Nothing
        TextBox3.Enabled = False
        Button2.Enabled = False
        Button_Nästa.Enabled = False

        If ListView8.SelectedItems.Count > 0 Then
            äg = ListView8.SelectedItems(0).Tag
            valdägare = äg
            ' Setting Text raises TextBox3_TextChanged, which validates the value against
            ' valdägare set just above.
            TextBox3.Text = äg.säljandel
            If CheckBox5.Checked = False Then
                TextBox3.Enabled = True
                Button2.Enabled = True
            End If
            ' Nästa depends on any listed owner selling, not only on the selected one.
            For Each li As ListViewItem In ListView8.Items
                äg = li.Tag
                If äg.säljandel > 0 Then
                    Button_Nästa.Enabled = True
                    Exit For
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Validates and stores a new sale share for the selected owner. The sum of the other
    ''' same-period owners' sale shares plus the new value may not exceed 100, and the value may not
    ''' exceed the owner's own share. Example: others 60, new 50 gives 110, so it is refused and the
    ''' box is restored.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ä1 As cl_brf.ägare
        Dim ä2 As cl_brf.ägare
        Dim samsäl As Double = 0
        Dim fr As String = ""

        ä1 = ListView8.SelectedItems(0).Tag
        fr = ä1.from
        For Each ä2 In nuvförsäljning.ho.ägare
            If ä1.hg.HyresgästID <> ä2.hg.HyresgästID And ä1.from = ä2.from Then
                samsäl = samsäl + ä2.säljandel
            End If
        Next
        ' Button2 is only enabled after TextBox3_TextChanged parsed the text, so CDbl here sees a
        ' number.
        If samsäl + CDbl(TextBox3.Text) > 100 Then
            MsgBox("Ni kan inte överlåta mer än summan av andelarna.", MsgBoxStyle.Exclamation, "Fel")
            TextBox3.Text = ä1.säljandel
        Else
            If CDbl(TextBox3.Text) > ä1.andel Then
                MsgBox("Ni kan inte överlåta mer än ägarens andel.", MsgBoxStyle.Exclamation, "Fel")
                TextBox3.Text = ä1.säljandel
            Else
                ' Matches by person and period, so only the owner row for this period is changed.
                For Each ä2 In nuvförsäljning.ho.ägare
                    If ä1.hg.HyresgästID = ä2.hg.HyresgästID And ä1.from = ä2.from Then
                        ä2.säljandel = TextBox3.Text
                        Exit For
                    End If
                Next

                TextBox3.Enabled = False
                Button2.Enabled = False


                ' Redraw and reselect the same owner so the user stays on that row.
                Visaägare(ä1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Button2 opens only for a number above 0 that is not larger than the selected owner's share.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Button2.Enabled = False
        If TextBox3.Text.Trim = "" Then Exit Sub
        If TextBox3.Text.Trim <> "" Then
            Try
                Dim x As Double

                x = CDbl(TextBox3.Text.Trim)
                If x <= 0 Then
                    Exit Sub
                End If
                If valdägare Is Nothing = False Then
                    If x > valdägare.andel Then
                        ' Writing Text re-enters this handler with the previous sale share, which
                        ' is then validated in turn.
                        TextBox3.Text = valdägare.säljandel
                        Exit Sub

                    End If
                End If
            Catch ex As Exception

                Exit Sub
            End Try
        End If
        Button2.Enabled = True
    End Sub

    ''' <summary>
    ''' Checked makes every owner of the object sell its whole share; unchecked clears all sale
    ''' shares. This covers all owners, including those not listed for the current period.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            TextBox3.Enabled = False
            Button2.Enabled = False
            For Each äg As cl_brf.ägare In nuvförsäljning.ho.ägare
                äg.säljandel = äg.andel

            Next
        Else
            For Each äg As cl_brf.ägare In nuvförsäljning.ho.ägare
                äg.säljandel = 0
            Next
        End If
        Visaägare()
    End Sub

    ''' <summary>
    ''' The takeover amount must be a positive number before Button1 (which runs Visaägareochbelopp)
    ''' and Nästa open.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Button1.Enabled = False
        Button_Nästa.Enabled = False

        If TextBox1.Text.Trim = "" Then Exit Sub
        If TextBox1.Text.Trim <> "" Then
            Try
                Dim x As Double

                x = CDbl(TextBox1.Text.Trim)
                If x <= 0 Then
                    Exit Sub
                End If
            Catch ex As Exception

                Exit Sub

            End Try
        End If

        Button1.Enabled = True
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the buyer whose person matches the selected row; Button4 is enabled only while a row
    ''' is selected.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim ä As cl_brf.köpare = ListView2.SelectedItems(0).Tag
        Dim ä1 As cl_brf.köpare
        For Each ä1 In nuvförsäljning.köpare
            If ä.hg.HyresgästID = ä1.hg.HyresgästID Then
                ' Leaving the loop right after Remove keeps the enumeration from continuing over a
                ' changed collection.
                nuvförsäljning.köpare.Remove(ä1)
                Exit For
            End If
        Next

        Visaköpare()
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Button4.Enabled = False
        If ListView2.SelectedItems.Count > 0 Then
            Button4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the program colours: col2 to the wizard panels and navigation buttons, col1 to
    ''' Panel1, Panel2 and the action buttons.
    ''' </summary>
    Private Sub frmÖverlåtelse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Panel_infj.BackColor = progsetting.col2
        Panel_infj1.BackColor = progsetting.col2
        Panel_infj2.BackColor = progsetting.col2

        Panel_ytfj.BackColor = progsetting.col2
        Panel_ytfj1.BackColor = progsetting.col2
        Panel_ytfj2.BackColor = progsetting.col2

        Panel_brf.BackColor = progsetting.col2
        Panel_brf1.BackColor = progsetting.col2
        Panel_brf2.BackColor = progsetting.col2
        Panel_brf3.BackColor = progsetting.col2
        Panel_brf4.BackColor = progsetting.col2

        Panel_nybrf.BackColor = progsetting.col2
        Panel_nybrf1.BackColor = progsetting.col2
        Panel_nybrf2.BackColor = progsetting.col2
        Panel_nybrf3.BackColor = progsetting.col2

        Panel1.BackColor = progsetting.col1
        Panel2.BackColor = progsetting.col1

        Button_Nästa.BackColor = progsetting.col2
        Button_Tillbaka.BackColor = progsetting.col2
        Button_Stäng.BackColor = progsetting.col2
        Button1.BackColor = progsetting.col1
        Button2.BackColor = progsetting.col1
        Button3.BackColor = progsetting.col1
        Button4.BackColor = progsetting.col1
        Button5.BackColor = progsetting.col1
        Button6.BackColor = progsetting.col1
        Button7.BackColor = progsetting.col1
        Button8.BackColor = progsetting.col1

    End Sub

    Private Sub Button_Stäng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Stäng.Click
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Visaägareochbelopp()
    End Sub
    ''' <summary>
    ''' Steps back one panel within its own chain (brf, nybrf, infj, ytfj); the first panel of each
    ''' chain and any other panel are left as they are.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If CurrentPanel Is Panel_brf1 Then
            CurrentPanel = Panel_brf
        ElseIf CurrentPanel Is Panel_brf2 Then
            CurrentPanel = Panel_brf1
        ElseIf CurrentPanel Is Panel_brf3 Then
            CurrentPanel = Panel_brf2
        ElseIf CurrentPanel Is Panel_brf4 Then
            CurrentPanel = Panel_brf3
        ElseIf CurrentPanel Is Panel_nybrf1 Then
            CurrentPanel = Panel_nybrf
        ElseIf CurrentPanel Is Panel_nybrf2 Then
            CurrentPanel = Panel_nybrf1

        ElseIf CurrentPanel Is Panel_nybrf3 Then
            CurrentPanel = Panel_nybrf2
        ElseIf CurrentPanel Is Panel_infj1 Then
            CurrentPanel = Panel_infj
        ElseIf CurrentPanel Is Panel_infj2 Then
            CurrentPanel = Panel_infj1
        ElseIf CurrentPanel Is Panel_ytfj1 Then
            CurrentPanel = Panel_ytfj
        ElseIf CurrentPanel Is Panel_ytfj2 Then
            CurrentPanel = Panel_ytfj1
        End If


    End Sub
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
    End Sub
    ''' <summary>
    ''' Lists inner-fund postings with Journal at or below 0 for one association, or for all when
    ''' its ID is -1. A blank row and a sum row are appended.
    ''' </summary>
    Public Sub Visaif(ByVal äg As cl_skapa.Fastägare)
        Dim lvi As ListViewItem
        ListView3.Items.Clear()
        Dim x As String = ""
        Dim att As ADODB.Recordset
        Dim i As Double = 0
        ' The list is cleared before this check, so Nothing leaves it empty.
        If äg Is Nothing Then Exit Sub

        x = "SELECT Inrefond.[Fastighetsägare-ID], Fastighetsägare.Namn, Inrefond.[IF-ID], Inrefond.Datum, Inrefond.Belopp, Hyresobjekt.Namn, Fastighetsägare.Bolag, Inrefond.Journal, Inrefond.Beskrivning"
        x = x & " FROM (Inrefond INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        If äg.ID = -1 Then
            x = x & " WHERE (((Inrefond.Journal)<=0))"
        Else
            x = x & " WHERE (((Inrefond.[Fastighetsägare-ID])=" & äg.ID & ") AND ((Inrefond.Journal)<=0))"
        End If
        x = x & " ORDER BY Fastighetsägare.Bolag, Inrefond.Datum;"

        att = New ADODB.Recordset
        att.Open(x, connobj, 2, 3)
        While att.EOF = False
            lvi = ListView3.Items.Add(att.Fields("Bolag").Value)
            lvi.SubItems.Add(att.Fields("Datum").Value)
            lvi.SubItems.Add(Format(att.Fields("Belopp").Value, "##,##0"))
            i += att.Fields("Belopp").Value
            lvi.SubItems.Add(att.Fields("Beskrivning").Value)
            att.MoveNext()
        End While
        att.Close()
        att = Nothing
        ' One blank spacer row and one sum row are always added, so more than two items means at
        ' least one posting was found.
        lvi = ListView3.Items.Add("")
        lvi = ListView3.Items.Add("")
        lvi.SubItems.Add("Summa:")
        lvi.SubItems.Add(Format(i, "##,##0"))
        If ListView3.Items.Count > 2 Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    ''' <summary>Ett av objekten i konverteringen: the shown object's insats, fee, date and owners are kept, then the next (Button6) or previous (Button7) one is shown.</summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click, Button7.Click
        ' aktivtid counts from 1, so the shown object is at index aktivtid - 1 (aktivtid 3 → item
        ' 2). Its edits are written back before moving one step forward or back.
        Dim k As cl_brf.konvuppl = uppcoll.Item(aktivtid - 1)
        k.mybelopp = CDbl(TextBox4.Text)
        k.upplavg = CDbl(TextBox15.Text)
        k.mydatum = DateTimePicker3.Value
        ' The owner list is rebuilt from ListView11, so removed rows drop out and added ones are
        ' kept.
        k.myägare = New ArrayList
        For Each li As ListViewItem In ListView11.Items
            k.myägare.Add(li.Tag)
        Next
        aktivtid += If(sender Is Button6, 1, -1)
        Visaaktivtobjekt(aktivtid)
    End Sub

    ''' <summary>The shown object's owners share it equally (as the conversion first splits it), from its purchase date.</summary>
    Private Sub Fördelaägare()
        For Each li As ListViewItem In ListView11.Items
            ' Equal split: three owners get 33.333… each; every owner also gets the date from
            ' DateTimePicker3 as its from date.
            CType(li.Tag, cl_brf.ägare).andel = 100 / ListView11.Items.Count
            CType(li.Tag, cl_brf.ägare).from = DateTimePicker3.Value.ToShortDateString
            li.SubItems(1).Text = CType(li.Tag, cl_brf.ägare).andel
        Next
    End Sub

    ''' <summary>Lägg till ägare: persons from the register become owners of the shown object; the shares are split anew.</summary>
    Private Sub Btn_läggtillägare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_läggtillägare.Click
        Dim clhg As New cl_skapa.Class1
        clhg.Conn = connobj
        clhg.progsetting = progsetting
        Dim hgc As cl_skapa.HGCollection = clhg.HämtaHyresgäst(Database_hgcoll)
        If hgc Is Nothing Then Exit Sub
        For Each hg As cl_skapa.hyresgäst In hgc
            Dim lvitem As ListViewItem = ListView11.Items.Add(hg.Namn)
            ' The new owner holds only its person; andel and from are filled by Fördelaägare
            ' below.
            lvitem.Tag = New cl_brf.ägare With {.hg = hg}
            lvitem.SubItems.Add("")
        Next
        ' The resplit covers every row, so shares changed with Btn_ändraandel are overwritten.
        Fördelaägare()
    End Sub

    ''' <summary>Ta bort ägare: the marked owner goes, and the others share the object equally.</summary>
    Private Sub Btn_tabortägare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tabortägare.Click
        If ListView11.SelectedItems.Count = 0 Then Exit Sub
        ListView11.SelectedItems(0).Remove()
        Fördelaägare()
    End Sub

    ''' <summary>Ändra andel: the marked owner's share in percent.</summary>
    Private Sub Btn_ändraandel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ändraandel.Click
        If ListView11.SelectedItems.Count = 0 Then Exit Sub
        Dim äg As cl_brf.ägare = ListView11.SelectedItems(0).Tag
        ' Cancel returns an empty string, which is not numeric, so nothing changes. The other
        ' shares are not rescaled, so the total can differ from 100.
        Dim svar As String = InputBox("Andel i %:", "Ändra andel", äg.andel).Trim
        If Not IsNumeric(svar) Then Exit Sub
        äg.andel = CDbl(svar)
        ListView11.SelectedItems(0).SubItems(1).Text = äg.andel
    End Sub

    Private Sub ListView11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView11.SelectedIndexChanged
        Btn_ändraandel.Enabled = ListView11.SelectedItems.Count > 0
        Btn_tabortägare.Enabled = ListView11.SelectedItems.Count > 0
    End Sub

    ''' <summary>Nästa is open once a category to replace and the cooperative category are chosen.</summary>
    Private Sub ListView9_ItemChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView9.ItemChecked, ListView10.SelectedIndexChanged
        ' Only applies on Panel_nybrf1; And evaluates both conditions.
        If CurrentPanel Is Panel_nybrf1 Then Button_Nästa.Enabled = ListView9.CheckedItems.Count > 0 And ListView10.SelectedItems.Count > 0
    End Sub

    ''' <summary>Markera/Avmarkera alla objects of the tree.</summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Checking each top-level node raises TreeView1_AfterCheck, which carries the state down
        ' to its children.
        For Each tnode As TreeNode In TreeView1.Nodes
            tnode.Checked = CheckBox2.Checked
        Next
    End Sub

    ''' <summary>A property checked or unchecked takes its objects with it.</summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Each child set here raises AfterCheck again, so the state cascades through every level.
        For Each hynode As TreeNode In e.Node.Nodes
            hynode.Checked = e.Node.Checked
        Next
    End Sub

    ''' <summary>The chosen association's inner-fund postings not yet in a journal (Visaif).</summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Button_Nästa.Enabled = False
        ' The selected item is passed as a Fastägare; Visaif returns early on Nothing, leaving
        ' Nästa closed.
        Visaif(ComboBox1.SelectedItem)
    End Sub

    ''' <summary>The chosen association's outer-fund postings not yet in a journal, with their sum; Nästa opens when there are any.</summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim äg As cl_skapa.Fastägare = ComboBox2.SelectedItem
        Dim summa As Double = 0
        Dim lvi As ListViewItem
        ListView5.Items.Clear()
        Button_Nästa.Enabled = False
        If äg Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        ' Both ? markers are bound in order to äg.ID, so -1 selects every association. Only
        ' postings with Journal exactly 0 are listed.
        cmd.CommandText = "SELECT Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.Belopp, Yttrefond.Beskrivning FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID] WHERE Yttrefond.Journal = 0 AND (? = -1 OR Yttrefond.[Fastighetsägare-ID] = ?) ORDER BY Fastighetsägare.Bolag, Yttrefond.Datum"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , äg.ID))
        cmd.Parameters.Append(cmd.CreateParameter("id2", ADODB.DataTypeEnum.adInteger, , , äg.ID))
        Dim att As New ADODB.Recordset
        att.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While att.EOF = False
            lvi = ListView5.Items.Add(CStr(att.Fields("Bolag").Value))
            lvi.SubItems.Add(CStr(att.Fields("Datum").Value))
            lvi.SubItems.Add(Format(att.Fields("Belopp").Value, "##,##0"))
            summa += att.Fields("Belopp").Value
            ' A null description is shown as an empty cell.
            lvi.SubItems.Add(If(IsDBNull(att.Fields("Beskrivning").Value), "", CStr(att.Fields("Beskrivning").Value)))
            att.MoveNext()
            ' Set inside the loop, so Nästa opens as soon as one posting is read.
            Button_Nästa.Enabled = True
        End While
        att.Close()
        ' A blank spacer row and then the sum row, mirroring Visaif.
        ListView5.Items.Add("")
        lvi = ListView5.Items.Add("")
        lvi.SubItems.Add("Summa:")
        lvi.SubItems.Add(Format(summa, "##,##0"))
    End Sub
End Class
