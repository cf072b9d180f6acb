' Saves a batch of rent notices. For each notice it inserts the notice row in Avier and its line
' rows in Avirader. Unless the notice is a deposit notice, it also writes journal rows in AJ2 and
' one summary row in AJ1, all inside one transaction per notice when not running on SQL.
' Quarterly, half-yearly or yearly notices can be spread month by month when the matching setting
' is on; the monthly amounts are then rounded to whole numbers and each month is balanced against
' the PK account. Once every notice is saved, a second pass links co-noticed notices by their new
' IDs. Autogiro and e-invoice notices then have co-noticed rows merged onto their target notice
' and get rows in AutogiroAvier and EfakturaAvier.
Partial Public Class NoticeService

	''' <summary>
	''' bokf is the default account set (HF, DP, MO, MOI, PK and their texts), replaced per notice
	''' by the owner's own accounts when egenkontoplan is on. Returns False as soon as one notice
	''' fails to save, with the notices before it already committed, and True once the whole batch
	''' and the later steps have run.
	''' </summary>
	Function SkapaAvisering(ByVal batch As Avibatch, ByVal bokf As cl_skapa.BokfKto) As Boolean
		Dim sSQL As String = ""
		' Per-notice totals, reset at the start of each notice: sumbelopp is the sum of every
		' row's amount plus its VAT, summoms the VAT alone. Example: rows of 1000 + 250 VAT and
		' 200 + 0 VAT give sumbelopp 1450 and summoms 250.
		Dim sumbelopp As Double
		Dim summoms As Double
		Dim rs As ADODB.Recordset
		Dim rs2 As ADODB.Recordset
		Dim rs3 As ADODB.Recordset

		' Avi-ID of the notice being written, read back from the inserted Avier row; every
		' Avirader and AJ2 row of that notice carries it as its link to the notice.
		Dim avinr As Long
		Dim batchnr As Long = 0
		Dim errtext As String = ""
		Dim crlf As String = Chr(13) & Chr(10)
		' sumbokf gathers notices that later get AutogiroAvier rows, summoa those that get
		' EfakturaAvier rows; the same Notice object can sit in both collections.
		Dim sumbokf As New Avibatch
		Dim summoa As New Avibatch
		' Journal number given to Avirader rows when journals are written directly and AJIJval is
		' not 2; it is read once before the loop, so every notice in the batch shares it.
		Dim inrefondjournalnr As String = ""

		Dim _cl_skapa As New cl_skapa.Class1

		' Every Avier row saved in this call is stamped with this one batch number.
		batchnr = LastAviBatchnr()

		' A company-specific routine runs first, with the same batch and accounts, when the
		' configured company name matches.
		If progsetting.company = "Solneren AB" Then
			SkapaNorjsöData_AJ(batch, bokf, Nothing)
		End If

		' With direct journal writing on, AJ1 and AJ2 are emptied before any notice is saved, so
		' the journal tables start empty for this run.
		If progsetting.skrivjournalerdirekt = True Then
			inrefondjournalnr = LastAvijournalnr()
			myconn.Execute("DELETE FROM AJ1")
			myconn.Execute("DELETE FROM AJ2")
		End If

		' Both collections must exist before the save loop adds notices to them.
		sumbokf.avier = New AviCollection
		summoa.avier = New AviCollection

		For Each tmpavi As Notice In batch.avier
			' bk is the account set used for every Avirader and AJ2 row of this notice.
			Dim bk As cl_skapa.BokfKto = bokf

			' With owner-specific charts of accounts, the owner's accounts are looked up in
			' ägarcoll by owner ID, stored on the notice's owner object and used instead of bokf.
			If progsetting.egenkontoplan Then
				tmpavi.hyresobjekt.Fastighet.Ägare.bokföringskonton = ägarcoll.GetObjektFromID(tmpavi.hyresobjekt.Fastighet.Ägare.ID).bokföringskonton
				bk = tmpavi.hyresobjekt.Fastighet.Ägare.bokföringskonton
			End If

			Try
				' On non-SQL connections each notice gets its own transaction, committed after all
				' its rows are written; the Catch below rolls back only the current notice.
				If progsetting.SQL = False Then myconn.BeginTrans()

				' Months are spread only when the contract's interval is 6, 12 or 3 months and the
				' matching periodisation setting is on. Every other notice goes through the
				' single-date branch further down.
				If (tmpavi.avtal.Avisätt.Månader = 6 And progsetting.periodiserahalvårsavier) Or _
					(tmpavi.avtal.Avisätt.Månader = 12 And progsetting.periodiseraårsavier) Or _
					(tmpavi.avtal.Avisätt.Månader = 3 And progsetting.periodiserakvartalsavier) Then

					' i becomes the number of month starts to spread over. j numbers the Ordning
					' of this notice's AJ2 rows: 1 is the HF row, and each notice row gets the
					' next value.
					Dim i As Integer = 0
					Dim startmån As String = ""
					Dim j As Integer = 1

					startmån = tmpavi.from
					' Counts month starts from from until one passes either the notice's tom or
					' the contract's Tom. Example: from on the 1st of a month and tom at the end
					' of the sixth month gives i = 6; a contract ending after the fourth month
					' cuts it to 4. With i = 0 the per-month loops below write nothing.
					Do Until startmån > tmpavi.tom Or startmån > tmpavi.avtal.Tom
						i = i + 1
						startmån = CDate(startmån).AddMonths(1)
					Loop

					'Denna post avser avin den läggs i Avier
					sSQL = "SELECT * FROM Avier;"
					' The Avier and Avirader recordsets are opened on whole tables only to add new
					' rows to them.
					rs = New ADODB.Recordset
					rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
					sSQL = "SELECT * FROM Avirader;"
					rs3 = New ADODB.Recordset
					rs3.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

					sumbelopp = 0
					summoms = 0

					' The notice header; Belopp and Rest both start at the full amount including
					' VAT.
					rs.AddNew()
					rs("Avinummer").Value = tmpavi.nr
					rs("Avtals-ID").Value = tmpavi.avtal.ID
					rs("Period").Value = tmpavi.period
					rs("From").Value = tmpavi.from
					rs("Tom").Value = tmpavi.tom
					rs("Tilläggsavi").Value = 0
					rs("avimall").Value = tmpavi.avimall

					For Each Rad As avirad In tmpavi.avirader
						sumbelopp = sumbelopp + Rad.belopp + Rad.moms
						summoms = summoms + Rad.moms
					Next
					rs("Belopp").Value = sumbelopp
					rs("Rest").Value = sumbelopp
					rs("FFDatum").Value = tmpavi.ffdatum
					rs("annatffdatum").Value = tmpavi.annatffdatum
					' anståndsdatum defaults to the due date and is overridden only by a given
					' value that is neither empty nor the "____-__-__" marker also written to
					' Fullbetald below.
					rs("anståndsdatum").Value = tmpavi.ffdatum
					If tmpavi.anståndsdatum <> "" And tmpavi.anståndsdatum <> "____-__-__" Then
						rs("anståndsdatum").Value = tmpavi.anståndsdatum
					End If
					' If the message can't be read or stored, an empty message is written instead
					' of failing the notice.
					Try
						rs("avimeddelande").Value = tmpavi.avimeddelande
					Catch ex As Exception
						rs("avimeddelande").Value = ""
					End Try
					rs("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
					rs("SkapadAv").Value = 0
					' SkapadAv stays 0 when no user is logged in.
					If Not progsetting.CurrentUser Is Nothing Then rs("SkapadAv").Value = progsetting.CurrentUser.ID
					rs("betsätt").Value = tmpavi.avtal.Betsätt
					' Contracts with Betsätt "ag", "bg" or "bgocr" print the owner's Bankgiro
					' number; every other value prints the owner's Plusgiro number.
					If tmpavi.avtal.Betsätt = "ag" Or tmpavi.avtal.Betsätt = "bg" Or tmpavi.avtal.Betsätt = "bgocr" Then
						rs("betnr").Value = tmpavi.avtal.Hyresobjekt.Fastighet.Ägare.Bankgiro
					Else
						rs("betnr").Value = tmpavi.avtal.Hyresobjekt.Fastighet.Ägare.Plusgiro
					End If
					rs("ocr").Value = tmpavi.ocr
					rs("fil").Value = tmpavi.fil
					rs("Fullbetald").Value = "____-__-__"
					' Samaviseradmed starts at 0 and is set by the second pass after the save
					' loop, once every notice in the batch has its ID.
					rs("Samaviseradmed").Value = 0
					rs("batch").Value = batchnr
					rs("depositionsavi").Value = tmpavi.depositionsavi
					rs.Update()
					' The generated Avi-ID is read as the connection's last identity. The co-notice
					' link, the AJ1 row and the rounding queries all depend on it.
					tmpavi.id = myconn.Execute("SELECT @@IDENTITY").Fields(0).Value

					' The log entry uses the same connection, so on non-SQL connections it falls
					' inside this notice's transaction.
					If progsetting.loggfunktion = True Then
						_cl_skapa.Conn = myconn
						_cl_skapa.AddLogg("Utfört Avisering", "Avtal", tmpavi.avtal.ID, "Aviserade avtal", progsetting.CurrentUser, "", tmpavi.period)
					End If

					sSQL = "SELECT * FROM AJ2"
					rs2 = New ADODB.Recordset
					rs2.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

					' Read after Update so the new row's generated Avi-ID is available.
					avinr = rs("Avi-ID").Value

					' The first Avirader row carries the whole notice total on side 1, on account
					' DP for a deposit notice and HF otherwise.
					rs3.AddNew()
					rs3("Avi-ID").Value = avinr
					rs3("Datum").Value = tmpavi.from
					rs3("Belopp1").Value = sumbelopp
					If tmpavi.depositionsavi = True Then
						rs3("Konto1").Value = bk.DP
					Else
						rs3("Konto1").Value = bk.HF
					End If
					rs3("Kst1").Value = ""
					' A cost centre is written only when cost centres are on and the account's
					' entry in the applicable chart (the owner's when egenkontoplan is on, else
					' the global kontoplan) has its kst flag set; otherwise Kst stays empty. The
					' same rule repeats for every row below.
					If progsetting.kst Then
						If progsetting.egenkontoplan Then
							If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
						Else
							If kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
						End If
					End If

					rs3("Kostb1").Value = ""
					rs3("Belopp2").Value = 0
					rs3("Konto2").Value = ""
					rs3("Kst2").Value = ""
					rs3("Kostb2").Value = ""
					rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString

					' Avirader rows get journal number 0 unless journals are written directly.
					' Then AJIJval 2 gives the owner's last journal number plus one, computed
					' again for each row, and any other value gives the shared inrefondjournalnr.
					rs3("Journal").Value = 0
					If progsetting.skrivjournalerdirekt = True Then
						If progsetting.AJIJval = 2 Then
							rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
						Else
							rs3("Journal").Value = inrefondjournalnr
						End If
					End If

					rs3("radtext").Value = ""
					rs3.Update()

					startmån = tmpavi.from

					' Deposit notices get no AJ2 rows at all. Other notices get one HF debit row,
					' dated at from with Ordning 1, that the monthly credit rows and the VAT row
					' are later balanced against.
					If tmpavi.depositionsavi = False Then
						rs2.AddNew()
						rs2("Avi-ID").Value = avinr
						rs2("Datum").Value = startmån
						rs2("Konto").Value = bk.HF
						rs2("Kst").Value = ""
						If progsetting.kst Then
							If progsetting.egenkontoplan Then
								If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
							Else
								If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
							End If
						End If

						If progsetting.kostb Then
							rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
						Else
							rs2("Kostb").Value = ""
						End If
						rs2("Text").Value = bk.HF_txt
						' With stegversion above 1, the HF debit leaves out rows flagged as
						' deposits by adding each other row's amount and VAT onto the new record's
						' Debet. Example: 1000 + 250 VAT plus a 500 deposit row gives 1250 here,
						' against a sumbelopp of 1750 otherwise.
						If progsetting.stegversion > 1 Then
							For Each Rad As avirad In tmpavi.avirader
								If Not Rad.deposition Then
									rs2("Debet").Value = rs2("Debet").Value + Rad.belopp + Rad.moms
								End If
							Next
						Else
							rs2("Debet").Value = sumbelopp
						End If
						rs2("Kredit").Value = 0
						rs2("Ordning").Value = 1
						rs2("Journal").Value = 0
						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							End If
						End If

						rs2.Update()
					End If

					' j is raised before each row, so the first notice row gets Ordning 2, the
					' next 3, and so on; all monthly AJ2 rows of one notice row share its Ordning,
					' which the rounding pass uses to find them.
					For Each Rad As avirad In tmpavi.avirader
						j = j + 1

						rs3.AddNew()
						rs3("Avi-ID").Value = avinr
						rs3("Datum").Value = tmpavi.from
						' A row goes on side 2 (credit in AJ2) when its amount is positive, or
						' when its amount is zero and it has a positive state-support amount.
						' Every other row, zero rows included, goes on side 1 (debit) in the Else
						' branch.
						If Rad.belopp > 0 Or (Rad.belopp = 0 And Rad.statligtstödbelopp > 0) Then
							rs3("Belopp1").Value = 0
							rs3("Konto1").Value = ""
							rs3("Kst1").Value = ""
							rs3("Kostb1").Value = ""
							If Rad.belopp > 0 Then
								rs3("Belopp2").Value = Rad.belopp
							ElseIf Rad.statligtstödbelopp > 0 Then
								' A zero-amount row with positive state support stores the support
								' amount instead and sets the statligtstöd flag to -1.
								rs3("statligtstöd").Value = -1
								rs3("Belopp2").Value = Rad.statligtstödbelopp
							Else
								rs3("Belopp2").Value = Rad.belopp
							End If

							rs3("Konto2").Value = Rad.konto
							rs3("Kst2").Value = ""

							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If
							rs3("Kostb2").Value = ""
							rs3("momsad").Value = 0
							' momsad stays 0 for rows without a VAT rate.
							If Rad.momssats > 0 Then rs3("momsad").Value = Rad.momssats
							startmån = tmpavi.from

							If tmpavi.depositionsavi = False Then
								' A recurring row is split into i monthly credit rows, one per
								' month start beginning at from. A one-off row (engångs) is
								' credited whole at from.
								If Rad.engångs = False Then
									For t As Integer = 1 To i
										rs2.AddNew()
										rs2("Avi-ID").Value = avinr
										rs2("Datum").Value = startmån
										rs2("Konto").Value = Rad.konto
										rs2("Kst").Value = ""
										If progsetting.kst Then
											If progsetting.egenkontoplan Then
												If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
											Else
												If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
											End If
										End If
										If progsetting.kostb Then
											rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
										Else
											rs2("Kostb").Value = ""
										End If
										If progsetting.egenkontoplan Then
											rs2("Text").Value = tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).text
										Else
											rs2("Text").Value = kontoplan.GetObjektFromkonto(Rad.konto).text
										End If
										rs2("Debet").Value = 0
										If Rad.belopp > 0 Then
											' Each month gets the unrounded share; the rounding
											' pass after AJ1 is written truncates the later months
											' and moves their fractions into the month at from.
											' Example: 1000 over i = 6 gives 166.666... on each of
											' the six rows here.
											rs2("Kredit").Value = Rad.belopp / i
										ElseIf Rad.statligtstödbelopp > 0 Then
											rs2("Kredit").Value = Rad.statligtstödbelopp / i
										Else
											rs2("Kredit").Value = Rad.belopp / i
										End If
										rs2("Ordning").Value = j
										rs2("Journal").Value = 0
										If progsetting.skrivjournalerdirekt = True Then
											If progsetting.AJIJval = 2 Then
												rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
											End If
										End If

										rs2.Update()
										' Steps the row date to the next month start, the same way
										' the month count above was taken.
										startmån = CDate(startmån).AddMonths(1)
									Next
								Else
									' One-off row: a single credit of the full amount at from,
									' sharing Ordning j with nothing else.
									rs2.AddNew()
									rs2("Avi-ID").Value = avinr
									rs2("Datum").Value = tmpavi.from
									rs2("Konto").Value = Rad.konto
									rs2("Kst").Value = ""
									If progsetting.kst Then
										If progsetting.egenkontoplan Then
											If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
										Else
											If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
										End If
									End If
									If progsetting.kostb Then
										rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
									Else
										rs2("Kostb").Value = ""
									End If
									If progsetting.egenkontoplan Then
										rs2("Text").Value = tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).text
									Else
										rs2("Text").Value = kontoplan.GetObjektFromkonto(Rad.konto).text
									End If
									rs2("Debet").Value = 0
									If Rad.belopp > 0 Then
										rs2("Kredit").Value = Rad.belopp
									ElseIf Rad.statligtstödbelopp > 0 Then
										rs2("Kredit").Value = Rad.statligtstödbelopp
									Else
										rs2("Kredit").Value = Rad.belopp
									End If

									rs2("Ordning").Value = j
									rs2("Journal").Value = 0
									If progsetting.skrivjournalerdirekt = True Then
										If progsetting.AJIJval = 2 Then
											rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
										End If
									End If
									rs2.Update()

								End If
							End If
						Else
							' Side 1 holds the row as a positive amount: a negative amount, else a
							' negative state-support amount, negated. A row with amount 0 and no
							' negative support ends up as 0.
							rs3("Belopp2").Value = 0
							rs3("Konto2").Value = ""
							rs3("Kst2").Value = ""
							rs3("Kostb2").Value = ""
							If Rad.belopp < 0 Then
								rs3("Belopp1").Value = Rad.belopp * -1
							ElseIf Rad.statligtstödbelopp < 0 Then
								rs3("Belopp1").Value = Rad.statligtstödbelopp * -1
							Else
								rs3("Belopp1").Value = Rad.belopp * -1
							End If

							rs3("Konto1").Value = Rad.konto
							rs3("Kst1").Value = ""

							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If
							rs3("Kostb1").Value = ""
							' Unlike the positive branch, momsad is not reset to 0 here when the
							' row has no VAT rate.
							If Rad.momssats > 0 Then rs3("momsad").Value = Rad.momssats

							startmån = tmpavi.from

							If tmpavi.depositionsavi = False Then
								' Negative rows are spread over i months as debits without looking
								' at engångs, so a negative one-off row is spread as well.
								' Example: -600 over i = 6 gives six debits of 100.
								For t As Integer = 1 To i
									rs2.AddNew()
									rs2("Avi-ID").Value = avinr
									rs2("Datum").Value = startmån
									rs2("Konto").Value = Rad.konto
									rs2("Kst").Value = ""
									If progsetting.kst Then
										If progsetting.egenkontoplan Then
											If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
										Else
											If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
										End If
									End If
									If progsetting.kostb Then
										rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
									Else
										rs2("Kostb").Value = ""
									End If

									If progsetting.egenkontoplan Then
										rs2("Text").Value = tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).text
									Else
										rs2("Text").Value = kontoplan.GetObjektFromkonto(Rad.konto).text
									End If
									If Rad.belopp < 0 Then
										rs2("Debet").Value = (Rad.belopp * -1) / i
									ElseIf Rad.statligtstödbelopp < 0 Then
										rs2("Debet").Value = (Rad.statligtstödbelopp * -1) / i
									Else
										rs2("Debet").Value = (Rad.belopp * -1) / i
									End If
									rs2("Kredit").Value = 0
									rs2("Ordning").Value = j
									rs2("Journal").Value = 0
									If progsetting.skrivjournalerdirekt = True Then
										If progsetting.AJIJval = 2 Then
											rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
										End If
									End If
									rs2.Update()
									startmån = CDate(startmån).AddMonths(1)
								Next
							End If
						End If

						' Journal numbers for the notice row follow the same rule as for the first
						' Avirader row.
						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							Else
								rs3("Journal").Value = inrefondjournalnr
							End If
						End If
						rs3("radtext").Value = Rad.text
						rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
						rs3.Update()
					Next

					' A non-zero VAT total becomes one more Avirader row and, for non-deposit
					' notices, one AJ2 row dated at from with the next Ordning. Positive VAT goes
					' on side 2 or as a credit, negative VAT on side 1 or as a debit, and MOI is
					' used whenever it is set, else MO.
					If Not summoms = 0 Then
						j = j + 1
						If summoms > 0 Then
							rs3.AddNew()
							rs3("Avi-ID").Value = avinr
							rs3("Datum").Value = tmpavi.from
							rs3("Belopp1").Value = 0
							rs3("Konto1").Value = ""
							rs3("Kst1").Value = ""
							rs3("Kostb1").Value = ""
							rs3("Belopp2").Value = summoms
							If bk.MOI <> "" Then
								rs3("Konto2").Value = bk.MOI
							Else
								rs3("Konto2").Value = bk.MO
							End If
							rs3("Kst2").Value = ""
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If
							rs3("Kostb2").Value = ""
							rs3("Journal").Value = 0

							If progsetting.skrivjournalerdirekt = True Then
								If progsetting.AJIJval = 2 Then
									rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
								Else
									rs3("Journal").Value = inrefondjournalnr
								End If
							End If
							rs3("radtext").Value = "Moms"
							rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
							rs3.Update()
							startmån = tmpavi.from
							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = startmån
								If bk.MOI <> "" Then
									rs2("Konto").Value = bk.MOI
								Else
									rs2("Konto").Value = bk.MO
								End If
								rs2("Kst").Value = ""
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								End If
								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If

								If bk.MOI <> "" Then
									rs2("Text").Value = bk.MOI_txt
								Else
									rs2("Text").Value = bk.MO_txt
								End If
								rs2("Debet").Value = 0
								rs2("Kredit").Value = summoms
								rs2("Ordning").Value = j
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If
								rs2.Update()
							End If
						Else
							' Negative VAT total: stored as a positive amount on side 1, so
							' summoms = -50 gives Belopp1 = 50 and an AJ2 debit of 50.
							rs3.AddNew()
							rs3("Avi-ID").Value = avinr
							rs3("Datum").Value = tmpavi.from
							rs3("Belopp2").Value = 0
							rs3("Konto2").Value = ""
							rs3("Kst2").Value = ""
							rs3("Kostb2").Value = ""
							rs3("Belopp1").Value = summoms * -1
							If bk.MOI <> "" Then
								rs3("Konto1").Value = bk.MOI
							Else
								rs3("Konto1").Value = bk.MO
							End If
							rs3("Kst1").Value = ""
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If
							rs3("Kostb1").Value = ""
							rs3("Journal").Value = 0
							If progsetting.skrivjournalerdirekt = True Then
								If progsetting.AJIJval = 2 Then
									rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
								Else
									rs3("Journal").Value = inrefondjournalnr
								End If
							End If
							rs3("radtext").Value = "Moms"
							rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
							rs3.Update()
							startmån = tmpavi.from
							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = startmån
								If bk.MOI <> "" Then
									rs2("Konto").Value = bk.MOI
								Else
									rs2("Konto").Value = bk.MO
								End If
								rs2("Kst").Value = ""
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								End If
								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If
								If bk.MOI <> "" Then
									rs2("Text").Value = bk.MOI_txt
								Else
									rs2("Text").Value = bk.MO_txt
								End If
								rs2("Debet").Value = summoms * -1
								rs2("Kredit").Value = 0
								rs2("Ordning").Value = j
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If
								rs2.Update()
							End If
						End If
					End If

					' All three recordsets are closed before the AJ1, Avtal and rounding steps
					' reopen rs and rs2 with other queries.
					rs.Close()
					rs3.Close()
					rs2.Close()
					rs = Nothing
					rs3 = Nothing
					rs2 = Nothing

					' Deposit notices stop here: no AJ1 row, no Aviserafrom update, no rounding
					' and no PK balancing.
					If tmpavi.depositionsavi = False Then
						sSQL = "SELECT * FROM AJ1"
						rs = New ADODB.Recordset
						rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

						startmån = tmpavi.from

						rs.AddNew()
						rs("Hyresobjekt-ID").Value = tmpavi.hyresobjekt.HyresobjektID
						rs("Hyresgäst-ID").Value = tmpavi.hyresgäst.HyresgästID
						rs("Avi-ID").Value = tmpavi.id
						rs("Datum").Value = startmån
						' Period is derived from from through GörOmDatum here, while the
						' single-date branch stores tmpavi.period as it is.
						rs("Period").Value = _cl_skapa.GörOmDatum(startmån, 3)

						' The AJ1 amount follows the same stegversion rule as the HF debit, so the
						' two stay equal.
						If progsetting.stegversion > 1 Then
							For Each Rad As avirad In tmpavi.avirader
								If Not Rad.deposition Then
									rs("Belopp").Value = rs("Belopp").Value + Rad.belopp + Rad.moms
								End If
							Next
						Else
							rs("Belopp").Value = sumbelopp
						End If

						rs("Moms").Value = summoms
						rs("Notering").Value = ""
						rs("Journal").Value = 0
						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							End If
						End If
						rs.Update()

						' For half-yearly and yearly contracts, Aviserafrom moves to the day after
						' tom, both in the Avtal table and on the in-memory contract. A periodised
						' quarterly notice leaves it unchanged.
						If tmpavi.avtal.Avisätt.Namn = "Halvårsvis" Or tmpavi.avtal.Avisätt.Namn = "Årsvis" Then
							sSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & tmpavi.avtal.ID & ";"
							rs = New ADODB.Recordset
							rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
							If rs.EOF = False Then
								rs("Aviserafrom").Value = CDate(tmpavi.tom).AddDays(1).ToShortDateString.ToString
								tmpavi.avtal.Aviserafrom = CDate(tmpavi.tom).AddDays(1).ToShortDateString.ToString
								rs.Update()
							End If
							rs.Close()
							rs = Nothing
						End If

						Dim sumdebet As Double = 0
						Dim sumkredit As Double = 0
						' Rounding pass: for each AJ2 row of this notice dated at from, the rows
						' with the same Ordning on later dates are truncated to whole numbers, and
						' their dropped fractions are added to the first-month row before it is
						' rounded.
						sSQL = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & tmpavi.id & " AND Datum = '" & Replace(tmpavi.from, "'", "''") & "' ORDER BY Ordning;"
						rs = New ADODB.Recordset
						rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
						While rs.EOF = False

							sumdebet = 0
							sumkredit = 0

							sSQL = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & tmpavi.id & " AND Datum <> '" & Replace(tmpavi.from, "'", "''") & "' AND Ordning = " & rs("Ordning").Value & ";"
							rs2 = New ADODB.Recordset
							rs2.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

							While rs2.EOF = False
								' Mod 1 on a Double gives the fractional part, which is summed
								' before the value is truncated: 166.666... adds 0.666... and is
								' stored as 166.
								sumdebet = sumdebet + (CDbl(rs2("Debet").Value) Mod 1)
								sumkredit = sumkredit + (CDbl(rs2("Kredit").Value) Mod 1)
								rs2("Debet").Value = Fix(rs2("Debet").Value)
								rs2("Kredit").Value = Fix(rs2("Kredit").Value)
								rs2.Update()
								rs2.MoveNext()
							End While

							rs2.Close()
							rs2 = Nothing

							' The first-month row takes the fractions and is rounded half up by
							' adding 0.5 and truncating. For 1000 over 6: 166.666... + 5 ×
							' 0.666... + 0.5 = 170.5, which truncates to 170, and 170 + 5 × 166 =
							' 1000. Rows with no later-month partner, such as HF and VAT, are only
							' rounded.
							rs("Debet").Value = Fix(rs("Debet").Value + sumdebet + 0.5)
							rs("Kredit").Value = Fix(rs("Kredit").Value + sumkredit + 0.5)

							rs.Update()
							rs.MoveNext()
						End While
						rs.Close()
						rs = Nothing

						startmån = tmpavi.from
						sSQL = "SELECT * FROM AJ2;"
						rs2 = New ADODB.Recordset
						rs2.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

						' For each of the i month starts, the notice's AJ2 rows on that date are
						' summed as credits minus debits. A non-zero result gets a PK row so that
						' the month nets to zero.
						For månad As Integer = 1 To i
							sumdebet = 0
							sSQL = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & tmpavi.id & " AND Datum = '" & Replace(startmån, "'", "''") & "';"
							rs = New ADODB.Recordset
							rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
							While rs.EOF = False
								sumdebet = sumdebet + rs("Kredit").Value
								sumdebet = sumdebet - rs("Debet").Value
								rs.MoveNext()
							End While
							rs.Close()
							rs = Nothing
							' Example without VAT: HF debit 1000 and rent credit 170 in the first
							' month give -830, so PK is credited 830. Each later month has a
							' credit of 166 and gets a PK debit of 166, so PK debits and credits
							' both total 830.
							If Not sumdebet = 0 Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = startmån
								rs2("Konto").Value = bk.PK
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										rs2("Kst").Value = ""
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bk.PK).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										rs2("Kst").Value = ""
										If kontoplan.GetObjektFromkonto(bk.PK).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								Else
									rs2("Kst").Value = ""
								End If

								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If

								rs2("Text").Value = bk.PK_txt
								' A month with a net debit is credited to PK, and a month with a
								' net credit is debited to PK.
								If sumdebet < 0 Then
									rs2("Debet").Value = 0
									rs2("Kredit").Value = sumdebet * -1
								Else
									rs2("Debet").Value = sumdebet
									rs2("Kredit").Value = 0
								End If
								' Ordning 99 keeps the PK rows apart from the row numbers j used
								' above.
								rs2("Ordning").Value = 99
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If
								rs2.Update()
							End If
							startmån = CDate(startmån).AddMonths(1)
						Next
						rs2.Close()
						rs2 = Nothing
					End If
				Else
					'Denna post avser avin den läggs i Avier
					sSQL = "SELECT * FROM Avier;"
					' Single-date branch: every AJ2 row is dated at from, and Ordning is fixed at
					' 1 for HF, 2 for each notice row and 3 for VAT. No PK rows and no rounding
					' pass are written. Unlike the periodised header, no avimeddelande is written.
					rs = New ADODB.Recordset
					rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
					sSQL = "SELECT * FROM Avirader;"
					rs3 = New ADODB.Recordset
					rs3.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

					sumbelopp = 0
					summoms = 0

					rs.AddNew()
					rs("Avinummer").Value = (tmpavi.nr)
					rs("Avtals-ID").Value = tmpavi.avtal.ID
					rs("Period").Value = tmpavi.period
					rs("From").Value = tmpavi.from
					rs("Tom").Value = tmpavi.tom
					rs("Tilläggsavi").Value = 0
					rs("avimall").Value = tmpavi.avimall

					For Each Rad As avirad In tmpavi.avirader
						sumbelopp = sumbelopp + Rad.belopp + Rad.moms
						summoms = summoms + Rad.moms
					Next

					rs("Belopp").Value = (sumbelopp)
					rs("Rest").Value = (sumbelopp)
					rs("FFDatum").Value = tmpavi.ffdatum
					' Here anståndsdatum is written only when a value is given; it does not
					' default to the due date.
					If tmpavi.anståndsdatum <> "" And tmpavi.anståndsdatum <> "____-__-__" Then
						rs("anståndsdatum").Value = tmpavi.anståndsdatum
					End If
					rs("annatffdatum").Value = tmpavi.annatffdatum
					rs("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
					rs("SkapadAv").Value = 0

					If Not progsetting.CurrentUser Is Nothing Then rs("SkapadAv").Value = progsetting.CurrentUser.ID
					rs("betsätt").Value = tmpavi.avtal.Betsätt
					If tmpavi.avtal.Betsätt = "ag" Or tmpavi.avtal.Betsätt = "bg" Or tmpavi.avtal.Betsätt = "bgocr" Then
						rs("betnr").Value = tmpavi.avtal.Hyresobjekt.Fastighet.Ägare.Bankgiro
					Else
						rs("betnr").Value = tmpavi.avtal.Hyresobjekt.Fastighet.Ägare.Plusgiro
					End If
					rs("ocr").Value = tmpavi.ocr
					rs("fil").Value = tmpavi.fil
					rs("Fullbetald").Value = "____-__-__"
					rs("Samaviseradmed").Value = 0
					rs("depositionsavi").Value = tmpavi.depositionsavi
					rs("batch").Value = batchnr
					rs.Update()
					tmpavi.id = myconn.Execute("SELECT @@IDENTITY").Fields(0).Value

					If progsetting.loggfunktion = True Then
						_cl_skapa.Conn = myconn
						_cl_skapa.AddLogg("Utfört Avisering", "Avtal", tmpavi.avtal.ID, "Aviserade avtal", progsetting.CurrentUser, "", tmpavi.period)
					End If

					sSQL = "SELECT * FROM AJ2"
					rs2 = New ADODB.Recordset
					rs2.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

					avinr = rs("Avi-ID").Value

					' Holds the account chosen for the total so the kst lookup below uses the same
					' account.
					Dim användakonto As String = ""

					rs3.AddNew()
					rs3("Avi-ID").Value = avinr
					rs3("Datum").Value = tmpavi.from
					' A negative notice total is written on side 2 as a positive amount, and a
					' zero or positive total on side 1. Example: sumbelopp = -200 gives Belopp2 =
					' 200 and Belopp1 = 0.
					If sumbelopp < 0 Then
						rs3("Belopp2").Value = sumbelopp * -1
						If tmpavi.depositionsavi = True Then
							rs3("Konto2").Value = bk.DP
							användakonto = bk.DP
						Else
							rs3("Konto2").Value = bk.HF
							användakonto = bk.HF
						End If
						If progsetting.kst Then
							If progsetting.egenkontoplan Then
								rs3("Kst2").Value = ""
								If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(användakonto).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
							Else
								rs3("Kst2").Value = ""
								If kontoplan.GetObjektFromkonto(användakonto).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
							End If
						Else
							rs3("Kst2").Value = ""
						End If
						rs3("Kostb2").Value = ""
						rs3("Belopp1").Value = 0
						rs3("Konto1").Value = ""
						rs3("Kst1").Value = ""
						rs3("Kostb1").Value = ""
					Else
						'hyresvärde positivt
						rs3("Belopp1").Value = sumbelopp
						If tmpavi.depositionsavi = True Then
							rs3("Konto1").Value = bk.DP
							användakonto = bk.DP
						Else
							rs3("Konto1").Value = bk.HF
							användakonto = bk.HF
						End If
						If progsetting.kst Then
							If progsetting.egenkontoplan Then
								rs3("Kst1").Value = ""
								If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(användakonto).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
							Else
								rs3("Kst1").Value = ""
								If kontoplan.GetObjektFromkonto(användakonto).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
							End If
						Else
							rs3("Kst1").Value = ""
						End If
						rs3("Kostb1").Value = ""
						rs3("Belopp2").Value = 0
						rs3("Konto2").Value = ""
						rs3("Kst2").Value = ""
						rs3("Kostb2").Value = ""
					End If

					rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
					' Only this branch stamps SkapadAv on the Avirader rows.
					rs3("SkapadAv").Value = 0
					If Not progsetting.CurrentUser Is Nothing Then rs3("SkapadAv").Value = progsetting.CurrentUser.ID

					rs3("Journal").Value = 0
					If progsetting.skrivjournalerdirekt = True Then
						If progsetting.AJIJval = 2 Then
							rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
						Else
							rs3("Journal").Value = inrefondjournalnr
						End If
					End If

					rs3.Update()

					If tmpavi.depositionsavi = False Then
						rs2.AddNew()
						rs2("Avi-ID").Value = avinr
						rs2("Datum").Value = tmpavi.from
						rs2("Konto").Value = bk.HF
						If progsetting.kst Then
							If progsetting.egenkontoplan Then
								rs2("Kst").Value = ""
								If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bk.HF).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
							Else
								rs2("Kst").Value = ""
								If kontoplan.GetObjektFromkonto(bk.HF).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
							End If
						Else
							rs2("Kst").Value = ""
						End If

						If progsetting.kostb Then
							rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
						Else
							rs2("Kostb").Value = ""
						End If
						rs2("Text").Value = bk.HF_txt
						' A negative total turns the HF row into a credit. With stegversion above
						' 1, the non-deposit rows are summed onto Kredit and the sum is negated if
						' below zero: rows of -300 and 100 give -200, stored as 200.
						If sumbelopp < 0 Then
							If progsetting.stegversion > 1 Then
								For Each Rad As avirad In tmpavi.avirader
									If Not Rad.deposition Then
										rs2("Kredit").Value = rs2("Kredit").Value + Rad.belopp + Rad.moms
									End If
								Next
								If rs2("Kredit").Value < 0 Then
									rs2("Kredit").Value = CDbl(rs2("Kredit").Value) * -1
								End If
							Else
								rs2("Kredit").Value = sumbelopp * -1
							End If

							rs2("Debet").Value = 0
						Else
							If progsetting.stegversion > 1 Then
								For Each Rad As avirad In tmpavi.avirader
									If Not Rad.deposition Then
										rs2("Debet").Value = rs2("Debet").Value + Rad.belopp + Rad.moms
									End If
								Next
							Else
								rs2("Debet").Value = sumbelopp
							End If

							rs2("Kredit").Value = 0
						End If
						rs2("Ordning").Value = 1
						rs2("Journal").Value = 0
						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							End If
						End If

						rs2.Update()
					End If

					' Same side choice as in the periodised branch, but each notice row gives at
					' most one AJ2 row at from, recurring or not.
					For Each Rad As avirad In tmpavi.avirader
						rs3.AddNew()
						rs3("Avi-ID").Value = avinr
						rs3("Datum").Value = tmpavi.from
						If Rad.belopp > 0 Or (Rad.belopp = 0 And Rad.statligtstödbelopp > 0) Then
							rs3("Belopp1").Value = 0
							rs3("Konto1").Value = ""
							rs3("Kst1").Value = ""
							rs3("Kostb1").Value = ""
							If Rad.belopp > 0 Then
								rs3("Belopp2").Value = Rad.belopp
							ElseIf Rad.statligtstödbelopp > 0 Then
								rs3("statligtstöd").Value = -1
								rs3("Belopp2").Value = Rad.statligtstödbelopp
							Else
								rs3("Belopp2").Value = Rad.belopp
							End If
							rs3("Konto2").Value = Rad.konto
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									rs3("Kst2").Value = ""
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									rs3("Kst2").Value = ""
									If kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							Else
								rs3("Kst2").Value = ""
							End If

							rs3("Kostb2").Value = ""
							If Rad.momssats > 0 Then rs3("momsad").Value = Rad.momssats

							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = tmpavi.from
								rs2("Konto").Value = Rad.konto
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										rs2("Kst").Value = ""
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										rs2("Kst").Value = ""
										If kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								Else
									rs2("Kst").Value = ""
								End If

								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If
								If progsetting.egenkontoplan Then
									rs2("Text").Value = tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).text
								Else
									rs2("Text").Value = kontoplan.GetObjektFromkonto(Rad.konto).text
								End If

								rs2("Debet").Value = 0

								If Rad.belopp > 0 Then
									rs2("Kredit").Value = Rad.belopp
								ElseIf Rad.statligtstödbelopp > 0 Then
									rs2("Kredit").Value = Rad.statligtstödbelopp
								Else
									rs2("Kredit").Value = Rad.belopp
								End If

								' All notice rows share Ordning 2 in this branch.
								rs2("Ordning").Value = 2
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If

								rs2.Update()
							End If
						Else
							rs3("Belopp2").Value = 0
							rs3("Konto2").Value = ""
							rs3("Kst2").Value = ""
							rs3("Kostb2").Value = ""
							If Rad.belopp < 0 Then
								rs3("Belopp1").Value = Rad.belopp * -1
							ElseIf Rad.statligtstödbelopp < 0 Then
								rs3("Belopp1").Value = Rad.statligtstödbelopp * -1
							Else
								rs3("Belopp1").Value = Rad.belopp * -1
							End If
							rs3("Konto1").Value = Rad.konto
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									rs3("Kst1").Value = ""
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									rs3("Kst1").Value = ""
									If kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							Else
								rs3("Kst1").Value = ""
							End If
							rs3("Kostb1").Value = ""
							If Rad.momssats > 0 Then rs3("momsad").Value = Rad.momssats

							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = tmpavi.from
								rs2("Konto").Value = Rad.konto
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										rs2("Kst").Value = ""
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										rs2("Kst").Value = ""
										If kontoplan.GetObjektFromkonto(Rad.konto).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								Else
									rs2("Kst").Value = ""
								End If

								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If

								If progsetting.egenkontoplan Then
									rs2("Text").Value = tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(Rad.konto).text
								Else
									rs2("Text").Value = kontoplan.GetObjektFromkonto(Rad.konto).text
								End If
								If Rad.belopp < 0 Then
									rs2("Debet").Value = (Rad.belopp * -1)
								ElseIf Rad.statligtstödbelopp < 0 Then
									rs2("Debet").Value = (Rad.statligtstödbelopp * -1)
								Else
									rs2("Debet").Value = (Rad.belopp * -1)
								End If
								rs2("Kredit").Value = 0
								rs2("Ordning").Value = 2
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If

								rs2.Update()
							End If
						End If

						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							Else
								rs3("Journal").Value = inrefondjournalnr
							End If
						End If
						rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
						rs3("SkapadAv").Value = 0
						If Not progsetting.CurrentUser Is Nothing Then rs3("SkapadAv").Value = progsetting.CurrentUser.ID

						rs3.Update()
					Next

					' The VAT row is handled as in the periodised branch, with Ordning fixed at 3
					' on the AJ2 side.
					If Not summoms = 0 Then ' Momsberäkning
						If summoms > 0 Then
							rs3.AddNew()
							rs3("Avi-ID").Value = avinr
							rs3("Datum").Value = tmpavi.from
							rs3("Belopp1").Value = 0
							rs3("Konto1").Value = ""
							rs3("Kst1").Value = ""
							rs3("Kostb1").Value = ""
							rs3("Belopp2").Value = summoms
							If bk.MOI <> "" Then
								rs3("Konto2").Value = bk.MOI
							Else
								rs3("Konto2").Value = bk.MO
							End If
							rs3("Kst2").Value = ""
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto2").Value).kst Then rs3("Kst2").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If
							rs3("Kostb2").Value = ""
							rs3("Journal").Value = 0
							If progsetting.skrivjournalerdirekt = True Then
								If progsetting.AJIJval = 2 Then
									rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
								Else
									rs3("Journal").Value = inrefondjournalnr
								End If
							End If

							rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
							rs3.Update()

							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = tmpavi.from
								If bk.MOI <> "" Then
									rs2("Konto").Value = bk.MOI
								Else
									rs2("Konto").Value = bk.MO
								End If
								rs2("Kst").Value = ""
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								End If

								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If
								If bk.MOI <> "" Then
									rs2("Text").Value = bk.MOI_txt
								Else
									rs2("Text").Value = bk.MO_txt
								End If
								rs2("Debet").Value = 0
								rs2("Kredit").Value = summoms
								rs2("Ordning").Value = 3
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If

								rs2.Update()
							End If
						Else
							rs3.AddNew()
							rs3("Avi-ID").Value = avinr
							rs3("Datum").Value = tmpavi.from
							rs3("Belopp2").Value = 0
							rs3("Konto2").Value = ""
							rs3("Kst2").Value = ""
							rs3("Kostb2").Value = ""
							rs3("Belopp1").Value = summoms * -1
							If bk.MOI <> "" Then
								rs3("Konto1").Value = bk.MOI
							Else
								rs3("Konto1").Value = bk.MO
							End If
							rs3("Kst1").Value = ""
							If progsetting.kst Then
								If progsetting.egenkontoplan Then
									If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								Else
									If kontoplan.GetObjektFromkonto(rs3("Konto1").Value).kst Then rs3("Kst1").Value = tmpavi.hyresobjekt.Fastighet.Kst
								End If
							End If

							rs3("Kostb1").Value = ""
							rs3("Journal").Value = 0
							If progsetting.skrivjournalerdirekt = True Then
								If progsetting.AJIJval = 2 Then
									rs3("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
								Else
									rs3("Journal").Value = inrefondjournalnr
								End If
							End If

							rs3("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
							rs3.Update()

							If tmpavi.depositionsavi = False Then
								rs2.AddNew()
								rs2("Avi-ID").Value = avinr
								rs2("Datum").Value = tmpavi.from
								If bk.MOI <> "" Then
									rs2("Konto").Value = bk.MOI
								Else
									rs2("Konto").Value = bk.MO
								End If
								rs2("Kst").Value = ""
								If progsetting.kst Then
									If progsetting.egenkontoplan Then
										If tmpavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									Else
										If kontoplan.GetObjektFromkonto(rs2("Konto").Value).kst Then rs2("Kst").Value = tmpavi.hyresobjekt.Fastighet.Kst
									End If
								End If

								If progsetting.kostb Then
									rs2("Kostb").Value = tmpavi.hyresobjekt.Fastighet.Ägare.bolag
								Else
									rs2("Kostb").Value = ""
								End If
								If bk.MOI <> "" Then
									rs2("Text").Value = bk.MOI_txt
								Else
									rs2("Text").Value = bk.MO_txt
								End If
								rs2("Debet").Value = (summoms * -1)
								rs2("Kredit").Value = 0
								rs2("Ordning").Value = 3
								rs2("Journal").Value = 0
								If progsetting.skrivjournalerdirekt = True Then
									If progsetting.AJIJval = 2 Then
										rs2("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
									End If
								End If
								rs2.Update()
							End If
						End If
					End If

					' Closed before AJ1 reopens rs.
					rs.Close()
					rs3.Close()
					rs2.Close()

					rs = Nothing
					rs3 = Nothing
					rs2 = Nothing

					' Non-deposit notices get one AJ1 summary row with the notice total (by the
					' same stegversion rule as the HF row) and the VAT total.
					If tmpavi.depositionsavi = False Then
						sSQL = "SELECT * FROM AJ1"
						rs = New ADODB.Recordset
						rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

						rs.AddNew()
						rs("Hyresobjekt-ID").Value = tmpavi.hyresobjekt.HyresobjektID
						rs("Hyresgäst-ID").Value = tmpavi.hyresgäst.HyresgästID
						rs("Avi-ID").Value = tmpavi.id
						rs("Datum").Value = tmpavi.from
						rs("Period").Value = tmpavi.period
						rs("Moms").Value = summoms
						If progsetting.stegversion > 1 Then
							For Each Rad As avirad In tmpavi.avirader
								If Not Rad.deposition Then
									rs("Belopp").Value = rs("Belopp").Value + Rad.belopp + Rad.moms
								End If
							Next
						Else
							rs("Belopp").Value = sumbelopp
						End If

						rs("Notering").Value = ""
						rs("Journal").Value = 0

						If progsetting.skrivjournalerdirekt = True Then
							If progsetting.AJIJval = 2 Then
								rs("Journal").Value = GetLastAvijournalnr(tmpavi.hyresobjekt.Fastighet.Ägare.ID) + 1
							End If
						End If
						rs.Update()
						rs.Close()
						rs = Nothing

						' Same Aviserafrom rule as in the periodised branch: only half-yearly and
						' yearly contracts move it to the day after tom.
						If tmpavi.avtal.Avisätt.Namn = "Halvårsvis" Or tmpavi.avtal.Avisätt.Namn = "Årsvis" Then
							sSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & tmpavi.avtal.ID & ";"
							rs = New ADODB.Recordset
							rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
							If rs.EOF = False Then
								rs("Aviserafrom").Value = CDate(tmpavi.tom).AddDays(1).ToShortDateString.ToString
								tmpavi.avtal.Aviserafrom = CDate(tmpavi.tom).AddDays(1).ToShortDateString.ToString
								rs.Update()
							End If
							rs.Close()
							rs = Nothing
						End If
					End If
				End If

				' Reached only when every row of this notice was written, so the notice is
				' committed as a whole.
				If progsetting.SQL = False Then myconn.CommitTrans()

				' Notices with Betsätt "ag" and a solrania object go to the autogiro list, and
				' also to the e-invoice list when betalamedefaktura is set. Other notices go to
				' the e-invoice list only when betalamedefaktura is set.
				If tmpavi.Betsätt = "ag" And Not tmpavi.avtal.solrania Is Nothing Then
					sumbokf.avier.Add(tmpavi)
					If tmpavi.avtal.betalamedefaktura Then summoa.avier.Add(tmpavi)
				ElseIf tmpavi.Betsätt <> "ag" And tmpavi.avtal.betalamedefaktura Then
					summoa.avier.Add(tmpavi)
				End If

			Catch ex As Exception
				' Any error while saving this notice closes the open recordsets, rolls back this
				' notice's transaction and returns False at once. Notices saved earlier stay
				' committed, and the linking, autogiro, e-invoice and brf steps below are skipped
				' for the whole batch.
				StängRecordset(rs)
				StängRecordset(rs2)
				StängRecordset(rs3)
				If progsetting.SQL = False Then myconn.RollbackTrans()
				errtext = errtext & "Avi " & tmpavi.nr & " gick EJ att spara i databasen." & crlf
				SkapaAvisering = False
				Exit Function
			End Try

		Next

		'loopar igenom alla avierna igen för att sätta samaviseradmed
		For Each tmpavi As Notice In batch.avier
			' This is a separate pass because a notice may point at one saved later in the batch,
			' whose ID exists only after the first loop. The link stores the other notice's
			' Avi-ID.
			If Not tmpavi.samaviseradmedavi Is Nothing Then
				sSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & tmpavi.id & ";"
				rs = New ADODB.Recordset
				rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
				If rs.EOF = False Then
					rs("Samaviseradmed").Value = tmpavi.samaviseradmedavi.id
					rs.Update()
				End If
				rs.Close()
			End If
		Next

		'för att undvika att vissa avier flyttas 2 ggr
		Dim flyttavarray As New ArrayList

		If Not sumbokf.avier Is Nothing Then
			If sumbokf.avier.Count > 0 Then
				'snurra tills alla avier flyttats
				Dim spina As Boolean = False
				Dim nya As String
				Dim addagar As Integer
				Dim agff As String
				' Repeats until a full pass moves nothing. Each move appends a notice's rows and
				' amounts (without VAT) onto its linked notice, records its ID in flyttavarray and
				' removes it. The scan then restarts, because the collection changed under For
				' Each. A notice whose linked notice isn't in sumbokf stays in the list unchanged.
				While True
					spina = False
					For Each tmpavi As Notice In sumbokf.avier
						If Not tmpavi.samaviseradmedavi Is Nothing Then
							If Not flyttavarray.Contains(tmpavi.id) Then
								'här flyttar vi ALLA avirader
								For Each tmpavi2 As Notice In sumbokf.avier
									If tmpavi2.id = tmpavi.samaviseradmedavi.id Then
										For Each tmpavirad As avirad In tmpavi.avirader
											tmpavi2.avirader.Add(tmpavirad)
											tmpavi2.belopp = tmpavi2.belopp + tmpavirad.belopp
										Next
										flyttavarray.Add(tmpavi.id)
										spina = True
										sumbokf.avier.Remove(tmpavi)
										Exit For
									End If
								Next
								If spina = True Then Exit For
							End If
						End If
					Next

					If spina = False Then Exit While
				End While

				'Autogiro
				nya = ""
				addagar = 0
				agff = ""
				' One AutogiroAvier row is added per remaining notice whose contract has autogiro
				' data; other notices get none.
				sSQL = "SELECT * FROM AutogiroAvier;"
				rs = New ADODB.Recordset
				rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
				For Each tmpavi As Notice In sumbokf.avier
					If Not tmpavi.avtal.solrania.autogiro Is Nothing Then
						rs.AddNew()
						rs("Avi-ID").Value = tmpavi.id
						rs("Belopp").Value = 0
						' Belopp is the sum of amount plus VAT over all rows, merged ones
						' included. If summing fails, the notice's own belopp is used.
						Try
							For Each Rad As avirad In tmpavi.avirader
								rs("Belopp").Value = rs("Belopp").Value + Rad.belopp + Rad.moms
							Next
						Catch ex As Exception
							rs("Belopp").Value = tmpavi.belopp
						End Try

						addagar = 0

						' Builds the debit date from a year-month prefix (the first eight
						' characters) with day betdag - addagar, taken from from when nästamånad
						' is set and from ffdatum otherwise. A valid annatffdatum that differs
						' from ffdatum is used as it stands. When CDate throws because the day
						' isn't in that month, the day is tried one lower, so betdag 31 in a
						' 30-day month gives 30. Below day 1, ffdatum is used.
						Do
							Try
								If Not tmpavi.avtal.solrania.autogiro Is Nothing Then
									If tmpavi.avtal.solrania.autogiro.nästamånad Then
										' A one-digit day gets a leading zero, so betdag 5 with
										' addagar 0 gives day "05".
										If CStr(tmpavi.avtal.solrania.autogiro.betdag - addagar).Length = 1 Then
											nya = CDate(tmpavi.from.Substring(0, 8) & "0" & CStr(tmpavi.avtal.solrania.autogiro.betdag - addagar)).ToShortDateString.ToString
										Else
											nya = CDate(tmpavi.from.Substring(0, 8) & CStr(tmpavi.avtal.solrania.autogiro.betdag - addagar)).ToShortDateString.ToString
										End If
									Else
										If Not tmpavi.annatffdatum = tmpavi.ffdatum And IsDate(tmpavi.annatffdatum) = True Then
											nya = tmpavi.annatffdatum
										Else
											nya = CDate(tmpavi.ffdatum.Substring(0, 8) & CStr(tmpavi.avtal.solrania.autogiro.betdag - addagar)).ToShortDateString.ToString
										End If
									End If
									Exit Do
								End If
								Exit Do
							Catch ex As Exception
								addagar = addagar + 1
								If tmpavi.avtal.solrania.autogiro.betdag - addagar < 1 Then
									nya = tmpavi.ffdatum
									Exit Do
								End If
							End Try
						Loop
						' A value that still isn't a date drops the pending row, and the notice
						' gets no AutogiroAvier row.
						If Not IsDate(nya) Then
							rs.CancelUpdate()
							Continue For
						End If
						rs("Typ").Value = "A"

						Try
							' When the owner's ändraagffdatum is set, a Saturday date moves back
							' one day and a Sunday date back two, both landing on a Friday. Any
							' error leaves nya as it was.
							If tmpavi.avtal.Hyresobjekt.Fastighet.Ägare.ändraagffdatum Then
								If CDate(nya).DayOfWeek = DayOfWeek.Saturday Then
									nya = CDate(nya).AddDays(-1).ToShortDateString
								Else
									If CDate(nya).DayOfWeek = DayOfWeek.Sunday Then
										nya = CDate(nya).AddDays(-2).ToShortDateString
									End If
								End If
							End If
						Catch ex As Exception
						End Try

						' Dag relies on nya having the yyyy-MM-dd layout: characters 0–3, 5–6 and
						' 8–9 are joined into an eight-digit yyyyMMdd value.
						rs("Dag").Value = nya.Substring(0, 4) + nya.Substring(5, 2) + nya.Substring(8, 2)
						rs.Update()
					End If
				Next
				rs.Close()
				rs = Nothing
				sumbokf = Nothing
			End If
		End If

		' E-invoice rows are written only when the efaktura setting is on.
		If Not summoa.avier Is Nothing And progsetting.efaktura = True Then
			If summoa.avier.Count > 0 Then
				Dim flyttat As Boolean = False
				Dim nya As String
				Dim addagar As Integer
				Dim agff As String
				' Same merge as for autogiro, sharing flyttavarray. Example: A is linked to B and
				' both are in both lists. The autogiro pass has already appended A's rows to the
				' shared B object and recorded A, so here A is only removed and its rows are not
				' added a second time.
				While True
					flyttat = False
					For Each tmpavi As Notice In summoa.avier
						If Not tmpavi.samaviseradmedavi Is Nothing Then
							If Not flyttavarray.Contains(tmpavi.id) Then
								'här flyttar vi ALLA avirader
								For Each tmpavi2 As Notice In summoa.avier
									If tmpavi2.id = tmpavi.samaviseradmedavi.id Then
										For Each tmpavirad As avirad In tmpavi.avirader
											tmpavi2.avirader.Add(tmpavirad)
											tmpavi2.belopp = tmpavi2.belopp + tmpavirad.belopp
										Next
										flyttat = True
										summoa.avier.Remove(tmpavi)
										Exit For
									End If
								Next
								If flyttat Then Exit For
							Else
								summoa.avier.Remove(tmpavi)
								flyttat = True
								Exit For
							End If
						End If
					Next

					If flyttat = False Then Exit While
				End While
				nya = ""
				addagar = 0
				agff = ""
				sSQL = "SELECT * FROM EfakturaAvier;"
				rs = New ADODB.Recordset
				rs.Open(sSQL, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
				For Each tmpavi As Notice In summoa.avier
					' One EfakturaAvier row per remaining notice, with the same Belopp rule as the
					' autogiro rows.
					rs.AddNew()
					rs("Avi-ID").Value = tmpavi.id
					rs("Belopp").Value = 0
					Try
						For Each Rad As avirad In tmpavi.avirader
							rs("Belopp").Value = rs("Belopp").Value + Rad.belopp + Rad.moms
						Next
					Catch ex As Exception
						rs("Belopp").Value = tmpavi.belopp
					End Try
					' The e-invoice goes to the contract's first tenant.
					rs("EfHg").Value = tmpavi.avtal.Hyresgäster(0).HyresgästID
					rs("Skapad").Value = ""
					' Skapad holds only the date here, not the time.
					rs("Skapad").Value = Now.ToShortDateString
					If Not progsetting.CurrentUser Is Nothing Then
						rs("SkapadAv").Value = progsetting.CurrentUser.ID
					Else
						rs("SkapadAv").Value = 0
					End If
					rs("fil").Value = ""
					rs.Update()
				Next
				rs.Close()
				rs = Nothing
				summoa = Nothing

			End If
		End If

		If progsetting.brf = True Then
			' The result is not used: AvsättInrefond shows its own failure, and the notices stay saved.
			If AvsättInrefond(batch) = True Then

			End If
		End If

		' Reached only when every notice saved without error.
		SkapaAvisering = True
	End Function
End Class
