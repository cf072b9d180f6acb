' Adds one grid row for each rental object of a property that is not current today, meaning its
' end date is before today or its start date is after today. An optional search string filters the
' objects further through ShowHO. For each row, the columns come from the MOfält field list for
' the current user, or for user ID 0 when nobody is logged in. Only fields marked Visa are used,
' in Sortering order. Column 1 of each row is tagged "H" plus the object's ID. The function
' returns the updated row count.
Imports Dalrorio.Avier


Partial Public Class frm_minaobjekt

    Inherits System.Windows.Forms.Form

#Region "    Windows Form Designer generated code "
#End Region 

    ''' <summary>
    ''' antalrader is passed ByVal and is the index of the last filled row, so the caller must take
    ''' the returned value to continue filling later rows.
    ''' </summary>
    Function visabarainaktuellaobjekt(ByVal antalrader As Integer, ByVal searchstr As String, ByVal fast As cl_skapa.Fastighet) As Integer

        Dim visa As Boolean
        ' Holds the ID of the last object that was shown. It starts at 0, so an object is skipped
        ' only when it directly repeats the one before it in hocoll. Repeats that are not adjacent
        ' still get their own rows.
        Dim HyresobjektID As Long
        Dim moms As Double
        Dim indexbeloppar As Double
        Dim avtalsbeloppar As Double
        Dim avtalstillägg As Double
        Dim sqlstr As String = ""
        Dim rstfält As ADODB.Recordset

        Dim ho As cl_skapa.hyresobjekt

        Dim uthyrt_sträng As String

        ' The local moms, index and supplement sums are reset per row but never given any other
        ' value here, so every column derived from them uses zero.
        For Each ho In fast.hocoll
            visa = False

            ' Both dates are compared with today's short-date string. Objects whose period covers
            ' today keep visa False and are not listed.
            If ho.tom < Date.Now.ToShortDateString Or ho.From > Date.Now.ToShortDateString Then
                visa = True
            End If

            If searchstr <> "" And visa = True Then
                ' Uppercasing on every pass is harmless because the value is already uppercase
                ' after the first pass. ShowHO then receives the uppercase form together with the
                ' two checkbox states.
                searchstr = searchstr.ToUpper

                Try
                    ' If ShowHO throws, the assignment never happens and visa stays True, so the
                    ' object is still listed.
                    visa = ShowHO(ho, searchstr, Me.CheckBox2.Checked, Me.CheckBox3.Checked)
                Catch ex As Exception
                End Try
            End If

            If visa = True Then
                If HyresobjektID <> ho.HyresobjektID Then


                    Dim mb As Double = 0
                    uthyrt_sträng = ""

                    If visa = True Then
                        Try
                            ' The counter and the grid row count grow together. Cells are then
                            ' written at row index antalrader, which assumes the grid's rows line
                            ' up with the caller's count.
                            antalrader = antalrader + 1
                            Me.Grid1.Rows = Grid1.Rows + 1

                            ' col only advances for fields that have Visa set. Grid columns
                            ' therefore follow the Sortering order of the visible fields, not
                            ' their position in the table.
                            Dim col As Integer = 1

                            moms = 0
                            indexbeloppar = 0
                            avtalstillägg = 0
                            avtalsbeloppar = 0

                            If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
                            Else
                                ' The field layout is read again for every listed object, so a
                                ' change to MOfält during the loop affects later rows.
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Sortering;"
                            End If

                            rstfält = New ADODB.Recordset
                            ' In ADO, cursor type 2 and lock type 3 mean a dynamic cursor with
                            ' optimistic locking.
                            rstfält.Open(sqlstr, DalrorioMDI.connobj, 2, 3)

                            Do While rstfält.EOF = False

                                ' Hidden fields produce no column and do not advance col.
                                If rstfält.Fields("Visa").Value = True Then

                                    If rstfält.Fields("Namn").Value = "Hyresobjekt" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Namn
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                        ' Every object listed here is outside its active period,
                                        ' so this column always shows "Outhyrt" and no tenant is
                                        ' looked up.
                                        uthyrt_sträng = "Outhyrt"

                                        Grid1.Cell(antalrader, col).Text = uthyrt_sträng
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Lghnr" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Lghnr
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Adress" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Adress
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Postnr" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Postnr
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Ort" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Ort
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Kategori" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Kategori.Namn
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Typ" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Typ.Namn
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Andelstal" Then
                                        Dim rstAndelstal As ADODB.Recordset = Nothing
                                        Try
                                            sqlstr = "SELECT Värde FROM Andelstal"
                                            ' This selects the share value whose period has
                                            ' started by today and either ends today or later, or
                                            ' has the literal placeholder as its end date. Today's
                                            ' date is inserted as a short-date string.
                                            sqlstr &= " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"

                                            sqlstr &= ";"

                                            rstAndelstal = New ADODB.Recordset
                                            rstAndelstal.Open(sqlstr, DalrorioMDI.connobj, 2, 3)

                                            ' Only the first matching record is used. With no
                                            ' match, the cell is neither written nor locked.
                                            If rstAndelstal.EOF = False Then
                                                Grid1.Cell(antalrader, col).Text = rstAndelstal.Fields("Värde").Value
                                                Grid1.Cell(antalrader, col).Locked = True
                                            End If

                                            rstAndelstal.Close()
                                            rstAndelstal = Nothing
                                        Catch ex As Exception
                                            ' On any failure the recordset is closed if still
                                            ' open, and the cell is blanked and locked so the row
                                            ' remains readable.
                                            If rstAndelstal IsNot Nothing AndAlso rstAndelstal.State = ADODB.ObjectStateEnum.adStateOpen Then rstAndelstal.Close()
                                            Grid1.Cell(antalrader, col).Text = ""
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End Try

                                        '-------------------------------------------------------------------------------------------

                                    ElseIf rstfält.Fields("Namn").Value = "Hyresgäst bor kvar" Then

                                        ' The cell defaults to empty and shows "Ja" only when the
                                        ' tenant-stays-on lock flag is set.
                                        Grid1.Cell(antalrader, col).Text = ""
                                        Grid1.Cell(antalrader, col).Locked = True
                                        If ho.låst_då_hg_bor_kvar = True Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End If


                                    ElseIf rstfält.Fields("Namn").Value = "Storlek" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Storlek
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Hiss" Then
                                        If ho.Adress.harhiss = True Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Balkong" Then
                                        If ho.harbalkong = True Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Altan" Then
                                        If ho.haraltan = True Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Våning" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Våning
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Bashyra" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Hyra
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Hyra/år" Then
                                        Grid1.Cell(antalrader, col).Text = Format(ho.Hyra, "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Hyra/år/m²" Then
                                        ' This guard stops a zero or negative size from reaching
                                        ' the division. Either missing value gives 0 kr.
                                        If ho.Storlek > 0 And ho.Hyra > 0 Then
                                            ' Fix(x + 0.5) rounds half up for positive values.
                                            ' Example: rent 120000 and size 85 give 1411.76, plus
                                            ' 0.5 is 1412.26, which truncates to 1412 and is shown
                                            ' with thousands grouping.
                                            Grid1.Cell(antalrader, col).Text = Format(Fix((ho.Hyra / ho.Storlek) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        Else
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End If

                                    ElseIf rstfält.Fields("Namn").Value = "Hyra/månad" Then
                                        ' Example: a yearly rent of 100000 gives 8333.33 per
                                        ' month, plus 0.5 is 8333.83, which truncates to 8333 kr.
                                        Grid1.Cell(antalrader, col).Text = Format(Fix((ho.Hyra / 12) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Tillägg/månad" Then
                                        ' This divides by the current agreement's month count. If
                                        ' that step throws, the outer Catch ends the field loop
                                        ' for this row, so the remaining columns stay unfilled.
                                        Grid1.Cell(antalrader, col).Text = Format(Fix((avtalstillägg / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Index/månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix((indexbeloppar / 12) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Index/år" Then
                                        ' Unlike the other money columns, the yearly index is
                                        ' formatted without the +0.5 rounding step, so Format
                                        ' rounds it itself.
                                        Grid1.Cell(antalrader, col).Text = Format(indexbeloppar, "##,##0") & " kr"

                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Moms/månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix((moms / 12) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Moms/år" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(moms + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Tot. hyra år" Then
                                        ' The yearly total is the base rent plus index and
                                        ' supplement. With those two at zero, it equals the base
                                        ' rent.
                                        Grid1.Cell(antalrader, col).Text = Format(ho.Hyra + indexbeloppar + avtalstillägg, "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Tot. hyra månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(((ho.Hyra + indexbeloppar + avtalstillägg) / 12) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                        ' Like the per-m² rent, the total per m² falls back to 0
                                        ' kr when the size or the total is not positive.
                                        If ho.Storlek > 0 And ho.Hyra + indexbeloppar + avtalstillägg > 0 Then
                                            Grid1.Cell(antalrader, col).Text = Format(Fix(((ho.Hyra + indexbeloppar + avtalstillägg) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf rstfält.Fields("Namn").Value = "Förfallna avier" Then
                                        Try
                                            ' Overdue notices are shown as a fixed 0 kr for these
                                            ' objects and are not looked up.
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        Catch ex As Exception
                                        End Try
                                    ElseIf rstfält.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                        Try
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        Catch ex As Exception
                                        End Try
                                    Else
                                        ' Unrecognised field names still get an empty locked cell,
                                        ' so later fields stay in their columns.
                                        Grid1.Cell(antalrader, col).Text = ""
                                        Grid1.Cell(antalrader, col).Locked = True
                                    End If


                                    col = col + 1
                                    ' The tag is rewritten for each visible field. A row only gets
                                    ' its tag if at least one field is visible.
                                    Grid1.Cell(antalrader, 1).Tag = "H" & ho.HyresobjektID
                                End If

                                rstfält.MoveNext()
                            Loop


                            ' The recordset is closed and released per object before moving to the
                            ' next one.
                            rstfält.Close()
                            rstfält = Nothing
                        Catch ex As Exception
                            ' After a failure the row has already been added and counted, so it
                            ' stays in the grid partly filled.
                            If rstfält IsNot Nothing AndAlso rstfält.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rstfält.Close()
                            End If
                        End Try

                    End If
                End If

                ' The ID is recorded only for shown objects, so filtered-out objects in between do
                ' not break the adjacent-repeat check.
                HyresobjektID = ho.HyresobjektID
            End If
        Next
        ' The returned count includes rows whose fill-in failed part way.
        Return antalrader
    End Function
End Class
