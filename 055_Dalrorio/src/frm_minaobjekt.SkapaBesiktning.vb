' Handles the button that creates an inspection (besiktning) for the selected rental object. The
' handler requires rooms on the object, then lets cl_teknik.Class1 build the inspection from the
' main form's shared collections. For one configured company value and a known agreement, each
' nonzero HGkost of the inspection's actions becomes a one-off supplement (tillägg) on the
' agreement. The supplements are either billed at once through a supplementary invoice or dated to
' the next invoice period. The inspection and its actions are then added to the main form's
' collections, a protocol report with any pictures may be printed, and the object's view is
' refreshed.
Imports ADODB

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Runs every step synchronously on the UI thread and opens each ADODB recordset on
    ''' DalrorioMDI.connobj. Each recordset is closed and released before the variable rs is reused
    ''' for the next query.
    ''' </summary>
    Private Sub Skapa_Besiktning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Besiktning.Click
        ' Class1 gets its connection, settings and lookup collections from the main form, and all
        ' of them are assigned before Add_Besiktning is called.
        Dim [myclass] As New cl_teknik.Class1
        ' Starts False and is passed to Add_Besiktning. Its value afterwards alone decides whether
        ' the protocol report is built and printed.
        Dim flytta_Rum As Boolean = False
        Dim myavtal As cl_skapa.avtal
        Dim mytom As String = ""
        Dim mybesiktning As cl_teknik.besiktning
        Dim mysql As String = ""

        [myclass].Conn = DalrorioMDI.connobj
        [myclass].progsetting = DalrorioMDI.progsetting
        [myclass].intervallcoll = DalrorioMDI.Database_intervallcoll
        [myclass].planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
        [myclass].utrustning = DalrorioMDI.Database_Utrustning
        [myclass].rumsdelar = DalrorioMDI.Database_rumsdelar
        [myclass].myexterna = DalrorioMDI.Database_extkontcoll
        [myclass].myanvändare = DalrorioMDI.Database_Usercol
        [myclass].hgcoll = DalrorioMDI.Database_hgcoll

        'kolla att det finns rum upplagda
        mysql = "SELECT * FROM Hyresobjektsrum WHERE [Hyresobjekt-ID]=" & Markerathyresobjekt.HyresobjektID & ";"

        Dim rs As Recordset
        rs = New Recordset
        ' The rental object's ID is concatenated straight into the SQL text. Only the presence of
        ' a row matters here.
        rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' EOF right after Open means the object has no rooms. The user is told how to add them,
        ' and the handler leaves before any inspection or charge is created.
        If rs.EOF = True Then
            MsgBox("För att kunna skapa en besiktning, måste det finnas rum upplagda på hyresobjektet." & nl & nl & _
                   "Ni kan lägga upp rum via knappen 'Rum och utrustning' eller så kan Ni" & nl & _
                   "lägga upp rum och utrustning på via Register-Inställningar-Teknisk förvaltning.", MsgBoxStyle.Information, "Besiktning")
            rs.Close()
            rs = Nothing
            Exit Sub
        End If
        rs.Close()
        rs = Nothing

        ' May yield Nothing when CurrentAVTID matches no agreement. All charge handling is then
        ' skipped, but the inspection is still created and stored.
        myavtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        DalrorioMDI.LäsHORumUtr(Markerathyresobjekt)

        ' A Nothing result ends the handler here: nothing is stored, printed or refreshed.
        mybesiktning = [myclass].Add_Besiktning(Markerathyresobjekt, DalrorioMDI.Database_rumstyper, DalrorioMDI.Database_koder, flytta_Rum)

        Dim mytillläggcoll As cl_skapa.TilläggCollection

        If mybesiktning Is Nothing = False Then

            mytillläggcoll = New cl_skapa.TilläggCollection

            'Kolla åtgärder och lägg tillägg till avtalet som motsvarar åtgärdernas kod, kostnad och period
            If (myavtal Is Nothing) = False And DalrorioMDI.progsetting.company = "Företaget ABB" Then

                ' Reached only with a known agreement and the one company value tested above. Any
                ' other setting creates no supplements.
                Dim avdragstom As String = ""
                Dim summa As Double = 0
                Dim mytillägg As cl_skapa.tillägg
                Dim tmp As Date

                ' GROUP BY with HAVING on this Bes-ID returns at most one row. An inspection
                ' without actions returns no row, so summa stays 0.
                mysql = "SELECT Sum(Åtgärder.HGkost) AS SummaförHGkost, Åtgärder.[Bes-ID]" & _
                            " FROM Åtgärder GROUP BY Åtgärder.[Bes-ID]" & _
                            " HAVING (((Åtgärder.[Bes-ID])=" & mybesiktning.id & "));"
                rs = New Recordset
                rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If rs.EOF = False Then
                    Try
                        ' A Null sum, for example when every HGkost is Null, makes CDbl throw, and
                        ' the catch turns it into 0.
                        summa = CDbl(rs.Fields("SummaförHGkost").Value)
                    Catch ex As Exception
                        summa = 0
                    End Try
                End If
                rs.Close()
                rs = Nothing

                ' Only a positive total leads to supplements. A zero or negative total skips all
                ' charge handling, even when single actions carry nonzero costs.
                If summa > 0 Then

                    mytom = ""

                    'kolla om tillägg finns, om det inte finns så ska tomauto behandlas som vanligt, sätt alltså avdragstom till progdatum
                    mysql = "SELECT [From] FROM Avier WHERE [Avtals-ID] = " & myavtal.ID & " AND Backad = 0 ORDER BY Avier.[From] DESC;"

                    ' Sorting on From descending makes the first row the latest invoice that is
                    ' not reversed (Backad = 0). Adding one month gives the start of the next
                    ' period that has not been invoiced yet, kept as a short date string.
                    rs = New Recordset
                    rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        tmp = CDate(rs.Fields("From").Value)
                        tmp = tmp.AddMonths(1)
                        avdragstom = tmp.ToShortDateString
                    End If
                    rs.Close()
                    rs = Nothing

                    ' mytom stays empty only when the agreement has a real end date (not the
                    ' placeholder mask) that is not later than the candidate date. The dates are
                    ' compared as strings, so the ordering holds only for year-month-day short
                    ' dates.
                    If avdragstom <> "" Then 'om avier finns
                        If avdragstom < myavtal.Tom And myavtal.Tom <> "____-__-__" Then
                            mytom = avdragstom
                        ElseIf myavtal.Tom = "____-__-__" Then
                            mytom = avdragstom
                        End If
                    Else 'om avier inte finns
                        tmp = Now()
                        ' Takes the first eight characters of the short date and appends "01".
                        ' With a year-month-day format this gives the first day of the current
                        ' month, and it relies on the short date being at least eight characters
                        ' long.
                        If tmp.ToShortDateString.ToString.Substring(0, 8) & "01" < myavtal.Tom And myavtal.Tom <> "____-__-__" Then
                            tmp = Now()
                            mytom = tmp.ToShortDateString.ToString.Substring(0, 8) & "01"
                        ElseIf myavtal.Tom = "____-__-__" Then
                            tmp = Now()
                            mytom = tmp.ToShortDateString.ToString.Substring(0, 8) & "01"
                        End If
                    End If
                    'nu är mytom datumet då tillägget måste gälla tills

                    If mytom = "" Then

                        'Fixa datum:
                        Dim starttom As String = ""
                        ' Subtracting a month from avdragstom gives back the latest invoiced From
                        ' date. Without invoices, the first day of the current month is used
                        ' instead. The charges therefore land in a period that is already open,
                        ' which is why a separate supplementary invoice follows.
                        If avdragstom <> "" Then
                            tmp = CDate(avdragstom)
                            tmp = tmp.AddMonths(-1)
                            starttom = tmp.ToShortDateString
                        Else
                            tmp = Now()
                            starttom = tmp.ToShortDateString.ToString.Substring(0, 8) & "01"
                        End If

                        ' Each action with a nonzero HGkost, negative values included, produces
                        ' exactly one supplement.
                        mysql = "SELECT * FROM Åtgärder WHERE [Bes-ID] = " & CStr(mybesiktning.id) & " AND HGkost <> 0;"
                        rs = New Recordset
                        rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Dim vanligakoder As cl_skapa.Koder
                        Dim tomdat As String

                        While rs.EOF = False
                            vanligakoder = DalrorioMDI.Database_koder.GetObjektFromID(CLng(rs.Fields("HGKod-ID").Value))
                            tomdat = starttom
                            tmp = CDate(starttom)
                            tmp = tmp.AddMonths(1)
                            ' Each supplement covers one month: it starts at starttom and ends one
                            ' month later minus one day. The amount is the action's HGkost, and
                            ' the end date is formatted by CStr under the current culture.
                            mytillägg = New cl_skapa.tillägg(vanligakoder, tomdat, CStr(tmp.AddDays(-1)), CDbl(rs.Fields("HGkost").Value), 0, "")
                            mytillägg.engång = True
                            ' Text is replaced by the name of the action's code, looked up again
                            ' by the same HGKod-ID.
                            mytillägg.Text = DalrorioMDI.Database_koder.GetObjektFromID(rs.Fields("HGKod-ID").Value).Namn
                            mytillläggcoll.Add(mytillägg)
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing

                        DalrorioMDI.LäsKontoplan()

                        'hur många tillägg ska skapas?
                        If mytillläggcoll.Count > 0 Then

                            Dim tillsumma As Double = 0
                            Dim tillpåstr As String = ""
                            Dim tillprocent As Double = 0

                            ' Sums amount and VAT rate over all supplements. tillpåstr is rebuilt
                            ' on every pass, so only the final total remains, formatted as whole
                            ' kronor with group separators.
                            For Each mytillägg In mytillläggcoll
                                tillsumma += mytillägg.Belopp
                                tillprocent += mytillägg.Procent
                                tillpåstr = "på beloppet " & Format(tillsumma, "##,##0") & " kr."
                            Next

                            ' A positive summed rate means at least one supplement carries VAT, so
                            ' the text adds that VAT comes on top.
                            If tillprocent > 0 Then
                                tillpåstr = "på beloppet " & Format(tillsumma, "##,##0") & " kr. Moms tillkommer."
                            End If

                            Dim skapaAvi As Boolean = True
                            ' A total of exactly zero also leads to the negative-amount message
                            ' and to no invoice.
                            If tillsumma > 0 Then
                                If MsgBox("Ni kommer nu skapa " & mytillläggcoll.Count & " tillägg på avtalet och en tilläggsavi" & nl & _
                                    tillpåstr & nl & nl & _
                                    "Skapa tillägg?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa tilläggsavi") = MsgBoxResult.No Then
                                    ' Answering No here, or a negative amount below, skips the
                                    ' supplementary invoice and charges. The inspection is still
                                    ' stored in the shared collections and the report printed.
                                    skapaAvi = False
                                End If
                            Else
                                MsgBox("Ni kan inte skapa en tilläggsavi med ett negativt belopp.", MsgBoxStyle.Critical, "Skapa tilläggsavi")
                                skapaAvi = False
                            End If

                            'Till sist: Skapa avin:
                            If skapaAvi AndAlso TilläggsaviserAvtal(myavtal, mytillläggcoll, True, "Tilläggsavi") = -1 Then

                                'skapa tillägg
                                Dim cnt As Integer = 0
                                ' Reads the agreement's highest Ordningstal. cnt becomes that
                                ' value plus one, or 1 when the agreement has no supplements yet,
                                ' so new rows continue the numbering.
                                mysql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & myavtal.ID & " ORDER BY Ordningstal DESC;"
                                rs = New Recordset
                                rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If rs.EOF = False Then
                                    cnt = CInt(rs.Fields("Ordningstal").Value)
                                End If
                                rs.Close()
                                rs = Nothing
                                cnt += 1

                                ' The whole Tillägg table is opened only to append rows. AddNew
                                ' followed by Update writes one row per supplement, and cnt rises
                                ' by one each time.
                                mysql = "SELECT * FROM Tillägg;"
                                rs = New Recordset
                                rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                For Each mytillägg In mytillläggcoll
                                    rs.AddNew()
                                    rs.Fields("Avtals-ID").Value = myavtal.ID
                                    rs.Fields("Text").Value = mytillägg.Text
                                    rs.Fields("Textpåavi").Value = mytillägg.avitext
                                    rs.Fields("Kod-ID").Value = mytillägg.Kod.KodID
                                    rs.Fields("Konto").Value = mytillägg.Kod.konto
                                    rs.Fields("Belopp").Value = mytillägg.Belopp
                                    ' From and Tom are stored as the date strings built above, not
                                    ' as parsed dates.
                                    rs.Fields("Fromdatum").Value = mytillägg.From
                                    rs.Fields("Tomdatum").Value = mytillägg.Tom
                                    rs.Fields("Momssats").Value = mytillägg.Procent
                                    rs.Fields("Period").Value = myavtal.månader
                                    rs.Fields("Ordningstal").Value = cnt
                                    rs.Fields("Engångsbelopp").Value = mytillägg.engång
                                    ' The creation stamp is the local short date and short time
                                    ' joined by a space.
                                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                    ' Defaults to 0 and is overwritten with the user's ID only
                                    ' when a current user is set.
                                    rs.Fields("SkapadAv").Value = 0
                                    If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                                        rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    cnt += 1
                                Next
                                rs.Close()
                                rs = Nothing

                                ' Shown only after TilläggsaviserAvtal returned -1, which is the
                                ' numeric value of True, and all rows were written.
                                MsgBox("En tilläggsavi är skapad och tillägg(en) är nu lagt på avtalet.", MsgBoxStyle.Information, "Klart")

                            End If

                        End If

                    Else
                        ' In this case the month starts at mytom, which is either the next period
                        ' not yet invoiced or the first day of the current month. No invoice is
                        ' created and no confirmation is asked; the supplements are only stored on
                        ' the agreement.
                        Dim tomdat As String = mytom 'Nu gäller slutdatum för åtgärder som pris gäller till det datum ändring sker.

                        ' Replaces the still empty collection created before the company check.
                        mytillläggcoll = New cl_skapa.TilläggCollection

                        mysql = "SELECT * FROM Åtgärder WHERE [Bes-ID] = " & CStr(mybesiktning.id) & " AND HGkost <> 0;"
                        rs = New Recordset
                        rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Dim vanligakoder As cl_skapa.Koder
                        Dim tomdat2 As String

                        While rs.EOF = False
                            vanligakoder = DalrorioMDI.Database_koder.GetObjektFromID(CLng(rs.Fields("HGKod-ID").Value))
                            tomdat2 = tomdat
                            tmp = CDate(tomdat)
                            tmp = tmp.AddMonths(1)
                            ' Same one-month span as the other case: mytom up to one month later
                            ' minus one day.
                            mytillägg = New cl_skapa.tillägg(vanligakoder, tomdat2, CStr(tmp.AddDays(-1)), CDbl(rs.Fields("HGkost").Value), 0, "")
                            mytillägg.engång = True
                            mytillägg.Text = DalrorioMDI.Database_koder.GetObjektFromID(rs.Fields("HGKod-ID").Value).Namn
                            mytillläggcoll.Add(mytillägg)
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing

                        'hämta tillägg
                        Dim cnt As Integer = 0
                        ' Same Ordningstal continuation as in the invoice case, so both cases
                        ' number supplements in one sequence per agreement.
                        mysql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & myavtal.ID & " ORDER BY Ordningstal DESC;"
                        rs = New Recordset
                        rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            cnt = CInt(rs.Fields("Ordningstal").Value)
                        End If
                        rs.Close()
                        rs = Nothing
                        cnt += 1

                        ' Appends one row per supplement with the same field mapping as the
                        ' invoice case.
                        mysql = "SELECT * FROM Tillägg;"
                        rs = New Recordset
                        rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        For Each mytillägg In mytillläggcoll
                            rs.AddNew()
                            rs.Fields("Avtals-ID").Value = myavtal.ID
                            rs.Fields("Text").Value = mytillägg.Text
                            rs.Fields("Textpåavi").Value = mytillägg.avitext
                            rs.Fields("Kod-ID").Value = mytillägg.Kod.KodID
                            rs.Fields("Konto").Value = mytillägg.Kod.konto
                            rs.Fields("Belopp").Value = mytillägg.Belopp
                            rs.Fields("Fromdatum").Value = mytillägg.From
                            rs.Fields("Tomdatum").Value = mytillägg.Tom
                            rs.Fields("Momssats").Value = mytillägg.Procent
                            rs.Fields("Period").Value = myavtal.månader
                            rs.Fields("Ordningstal").Value = cnt
                            rs.Fields("Engångsbelopp").Value = mytillägg.engång
                            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            rs.Fields("SkapadAv").Value = 0
                            If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                                rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                            End If
                            rs.Update()
                            cnt += 1
                        Next
                        rs.Close()
                        rs = Nothing

                        MsgBox("Tillägg är skapade och är nu lagt på avtalet.", MsgBoxStyle.Information, "Klart")

                    End If

                End If

            End If

            ' Runs whenever Add_Besiktning returned an inspection, whatever happened with the
            ' charges. The actions go into the shared action collection before the inspection
            ' itself is added.
            For Each besåtg As cl_teknik.Åtg In mybesiktning.åtgärder
                DalrorioMDI.Database_åtgärdscoll.Add(besåtg)
            Next

            DalrorioMDI.Database_Besiktningar.Add(mybesiktning)

            ' Only the flag value left by Add_Besiktning enables the printed protocol.
            If flytta_Rum Then
                Dim myreport As New cl_teknik.rpt_besiktning
                Dim myprogram As New Rapporter.reports
                Dim mybesiktningrapport As cl_teknik.rpt_felbilder

                myreport.conn = DalrorioMDI.connobj
                myreport.prog = DalrorioMDI.progsetting
                myreport.bes = mybesiktning

                ' The protocol report runs first, so the picture pages appended below come after
                ' its own pages.
                myreport.Run()

                ' Joins Besiktning through Besbilder to Bilder to get name, description and image
                ' data for this inspection's pictures.
                mysql = "SELECT Besiktning.[Bes-ID], Bilder.Namn, Bilder.Beskrivning, Bilder.Bild"
                mysql = mysql & " FROM (Besiktning INNER JOIN Besbilder ON Besiktning.[Bes-ID] = Besbilder.[Bes-ID]) INNER JOIN Bilder ON Besbilder.[Bild-ID] = Bilder.[Bild-ID]"
                mysql = mysql & " WHERE (((Besiktning.[Bes-ID])=" & mybesiktning.id & "));"

                rs = New Recordset
                rs.Open(mysql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' The ADODB recordset only checks whether any picture exists. The data itself is
                ' loaded again through OleDb, using the same connection string, into a DataSet
                ' that the picture report binds to its first table.
                If rs.EOF = False Then
                    Dim myconn2 As New System.Data.OleDb.OleDbConnection(DalrorioMDI.connobj.ConnectionString)
                    Dim mydataset As New System.Data.DataSet
                    Dim dtadapter As New System.Data.OleDb.OleDbDataAdapter(mysql, myconn2)
                    dtadapter.Fill(mydataset)

                    Try

                        mybesiktningrapport = New cl_teknik.rpt_felbilder
                        mybesiktningrapport.myconn = DalrorioMDI.connobj
                        mybesiktningrapport.myprog = DalrorioMDI.progsetting
                        mybesiktningrapport.myBes = mybesiktning
                        mybesiktningrapport.DataSource = mydataset
                        mybesiktningrapport.DataMember = mydataset.Tables(0).TableName

                    Catch ex As Exception
                        MsgBox("Ett fel uppstod när rapporten skulle skrivas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try


                    mybesiktningrapport.Run()

                    ' Each page rendered by the picture report is added to the protocol report's
                    ' document, so one combined document is printed.
                    For Each myside As GrapeCity.ActiveReports.Document.Section.Page In mybesiktningrapport.Document.Pages

                        myreport.Document.Pages.Add(myside)

                    Next
                End If
                rs.Close()
                rs = Nothing

                mybesiktningrapport = Nothing

                ' Outputs the combined document under the title "Besiktningsprotokoll" through the
                ' shared report helper.
                myprogram.SkrivRapport(myreport, "Besiktningsprotokoll", 0)

                myreport = Nothing
                [myclass] = Nothing
            End If
            ' Refreshes the inspection and action view for the selected object and CurrentFast.
            ' This runs only when an inspection was created.
            Visabesfelåtg(Markerathyresobjekt, CurrentFast)
        End If

    End Sub


End Class
