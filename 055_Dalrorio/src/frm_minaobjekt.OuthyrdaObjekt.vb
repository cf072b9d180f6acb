' Fills the grid with one row for each rental object of a property that has no current agreement,
' after an optional search filter and a check that the object's period covers today. For each row
' it reads the user's column setup from MOfält, ordered by Sortering, and writes one locked cell
' for each visible field in that order. The settings table therefore decides which columns appear
' and where they sit. Row numbering is shared with the caller: antalrader is the last used row,
' each added object raises it and Grid1.Rows by one, and the new count is returned so later rows
' can follow.
Imports System.Data.OleDb
Imports Microsoft
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends the unlet objects of fast to Grid1, starting after row antalrader, and returns the
    ''' last row index written. If nothing qualifies, the input count comes back unchanged.
    ''' </summary>
    Function visabaraouthyrtobjekt(ByVal antalrader As Integer, ByVal searchstr As String, ByVal fast As cl_skapa.Fastighet) As Integer
        Dim toadd As Boolean = False
        Dim objektid As Long = 0
        Dim RS As ADODB.Recordset
        ' These amounts are reset to zero for every row and are not assigned anywhere else in this
        ' method. The index, VAT and supplement columns therefore show 0 kr, and the totals equal
        ' the base rent.
        Dim oms_moms, Omsättning_index, Avi_periodiserad, Avi_tillägg, Hyra_index, nurva As Double
        Dim sqlstr As String = ""

        For Each ho As cl_skapa.hyresobjekt In fast.hocoll
            toadd = False
            ' Only objects without a current agreement are candidates, which is why the tenant
            ' column can be filled with a fixed text further down.
            If ho.nuvarandeavtal Is Nothing Then toadd = True
            If searchstr <> "" And toadd Then
                searchstr = searchstr.ToUpper
                Try
                    ' If ShowHO throws, toadd keeps its True value, so the object is still listed
                    ' rather than hidden by a failed match.
                    toadd = ShowHO(ho, searchstr, CheckBox2.Checked, CheckBox3.Checked)
                Catch ex As Exception
                End Try
            End If
            If toadd Then
                ' Drops objects whose tom lies before today or whose From lies after today, each
                ' compared with today's short date string.
                If ho.tom < Date.Now.ToShortDateString Or ho.From > Date.Now.ToShortDateString Then toadd = False
            End If
            If toadd Then
                ' Skips an object only when its ID equals that of the last object added.
                ' Duplicates that are not next to each other are still listed.
                If Not objektid = ho.HyresobjektID Then

                    Dim hyresgäst As String
                    nurva = 0
                    hyresgäst = ""
                    If toadd Then
                        Try
                            ' The row count and the grid size grow before any cell is filled. If
                            ' something fails later in this block, the row stays in place,
                            ' counted, with whatever cells were already written.
                            antalrader = antalrader + 1
                            Grid1.Rows = Grid1.Rows + 1
                            Dim col As Integer = 1
                            oms_moms = 0
                            Omsättning_index = 0
                            Hyra_index = 0
                            Avi_tillägg = 0
                            Avi_periodiserad = 0
                            ' Without a logged-in user, the column setup stored under user ID 0 is
                            ' used. The setup is queried again for every object row.
                            If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
                            Else
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Sortering;"
                            End If
                            RS = New ADODB.Recordset
                            RS.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            Do While Not RS.EOF
                                ' Only rows with Visa set take up a grid column, so col advances
                                ' for visible fields alone and hidden fields leave no gaps.
                                If RS.Fields("Visa").Value = True Then
                                    If RS.Fields("Namn").Value = "Hyresobjekt" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Namn
                                        ' This locks the Hyresobjekt cell itself, whichever
                                        ' column it sits in.
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                        ' Every object reaching this point has no current
                                        ' agreement, so the tenant cell always reads Outhyrt.
                                        hyresgäst = "Outhyrt"
                                        Grid1.Cell(antalrader, col).Text = hyresgäst
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Lghnr" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Lghnr
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf RS.Fields("Namn").Value = "Adress" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Adress
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Postnr" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Postnr
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Ort" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Adress.Ort
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Kategori" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Kategori.Namn
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Typ" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Typ.Namn
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf RS.Fields("Namn").Value = "Hyresgäst bor kvar" Then
                                        ' The cell is cleared and locked first, so it stays blank
                                        ' unless the object is flagged as held for a remaining
                                        ' tenant.
                                        Grid1.Cell(antalrader, col).Text = ""
                                        Grid1.Cell(antalrader, col).Locked = True
                                        If ho.låst_då_hg_bor_kvar Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End If
                                    ElseIf RS.Fields("Namn").Value = "Andelstal" Then
                                        Dim rs1 As ADODB.Recordset = Nothing
                                        Try
                                            sqlstr = "SELECT Värde FROM Andelstal"
                                            ' Selects the share value valid today: Fromdatum on or
                                            ' before today, and Tomdatum on or after today or
                                            ' equal to the underscore pattern. The dates are
                                            ' compared as text, so the stored dates and the
                                            ' current short date format must sort the same way as
                                            ' strings.
                                            sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                                            sqlstr = sqlstr & ";"
                                            rs1 = New ADODB.Recordset
                                            rs1.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            ' Only the first matching share row is shown. With no
                                            ' match, the cell keeps its existing contents and lock
                                            ' state.
                                            If Not rs1.EOF Then
                                                Grid1.Cell(antalrader, col).Text = rs1.Fields("Värde").Value
                                                Grid1.Cell(antalrader, col).Locked = True
                                            End If
                                            rs1.Close()
                                            rs1 = Nothing
                                        Catch ex As Exception
                                            ' A failed share lookup closes the recordset if it is
                                            ' still open and leaves a blank locked cell, and the
                                            ' rest of the row is still filled.
                                            If rs1 IsNot Nothing AndAlso rs1.State = ObjectStateEnum.adStateOpen Then rs1.Close()
                                            rs1 = Nothing
                                            Grid1.Cell(antalrader, col).Text = ""
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End Try
                                    ElseIf RS.Fields("Namn").Value = "Storlek" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Storlek
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Hiss" Then
                                        If ho.Adress.harhiss Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Balkong" Then
                                        If ho.harbalkong Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Altan" Then
                                        If ho.haraltan Then
                                            Grid1.Cell(antalrader, col).Text = "Ja"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = "Nej"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Våning" Then
                                        Grid1.Cell(antalrader, col).Text = ho.Våning
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Bashyra" Then
                                        ' Bashyra shows the raw rent value without the kr suffix
                                        ' or thousands grouping used by the formatted columns.
                                        Grid1.Cell(antalrader, col).Text = ho.Hyra
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf RS.Fields("Namn").Value = "Hyra/år" Then
                                        ' The "##,##0" format groups thousands and shows no
                                        ' decimals. For example, a rent of 120000 shows as 120 000
                                        ' kr, with the separator depending on the current culture.
                                        Grid1.Cell(antalrader, col).Text = Format(ho.Hyra, "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Hyra/år/m²" Then
                                        If ho.Storlek > 0 And ho.Hyra > 0 Then
                                            ' Fix(x + 0.5) rounds half up for positive amounts.
                                            ' Rent 100000 over 75 m² gives 1333.33, plus 0.5 is
                                            ' 1333.83, and Fix gives 1333. The guard shows 0 kr
                                            ' whenever size or rent is not positive, which also
                                            ' avoids dividing by zero.
                                            Grid1.Cell(antalrader, col).Text = Format(Fix(ho.Hyra / ho.Storlek + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        Else
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        End If
                                    ElseIf RS.Fields("Namn").Value = "Hyra/månad" Then
                                        ' The monthly rent is a twelfth of the yearly rent,
                                        ' rounded the same way: 100000 / 12 = 8333.33, so 8333 kr.
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(ho.Hyra / 12 + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Tillägg/månad" Then
                                        ' Because only objects without a current agreement reach
                                        ' this point, the 0 kr branch is the one taken. The
                                        ' division by the agreement's months is never reached
                                        ' here.
                                        If ho.nuvarandeavtal Is Nothing Then
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = Format(Fix((Avi_tillägg) / ho.nuvarandeavtal.månader + 0.5), "##,##0") & " kr"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Index/månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(Omsättning_index / 12 + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Index/år" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Omsättning_index, "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Moms/månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(oms_moms / 12 + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Moms/år" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(oms_moms + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Tot. hyra år" Then
                                        ' The yearly total adds index and supplement to the base
                                        ' rent. With both at zero, rent 100000 shows as 100 000
                                        ' kr.
                                        Grid1.Cell(antalrader, col).Text = Format((ho.Hyra + Omsättning_index + Avi_tillägg), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Tot. hyra månad" Then
                                        Grid1.Cell(antalrader, col).Text = Format(Fix(((ho.Hyra + Omsättning_index + Avi_tillägg) / 12) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(antalrader, col).Locked = True

                                    ElseIf RS.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                        ' The same size and amount guard as the per-square-metre
                                        ' rent, applied to the full total.
                                        If ho.Storlek > 0 And ho.Hyra + Omsättning_index + Avi_tillägg > 0 Then
                                            Grid1.Cell(antalrader, col).Text = Format(Fix(((ho.Hyra + Omsättning_index + Avi_tillägg) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                        Else
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                        End If
                                        Grid1.Cell(antalrader, col).Locked = True
                                    ElseIf RS.Fields("Namn").Value = "Förfallna avier" Then
                                        Try
                                            ' Overdue notices always show 0 kr for these rows.
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True

                                        Catch ex As Exception
                                        End Try
                                    ElseIf RS.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                        Try
                                            Grid1.Cell(antalrader, col).Text = Format(0, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, col).Locked = True
                                        Catch ex As Exception
                                        End Try

                                    Else
                                        ' Field names with no matching branch still take a column,
                                        ' shown as a blank locked cell, so later columns keep
                                        ' their positions.
                                        Grid1.Cell(antalrader, col).Text = ""
                                        Grid1.Cell(antalrader, col).Locked = True
                                    End If
                                    ' col moves on only after a visible field has been written,
                                    ' which keeps grid columns in step with the Sortering order.
                                    col = col + 1
                                    ' Column 1 of the row is tagged with H followed by the object
                                    ' ID. The tag is rewritten on every visible field, but the
                                    ' value does not change.
                                    Grid1.Cell(antalrader, 1).Tag = "H" & CStr(ho.HyresobjektID)
                                End If
                                RS.MoveNext()
                            Loop
                            RS.Close()
                            RS = Nothing
                        Catch ex As Exception
                            ' Any other failure while building the row closes the settings
                            ' recordset if it is open. The loop then moves on to the next object,
                            ' keeping the partly filled row.
                            If RS IsNot Nothing AndAlso RS.State = ObjectStateEnum.adStateOpen Then RS.Close()
                            RS = Nothing
                        End Try
                    End If
                End If
                ' Records the ID only for objects that passed the filters, so the duplicate check
                ' compares against the last object actually added.
                objektid = ho.HyresobjektID
            End If
        Next
        ' The returned value is the index of the last row written, which the caller can pass back
        ' in to append further rows.
        Return antalrader
    End Function
End Class
