' Fills the form's Grid1 with one row for each leased unit of a property, applying the form's
' free-text search and checkbox filters before any row is added. For each unit in the property's
' collection, a selection flag is set from its leases, then narrowed or restored by the search
' tests, and finally checked against the previously handled unit ID. A selected unit gets a new
' grid row, rent, index, surcharge and VAT totals computed from its current lease, and then one
' cell per visible column from the user's MOfält configuration, in Sortering order. The returned
' row count lets the caller fill several properties into the same grid one after another.
Imports System.Data.OleDb
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports ADODB
Imports System.Runtime.InteropServices
Partial Public Class frm_minaobjekt
	Inherits System.Windows.Forms.Form

#Region "Visa uppgifter"

	''' <summary>
	''' Appends one grid row for each unit of the given property that passes the selection and
	''' search, writing the first new row at index antalrader + 1. It returns the new row count,
	''' so callers can chain calls across properties. A unit only starts out selected when it
	''' has a current lease or at least one upcoming lease.
	''' </summary>
	Function visabarauthyrtobjekt(ByVal antalrader As Integer, ByVal searchstr As String, ByVal fast As cl_skapa.Fastighet) As Integer
		' Selection flag for the current unit; it is reset for each unit and decides whether a row
		' is written.
		Dim Lana As Boolean = False
		' ID of the last unit written; a unit with the same ID directly after it is skipped.
		Dim prevHid As Long = 0
		Dim tempmoms As Double = 0
		Dim temphyran As Double = 0
		Dim tempuppr As Double
		Dim hyresgasten As cl_skapa.hyresgäst
		Dim tempindex As Double = 0
		Dim procenttillagg As Double = 0
		Dim rs As ADODB.Recordset
		Dim sqlstr As String
		Dim FF As New cyvovel.Class1
		' Today's short date as text; it is compared as text with lease row end dates and inside
		' the SQL date filters, so the order follows the characters of the short date format.
		Dim demonow As String = Now.ToShortDateString
		Dim hgnamn As String = ""
		Dim tempPostadress As String = ""
		' FF needs the shared connection and program settings before its index and surcharge
		' calculations are called below.
		FF.conn = DalrorioMDI.connobj
		FF.progsettings = DalrorioMDI.progsetting
		Dim hyresobjekt As cl_skapa.hyresobjekt
		For Each hyresobjekt In fast.hocoll
			' A unit is a candidate only with a current lease or a non-empty list of upcoming
			' leases; vacant units never reach the grid.
			Lana = False
			If Not hyresobjekt.nuvarandeavtal Is Nothing Then
				Lana = True
			Else
				If Not hyresobjekt.kommandeavtal Is Nothing Then
					If hyresobjekt.kommandeavtal.Count > 0 Then
						Lana = True
					End If
				End If
			End If

			' The search only narrows units that are already candidates; with an empty search
			' string every leased unit is kept. Later tests in this block can turn the flag back
			' on after ShowHO has turned it off.
			If searchstr <> "" And Lana = True Then
				' All later text matches compare against upper-cased field values, so upper-casing
				' the search makes them case-insensitive.
				searchstr = searchstr.ToUpper
				Try
					' If ShowHO throws, the flag keeps its value from the lease test above, so the
					' unit stays selected.
					Lana = ShowHO(hyresobjekt, searchstr, CheckBox2.Checked, CheckBox3.Checked)
				Catch ex As Exception

				End Try

				' Lease start and end dates are matched as substrings, for example "2024" matches
				' a start date of "2024-04-01", but only when CheckBox2, CheckBox3 and CheckBox8
				' are all unchecked.
				If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso hyresobjekt.nuvarandeavtal.From.IndexOf(searchstr) >= 0 And CheckBox2.Checked = False And CheckBox3.Checked = False And CheckBox8.Checked = False Then
					Lana = True
				ElseIf Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso hyresobjekt.nuvarandeavtal.Tom.IndexOf(searchstr) >= 0 And CheckBox2.Checked = False And CheckBox3.Checked = False And CheckBox8.Checked = False Then
					Lana = True
				End If
				' Tenant search runs only while the unit is still unmatched and CheckBox3 is
				' unchecked; it tests each tenant's name and personal number and the second-hand
				' tenant's name, and stops at the first hit.
				If CheckBox3.Checked = False And Lana = False AndAlso Not hyresobjekt.nuvarandeavtal Is Nothing Then
					For Each hyresgasten In hyresobjekt.nuvarandeavtal.Hyresgäster
						If (hyresgasten.Namn.ToUpper.IndexOf(searchstr) >= 0) Then
							Lana = True
						ElseIf (hyresgasten.Personnummer.ToUpper.IndexOf(searchstr) >= 0) Then
							Lana = True
						End If
						If Not hyresobjekt.nuvarandeavtal.andrahand Is Nothing Then
							If Not hyresobjekt.nuvarandeavtal.andrahand.andrahandhyresgäst Is Nothing Then
								If hyresobjekt.nuvarandeavtal.andrahand.andrahandhyresgäst.Namn.ToUpper.IndexOf(searchstr) >= 0 Then
									Lana = True
								End If
							End If
						End If
						If Lana Then Exit For
					Next
				End If
				' The amount of the lease's first row is matched as text, so a search of "2000"
				' matches an amount of 120000.
				If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso CStr(hyresobjekt.nuvarandeavtal.Rader.Item(0).Belopp).ToUpper.IndexOf(searchstr) >= 0 And CheckBox2.Checked = False And CheckBox3.Checked = False And CheckBox8.Checked = False Then
					Lana = True
				End If
				' As a last resort the search is treated as a notice number. Every notice joined
				' to its lease is read, and the unit matches only on an exact, case-insensitive
				' number equal to the search and a matching unit ID, not on a substring.
				If Lana = False And CheckBox2.Checked = False And CheckBox3.Checked = False Then

					sqlstr = "SELECT Avier.Avinummer, Avtal.[Hyresobjekt-ID] FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID];"
					rs = New ADODB.Recordset

					rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
					While rs.EOF = False
						If CStr(rs.Fields.Item("Avinummer").Value).ToUpper = searchstr And rs.Fields.Item("Hyresobjekt-ID").Value = hyresobjekt.HyresobjektID Then
							Lana = True
							Exit While
						End If
						rs.MoveNext()
					End While
					rs.Close()
					rs = Nothing
				End If

			End If
			' Only units still selected after the filters produce a row.
			If Lana = True Then

				' Only consecutive repeats of the same unit ID are skipped, because prevHid holds
				' just the last written ID.
				If prevHid <> hyresobjekt.HyresobjektID Then
					Dim uppsagttid1 As Double = 0
					Dim uppsagttid2 As String = ""
					If Lana Then

						Try
							' The row index and the grid row count grow before any cell is
							' written, so the new row is antalrader and cells can be addressed
							' directly.
							antalrader += 1
							Grid1.Rows = Grid1.Rows + 1
							' radnr is the grid column for the next visible field; it starts at 1
							' and grows only for fields marked as visible.
							Dim radnr As Integer = 1
							' The totals are reset for each unit so that values from the previous
							' unit do not carry into this row.
							tempmoms = 0
							tempindex = 0
							tempuppr = 0
							procenttillagg = 0
							temphyran = 0
							' With no current contract its queries find nothing (id 0) and the monthly columns divide by 1.
							Dim avtalsid As Long = If(hyresobjekt.nuvarandeavtal Is Nothing, 0, hyresobjekt.nuvarandeavtal.ID)
							Dim avtalsmånader As Integer = If(hyresobjekt.nuvarandeavtal Is Nothing, 1, hyresobjekt.nuvarandeavtal.månader)
							If Not hyresobjekt.nuvarandeavtal Is Nothing Then
								If Not hyresobjekt.nuvarandeavtal.index Is Nothing Then
									' Index surcharge for the current lease, as computed by FF.
									tempindex = FF.Räknauttillägg(hyresobjekt.nuvarandeavtal.index, "")
								End If

								If Not hyresobjekt.nuvarandeavtal.procuppr Is Nothing Then
									' Percentage increase for the current lease as of today, as
									' computed by FF.
									tempuppr = FF.Räknautprocenttillägg(hyresobjekt.nuvarandeavtal, Now.ToShortDateString)
								End If

								' The first lease row that is still valid, meaning its end date is
								' today or later as text or it is open-ended, sets the base rent.
								' Only that row's VAT rate is used, and it also applies to the
								' index and increase parts. Example: amount 120000, rate 25, index
								' 4000, increase 0 gives 30000 + 1000 = 31000 in VAT.
								For Each rad As cl_skapa.avtalsrad In hyresobjekt.nuvarandeavtal.Rader
									If rad.Tom >= demonow Or rad.Tom = "____-__-__" Then
										temphyran = rad.Belopp
										If rad.Momssats > 0 Then
											tempmoms += rad.Belopp * (rad.Momssats / 100)
											If tempindex > 0 Then
												tempmoms += tempindex * (rad.Momssats / 100)
											End If
											If tempuppr > 0 Then
												tempmoms += tempuppr * (rad.Momssats / 100)
											End If
										Else

										End If
										Exit For
									End If
								Next
								Dim FTillägg As New cl_skapa.Class1
								Dim pricenttillagg As Double = 0
								FTillägg.Conn = DalrorioMDI.connobj
								' Summeratillägg returns the surcharge total for the lease as of
								' today; whatever it leaves in pricenttillagg is then added to the
								' VAT total.
								procenttillagg = FTillägg.Summeratillägg(hyresobjekt.nuvarandeavtal.ID, Now.ToShortDateString, True, pricenttillagg)
								tempmoms += pricenttillagg
							End If
							' Without a logged-in user, the column layout stored under user ID 0
							' is used.
							If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
								sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
							Else
								sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Sortering;"
							End If
							rs = New ADODB.Recordset

							rs.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
							While rs.EOF = False
								' Each MOfält row marked Visa describes one column; the Namn value
								' picks which unit or lease value is written into it.
								If rs.Fields.Item("Visa").Value = True Then
									If rs.Fields.Item("Namn").Value = "Hyresobjekt" Or rs.Fields.Item("Namn").Value = "Hyresobjektsnamn" Then
										' The unit name is always written to column 1, whatever
										' the current radnr is, while radnr still advances for
										' this field.
										Grid1.Cell(antalrader, 1).Text = hyresobjekt.Namn
										Grid1.Cell(antalrader, 1).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Nuv. hyresgäst" Then

										Dim hgnamn2 As String = ""
										' All tenants of the current lease are joined with ", ",
										' and the trailing separator is removed below, so "X, Y, "
										' becomes "X, Y"; with no lease or no tenant list the cell
										' is empty.
										If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso Not hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
											For Each hyresgasten In hyresobjekt.nuvarandeavtal.Hyresgäster
												If hyresgasten.skyddadidentitet = -1 Then
													' The red marker for protected identity goes on the
													' tenant cell.
													Grid1.Cell(antalrader, radnr).ForeColor = Color.Red
												End If
												hgnamn = hyresgasten.Namn
												hgnamn2 &= hgnamn & ", "
											Next
										Else
											hgnamn2 = ""
										End If
										If hgnamn2.Length > 2 Then hgnamn2 = hgnamn2.Substring(0, hgnamn2.Length - 2)

										Grid1.Cell(antalrader, radnr).Text = hgnamn2
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Telefon" Then
										' Phone, fax, mobile and e-mail come from the first tenant
										' of the current lease only.
										If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso Not hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Hyresgäster.Item(0).Hemtelefon
										Else : Grid1.Cell(antalrader, radnr).Text = ""
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Telefax" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso Not hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Hyresgäster.Item(0).fax
										Else : Grid1.Cell(antalrader, radnr).Text = ""
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Mobil" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso Not hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Hyresgäster.Item(0).Mobil
										Else : Grid1.Cell(antalrader, radnr).Text = ""
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "e-post" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing AndAlso Not hyresobjekt.nuvarandeavtal.Hyresgäster Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Hyresgäster.Item(0).epost
										Else : Grid1.Cell(antalrader, radnr).Text = ""
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Lghnr" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Lghnr
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Adress" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Adress.Adress
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Postnr" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Adress.Postnr
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Ort" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Adress.Ort
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Kommun" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Adress.Kommun
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Område" Then
										' A property without an area gets an empty cell instead of
										' a name.
										If Not hyresobjekt.Fastighet.område Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Fastighet.område.Namn
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Kategori" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Kategori.Namn
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Hyresgäst bor kvar" Then
										Grid1.Cell(antalrader, radnr).Text = ""
										Grid1.Cell(antalrader, radnr).Locked = True
										' "Ja" is shown only when the unit is locked because the
										' tenant stays on; otherwise the cell stays empty.
										If hyresobjekt.låst_då_hg_bor_kvar = True Then
											Grid1.Cell(antalrader, radnr).Text = "Ja"
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Verksamhetsinriktning" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											If Not hyresobjekt.nuvarandeavtal.verksamhet Is Nothing Then
												Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.verksamhet.namn
												Grid1.Cell(antalrader, radnr).Locked = True
											Else
												Grid1.Cell(antalrader, radnr).Text = ""
												Grid1.Cell(antalrader, radnr).Locked = True
											End If
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Stödboende adress" Then
										tempPostadress = ""
										' Looks up the lease's address entry with that name; the
										' cell shows the reference, a line break and the address,
										' or the address alone when the reference is null. With no
										' current lease the ID is 0 and the cell stays empty.
										sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtalsid & " AND Namn = 'Stödboende';"
										Dim rs4 As New ADODB.Recordset
										rs4.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
										If rs4.EOF = False Then
											If rs4.Fields.Item("Referens").Value IsNot DBNull.Value Then
												tempPostadress = rs4.Fields.Item("Referens").Value & nl
											End If
											tempPostadress &= rs4.Fields.Item("Adress").Value
										End If
										rs4.Close()
										rs4 = Nothing
										Grid1.Cell(antalrader, radnr).Text = tempPostadress
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Referensboende adress" Then
										tempPostadress = ""
										sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avtalsid & " AND Namn = 'Referensboende';"
										Dim rs4 As New ADODB.Recordset
										rs4.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
										If rs4.EOF = False Then
											If rs4.Fields.Item("Referens").Value IsNot DBNull.Value Then
												tempPostadress = rs4.Fields.Item("Referens").Value & nl
											End If
											tempPostadress &= rs4.Fields.Item("Adress").Value
										End If
										rs4.Close()
										rs4 = Nothing
										Grid1.Cell(antalrader, radnr).Text = tempPostadress
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Typ" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Typ.Namn
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Storlek" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Storlek
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Andelstal" Then
										Dim andelstalet2 As ADODB.Recordset = Nothing
										Try

											sqlstr = "SELECT Värde FROM Andelstal"
											' Picks the share value whose period covers today; the
											' dates are compared as text, and an end date of
											' "____-__-__" counts as open-ended.
											sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & hyresobjekt.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & DateTime.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & DateTime.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
											sqlstr = sqlstr & ";"

											andelstalet2 = New ADODB.Recordset
											andelstalet2.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

											If andelstalet2.EOF = False Then

												Grid1.Cell(antalrader, radnr).Text = andelstalet2.Fields.Item("Värde").Value
												Grid1.Cell(antalrader, radnr).Locked = True
											End If
											andelstalet2.Close()
											andelstalet2 = Nothing
										Catch ex As Exception
											' On any failure the recordset is closed if still open
											' and the cell is left empty, so the rest of the row
											' is still filled.
											If andelstalet2 IsNot Nothing AndAlso andelstalet2.State = ADODB.ObjectStateEnum.adStateOpen Then andelstalet2.Close()
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End Try
									ElseIf rs.Fields.Item("Namn").Value = "Våning" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Våning
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Hiss" Then
										If hyresobjekt.Adress.harhiss = True Then
											Grid1.Cell(antalrader, radnr).Text = "Ja"
										Else : Grid1.Cell(antalrader, radnr).Text = "Nej"
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Balkong" Then
										If hyresobjekt.harbalkong = True Then
											Grid1.Cell(antalrader, radnr).Text = "Ja"
										Else : Grid1.Cell(antalrader, radnr).Text = "Nej"
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Altan" Then
										If hyresobjekt.haraltan = True Then
											Grid1.Cell(antalrader, radnr).Text = "Ja"
										Else : Grid1.Cell(antalrader, radnr).Text = "Nej"
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Bashyra" Then
										Grid1.Cell(antalrader, radnr).Text = hyresobjekt.Hyra
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Hyra/år" Then
										' Yearly rent is base rent plus index plus percentage
										' increase, without surcharges.
										Grid1.Cell(antalrader, radnr).Text = Format(temphyran + tempindex + tempuppr, "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Hyra/år/m²" Then
										If hyresobjekt.Storlek > 0 And temphyran > 0 Then
											' Fix(x + 0.5) rounds a positive value to the nearest
											' whole krona. Example: (120000 + 4000) / 80 m² = 1550
											' gives "1,550 kr", shown with the current culture's
											' group separator. A unit without a size or without
											' base rent shows 0.
											Grid1.Cell(antalrader, radnr).Text = Format(Fix(((temphyran + tempindex + tempuppr) / hyresobjekt.Storlek) + 0.5), "##,##0") & " kr"
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Hyra/månad" Then
										' The monthly columns divide the yearly figures by the
										' lease's månader value, for example 124000 / 12 =
										' 10333.33, which becomes 10333 after adding 0.5 and
										' truncating.
										Grid1.Cell(antalrader, radnr).Text = Format(Fix(((temphyran + tempindex + tempuppr) / avtalsmånader) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Tillägg/månad" Then
										Grid1.Cell(antalrader, radnr).Text = Format(Fix((procenttillagg / avtalsmånader) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Index/månad" Then
										Grid1.Cell(antalrader, radnr).Text = Format(Fix((tempindex / avtalsmånader) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Index/år" Then
										Grid1.Cell(antalrader, radnr).Text = Format((tempindex), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Moms/månad" Then
										Grid1.Cell(antalrader, radnr).Text = Format(Fix(((tempmoms) / avtalsmånader) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Moms/år" Then
										Grid1.Cell(antalrader, radnr).Text = Format(Fix(((tempmoms)) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Tot. hyra år" Then
										' The total columns also add the surcharge total that the
										' yearly rent column leaves out.
										Grid1.Cell(antalrader, radnr).Text = Format(temphyran + tempindex + tempuppr + procenttillagg, "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Tot. hyra månad" Then
										Grid1.Cell(antalrader, radnr).Text = Format(Fix(((temphyran + tempindex + tempuppr + procenttillagg) / avtalsmånader) + 0.5), "##,##0") & " kr"
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Tot. hyra år/m²" Then
										If hyresobjekt.Storlek > 0 Then
											Grid1.Cell(antalrader, radnr).Text = Format(Fix(((temphyran + tempindex + tempuppr + procenttillagg) / hyresobjekt.Storlek) + 0.5), "##,##0") & " kr"
										Else
											Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
										End If

										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Fr.o.m." Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.From
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "T.o.m." Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Tom
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Uppsägningstid" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Upps.Namn
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If

									ElseIf rs.Fields.Item("Namn").Value = "Förlängningstid" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.nuvarandeavtal.Förl.Namn
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If

									ElseIf rs.Fields.Item("Namn").Value = "Betalningssätt" Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then

											' Payment method codes are mapped to display names;
											' any other code writes no text into the cell.
											If hyresobjekt.nuvarandeavtal.Betsätt = "bg" Then
												Grid1.Cell(antalrader, radnr).Text = "Bankgiro"
											ElseIf hyresobjekt.nuvarandeavtal.Betsätt = "bgocr" Then
												Grid1.Cell(antalrader, radnr).Text = "Bankgiro OCR"
											ElseIf hyresobjekt.nuvarandeavtal.Betsätt = "pg" Then
												Grid1.Cell(antalrader, radnr).Text = "Plusgiro"
											ElseIf hyresobjekt.nuvarandeavtal.Betsätt = "pgocr" Then
												Grid1.Cell(antalrader, radnr).Text = "Plusgiro OCR"
											ElseIf hyresobjekt.nuvarandeavtal.Betsätt = "ag" Then
												Grid1.Cell(antalrader, radnr).Text = "Autogiro"
											ElseIf hyresobjekt.nuvarandeavtal.Betsätt = "ef" Then
												Grid1.Cell(antalrader, radnr).Text = "E-faktura"
											End If
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "E-post avis." Then
										If Not hyresobjekt.nuvarandeavtal Is Nothing Then
											' The e-mail notice flag is read from the first tenant
											' of the current lease.
											If hyresobjekt.nuvarandeavtal.Hyresgäster.Item(0).Skickaavipåepost = True Then
												Grid1.Cell(antalrader, radnr).Text = "Ja"
												Grid1.Cell(antalrader, radnr).Locked = True
											Else
												Grid1.Cell(antalrader, radnr).Text = ""
												Grid1.Cell(antalrader, radnr).Locked = True
											End If
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Uppsagt" Then

										If Not hyresobjekt.nuvarandeavtal Is Nothing Then

											' For a terminated lease, an upcoming lease is
											' reported first, then renegotiation, and then a plain
											' "JA".
											If hyresobjekt.nuvarandeavtal.Uppsagt = True Then
												If hyresobjekt.kommandeavtal.Count > 0 Then
													Grid1.Cell(antalrader, radnr).Text = "JA (Nytt avtal)"
												ElseIf hyresobjekt.nuvarandeavtal.föromförhandling = True Then
													Grid1.Cell(antalrader, radnr).Text = "JA (Omförh.)"
												Else
													Grid1.Cell(antalrader, radnr).Text = "JA"
												End If
											Else
												Grid1.Cell(antalrader, radnr).Text = ""
											End If
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
										End If
										Grid1.Cell(antalrader, radnr).Locked = True
									ElseIf rs.Fields.Item("Namn").Value = "Förfallna avier" Then
										Try

											' Sums the unpaid remainder of the lease's notices
											' whose deferral date is before today. A positive sum
											' is shown in red, a negative one in green, and no
											' rows give "0 kr".
											sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
											sqlstr = sqlstr & " FROM Avier WHERE (((Avier.anståndsdatum)<'" & demonow & "'))"
											sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & avtalsid & "));"

											Dim avierkolumn As New ADODB.Recordset
											avierkolumn.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

											If avierkolumn.EOF = False Then

												Grid1.Cell(antalrader, radnr).Text = Format(avierkolumn.Fields.Item("SummaförRest").Value, "##,##0") & " kr"
												If avierkolumn.Fields.Item("SummaförRest").Value > 0 Then

													Grid1.Cell(antalrader, radnr).ForeColor = Color.Red

												ElseIf avierkolumn.Fields.Item("SummaförRest").Value < 0 Then
													Grid1.Cell(antalrader, radnr).ForeColor = Color.Green
												End If
											Else
												Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
											End If
											avierkolumn.Close()
											avierkolumn = Nothing
											Grid1.Cell(antalrader, radnr).Locked = True
										Catch ex As Exception
											' If the deferral-date query throws, the same sum is
											' taken again using FFDatum as the date column.
											sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
											sqlstr = sqlstr & " FROM Avier WHERE (((Avier.FFDatum)<'" & demonow & "'))"
											sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & avtalsid & "));"

											Dim avierkolumn As New ADODB.Recordset
											avierkolumn.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

											If avierkolumn.EOF = False Then

												Grid1.Cell(antalrader, radnr).Text = Format(avierkolumn.Fields.Item("SummaförRest").Value, "##,##0") & " kr"
												If avierkolumn.Fields.Item("SummaförRest").Value > 0 Then

													Grid1.Cell(antalrader, radnr).ForeColor = Color.Red

												ElseIf avierkolumn.Fields.Item("SummaförRest").Value < 0 Then
													Grid1.Cell(antalrader, radnr).ForeColor = Color.Green
												Else
												End If
											Else
												Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
											End If
											avierkolumn.Close()
											avierkolumn = Nothing
											Grid1.Cell(antalrader, radnr).Locked = True
										End Try

									ElseIf rs.Fields.Item("Namn").Value = "Förfallna avier, tidigare avtal" Then
										Try
											sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
											' Joins the lease table to itself to find earlier
											' leases on the same unit, those ending before this
											' lease starts, and sums the overdue remainder of
											' their notices. HAVING drops a zero sum, so that case
											' falls through to "0 kr".
											sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
											sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & avtalsid & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.anståndsdatum)<'" & demonow & "'))"
											sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"

											Dim avierkolumn As New ADODB.Recordset
											avierkolumn.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

											If avierkolumn.EOF = False Then

												Grid1.Cell(antalrader, radnr).Text = Format(avierkolumn.Fields.Item("SummaförRest").Value, "##,##0") & " kr"
												If avierkolumn.Fields.Item("SummaförRest").Value > 0 Then

													Grid1.Cell(antalrader, radnr).ForeColor = Color.Red

												ElseIf avierkolumn.Fields.Item("SummaförRest").Value < 0 Then
													Grid1.Cell(antalrader, radnr).ForeColor = Color.Green

												End If
											Else
												Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
											End If
											avierkolumn.Close()
											avierkolumn = Nothing
											Grid1.Cell(antalrader, radnr).Locked = True
										Catch ex As Exception
											' If this query throws, the same sum is taken again
											' using FFDatum instead of the deferral date.
											sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
											sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
											sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & avtalsid & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.FFDatum)<'" & demonow & "'))"
											sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"

											Dim avierkolumn As New ADODB.Recordset
											avierkolumn.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

											If avierkolumn.EOF = False Then

												Grid1.Cell(antalrader, radnr).Text = Format(avierkolumn.Fields.Item("SummaförRest").Value, "##,##0") & " kr"
												If avierkolumn.Fields.Item("SummaförRest").Value > 0 Then

													Grid1.Cell(antalrader, radnr).ForeColor = Color.Red

												ElseIf avierkolumn.Fields.Item("SummaförRest").Value < 0 Then
													Grid1.Cell(antalrader, radnr).ForeColor = Color.Green

												Else
												End If
											Else
												Grid1.Cell(antalrader, radnr).Text = Format(0, "##,##0") & " kr"
											End If
											avierkolumn.Close()
											avierkolumn = Nothing
											Grid1.Cell(antalrader, radnr).Locked = True
										End Try

									ElseIf rs.Fields.Item("Namn").Value = "Komm. hyresgäst" Then
										' Shows the first tenant of the first upcoming lease, and
										' an empty cell when there is none.
										If hyresobjekt.kommandeavtal.Count > 0 Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.kommandeavtal.Item(0).Hyresgäster.Item(0).Namn
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If
									ElseIf rs.Fields.Item("Namn").Value = "Komm. inflyttning" Then
										If hyresobjekt.kommandeavtal.Count > 0 Then
											Grid1.Cell(antalrader, radnr).Text = hyresobjekt.kommandeavtal.Item(0).From
											Grid1.Cell(antalrader, radnr).Locked = True
										Else
											Grid1.Cell(antalrader, radnr).Text = ""
											Grid1.Cell(antalrader, radnr).Locked = True
										End If

									End If
									' Column 1's tag holds the lease and unit IDs as
									' "A<lease>,H<unit>", for example "A57,H12", or "H<unit>"
									' alone with no current lease. It is rewritten with the
									' same value after each visible field.
									Grid1.Cell(antalrader, 1).Tag = If(hyresobjekt.nuvarandeavtal Is Nothing, "", "A" & hyresobjekt.nuvarandeavtal.ID & ",") & "H" & hyresobjekt.HyresobjektID
									' Advancing only after a visible field keeps the grid columns
									' packed in Sortering order.
									radnr += 1
								End If
								rs.MoveNext()
							End While

							rs.Close()
							rs = Nothing
						Catch ex As Exception
							' On an exception the column recordset is closed; the row already
							' added stays, partly filled, and still counts in antalrader.
							If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
						End Try

					End If
				End If

				' Updated only for selected units, so the repeat check compares against the last
				' unit that was written.
				prevHid = hyresobjekt.HyresobjektID
			End If

		Next

		' Returns the index of the last row written, or the input value unchanged when no unit was
		' selected.
		visabarauthyrtobjekt = antalrader

	End Function

#End Region

End Class
