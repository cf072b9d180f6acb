' Credits an open notice by reading its remaining balance and open rows, asking the user to
' confirm the amount in a dialog, and then booking the credit. A VAT share is derived from the
' open rows and used to split the confirmed amount into net and VAT parts. Those parts become one
' or two payment entries, which are passed to SkrivInbetalningsjournal. If that call returns a
' collection, the credit rows and the notice's Rest and Fullbetald values are written in one
' transaction on the shared DbConnection. After the commit, the portal copy, the journal message
' and the SIE export follow according to progsetting. The result is True only after a successful
' commit; a cancelled dialog, a cancelled collection question or an error returns False.
Imports ADODB
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Excel.Section
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Document.Section
Imports System.Drawing.Printing
Imports kl = GrapeCity.ActiveReports

Partial Public Class NoticeService



    ''' <summary>
    ''' Entries are appended to betcoll, which may already hold entries from the caller, and every
    ''' entry in it goes to the journal. meddelande pre-fills the note box. A non-empty labeltxt
    ''' turns the dialog into a loss-booking variant with its own title, the label "Förlustkonto:"
    ''' and the button text "Boka".
    ''' </summary>
    Public Function KrediteraAvi(avin As Notice, bokf As cl_skapa.BokfKto, Optional betcoll As Collection = Nothing, Optional meddelande As String = "", Optional labeltxt As String = "") As Boolean
        Dim strSQL As String = ""
        Dim rs As Recordset
        ' A local CR+LF string, built from character codes, that splits the lines of the message
        ' boxes below.
        Dim vbCrLf = Chr(13) & Chr(10)
        Dim journalnr As String = ""
        Dim kredfrm As New frmKrediteraavi
        Dim hoppacoll As Collection = Nothing
        Dim betsätt As cl_skapa.betalningssätt
        Dim retvals As Collection = Nothing
        Dim arest As Double = 0
        ' Only Rest is read here. If no notice row matches, arest stays 0, and that later disables
        ' the confirm button.
        strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avin.id & ";"
        rs = New Recordset
        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            arest = rs.Fields("Rest").Value
        End If
        rs.Close()
        rs = Nothing
        ' A fresh collection is created so that the Add calls further down always have a target.
        If betcoll Is Nothing Then
            betcoll = New Collection
        End If

        If Not labeltxt = "" Then
            kredfrm.Text = labeltxt
            kredfrm.Label6.Text = "Förlustkonto:"
            kredfrm.Button1.Text = "Boka"
        End If
        kredfrm.conn = DbConnection
        kredfrm.avi = avin
        If avin.inkasso = 1 Then
            kredfrm.Label2.Visible = True
        End If
        kredfrm.bokf = bokf
        kredfrm.MaxBox3.Text = meddelande

        kredfrm.CheckBox1.Visible = False
        ' The checkbox for saving a reprintable credit notice appears only when stegversion is
        ' above 1.
        If progsetting.stegversion > 1 Then
            kredfrm.CheckBox1.Visible = True
        End If

        ' The dialog starts with the remaining amount. With a zero or negative rest the confirm
        ' button is disabled, so nothing can be credited.
        If arest > 0 Then
            kredfrm.MaxBox1.Text = arest
        Else
            kredfrm.MaxBox1.Text = "0"
            kredfrm.Button1.Enabled = False
        End If
        Dim belsum As Double = 0
        Dim momssum As Double = 0
        ' The 0.2 default is never handed to the form; the form receives a factor only when VAT
        ' rows are found below.
        Dim momsfakt As Double = 0.2
        Try
            ' Only rows that are still open are summed: rows that are not payments, credits,
            ' undone entries or refunds.
            strSQL = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp1, Avirader.Konto1, Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
            strSQL &= " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & avin.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
            strSQL &= " ORDER BY Avirader.[Avirad-ID];"
            rs = New Recordset
            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' belsum adds each row's Belopp2 and subtracts Belopp1 unless Konto1 is the
            ' overdue-rent account HF. momssum adds Belopp2 only where Konto2 is the VAT account,
            ' which is MOI when it is set and MO otherwise. Example: rows of 800 on rent and 200
            ' on MO give belsum 1000 and momssum 200.
            While Not rs.EOF
                belsum += rs.Fields("Belopp2").Value
                If Not rs.Fields("Konto1").Value Is DBNull.Value Then
                    'måste tänka på hyrorna på kontot för Hyror Förfallna
                    If rs.Fields("Konto1").Value <> bokf.HF Then
                        belsum -= rs.Fields("Belopp1").Value
                    End If
                End If
                If Not rs.Fields("Konto2").Value Is DBNull.Value Then
                    If bokf.MOI <> "" Then
                        'Det finns ett konto för inbetalning av momsposten
                        If rs.Fields("Konto2").Value = bokf.MOI Then
                            momssum += rs.Fields("Belopp2").Value
                        End If
                    Else
                        If rs.Fields("Konto2").Value = bokf.MO Then
                            momssum += rs.Fields("Belopp2").Value
                        End If
                    End If
                End If

                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

        ' The extra button is shown only when the configured company name equals one fixed value.
        If progsetting.company = "Företagat AB" Then
            kredfrm.ButtonX1.Visible = True
        End If

        kredfrm.Label1.Visible = False
        kredfrm.MaxBox4.Visible = False
        ' The VAT share is the VAT sum divided by the row total. The form is then made taller and
        ' its lower controls moved down to fit the VAT box.
        If momssum > 0 Then
            momsfakt = (momssum / belsum)
            kredfrm.momsfakt = momsfakt
            kredfrm.Height = 296
            kredfrm.Label1.Visible = True
            kredfrm.MaxBox4.Visible = True
            ' The suggested VAT is the rest times the share, rounded half up by Fix(x + 0.5).
            ' Example: share 200/1000 = 0.2 and rest 625 give Fix(125.5) = 125.
            kredfrm.MaxBox4.Text = Fix(arest * momsfakt + 0.5)
            kredfrm.Label10.Top = 88
            kredfrm.Krediteradatum.Top = 104
            kredfrm.Label11.Top = 128
            kredfrm.MaxBox3.Top = 144
            kredfrm.Label2.Top = 219
            kredfrm.Button1.Top = 224
            kredfrm.Button2.Top = 224
        End If
        kredfrm.BackColor = progsetting.col1
        kredfrm.progsetting = progsetting


        kredfrm.Get_Bokfkonto.BackColor = progsetting.col2
        kredfrm.Button1.BackColor = progsetting.col2
        kredfrm.Button2.BackColor = progsetting.col2

        ' Nothing is booked unless the dialog returns OK; any other result returns False at the
        ' end.
        If kredfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            'kontoplanen kan ha ändrats i kreditera-manualen en inbetalat/ändrat/tillagt ett förlustkonto
            Dim tempkontoplan = kontoplan.Läsomkontoplan(DbConnection, 0)
            If Not tempkontoplan Is Nothing Then
                kontoplan = tempkontoplan
            End If

            Dim retval As MsgBoxResult

            ' For a notice marked for collection, Yes clears the flag in memory, and Avier
            ' receives it later with the Rest update. No keeps the flag. Cancel aborts before
            ' anything has been written.
            If avin.inkasso = 1 Then
                retval = MsgBox("Skall markeringen om inkasso tas bort?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, "Inkasso")
                If retval = MsgBoxResult.Yes Then
                    avin.inkasso = 0
                ElseIf retval = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If

            Dim kred As New kreditering
            ' The address is rebuilt from the rental object's address and the tenant, so the
            ' printed credit notice uses those values.
            avin.Adress = New cl_skapa.HG_Adress(avin.hyresobjekt.Adress.Adress, avin.hyresobjekt.Adress.Postnr, avin.hyresobjekt.Adress.Ort, avin.hyresgäst)
            kred.avi = avin
            ' The amount is rounded to whole units away from zero: 12.5 becomes 13 and -12.5
            ' becomes -13.
            kred.belopp = CDbl(kredfrm.MaxBox1.Text)
            If kred.belopp >= 0 Then
                kred.belopp = Fix(kred.belopp + 0.5)
            Else
                kred.belopp = Fix(kred.belopp - 0.5)
            End If
            kred.moms = 0
            ' When the VAT box holds a value, it is rounded the same way and taken out of the
            ' amount. kred.belopp then holds the net part and kred.moms the VAT. Example: 625 with
            ' VAT 125 gives belopp 500 and moms 125. A blank box leaves moms at 0 and belopp
            ' gross.
            If kredfrm.MaxBox4.Text.Trim <> "" Then
                kred.moms = CDbl(kredfrm.MaxBox4.Text)
                If kred.moms >= 0 Then
                    kred.moms = Fix(kred.moms + 0.5)
                Else
                    kred.moms = Fix(kred.moms - 0.5)
                End If
                kred.belopp = kred.belopp - kred.moms
            End If
            kred.datum = kredfrm.Krediteradatum.Value.ToShortDateString
            kred.notering = kredfrm.MaxBox3.Text
            kred.konto = kredfrm.MaxBox2.Text

            '20161206 Spara ett exemplar av krediteringen som kan skrivas ut igen
            If kredfrm.CheckBox1.Checked = True Then
                Dim lastdoktyp As cl_skapa.dokumenttyp
                Dim sparavi As String = ""
                Dim lopnr As Integer = 1

                'spara avin, hämta eller skapa först dokumenttyp
                strSQL = "SELECT * FROM Dokumenttyp WHERE Namn = 'Kreditavi';"
                rs = New Recordset
                rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' With no matching type row, a new type is saved using id 0. Otherwise the
                ' existing id is reused.
                If rs.EOF Then
                    lastdoktyp = New cl_skapa.dokumenttyp("Kreditavi", 0)
                    lastdoktyp.låstav = 0
                    lastdoktyp.Save(DbConnection)
                Else
                    lastdoktyp = New cl_skapa.dokumenttyp("Kreditavi", rs.Fields("dokumenttyp-ID").Value)
                    lastdoktyp.låstav = 0
                End If
                rs.Close()
                rs = Nothing
                sparavi = progsetting.databaspath
                sparavi &= "Dokument\"
                If Not Directory.Exists(sparavi) Then
                    Directory.CreateDirectory(sparavi)
                End If

                ' The first free number is used. If kreditavi1.pdf and kreditavi2.pdf exist, the
                ' copy becomes kreditavi3.pdf.
                Do While File.Exists(sparavi & "kreditavi" & lopnr & ".pdf")
                    lopnr += 1
                Loop

                sparavi &= "kreditavi" & lopnr & ".pdf"
                Dim kreditavi As New BGPGFörsätt

                Dim cls1 As New cl_skapa.Class1
                Dim aviavi As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport()
                cls1.progsetting = progsetting
                ' The user may enter a separate message, limited to 50, for the printed notice.
                ' The note is swapped in only for the report run and restored afterwards, so the
                ' booked rows keep the dialog's note.
                Dim tempmed = cls1.GetMeddelande(kred.notering, "Ange meddelande på kreditavi", True, 50)
                Dim sparemed = kred.notering
                kred.notering = tempmed
                cls1.progsetting = progsetting
                kreditavi.progsetting = progsetting
                kreditavi.conn = DbConnection
                kreditavi.kreditering = kred
                kreditavi.avi = avin
                kreditavi.Run()
                ' The report is printed first, then exported to the numbered PDF path. A document
                ' record tied to the notice's agreement points to that file.
                kl.PrintExtension.Print(kreditavi.Document, True, True)
                kred.notering = sparemed
                aviavi = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport()
                aviavi.Export(kreditavi.Document, sparavi)
                Dim dok As New cl_skapa.dokument
                dok.beskrivning = "Kreditavi för avi " & avin.nr & ". Hyresgäst " & avin.hyresgäst.Namn
                dok.id = 0
                dok.avtal = avin.avtal
                dok.fil = "kreditavi" & lopnr & ".pdf"
                dok.path = sparavi
                dok.låstav = 0
                dok.typ = lastdoktyp
                dok.Save(DbConnection)
            End If

            ' The first entry is the net credit, booked on the account chosen in the dialog with
            ' HF as the counter account.
            Dim kredbet As New ctrl_Betalning
            kredbet.periodvisare = False
            kredbet.betaldatum = kred.datum
            kredbet.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
            kredbet.avibelopp = avin.belopp
            kredbet.avirest = arest
            If momssum > 0 Then
                kredbet.betalt = kred.belopp
            Else
                kredbet.betalt = kred.belopp
            End If
            kredbet.avinr = avin.nr
            kredbet.curravi = avin
            kredbet.hyg = avin.hyresgäst
            kredbet.hob = avin.hyresobjekt
            kredbet.anteckning = kred.notering
            kredbet.samavier = New Collection
            kredbet.ångrad = False
            kredbet.ångraddatum = ""

            betsätt = New cl_skapa.betalningssätt
            betsätt.namn = "Kreditering"
            ' The method name defaults to "Kreditering" and is replaced by the account's text when
            ' the chosen account appears in the chart.
            For Each bs As cl_skapa.konto In kontoplan
                If bs.konto = kred.konto Then
                    betsätt.namn = bs.text
                    Exit For
                End If
            Next
            betsätt.konto = kred.konto
            kredbet.Addbetsätt(betsätt)
            kredbet.motkonto = bokf.HF
            kredbet.motkontotext = bokf.HF_txt
            kredbet.Setbetsätt(betsätt.namn)
            'betalningsmetod?
            If arest > 0 Then

            End If
            betcoll.Add(kredbet)
            ' A second entry is added only when VAT rows were found. It holds the VAT amount on
            ' MO, again with HF as the counter account.
            If momssum > 0 Then
                kredbet = New ctrl_Betalning
                kredbet.periodvisare = False
                kredbet.betaldatum = kred.datum
                kredbet.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
                kredbet.avibelopp = avin.belopp
                kredbet.avirest = arest

                kredbet.betalt = kred.moms
                kredbet.avinr = avin.nr
                kredbet.curravi = avin
                kredbet.hyg = avin.hyresgäst
                kredbet.hob = avin.hyresobjekt
                kredbet.anteckning = kred.notering
                kredbet.ångrad = False
                kredbet.ångraddatum = ""


                betsätt = New cl_skapa.betalningssätt
                betsätt.namn = bokf.MO_txt
                betsätt.konto = bokf.MO


                kredbet.Addbetsätt(betsätt)
                kredbet.Setbetsätt(betsätt.namn)
                kredbet.motkonto = bokf.HF
                kredbet.motkontotext = bokf.HF_txt
                betcoll.Add(kredbet)
            End If

            ' journalnr and retvals are passed here and are what the later journal, row and SIE
            ' steps read. When the call returns Nothing, no row is written, and the function ends
            ' with Boolean's default of False.
            hoppacoll = SkrivInbetalningsjournal(betcoll, bokf, journalnr, retvals, True)
            If Not hoppacoll Is Nothing Then
                Try


                    ' The row inserts and the Rest update are wrapped in one transaction.
                    DbConnection.BeginTrans()

                    ' The whole table is opened only to append rows. The credit row puts the net
                    ' amount on the chosen account (Belopp1) and on HF (Belopp2), with kreditering
                    ' set to 1 and sapåverkan set to the net amount.
                    strSQL = "SELECT * FROM Avirader;"
                    rs = New Recordset
                    rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rs.AddNew()
                    rs.Fields("Avi-ID").Value = kred.avi.id
                    rs.Fields("Datum").Value = kred.datum
                    rs.Fields("Belopp1").Value = kred.belopp
                    rs.Fields("Konto1").Value = kred.konto
                    rs.Fields("Kst1").Value = kred.avi.hyresobjekt.Fastighet.Kst
                    rs.Fields("Kostb1").Value = kred.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    rs.Fields("Belopp2").Value = kred.belopp
                    rs.Fields("Konto2").Value = bokf.HF
                    rs.Fields("Kst2").Value = ""
                    ' Kst2 receives the property's cost centre only when cost centres are enabled
                    ' and HF is flagged for them. The flag is looked up in the owner's own chart
                    ' when egenkontoplan is set, and in the shared chart otherwise.
                    If progsetting.kst Then
                        If progsetting.egenkontoplan Then
                            If kred.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                rs.Fields("Kst2").Value = kred.avi.hyresobjekt.Fastighet.Kst
                            End If
                        Else
                            If kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                rs.Fields("Kst2").Value = kred.avi.hyresobjekt.Fastighet.Kst
                            End If
                        End If

                    End If
                    rs.Fields("Kostb2").Value = kred.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("SkapadAv").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then
                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If

                    rs.Fields("betalning").Value = 0
                    rs.Fields("kreditering").Value = 1
                    rs.Fields("sapåverkan").Value = kred.belopp
                    rs.Fields("Notering").Value = kred.notering.Trim
                    rs.Fields("Journal").Value = 0
                    rs.Fields("Journalfil").Value = ""
                    ' The journal number and file are stored only when journals are written
                    ' directly; otherwise they stay 0 and empty. The file is taken from the first
                    ' returned entry.
                    If progsetting.skrivjournalerdirekt = True Then
                        rs.Fields("Journal").Value = journalnr
                        rs.Fields("Journalfil").Value = CType(hoppacoll.Item(1), kontorad).journalfil
                    End If
                    rs.Update()

                    ' The VAT row mirrors the credit row, with MO in place of the chosen account
                    ' and the VAT as every amount.
                    If momssum > 0 Then
                        rs.AddNew()
                        rs.Fields("Avi-ID").Value = kred.avi.id
                        rs.Fields("Datum").Value = kred.datum
                        rs.Fields("Belopp1").Value = kred.moms
                        rs.Fields("Konto1").Value = bokf.MO
                        rs.Fields("Kst1").Value = ""
                        If progsetting.kst Then
                            If progsetting.egenkontoplan Then
                                If kred.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokf.MO).kst Then
                                    rs.Fields("Kst1").Value = kred.avi.hyresobjekt.Fastighet.Kst
                                End If
                            Else
                                If kontoplan.GetObjektFromkonto(bokf.MO).kst Then
                                    rs.Fields("Kst1").Value = kred.avi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                        End If
                        rs.Fields("Kostb1").Value = kred.avi.hyresobjekt.Fastighet.Ägare.Kostb
                        rs.Fields("Belopp2").Value = kred.moms
                        rs.Fields("Konto2").Value = bokf.HF
                        rs.Fields("Kst2").Value = ""
                        If progsetting.kst Then
                            If progsetting.egenkontoplan Then
                                If kred.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                    rs.Fields("Kst2").Value = kred.avi.hyresobjekt.Fastighet.Kst
                                End If
                            Else
                                If kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                    rs.Fields("Kst2").Value = kred.avi.hyresobjekt.Fastighet.Kst
                                End If
                            End If

                        End If
                        rs.Fields("Kostb2").Value = kred.avi.hyresobjekt.Fastighet.Ägare.Kostb
                        rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        rs.Fields("betalning").Value = 0
                        rs.Fields("kreditering").Value = 1
                        rs.Fields("sapåverkan").Value = kred.moms
                        rs.Fields("Notering").Value = kred.notering.Trim
                        rs.Fields("Journal").Value = 0
                        rs.Fields("Journalfil").Value = ""
                        If progsetting.skrivjournalerdirekt = True Then
                            rs.Fields("Journal").Value = journalnr
                            rs.Fields("Journalfil").Value = CType(hoppacoll.Item(1), kontorad).journalfil
                        End If
                        rs.Update()
                    End If
                    rs.Close()
                    strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & kred.avi.id & ";"
                    rs = New Recordset
                    rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' Rest is reduced by both parts, so the full credited amount counts. Example:
                    ' 625 - 500 - 125 = 0, which stamps Fullbetald with the credit date. A
                    ' positive remainder writes the "____-__-__" placeholder. The in-memory notice
                    ' is updated to match.
                    rs.Fields("Rest").Value = rs.Fields("Rest").Value - kred.belopp - kred.moms
                    avin.rest = rs.Fields("Rest").Value
                    If rs.Fields("Rest").Value <= 0 Then
                        rs.Fields("Fullbetald").Value = kred.datum
                    Else
                        rs.Fields("Fullbetald").Value = "____-__-__"
                    End If

                    avin.fullbetald = rs.Fields("Fullbetald").Value
                    rs.Fields("Inkasso").Value = avin.inkasso
                    rs.Update()
                    rs.Close()

                    ' The portal copy is updated only when the portal is enabled and the owner has
                    ' a portal user name. Rest is formatted with the invariant culture, giving a
                    ' dot decimal separator, and apostrophes in Fullbetald are doubled. An
                    ' exception here is caught inside, so the commit below still runs.
                    Try
                        If progsetting.boendeportal Then
                            If avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn <> "" Then
                                Dim bpcls As New cl_skapa.Class1
                                bpcls.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & avin.rest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '" & Replace(avin.fullbetald, "'", "''") & "' WHERE [Avi-ID] = " & avin.id & " AND [Kund-ID] = " & avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    DbConnection.CommitTrans()

                    ' With direct journals, the message shows the journal file path. SIE data
                    ' keyed "I" plus the journal number is then saved and shown for the first set
                    ' flag, in the order koppling_vismaadministration, koppling_fortnox,
                    ' AnvändSIE.
                    If progsetting.skrivjournalerdirekt = True Then
                        MsgBox("Krediteringen är nu utförd." & vbCrLf &
                               "En inbetalningsjournal är sparad på följande sökväg:" & vbCrLf & vbCrLf &
                               CType(hoppacoll.Item(1), kontorad).journalfil, MsgBoxStyle.Information, "Klart")
                        ' The viewers receive a collection holding only this notice's owner.
                        Dim minaagare As New cl_skapa.ÄGCollection
                        minaagare.Add(avin.hyresobjekt.Fastighet.Ägare)
                        If progsetting.koppling_vismaadministration Then
                            If SparaSIEData("I" & journalnr, progsetting.kst, progsetting.kostb, retvals, 0, "") Then
                                If progsetting.skrivjournalerdirekt Then
                                    Call VisaVismaAdminData(minaagare, kontoplan, avin.hyresobjekt.Fastighet.Ägare.ID)
                                End If
                            End If
                        ElseIf progsetting.koppling_fortnox Then
                            If SparaSIEData("I" & journalnr, progsetting.kst, progsetting.kostb, retvals, 0, "") Then
                                If progsetting.skrivjournalerdirekt Then
                                    Call VisaFortnoxData(minaagare, kontoplan, avin.hyresobjekt.Fastighet.Ägare.ID)
                                End If
                            End If
                        Else
                            If progsetting.AnvändSIE Then
                                If SparaSIEData("I" & journalnr, progsetting.kst, progsetting.kostb, retvals, 0, "") Then
                                    Call VisaSIEData(ägarcoll, kontoplan, 0)
                                End If
                            End If
                        End If
                    Else
                        MsgBox("Krediteringen är nu utförd.", MsgBoxStyle.Information, "Klart")
                    End If

                    Return True
                Catch ex As Exception


                    ' Any exception in the block rolls back the transaction. The journal file
                    ' named by the first returned entry is deleted if present, and the error text
                    ' is shown.
                    DbConnection.RollbackTrans()
                    If File.Exists(CType(hoppacoll.Item(1), kontorad).journalfil) Then
                        File.Delete(CType(hoppacoll.Item(1), kontorad).journalfil)
                    End If
                    MsgBox("Ett fel uppstod när avin skulle krediteras." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fel")
                    Return False
                End Try


            Else
                'error, inga hypp
            End If

        Else
            ' Reached when the dialog is not confirmed with OK.
            Return False
        End If

    End Function

End Class
