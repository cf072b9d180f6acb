' Drives a multi-step wizard: each click on the Next button handles the panel now shown and moves
' to the next one. One path records a rebuild of rental objects, either splitting one object into
' several or merging several into one. That path ends on the actions panel, which saves everything
' to the database and closes the form. The other path steps through agreement panels and ends by
' calling SäguppAvtal. Form fields such as omb, Uppdelningsobjekt, Lokaluppdhocoll,
' LokalSammanslagningsobjekt and Uppdelningsdatum carry state between clicks, so later steps rely
' on collections that earlier steps built.
Imports cl_skapa

Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Branches on CurrentPanel, and only one branch runs per click, so a click advances at most
    ''' one step. An Exit Sub leaves the wizard on the same panel so the user can correct the input.
    ''' </summary>
    Private Sub Button_Nästa_Click(sender As Object, e As EventArgs) Handles Button_Nästa.Click
        If Me.CurrentPanel Is Panel_Lok Then
            'Uppdelning är valt kolla hyresobjekt
            Me.Uppdelningsobjekt = Nothing
        ElseIf Me.CurrentPanel Is Panel_Lok11 Then
            ' Fills the rebuild record from the form. The uppdelning flag then decides the path: a
            ' split goes to Panel_Lok1, a merge goes to Panel_Lok3.
            omb.id = 0
            omb.datum = DateTimePicker5.Value.ToShortDateString
            omb.beskrivning = TextBox1.Text.Trim
            omb.förslag = CheckBox3.Checked
            'läs in uppgifter om skapad datum o av
            omb.skapadav = 0
            ' SkapadAv stays 0 when no user is logged in.
            If progsetting.CurrentUser IsNot Nothing Then omb.skapadav = progsetting.CurrentUser.ID
            omb.skapadnär = Now.ToString
            If uppdelning Then
                Me.CurrentPanel = Panel_Lok1
            Else
                Me.CurrentPanel = Panel_Lok3
            End If
        ElseIf CurrentPanel Is Panel_Lok1 Then
            ' An item must be selected in ListView1 before going on.
            If ListView1.SelectedItems.Count = 0 Then
                MsgBox("Välj ett hyresobjekt att dela upp.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End If
            Uppdelningsobjekt = ListView1.SelectedItems(0).Tag

            ' The placeholder "____-__-__" in tom marks an object with no end date. An object
            ' whose tom holds any other value is refused, and the selection is cleared so later
            ' steps cannot use it.
            If Uppdelningsobjekt.tom <> "____-__-__" Then
                MsgBox("Det går inte dela upp detta objekt, då det redan är uppdelat.", MsgBoxStyle.Exclamation, "Fel")
                Uppdelningsobjekt = Nothing
                Exit Sub
            End If

            ' Starts an empty collection for the new parts; the Panel_Lok2 branch reads it to
            ' build the link records.
            Me.Lokaluppdhocoll = New HOCollection
            Me.CurrentPanel = Panel_Lok2

        ElseIf CurrentPanel Is Panel_Lok2 Then
            ' Each new part becomes one link record pointing from the original (ho1) to the part
            ' (ho2). If the collection is empty, no links are created and the split later writes
            ' no link rows.
            omb.objektcoll = New Collection
            For Each ho As hyresobjekt In Lokaluppdhocoll
                Dim obj As New cl_teknik.ombyggnationsobjekt
                obj.ombyggnation = omb
                obj.ho1 = Uppdelningsobjekt
                obj.ho2 = ho
                obj.relation = "Delas upp i"
                omb.objektcoll.Add(obj)
            Next
            Me.CurrentPanel = Panel_Åtg
        ElseIf CurrentPanel Is Panel_Åtg Then
            'Ombyggnaden kan nu genomföras
            Dim sql As String = ""

            If uppdelning Then
                ' Answering No leaves the wizard on the actions panel with nothing saved.
                If MsgBox("Vill Ni genomföra uppdelningen av hyresobjekt " & Uppdelningsobjekt.Namn & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Uppdelning") = MsgBoxResult.No Then
                    Exit Sub
                End If
                Uppdelningsdatum = DateTimePicker3.Value
                ' The original object ends the day before the split date, so the old and new
                ' objects never overlap. For example, a split on the 1st of a month closes the
                ' original on the last day of the previous month.
                Uppdelningsobjekt.tom = Uppdelningsdatum.AddDays(-1).ToShortDateString
                ' The original and omb are saved before the link rows, because each row is written
                ' with omb.id.
                Uppdelningsobjekt.Save(connobj, False, Nothing)
                omb.Save(connobj)

                sql = "SELECT * FROM Ombyggnationsobjekt;"
                Dim rs As New ADODB.Recordset
                ' The whole table is opened only so that new rows can be appended through AddNew
                ' and Update.
                rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                For Each obj As cl_teknik.ombyggnationsobjekt In omb.objektcoll
                    ' Each new part starts on the split date and is left open-ended with the
                    ' placeholder.
                    obj.ho2.From = Uppdelningsdatum.ToShortDateString
                    obj.ho2.tom = "____-__-__"
                    obj.ho2.Save(connobj, False, Nothing)
                    rs.AddNew()
                    rs.Fields("Ombyggnation-ID").Value = omb.id
                    rs.Fields("Hyresobjekt-ID").Value = obj.ho1.HyresobjektID
                    rs.Fields("Relation").Value = "Delas upp i"
                    rs.Fields("Hyresobjekt-ID1").Value = obj.ho2.HyresobjektID
                    ' The timestamp is the short date and the short time joined by a space, so its
                    ' format follows the current culture.
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("SkapadAv").Value = 0
                    If progsetting.CurrentUser IsNot Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    rs.Update()
                    ' New parts are also added to the in-memory collections, so the rest of the
                    ' program sees them without reloading. The property's hocoll is created the
                    ' first time it is needed.
                    Database_hocoll.Add(obj.ho2)
                    If obj.ho2.Fastighet.hocoll Is Nothing Then obj.ho2.Fastighet.hocoll = New HOCollection
                    obj.ho2.Fastighet.hocoll.Add(obj.ho2)
                Next

                rs.Close() : rs = Nothing
                Me.Lokaluppdhocoll = Nothing
            Else
                If MsgBox("Vill Ni genomföra sammanslagningen av hyresobjekten?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Sammanslagning") = MsgBoxResult.No Then
                    Exit Sub
                End If
                ' The merge date comes from the same picker that was read on Panel_Lok4.
                Uppdelningsdatum = DateTimePicker4.Value
                Sammanslagningsobjekt.tom = "____-__-__"
                Sammanslagningsobjekt.From = DateTimePicker4.Value.ToShortDateString
                Sammanslagningsobjekt.Save(connobj, False, Nothing)
                omb.Save(connobj)

                sql = "SELECT * FROM Ombyggnationsobjekt;"
                Dim rs As New ADODB.Recordset
                rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                For Each obj As cl_teknik.ombyggnationsobjekt In omb.objektcoll
                    ' Each source object ends the day before the merged object starts, using the
                    ' same rule as a split.
                    obj.ho1.tom = Uppdelningsdatum.AddDays(-1).ToShortDateString
                    obj.ho1.Save(connobj, False, Nothing)
                    rs.AddNew()
                    rs.Fields("Ombyggnation-ID").Value = omb.id
                    rs.Fields("Hyresobjekt-ID").Value = obj.ho1.HyresobjektID
                    rs.Fields("Relation").Value = "Slogs ihop till"
                    rs.Fields("Hyresobjekt-ID1").Value = Sammanslagningsobjekt.HyresobjektID
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("SkapadAv").Value = 0
                    If progsetting.CurrentUser IsNot Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    rs.Update()
                Next
                rs.Close() : rs = Nothing
                ' Only the merged object is added to the in-memory lists; the source objects stay
                ' where they are, now with an end date.
                Database_hocoll.Add(Sammanslagningsobjekt)
                If Sammanslagningsobjekt.Fastighet.hocoll Is Nothing Then Sammanslagningsobjekt.Fastighet.hocoll = New HOCollection
                Sammanslagningsobjekt.Fastighet.hocoll.Add(Sammanslagningsobjekt)
                Me.LokalSammanslagningsobjekt = Nothing
            End If

            ' Both the split and the merge path link every chosen action to the same omb.id.
            sql = "SELECT * FROM Ombyggnationsåtgärder;"
            Dim rs2 As New ADODB.Recordset
            rs2.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            For Each åtg As cl_teknik.Åtg In myombyggnadsåtgärder
                rs2.AddNew()
                rs2.Fields("Ombyggnation-ID").Value = omb.id
                rs2.Fields("Åtg-ID").Value = åtg.id
                rs2.Update()
            Next
            rs2.Close() : rs2 = Nothing
            ' Refreshes the other form if it is open. When its combo box is visible, the selection
            ' box is refilled; otherwise the object list is shown again.
            If frmMinaObjekt IsNot Nothing Then
                If frmMinaObjekt.ComboBoxEx1.Visible Then
                    frmMinaObjekt.FyllSelekteringsBox(False)
                Else
                    frmMinaObjekt.VisaObjekt(Nothing, "", Nothing)
                End If
            End If
            'Avslutar fönstret då ombyggnationen var lyckad
            Me.Close()
        ElseIf Me.CurrentPanel Is Panel_Lok3 Then
            'Sammslagning är valt kolla hyresobjekt
            Me.LokalSammanslagningsobjekt = New HOCollection
            Dim ho As hyresobjekt
            ' Only checked items are collected. If none are checked, the collection is empty and
            ' the merge later writes no link rows.
            For Each lvi As ListViewItem In ListView3.CheckedItems
                ho = lvi.Tag
                Me.LokalSammanslagningsobjekt.Add(ho)
            Next
            Me.CurrentPanel = Panel_Lok4
        ElseIf Me.CurrentPanel Is Panel_Lok4 Then
            ' The date is captured here and read again from the same picker when the merge is
            ' confirmed.
            Me.Uppdelningsdatum = DateTimePicker4.Value
            omb.objektcoll = New Collection
            For Each ho As hyresobjekt In LokalSammanslagningsobjekt
                Dim obj As New cl_teknik.ombyggnationsobjekt
                obj.ho1 = ho
                omb.objektcoll.Add(obj)
            Next
            Me.CurrentPanel = Panel_Åtg
        ElseIf Me.CurrentPanel Is Panel_Avt Then
            Me.CurrentPanel = Panel_Avt1
        ElseIf Me.CurrentPanel Is Panel_Avt1 Then
            Me.CurrentPanel = Panel_Avt2
        ElseIf Me.CurrentPanel Is Panel_Avt2 Then
            ' The agreement's end date is set before the last panel appears. CheckBox6 is shown
            ' only when progsetting.harhomeq is set.
            Me.AktivtAvtal.Tom = DateTimePicker2.Value.ToShortDateString.ToString
            CheckBox6.Visible = False
            If progsetting.harhomeq Then CheckBox6.Visible = True
            Me.CurrentPanel = Panel_Avt3
        ElseIf Me.CurrentPanel Is Panel_Avt3 Then
            ' A letter was requested but Label16 is empty, meaning no letter template was chosen.
            ' Yes terminates the agreement without a letter; No keeps the wizard on this panel.
            If CheckBox1.Checked And Label16.Text = "" Then
                'Ingen brevmall har valts
                If MsgBox("Ni har angivit Ni vill skriva ut brev i samband med uppsägningen men Ni har inte angivit en brevmall." & NL & "Ett brev kommer alltså INTE skapas." & NL & NL & "Vill Ni ändå fortsätta med uppsägningen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Säg upp avtal") = MsgBoxResult.Yes Then
                    'säg upp avtal
                    SäguppAvtal()
                Else
                    Exit Sub
                End If
            Else
                'säg upp avtal
                SäguppAvtal()
            End If
        End If
    End Sub
End Class
