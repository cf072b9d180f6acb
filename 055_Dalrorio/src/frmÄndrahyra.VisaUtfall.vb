' Builds preview tables for a rent change and fills the form's pickers. Visautfall recomputes the
' monthly rent of each checked rental unit from its open agreement rows, or from the unit's own
' rent. It uses the amount in MaxBox1 and the mode chosen by the four radio buttons, and queues
' one Hyresändring per preview row in the shared hyrcoll list. Visaprocutfall and Visaidxutfall
' instead list checked agreements with percentage or index supplements computed by a
' cyvovel.Class1 instance, and enable Button_Nästa only when more than the three trailing rows
' were written. Each of these three methods first resets hyrcoll and clears its output list, then
' appends a blank row and a sum row, plus a difference row in the supplement views. The remaining
' methods fill the category, type and property lists from collections held by DalrorioMDI, several
' of them only when progsetting.egenkontoplan is False.
Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form
    Friend WithEvents ListView21 As System.Windows.Forms.ListView
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Source list for Visaprocutfall: checked items carry a cl_skapa.avtal in Tag, and items drawn
    ''' in red are skipped there.
    ''' </summary>
    Friend WithEvents ListView23 As System.Windows.Forms.ListView

#Region " Windows Form Designer generated code "

    Friend WithEvents ListView24 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Output list of Visaprocutfall; after a run it holds one row per listed agreement plus three
    ''' trailing rows.
    ''' </summary>
    Friend WithEvents ListView25 As System.Windows.Forms.ListView
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Source list for Visautfall: each checked item with a Tag must carry a cl_skapa.hyresobjekt.
    ''' </summary>
    Friend WithEvents ListView6 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Its text is read with CDbl once for every preview row, so it must hold a number; non-numeric
    ''' text makes CDbl throw.
    ''' </summary>
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    ''' <summary>
    ''' The four radio buttons choose the calculation in Visautfall: 1 adds kronor per square metre,
    ''' 2 adds a percentage of the rent, 3 adds a fixed amount per month, 4 adds a percentage per
    ''' square metre. If none is checked, a row gets only its name and old rent and adds 0 to the
    ''' new total.
    ''' </summary>
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton

#End Region
    ''' <summary>
    ''' Output list of Visautfall, with columns name, old rent, change, new rent, and start date or
    ''' "Avtal saknas".
    ''' </summary>
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Source list for Visaidxutfall: checked items carry a cl_skapa.avtal whose index data is
    ''' used.
    ''' </summary>
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ListView7 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Output list of Visaidxutfall, ending with the same three trailing rows as ListView25.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    ''' <summary>
    ''' For each checked unit, reads its agreement rows that are still in force on the From date,
    ''' and for each row derives a base amount, a new amount and a start date. It writes one
    ''' ListView2 row per agreement row and records a matching Hyresändring in hyrcoll.
    ''' </summary>
    Sub Visautfall()


        ListView2.Items.Clear()
        Dim subitem As ListViewItem
        Dim ho As cl_skapa.hyresobjekt
        Dim sql As String = ""
        ' gammal sums old amounts and summanu sums new amounts over all preview rows; the sum row
        ' shows both and their difference.
        Dim gammal As Double = 0
        Dim summanu As Double = 0

        ' A fresh list, so changes from an earlier preview are dropped; every preview row below
        ' appends exactly one Hyresändring.
        hyrcoll = New ArrayList

        ' The loop variable is reused below to hold the new ListView2 row; For Each keeps its own
        ' enumerator, so the checked items visited are not affected.
        For Each subitem In ListView6.CheckedItems
            Dim datum As Date
            datum = From.Value

            If Not subitem.Tag Is Nothing Then
                ho = subitem.Tag
                ' Declared per unit, not per agreement row; in the branch with no returned rows it
                ' is never assigned, so those units always show "Avtal saknas".
                Dim debitering As cl_skapa.avtal = Nothing

                sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.[Avtalsrad-ID], Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Hyresobjekt.Hyra, Hyresobjekt.Storlek"
                sql = sql & " FROM Hyresobjekt LEFT JOIN (Avtal LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                ' A row counts as in force if its Tomdatum is on or after the From date, equals
                ' the placeholder '____-__-__', or is Null. Because of the LEFT JOINs, a unit with
                ' no agreement still returns one row with null IDs. So an empty result means the
                ' unit's agreement rows all ended before the From date.
                sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & ") AND ((Avtalsrader.Tomdatum)>='" & datum.ToShortDateString.ToString & "' Or (Avtalsrader.Tomdatum)='____-__-__' Or (Avtalsrader.Tomdatum) Is Null)) ORDER BY Avtalsrader.Fromdatum;"

                Dim avtrader As New ADODB.Recordset
                avtrader.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not avtrader.EOF Then
                    ' avtalsrad finns och senaste månaden fortfarande gäller
                    Dim avtalfunnits = True
                    ' One preview row per recordset row, so a unit with several open agreement
                    ' rows appears several times and each amount enters the totals.
                    Do
                        subitem = ListView2.Items.Add(ho.Namn)

                        Dim förändring As Double = CDbl(MaxBox1.Text)
                        Dim hyran As Double = 0
                        Dim belopp#
                        Dim hostorlek As Double
                        Dim hyresändring As cl_skapa.Hyresändring
                        ' A null Avtals-ID or Avtalsrad-ID means the unit has no agreement row, so
                        ' the unit's own Hyra is the base amount.
                        If avtrader.Fields.Item("Avtals-ID").Value Is System.DBNull.Value = False AndAlso avtrader.Fields.Item("Avtalsrad-ID").Value Is System.DBNull.Value = False Then
                            ' Looks the agreement up in the in-memory collection; if it is not
                            ' found, the unit's Hyra column is used as the base instead of Belopp.
                            debitering = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(avtrader.Fields.Item("Avtals-ID").Value))

                            If Not debitering Is Nothing Then
                                ' avtal finns, ändra värdet
                                subitem.SubItems.Add(Format(avtrader.Fields.Item("Belopp").Value, "##,##0") & " kr")
                                belopp = CDbl(avtrader.Fields.Item("Belopp").Value)
                                hostorlek = CDbl(avtrader.Fields.Item("Storlek").Value)
                                hyresändring = New cl_skapa.Hyresändring
                                hyresändring.avtal = CLng(avtrader.Fields.Item("Avtals-ID").Value)
                                hyresändring.debid = CLng(avtrader.Fields.Item("Avtalsrad-ID").Value)
                                hyresändring.ho = ho
                                hyresändring.belopp = 0
                                hyresändring.from = ""
                                datum = From.Value
                                ' Finds the latest Tom among this agreement's notices with Backad
                                ' = 0; datum becomes the day after it, the first day not yet
                                ' covered by a notice. With no such notice, datum stays at the
                                ' From date.
                                sql = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                                sql = sql & " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                                sql = sql & " HAVING (((Avier.[Avtals-ID])=" & debitering.ID & ") AND ((Avier.Backad)=0));"
                                Dim avires As New ADODB.Recordset
                                avires.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                If Not avires.EOF Then
                                    If avires.Fields.Item("MaxförFrom").Value Is System.DBNull.Value = False Then
                                        If IsDate(avires.Fields.Item("MaxförFrom").Value) Then
                                            datum = CDate(avires.Fields.Item("MaxförFrom").Value).AddDays(1)
                                        End If
                                    End If
                                End If
                                avires.Close()
                                avires = Nothing
                                ' If the row has a real end date and the first uncovered day lies
                                ' after it, the row covers nothing left to charge. The agreement
                                ' is dropped and its IDs are zeroed, so the row shows "Avtal
                                ' saknas" and its Hyresändring gets an empty start date. Dates are
                                ' compared as text here and below, so ordering follows the
                                ' characters of the short date string and the stored value.
                                If avtrader.Fields.Item("Tomdatum").Value Is System.DBNull.Value = False AndAlso (datum.ToShortDateString > avtrader.Fields.Item("Tomdatum").Value And avtrader.Fields.Item("Tomdatum").Value <> "____-__-__") Then
                                    debitering = Nothing
                                    hyresändring.avtal = 0
                                    hyresändring.debid = 0

                                End If
                                ' Together with the check after it, the start date becomes the
                                ' latest of three dates: the first uncovered day, the agreement
                                ' row's Fromdatum and the From date. For example, if the From date
                                ' is earlier than both and the first uncovered day is later than
                                ' Fromdatum, the first uncovered day is chosen.
                                If datum.ToShortDateString > From.Value.ToShortDateString Then
                                    ' datum är senare än från datum
                                    ' välj nytt datum
                                    hyresändring.from = datum.ToShortDateString.ToString
                                Else
                                    If avtrader.Fields.Item("Fromdatum").Value > From.Value.ToShortDateString Then
                                        ' avrtals raden börjar efter från datum
                                        ' välj avtalsraden
                                        hyresändring.from = avtrader.Fields.Item("Fromdatum").Value
                                    Else

                                        ' välj fromdatum
                                        hyresändring.from = From.Value.ToShortDateString
                                    End If

                                End If
                                ' Applies only while the agreement is still kept, lifting a start
                                ' date that falls before the row begins.
                                If Not (debitering Is Nothing) Then
                                    If hyresändring.from < avtrader.Fields.Item("Fromdatum").Value Then
                                        hyresändring.from = avtrader.Fields.Item("Fromdatum").Value
                                    End If
                                End If
                            Else
                                ' avtal finns inte, härled ny hyra
                                subitem.SubItems.Add(Format(avtrader.Fields.Item("Hyra").Value, "##,##0") & " kr")
                                ' Agreement ID present but unknown to the collection: the unit's
                                ' Hyra is the base and the change carries no agreement IDs.
                                belopp = CDbl(avtrader.Fields.Item("Hyra").Value)
                                hostorlek = CDbl(avtrader.Fields.Item("Storlek").Value)
                                hyresändring = New cl_skapa.Hyresändring
                                hyresändring.avtal = 0
                                hyresändring.debid = 0
                                hyresändring.ho = ho
                                hyresändring.belopp = 0
                                hyresändring.from = ""

                            End If
                        Else
                            ' avtal finns inte, härled ny hyra
                            subitem.SubItems.Add(Format(avtrader.Fields.Item("Hyra").Value, "##,##0") & " kr")
                            ' Same fallback for a unit with no agreement row at all; the Hyra and
                            ' Storlek columns still come from the joined Hyresobjekt.
                            belopp = CDbl(avtrader.Fields.Item("Hyra").Value)
                            hostorlek = CDbl(avtrader.Fields.Item("Storlek").Value)
                            hyresändring = New cl_skapa.Hyresändring
                            hyresändring.avtal = 0
                            hyresändring.debid = 0
                            hyresändring.ho = ho
                            hyresändring.belopp = 0
                            hyresändring.from = ""
                        End If


                        ' The old amount is added even when the new amount ends up as "Fel", so
                        ' such a row counts as a drop to 0 in the change total.
                        gammal = gammal + belopp
                        ' Example: belopp 6000 and storlek 60 give 100 per square metre; a change
                        ' of 5 gives 105 × 60 = 6300. Fix(x + 0.5) rounds to the nearest krona for
                        ' positive amounts. A size of 0 leaves hyran at 0.
                        If RadioButton1.Checked = True Then
                            ' höjning i kronor per kvm
                            If IsNumeric(hostorlek) Then
                                If hostorlek > 0 Then
                                    hyran = belopp / hostorlek
                                    hyran = (hyran + förändring) * hostorlek
                                    hyran = Fix(hyran + 0.5)

                                End If
                            End If
                            ' A result of 0 is shown as "Fel" with the old amount in the new-rent
                            ' column, but the Hyresändring still records 0 and 0 enters summanu.
                            If hyran <> 0 Then
                                subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                                subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                            Else
                                subitem.SubItems.Add("Fel")
                                subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                            End If
                            If debitering Is Nothing Then
                                subitem.SubItems.Add("Avtal saknas")
                                hyresändring.from = ""
                                hyresändring.belopp = hyran
                            Else
                                subitem.SubItems.Add(hyresändring.from)
                                hyresändring.belopp = hyran
                            End If
                        ElseIf RadioButton2.Checked = True Then
                            ' Procentuell höjning av hyran 
                            hyran = belopp * (1 + (förändring / 100)) + 0.5
                            hyran = Fix(hyran)

                            If hyran <> 0 Then
                                subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                                subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                            Else
                                subitem.SubItems.Add("Fel")
                                subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                            End If
                            If debitering Is Nothing Then
                                subitem.SubItems.Add("Avtal saknas")
                                hyresändring.from = ""
                                hyresändring.belopp = hyran
                            Else
                                subitem.SubItems.Add(hyresändring.from)
                                hyresändring.belopp = hyran
                            End If

                        ElseIf RadioButton3.Checked = True Then
                            ' belopp(kr) per månad
                            hyran = belopp + förändring
                            If hyran <> 0 Then
                                subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                                subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                            Else
                                subitem.SubItems.Add("Fel")
                                subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                            End If
                            If debitering Is Nothing Then
                                subitem.SubItems.Add("Avtal saknas")
                                hyresändring.from = ""
                                hyresändring.belopp = hyran
                            Else
                                subitem.SubItems.Add(hyresändring.from)
                                hyresändring.belopp = hyran
                            End If
                        ElseIf RadioButton4.Checked = True Then

                            ' Procentuell höjning per kvm
                            If IsNumeric(hostorlek) Then
                                ' Dividing by and then multiplying by the size gives the same
                                ' value as mode 2. The difference is that it is only computed when
                                ' the size is above 0; otherwise the row is "Fel".
                                If hostorlek > 0 Then
                                    hyran = belopp / hostorlek
                                    hyran = hyran * (1 + (förändring / 100)) * hostorlek
                                    hyran = Fix(hyran + 0.5)
                                End If
                            End If
                            If hyran <> 0 Then
                                subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                                subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                            Else
                                subitem.SubItems.Add("Fel")
                                subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                            End If
                            If debitering Is Nothing Then
                                subitem.SubItems.Add("Avtal saknas")
                                hyresändring.from = ""
                                hyresändring.belopp = hyran
                            Else
                                subitem.SubItems.Add(hyresändring.from)
                                hyresändring.belopp = hyran
                            End If
                        End If
                        ' Rows shown as "Fel" add 0 here.
                        summanu = summanu + hyran
                        If Not hyresändring Is Nothing Then
                            hyrcoll.Add(hyresändring)
                        End If

                        ' Advances to the next agreement row of the same unit; the loop ends at
                        ' EOF.
                        avtrader.MoveNext()
                    Loop Until avtrader.EOF
                Else
                    ' Saknar avtalsrad eller utgången
                    Dim förändring As Double = CDbl(MaxBox1.Text)
                    Dim hyran As Double = 0
                    Dim avtalfunnits = False
                    subitem = ListView2.Items.Add(ho.Namn)
                    subitem.SubItems.Add(Format(ho.Hyra, "##,##0") & " kr")
                    Dim belopp# = ho.Hyra
                    Dim hostorlek As Double = ho.Storlek
                    Dim hyresändring As New cl_skapa.Hyresändring
                    hyresändring.avtal = 0
                    hyresändring.debid = 0
                    hyresändring.ho = ho
                    hyresändring.belopp = 0
                    hyresändring.from = ""



                    ' The four modes below compute exactly as in the loop above, with the same
                    ' rounding and "Fel" rules.
                    gammal = gammal + belopp
                    If RadioButton1.Checked = True Then
                        ' höjning i kronor per kvm
                        If IsNumeric(hostorlek) Then
                            If hostorlek > 0 Then
                                hyran = belopp / hostorlek
                                hyran = (hyran + förändring) * hostorlek
                                hyran = Fix(hyran + 0.5)
                            End If
                        End If
                        If hyran <> 0 Then
                            subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                            subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                        Else
                            subitem.SubItems.Add("Fel")
                            subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                        End If
                        ' debitering is still Nothing from its declaration, so this branch always
                        ' writes "Avtal saknas" and an empty start date.
                        If debitering Is Nothing Then
                            subitem.SubItems.Add("Avtal saknas")
                            hyresändring.from = ""
                            hyresändring.belopp = hyran
                        Else
                            subitem.SubItems.Add(hyresändring.from)
                            hyresändring.belopp = hyran
                        End If
                    ElseIf RadioButton2.Checked = True Then
                        ' Procentuell höjning av hyran 
                        hyran = belopp * (1 + (förändring / 100)) + 0.5
                        hyran = Fix(hyran)

                        If hyran <> 0 Then
                            subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                            subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                        Else
                            subitem.SubItems.Add("Fel")
                            subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                        End If
                        If debitering Is Nothing Then
                            subitem.SubItems.Add("Avtal saknas")
                            hyresändring.from = ""
                            hyresändring.belopp = hyran
                        Else
                            subitem.SubItems.Add(hyresändring.from)
                            hyresändring.belopp = hyran
                        End If

                    ElseIf RadioButton3.Checked = True Then
                        ' belopp(kr) per månad
                        hyran = belopp + förändring
                        If hyran <> 0 Then
                            subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                            subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                        Else
                            subitem.SubItems.Add("Fel")
                            subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                        End If
                        If debitering Is Nothing Then
                            subitem.SubItems.Add("Avtal saknas")
                            hyresändring.from = ""
                            hyresändring.belopp = hyran
                        Else
                            subitem.SubItems.Add(hyresändring.from)
                            hyresändring.belopp = hyran
                        End If
                    ElseIf RadioButton4.Checked = True Then
                        ' Procentuell höjning per kvm
                        If IsNumeric(hostorlek) Then
                            If hostorlek > 0 Then
                                hyran = belopp / hostorlek
                                hyran = hyran * (1 + (förändring / 100)) * hostorlek
                                hyran = Fix(hyran + 0.5)
                            End If
                        End If
                        If hyran <> 0 Then
                            subitem.SubItems.Add(Format((hyran - belopp), "##,##0") & " kr")
                            subitem.SubItems.Add(Format(hyran, "##,##0") & " kr")
                        Else
                            subitem.SubItems.Add("Fel")
                            subitem.SubItems.Add(Format(belopp, "##,##0") & " kr")
                        End If
                        If debitering Is Nothing Then
                            subitem.SubItems.Add("Avtal saknas")
                            hyresändring.from = ""
                            hyresändring.belopp = hyran
                        Else
                            subitem.SubItems.Add(hyresändring.from)
                            hyresändring.belopp = hyran
                        End If
                    End If
                    summanu = summanu + hyran
                    If Not hyresändring Is Nothing Then
                        hyrcoll.Add(hyresändring)
                    End If
                End If
                ' Closes the per-unit recordset before the next checked unit opens its own.
                avtrader.Close()
                avtrader = Nothing
            End If
        Next
        ' vi lägger till summa raden

        subitem = ListView2.Items.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        ' The totals row shows the old total, the total change and the new total. For example,
        ' rows of 6000→6300 and 5000→5150 give 11000, 450 and 11450.
        subitem = ListView2.Items.Add("Summa:")
        subitem.SubItems.Add(Format(gammal, "##,##0") & " kr")
        subitem.SubItems.Add(Format(summanu - gammal, "##,##0") & " kr")
        subitem.SubItems.Add(Format(summanu, "##,##0") & " kr")
        subitem.SubItems.Add("")
    End Sub

    ''' <summary>
    ''' Lists each checked agreement that is not drawn in red, with its base rent, percentage and
    ''' two supplement amounts from Räknautprocenttillägg. It totals both amounts and their
    ''' difference, and enables Button_Nästa only if at least one agreement was listed.
    ''' </summary>
    Sub Visaprocutfall()
        Dim ho As cl_skapa.hyresobjekt
        Dim subitem As ListViewItem
        Dim sql As String = ""
        Dim datum As Date
        Dim oldinhyra#
        Dim newinhyra#
        Dim hyresändring As cl_skapa.Hyresändring
        Dim avtal As cl_skapa.avtal
        Dim sammanu As Double = 0.0
        Dim sammanya As Double = 0.0
        Dim vilkatypstr As String = ""
        Dim txt$
        Dim tillagg As New cyvovel.Class1

        ' Reset here but not filled by this method.
        hyrcoll = New ArrayList
        datum = From.Value
        ListView25.Items.Clear()
        For Each subitem In ListView23.CheckedItems
            ' Both conditions are evaluated because And does not short-circuit; red items are left
            ' out of the preview.
            If Not subitem.Tag Is Nothing And subitem.ForeColor <> Color.Red Then


                avtal = CType(subitem.Tag, cl_skapa.avtal)

                ' The loop variable is reused for the new output row; enumeration of ListView23's
                ' checked items is unaffected.
                subitem = ListView25.Items.Add(avtal.Hyresobjekt.Namn)
                subitem.Tag = avtal

                subitem.SubItems.Add(Format(avtal.procuppr.bashyra, "##,##0") & " kr")
                subitem.SubItems.Add(avtal.procuppr.procent)
                ' The first supplement is computed with today's date string and summed into
                ' sammanya; the second, with an empty string, is summed into sammanu.
                Dim tillappr As Double = tillagg.Räknautprocenttillägg(avtal, Now.ToShortDateString)
                sammanya += tillappr
                subitem.SubItems.Add((Format(tillappr, "##,##0") & " kr"))


                tillappr = tillagg.Räknautprocenttillägg(avtal, "")
                sammanu += tillappr
                subitem.SubItems.Add(Format(tillappr, "##,##0") & " kr")

            End If

        Next
        subitem = ListView25.Items.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem = ListView25.Items.Add("Summa:")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        ' The sums are rounded half up for display, but Skillnad uses the unrounded totals. For
        ' example, 100.6 and 200.4 show as 101 and 200, while Skillnad shows 99.8 formatted as
        ' 100.
        subitem.SubItems.Add(Format(Fix(sammanya + 0.5), "##,##0") & " kr")
        subitem.SubItems.Add(Format(Fix(sammanu + 0.5), "##,##0") & " kr")
        subitem = ListView25.Items.Add("Skillnad:")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add(Format((sammanu - sammanya), "##,##0") & " kr")
        Button_Nästa.Enabled = True
        ' Three items means only the blank, Summa and Skillnad rows exist, so nothing was listed
        ' and the next step stays disabled.
        If ListView25.Items.Count = 3 Then
            Button_Nästa.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lists each checked agreement's index data with two supplements from Räknauttillägg: one up
    ''' to the agreement's tillår, and one with an empty string labelled with the latest KPI year
    ''' and month. It totals both and their difference; rows whose tillår is too short are marked
    ''' "FEL" and left out of the totals.
    ''' </summary>
    Sub Visaidxutfall()
        Dim ho As cl_skapa.hyresobjekt
        Dim subitem As ListViewItem
        Dim sql As String = ""
        Dim datum As Date
        Dim oldinhyra#
        Dim newinhyra#
        Dim hyresändring As cl_skapa.Hyresändring
        Dim avtal As cl_skapa.avtal
        Dim sammanu As Double = 0.0
        Dim sammanya As Double = 0.0
        Dim vilkatypstr As String = ""
        Dim tillagg As New cyvovel.Class1

        hyrcoll = New ArrayList
        datum = From.Value
        ListView1.Items.Clear()

        ' Takes the last KPI entry, so Database_Kpi must hold at least one entry or the index -1
        ' fails.
        Dim år As String = DalrorioMDI.Database_Kpi(DalrorioMDI.Database_Kpi.Count - 1).år

        Dim KPImånad As String
        ' Labels the latest quarter that has a non-zero value, checking October, then July, then
        ' April; if all three are 0 the label is January.
        If DalrorioMDI.Database_Kpi(DalrorioMDI.Database_Kpi.Count - 1).index10 <> 0 Then
            KPImånad = "Okt"
        ElseIf DalrorioMDI.Database_Kpi(DalrorioMDI.Database_Kpi.Count - 1).index7 <> 0 Then
            KPImånad = "Juli"
        ElseIf DalrorioMDI.Database_Kpi(DalrorioMDI.Database_Kpi.Count - 1).index4 <> 0 Then
            KPImånad = "April"
        Else
            KPImånad = "Jan"
        End If


        ' The connection must be set before LäsKPI reads the KPI data that Räknauttillägg uses
        ' below.
        tillagg.conn = DalrorioMDI.connobj
        tillagg.LäsKPI()
        For Each subitem In ListView3.CheckedItems
            If Not subitem.Tag Is Nothing Then


                avtal = CType(subitem.Tag, cl_skapa.avtal)

                subitem = ListView1.Items.Add(avtal.Hyresobjekt.Namn)
                subitem.Tag = avtal

                subitem.SubItems.Add(Format(avtal.index.bashyra, "##,##0") & " kr")
                subitem.SubItems.Add(avtal.index.basår)
                subitem.SubItems.Add(avtal.index.skillnad)
                Dim tillappr As Double = tillagg.Räknauttillägg(avtal.index, avtal.index.tillår)
                ' Typ 0 is the yearly index, labelled with tillår as it stands and with the latest
                ' KPI year.
                If avtal.index.Typ = 0 Then
                    ' årsindex
                    subitem.SubItems.Add("(" & avtal.index.tillår & ") " & Format(tillappr, "##,##0") & " kr")
                    Dim tillsamm As Double = tillagg.Räknauttillägg(avtal.index, "")
                    subitem.SubItems.Add("(" & år & ") " & Format(tillsamm, "##,##0") & " kr")
                    sammanya += tillappr
                    sammanu += tillsamm
                Else

                    ' For other types, tillår must have at least five characters: the first four
                    ' are the year and the fifth selects the month, so "2015X" is shown as "(2015
                    ' Okt)". An unmatched fifth character keeps the month text from an earlier
                    ' row, or "" if there is none.
                    If avtal.index.tillår.Length > 4 Then
                        ' KPI
                        If avtal.index.tillår.Substring(4, 1) = "1" Then
                            vilkatypstr = "Jan"
                        ElseIf avtal.index.tillår.Substring(4, 1) = "4" Then
                            vilkatypstr = "April"
                        ElseIf avtal.index.tillår.Substring(4, 1) = "7" Then
                            vilkatypstr = "Juli"
                        ElseIf avtal.index.tillår.Substring(4, 1) = "X" Then
                            vilkatypstr = "Okt"
                        End If
                        subitem.SubItems.Add("(" & avtal.index.tillår.Substring(0, 4) & " " & vilkatypstr & ") " & Format(tillappr, "##,##0") & " kr")

                        Dim tillsamm As Double = tillagg.Räknauttillägg(avtal.index, "")
                        subitem.SubItems.Add("(" & år & " " & KPImånad & ") " & Format(tillsamm, "##,##0") & " kr")
                        sammanya += tillappr
                        sammanu += tillsamm
                    Else
                        ' Too short a tillår: the row shows "FEL", is not added to the totals, and
                        ' its Tag is cleared.
                        subitem.SubItems.Add("FEL " & Format(tillappr, "##,##0") & " kr")
                        subitem.SubItems.Add("")
                        subitem.Tag = Nothing
                    End If
                End If


            End If

        Next
        subitem = ListView1.Items.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem = ListView1.Items.Add("Summa:")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        ' These totals are not rounded first, unlike in Visaprocutfall; Format rounds them only
        ' for display.
        subitem.SubItems.Add(Format(sammanya, "##,##0") & " kr")
        subitem.SubItems.Add(Format(sammanu, "##,##0") & " kr")
        subitem = ListView1.Items.Add("Skillnad:")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add("")
        subitem.SubItems.Add(Format((sammanu - sammanya), "##,##0") & " kr")
        Button_Nästa.Enabled = True
        ' Same rule as in Visaprocutfall: only the three trailing rows means nothing was listed.
        If ListView1.Items.Count = 3 Then
            Button_Nästa.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' With progsetting.egenkontoplan False, refills ListView5 and ListView12 with every category,
    ''' each item tagged with its Kategori. Otherwise both lists are left untouched and the loop
    ''' adds nothing.
    ''' </summary>
    Sub VisaKategorier(Optional ByVal id As cl_skapa.Kategori = Nothing)
        If DalrorioMDI.progsetting.egenkontoplan = False Then
            ListView5.Items.Clear()
            ListView12.Items.Clear()
        End If
        Dim ko As cl_skapa.Kategori
        Dim map As ListViewItem
        For Each ko In DalrorioMDI.Database_kategorier

            If DalrorioMDI.progsetting.egenkontoplan = False Then
                map = ListView5.Items.Add(ko.Namn)
                map.Tag = ko
                map = ListView12.Items.Add(ko.Namn)
                map.Tag = ko
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refills ComboBox4 with a leading "[Alla typer]" entry of value 0 followed by every type from
    ''' Database_typer, and selects the leading entry.
    ''' </summary>
    Sub Visatyper()

        ComboBox4.Items.Clear()
        Dim FastTyp As New cl_skapa.Typ("[Alla typer]", 0)
        ComboBox4.Items.Add(FastTyp)
        For Each FastTyp In DalrorioMDI.Database_typer
            ComboBox4.Items.Add(FastTyp)
        Next
        If ComboBox4.Items.Count > 0 Then
            ComboBox4.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Clears seven property lists and refills them from Database_fastcoll with number, name and
    ''' the Fastighet in Tag. Six of them are only refilled when progsetting.egenkontoplan is False,
    ''' so with it True they stay empty after this call.
    ''' </summary>
    Sub VisaFastigheter()
        ' vi tar bort alla element i listview
        ListView4.Items.Clear()
        ListView14.Items.Clear()
        ListView7.Items.Clear()
        ListView9.Items.Clear()
        ListView17.Items.Clear()
        ListView21.Items.Clear()
        ListView24.Items.Clear()
        ' via itererar genom fastighetskollectionen att varje element finns i listboxen
        Dim fas As cl_skapa.Fastighet
        Dim map As ListViewItem
        For Each fas In DalrorioMDI.Database_fastcoll
            If DalrorioMDI.progsetting.egenkontoplan = False Then
                map = ListView4.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas

                map = ListView17.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas

                map = ListView21.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas

                map = ListView24.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas

                map = ListView14.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas
                map = ListView9.Items.Add(fas.Nr)
                map.SubItems.Add(fas.Namn)
                map.Tag = fas
            End If
            ' ListView7 is filled whatever the setting, so it always lists every property.
            map = ListView7.Items.Add(fas.Nr)
            map.SubItems.Add(fas.Namn)
            map.Tag = fas

        Next
    End Sub


End Class
