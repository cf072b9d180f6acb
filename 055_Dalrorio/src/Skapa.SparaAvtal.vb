' Saves the contract held in AktivtAvtal as a new set of rows over the form's ADO connection,
' returning -1 on success and 0 on failure. It first takes the next contract number and writes the
' Avtal row, then reads back that row's identity. Every later row is keyed by that identity:
' co-tenants, the deposit, the rent row, supplements, indexation, percentage uplift, autogiro
' consents and rent-free periods. Each stage runs in its own Try, and a failing stage deletes the
' rows already written under the new Avtals-ID and resets AktivtAvtal.ID to 0. AktivtAvtal is
' changed in place along the way (Tom, ID, betalamedefaktura, efhg). sistadatum carries the
' pre-extension end date forward so supplements can follow the contract's new end date.
Imports Aspose
Imports GrapeCity.ActiveReports

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Hyresgäster(0) is read without a count check, so AktivtAvtal must hold at least one tenant.
    ''' Avisätt, Upps, Förl and Hyresobjekt with its Kategori and Fastighet.Ägare are also
    ''' dereferenced directly. The cursor is reset to the default on every exit path.
    ''' </summary>
    Function SparaAvtal() As Integer
        Dim sSQL As String = ""
        Dim adotemp1 As ADODB.Recordset
        Dim adotemp2 As ADODB.Recordset
        Dim bool1 As Boolean
        Dim avtalsnr, message As String
        ' Stays 0 until the Avtal row's identity is read. The first error handler uses a value
        ' above 0 to decide whether there are rows to delete.
        Dim aktavtalid As Long = 0
        Dim medg As Boolean = False
        ' Receives the contract's end date as it was before any automatic extension. Supplements
        ' ending on that date are later moved to the extended end date.
        Dim sistadatum As String = ""
        'ny 20170503
        Dim tmpconn As ADODB.Connection = connobj
        'ny 20170503
        Me.Cursor = Cursors.WaitCursor
        SparaAvtal = 0
        ' In step versions above 1, a contract that already has an ID counts as saved, so the
        ' function reports success without writing anything again.
        If progsetting.stegversion > 1 And AktivtAvtal.ID > 0 Then
            Me.Cursor = Cursors.Default
            SparaAvtal = -1
            Exit Function
        End If

        'REM hämta nästa lediga avtalsnummer
        sSQL = "SELECT * FROM Avtal ORDER BY Avtalsnr DESC;"
        ' The first row of the descending sort holds the highest existing Avtalsnr. An empty table
        ' falls back to "0".
        adotemp1 = New ADODB.Recordset
        adotemp1.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not adotemp1.EOF Then
            avtalsnr = adotemp1.Fields("Avtalsnr").Value
        Else
            avtalsnr = "0"
        End If
        adotemp1.Close()
        adotemp1 = Nothing
        Try
            ' For example, "1041" becomes "1042" and an empty table's "0" becomes "1". A value
            ' that CLng cannot convert sets the number to "0" instead of failing the save.
            avtalsnr = CStr(CLng(avtalsnr) + 1)
        Catch ex As Exception
            avtalsnr = "0"
        End Try
        'REM Lägg in avtalet
        Try
            ' Opens the whole table only to append one row with AddNew; nothing existing is read.
            sSQL = "SELECT * FROM Avtal;"
            adotemp1 = New ADODB.Recordset
            adotemp1.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            adotemp1.AddNew()

            adotemp1.Fields("Avtalsnr").Value = avtalsnr
            adotemp1.Fields("Hyresobjekt-ID").Value = AktivtAvtal.Hyresobjekt.HyresobjektID
            adotemp1.Fields("Hyresgäst-ID").Value = AktivtAvtal.Hyresgäster(0).HyresgästID
            adotemp1.Fields("Avisätt").Value = AktivtAvtal.Avisätt.Namn
            adotemp1.Fields("Aviserafrom").Value = "____-__-__"
            ' Aviserafrom keeps the blank placeholder unless the notice interval is six months or
            ' longer, in which case notices start at the contract's From date.
            If AktivtAvtal.Avisätt.Månader >= 6 Then
                adotemp1.Fields("Aviserafrom").Value = AktivtAvtal.From
            End If
            adotemp1.Fields("Text").Value = AktivtAvtal.Hyresobjekt.Kategori.Namn
            adotemp1.Fields("Fromdatum").Value = AktivtAvtal.From
            ' The open-ended sentinel is replaced in AktivtAvtal itself. The Avtal row, the
            ' Avtalsrader row and sistadatum therefore all see the placeholder instead of the
            ' sentinel.
            If AktivtAvtal.Tom = "9998-12-31" Then
                AktivtAvtal.Tom = "____-__-__"
            End If
            If AktivtAvtal.Tom <> "____-__-__" Then
                ' The end date is compared as text with today's short date string. Only an end
                ' date that sorts before today triggers the extension question.
                If AktivtAvtal.Tom < System.DateTime.Now.ToShortDateString.ToString Then
                    If MsgBox("Avtalet Ni skapade har ett förfallet t.o.m-datum." & NL & NL & "Vill Ni att programmet automatiskt skall förlänga avtalet så att det blir gällande?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Förläng avtal") = MsgBoxResult.Yes Then
                        Dim source As Date = AktivtAvtal.Tom
                        ' Records the old end date before Tom is overwritten, so matching
                        ' supplements can be found later.
                        sistadatum = source.ToShortDateString
                        Dim target As Date = AktivtAvtal.Tom
                        Dim dest As String
                        ' The check for more than zero months keeps the loop from spinning,
                        ' because adding zero months never moves the date forward. With zero
                        ' months the expired end date is kept.
                        If AktivtAvtal.Förl.Månader > 0 Then
                            Do
                                target = target.AddMonths(AktivtAvtal.Förl.Månader)
                                dest = target.ToShortDateString.ToString
                            Loop While dest <= System.DateTime.Now.AddMonths(AktivtAvtal.Upps.Månader).ToShortDateString.ToString
                            AktivtAvtal.Tom = target.ToShortDateString.ToString
                        End If
                    Else
                        ' Declining the extension keeps the expired end date, but sistadatum is
                        ' still set so supplements behave the same as for an unchanged contract.
                        sistadatum = AktivtAvtal.Tom
                    End If
                Else
                    sistadatum = AktivtAvtal.Tom
                End If
            Else
                ' In every branch that is not extended, sistadatum equals the stored end date,
                ' including when that date is the blank placeholder.
                sistadatum = AktivtAvtal.Tom
            End If
            ' Written after the extension logic, so the row receives the extended end date when
            ' one was chosen.
            adotemp1.Fields("Tomdatum").Value = AktivtAvtal.Tom
            adotemp1.Fields("Belopp").Value = AktivtAvtal.Hyra
            adotemp1.Fields("Moms").Value = 0
            adotemp1.Fields("Momssats").Value = 0
            If CheckBox3.Checked Then
                ' Fix after adding 0.5 rounds a positive amount half up to whole units. For
                ' example, Hyra 1234 at 25 percent gives 308.5 + 0.5 = 309. When CheckBox3 is
                ' clear, Moms and Momssats stay 0 on this row.
                adotemp1.Fields("Moms").Value = Fix(AktivtAvtal.Hyra * (AktivtAvtal.Procent / 100) + 0.5)
                adotemp1.Fields("Momssats").Value = AktivtAvtal.Procent
            End If
            adotemp1.Fields("Uppsägningstid-ID").Value = AktivtAvtal.Upps.ID
            adotemp1.Fields("Förlängningstid-ID").Value = AktivtAvtal.Förl.ID
            adotemp1.Fields("Verksamhet-ID").Value = 0
            ' Verksamhet-ID comes from ComboBox12 only for one configured company value and only
            ' when an item is selected. Otherwise it stays 0.
            If progsetting.company = "Exempelkund A" Then
                If Not Me.ComboBox12.SelectedItem Is Nothing Then
                    adotemp1.Fields("Verksamhet-ID").Value = CType(Me.ComboBox12.SelectedItem, cl_skapa.verksamhet).id
                End If
            End If
            adotemp1.Fields("Uppsagt").Value = 0
            adotemp1.Fields("Uppsagtdatum").Value = "____-__-__"
            adotemp1.Fields("Aviadress").Value = ""
            ' A DBNull address leaves the empty string set above. Any other value is trimmed.
            If Not AktivtAvtal.Aviadress Is System.DBNull.Value Then
                adotemp1.Fields("Aviadress").Value = AktivtAvtal.Aviadress.Trim
            End If
            adotemp1.Fields("adressförtillägg").Value = AktivtAvtal.adressförtillägg
            adotemp1.Fields("Referens").Value = ""
            If Not AktivtAvtal.avireferens Is DBNull.Value Then
                adotemp1.Fields("Referens").Value = AktivtAvtal.avireferens.Trim
            End If
            adotemp1.Fields("betalamedefaktura").Value = 0
            ' The e-invoice flag is cleared on both the row and the object, so only the payment
            ' rules below can turn it on.
            AktivtAvtal.betalamedefaktura = False
            'ny 20130226

            adotemp1.Fields("solrania").Value = 0
            adotemp1.Fields("EGHG").Value = 0
            ' bgpg starts as the contract's payment method. Only the "ag" value is checked further
            ' below.
            adotemp1.Fields("bgpg").Value = AktivtAvtal.Betsätt
            If AktivtAvtal.Betsätt = "ag" Then

                adotemp1.Fields("bgpg").Value = "ag"
                If Not AktivtAvtal.solrania Is Nothing Then
                    adotemp1.Fields("solrania").Value = AktivtAvtal.solrania.HyresgästID
                Else
                    ' "ag" is kept only when a designated autogiro tenant exists. Otherwise the
                    ' contract falls back to "bg" and solrania stays 0.
                    adotemp1.Fields("bgpg").Value = "bg"
                End If

            End If


            'ny 20130226
            adotemp1.Fields("SkapadAv").Value = 0
            If Not progsetting.CurrentUser Is Nothing Then
                adotemp1.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            adotemp1.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            adotemp1.Fields("SenastÄndradAv").Value = 0
            If Not progsetting.CurrentUser Is Nothing Then
                adotemp1.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
            End If
            adotemp1.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            adotemp1.Fields("Månader").Value = AktivtAvtal.månader

            ' This reads bgpg after the autogiro fallback above, so a contract without an solrania
            ' tenant takes the non-autogiro branch. Without autogiro there are two cases. If the
            ' owner accepts tenants without a number, the first tenant gets e-invoice unless
            ' notices go by e-mail. Otherwise the first tenant needs an e-invoice identity or an
            ' intermediator.
            If adotemp1.Fields("bgpg").Value <> "ag" Then
                If AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr And Not AktivtAvtal.Hyresgäster(0).Skickaavipåepost Then
                    AktivtAvtal.efhg = AktivtAvtal.Hyresgäster(0)
                    AktivtAvtal.betalamedefaktura = True
                    adotemp1.Fields("EGHG").Value = AktivtAvtal.Hyresgäster(0).HyresgästID
                    adotemp1.Fields("betalamedefaktura").Value = True

                ElseIf AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And Not AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr Then
                    ' When the owner does not accept tenants without a number, e-invoice is turned
                    ' on only if the first tenant has an e-invoice identity or an intermediator.
                    ' Otherwise betalamedefaktura stays false.
                    If AktivtAvtal.Hyresgäster(0).bgcinvoice_efakturaidentitet <> "" Or Not AktivtAvtal.Hyresgäster(0).bgcinvoice_intermediator Is Nothing Then
                        AktivtAvtal.betalamedefaktura = True
                        AktivtAvtal.efhg = AktivtAvtal.Hyresgäster(0)

                        adotemp1.Fields("EGHG").Value = AktivtAvtal.Hyresgäster(0).HyresgästID
                        adotemp1.Fields("betalamedefaktura").Value = True
                    End If

                End If
            Else
                ' Under autogiro, only the accept-without-number rule can turn on e-invoice. The
                ' identity and intermediator check of the other branch does not apply here.
                If AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr And Not AktivtAvtal.Hyresgäster(0).Skickaavipåepost Then
                    AktivtAvtal.betalamedefaktura = True
                    AktivtAvtal.efhg = AktivtAvtal.Hyresgäster(0)
                    adotemp1.Fields("EGHG").Value = AktivtAvtal.Hyresgäster(0).HyresgästID
                    adotemp1.Fields("betalamedefaktura").Value = True
                End If
            End If
            ' The new Avtals-ID is read back as the connection's last identity.
            adotemp1.Update()
            aktavtalid = tmpconn.Execute("SELECT @@IDENTITY").Fields(0).Value
            adotemp1.Close()
            adotemp1 = Nothing
            ' This ID becomes the Avtals-ID of every child row and of every rollback delete below.
            AktivtAvtal.ID = aktavtalid

            'REM Lägg in de hyresgäster som medbor på avtalet
            bool1 = True
            sSQL = "SELECT * FROM Medboende;"
            adotemp2 = New ADODB.Recordset
            adotemp2.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The order of Hyresgäster decides the main person. Index 0 is also the tenant written
            ' to the Avtal row.
            For Each tempHG As cl_skapa.hyresgäst In AktivtAvtal.Hyresgäster
                adotemp2.AddNew()
                adotemp2.Fields("Avtals-ID").Value = aktavtalid
                adotemp2.Fields("Hyresgäst-ID").Value = tempHG.HyresgästID
                adotemp2.Fields("Huvudperson").Value = 0
                If bool1 Then
                    adotemp2.Fields("Huvudperson").Value = 1
                    adotemp2.Fields("PåAvi").Value = 1
                    bool1 = False
                End If
                adotemp2.Update()
            Next
            adotemp2.Close()
            adotemp2 = Nothing

        Catch ex As Exception
            cl_skapa.StängRecordset(adotemp1)
            adotemp1 = Nothing
            Me.Cursor = Cursors.Default
            MsgBox("Fel när avtalet skulle sparas." & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            ' An error before the identity was read leaves aktavtalid at 0, so nothing is deleted.
            ' After it, both the Avtal row and any Medboende rows are removed.
            If aktavtalid > 0 Then
                TaBortAvtalsrader("Avtal", aktavtalid)
                TaBortAvtalsrader("Medboende", aktavtalid)
                AktivtAvtal.ID = 0
            End If
            SparaAvtal = 0
            Exit Function
        End Try
        Try
            ' The deposit is saved only in step versions above 1 when mydep exists, and it is
            ' given the new Avtals-ID before Save. Errors in this inner Try are caught and
            ' ignored, so the contract stays saved and the function continues.
            If progsetting.stegversion > 1 Then
                Try
                    If Not mydep Is Nothing Then
                        mydep.avtalsid = aktavtalid
                        mydep.Save(connobj)

                        ' Notices are reloaded through DalrorioMDI.LäsAvier only when
                        ' SkapaDepositionsAviNU returns a notice object.
                        If mydep.skapaavidirekt Then
                            Dim ddd As New dffuncs
                            ddd.bokf = Database_bokfkonton
                            MsgBox("Depositionsavin kommer nu skapas och skrivas ut.", MsgBoxStyle.Information, "Depositionsavi")
                            Dim adsadw As Avisering.avi = ddd.SkapaDepositionsAviNU(AktivtAvtal)
                            If Not adsadw Is Nothing Then
                                DalrorioMDI.LäsAvier(AktivtAvtal, Nothing)
                            End If

                        End If
                    End If
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Fel när depositionen skulle sparas." & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            ' Deletes the Avtal row by the new ID and clears AktivtAvtal.ID so the function
            ' returns 0.
            connobj.Execute("DELETE FROM Avtal WHERE ([Avtals-ID] = " & aktavtalid & ")")
            AktivtAvtal.ID = 0
            SparaAvtal = 0
            Exit Function
        End Try

        'REM Lägg in text, datum, hyra och momssats i avtalsrader
        Try
            ' Appends a single rent row that carries the period, the TextBox13 notice text, the
            ' rent and VAT.
            sSQL = "SELECT * FROM Avtalsrader;"
            adotemp1 = New ADODB.Recordset
            adotemp1.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            adotemp1.AddNew()
            adotemp1.Fields("Avtals-ID").Value = aktavtalid
            adotemp1.Fields("Fromdatum").Value = AktivtAvtal.From
            ' The rent row gets the same end date as the Avtal row, including any automatic
            ' extension.
            adotemp1.Fields("Tomdatum").Value = AktivtAvtal.Tom
            adotemp1.Fields("Textpåavi").Value = Me.TextBox13.Text.Trim
            adotemp1.Fields("Belopp").Value = AktivtAvtal.Hyra
            ' VAT here is always calculated from Procent with the same half-up rounding, whether
            ' or not CheckBox3 was checked for the Avtal row.
            adotemp1.Fields("Moms").Value = Fix(AktivtAvtal.Hyra * (AktivtAvtal.Procent / 100) + 0.5)
            adotemp1.Fields("Momssats").Value = AktivtAvtal.Procent
            adotemp1.Fields("Nytt-ID").Value = 0
            adotemp1.Fields("SkapadAv").Value = 0
            If Not progsetting.CurrentUser Is Nothing Then
                adotemp1.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
            End If
            ' The timestamp here is Now.ToString, unlike the date plus short-time text used on the
            ' Avtal and Tillägg rows.
            adotemp1.Fields("SkapadNär").Value = Now.ToString
            adotemp1.Update()
            adotemp1.Close()

            'REM Lägg in tilläggen och ev. spara datum, text och belopp
            If Not AktivtAvtal.Tillägg Is Nothing Then
                If AktivtAvtal.Tillägg.Count > 0 Then
                    ' m numbers the supplements in collection order starting at 1, and that number
                    ' is stored as Ordningstal.
                    Dim m As Integer = 1

                    sSQL = "SELECT * FROM Tillägg;"
                    adotemp2 = New ADODB.Recordset
                    adotemp2.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    For Each tempTillägg As cl_skapa.tillägg In AktivtAvtal.Tillägg

                        adotemp2.AddNew()
                        ''Ändra 20070207 måste göras i databasen
                        adotemp2.Fields("Avtals-ID").Value = aktavtalid
                        adotemp2.Fields("Text").Value = tempTillägg.Text
                        adotemp2.Fields("Textpåavi").Value = tempTillägg.avitext
                        adotemp2.Fields("Kod-ID").Value = tempTillägg.Kod.KodID
                        adotemp2.Fields("Konto").Value = tempTillägg.Kod.konto
                        adotemp2.Fields("Belopp").Value = tempTillägg.Belopp
                        adotemp2.Fields("Fromdatum").Value = tempTillägg.From
                        ' The open-ended sentinel is normalised to the placeholder, the same way
                        ' as the contract's own end date.
                        If tempTillägg.Tom = "9998-12-31" Then
                            tempTillägg.Tom = "____-__-__"
                        End If
                        ' Tomdatum is written only when sistadatum is not empty. A supplement
                        ' ending on the old contract end date follows the contract: with the old
                        ' end 2020-03-31 extended to 2025-03-31, it gets 2025-03-31, while one
                        ' ending 2019-12-31 keeps that date.
                        If sistadatum <> "" Then
                            If tempTillägg.Tom = sistadatum Then
                                tempTillägg.Tom = AktivtAvtal.Tom
                                adotemp2.Fields("Tomdatum").Value = tempTillägg.Tom
                            Else
                                adotemp2.Fields("Tomdatum").Value = tempTillägg.Tom
                            End If
                        End If

                        adotemp2.Fields("Momssats").Value = tempTillägg.Procent
                        adotemp2.Fields("Engångsbelopp").Value = tempTillägg.engång
                        adotemp2.Fields("årmånad").Value = tempTillägg.årmånad
                        ' Each supplement takes its period from the contract's månader, the same
                        ' value written to the Avtal row.
                        adotemp2.Fields("Period").Value = AktivtAvtal.månader
                        adotemp2.Fields("Ordningstal").Value = m
                        adotemp2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        adotemp2.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            adotemp2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        adotemp2.Update()
                        m = m + 1
                    Next
                    adotemp2.Close()
                    adotemp2 = Nothing
                End If
            End If
            'REM Lägg in avtalsraden i tabellen Indexuppräkning
            If Not AktivtAvtal.index Is Nothing Then
                sSQL = "SELECT * FROM Indexuppräkning;"
                adotemp2 = New ADODB.Recordset
                adotemp2.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                adotemp2.AddNew()
                adotemp2.Fields("Typ").Value = AktivtAvtal.index.Typ
                adotemp2.Fields("Basår").Value = AktivtAvtal.index.basår
                adotemp2.Fields("Basmånad").Value = AktivtAvtal.index.basmånad
                adotemp2.Fields("Bashyra").Value = AktivtAvtal.index.bashyra
                adotemp2.Fields("Skillnad").Value = AktivtAvtal.index.skillnad
                adotemp2.Fields("Avrunda").Value = AktivtAvtal.index.avrunda
                adotemp2.Fields("fårsänkas").Value = AktivtAvtal.index.fårsänkas
                'Ändra ^20070207
                adotemp2.Fields("Avtals-ID").Value = aktavtalid
                adotemp2.Fields("From").Value = AktivtAvtal.From
                adotemp2.Fields("Tom").Value = "____-__-__"
                AktivtAvtal.index.tom = "____-__-__"
                adotemp2.Fields("Tillårochmånad").Value = AktivtAvtal.index.tillår
                adotemp2.Fields("Procent").Value = AktivtAvtal.index.procent
                adotemp2.Fields("SkapadAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then
                    adotemp2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                End If
                adotemp2.Fields("SkapadNär").Value = Now.ToString
                adotemp2.Update()
                adotemp2.Close()
                adotemp2 = Nothing
            End If

            ' The uplift settings are saved first. When höjdatum compares as earlier than today's
            ' date text, HöjProcAvtal is applied at once, and its result is not acted on.
            If Not AktivtAvtal.procuppr Is Nothing Then
                AktivtAvtal.procuppr.Save(tmpconn)
                If AktivtAvtal.procuppr.höjdatum < Now.ToShortDateString Then
                    'gör en procentuppräkning på avtalet
                    Dim clasz As New cl_skapa.Class1
                    clasz.progsetting = progsetting
                    clasz.Conn = connobj
                    If Not clasz.HöjProcAvtal(AktivtAvtal) Then

                    End If
                End If
            End If

            ' Consent rows are handled only when an solrania tenant is set. The förmedgivande and
            ' skallmakuleras branches move a Medgivande row between Aktion values 4 and 3.
            If Not AktivtAvtal.solrania Is Nothing Then
                If AktivtAvtal.solrania.autogiro.förmedgivande Then
                    'kolla om denna förutfyllda redan finns
                    sSQL = "SELECT * FROM Medgivande WHERE [Hyresgäst-ID]=" & AktivtAvtal.solrania.HyresgästID & _
                                        " AND [Avtals-ID]=" & AktivtAvtal.ID & ";"
                    adotemp1 = New ADODB.Recordset
                    adotemp1.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If adotemp1.EOF Then
                        sSQL = "SELECT * FROM Medgivande;"
                        adotemp2 = New ADODB.Recordset
                        adotemp2.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        adotemp2.AddNew()
                        adotemp2.Fields("Hyresgäst-ID").Value = AktivtAvtal.solrania.HyresgästID
                        adotemp2.Fields("Avtals-ID").Value = aktavtalid

                        adotemp2.Fields("Aktion").Value = 4
                        adotemp2.Update()
                        adotemp2.Close()
                        adotemp2 = Nothing
                    Else
                        ' An existing row is switched to 4 only when it holds 3. Any other Aktion
                        ' value is left unchanged.
                        If adotemp1.Fields("Aktion").Value = 3 Then

                            adotemp1.Fields("Aktion").Value = 4
                            adotemp1.Update()
                        End If

                    End If
                    adotemp1.Close()
                    adotemp1 = Nothing
                ElseIf AktivtAvtal.solrania.autogiro.skallmakuleras Then
                    'kolla om denna förutfyllda redan finns
                    sSQL = "SELECT * FROM Medgivande WHERE [Hyresgäst-ID]=" & AktivtAvtal.solrania.HyresgästID & _
                               " AND [Avtals-ID]=" & AktivtAvtal.ID & ";"
                    adotemp1 = New ADODB.Recordset
                    adotemp1.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If adotemp1.EOF Then
                        sSQL = "SELECT * FROM Medgivande;"
                        adotemp2 = New ADODB.Recordset
                        adotemp2.Open(sSQL, tmpconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        adotemp2.AddNew()
                        adotemp2.Fields("Hyresgäst-ID").Value = AktivtAvtal.solrania.HyresgästID
                        adotemp2.Fields("Avtals-ID").Value = aktavtalid

                        adotemp2.Fields("Aktion").Value = 3
                        adotemp2.Update()
                        adotemp2.Close()
                        adotemp2 = Nothing
                    Else
                        ' An existing row holding Aktion 4 is deleted instead of being changed to
                        ' 3. Other values are left as they are.
                        If adotemp1.Fields("Aktion").Value = 4 Then
                            adotemp1.Delete()
                        End If
                    End If
                    adotemp1.Close()
                    adotemp1 = Nothing
                End If

            End If

            If Not AktivtAvtal.hyresfri Is Nothing Then
                sSQL = "SELECT * FROM Hyresfritt;"
                adotemp1 = New ADODB.Recordset
                ' Uses connobj directly, which is the same connection object as tmpconn because
                ' tmpconn was assigned from it.
                adotemp1.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each hyresf2r As Avisering.hyresfri In AktivtAvtal.hyresfri
                    adotemp1.AddNew()
                    adotemp1.Fields("Avtals-ID").Value = aktavtalid
                    adotemp1.Fields("Period").Value = hyresf2r.period
                    adotemp1.Fields("Återkommande").Value = hyresf2r.återkommande
                    adotemp1.Fields("Gratis").Value = hyresf2r.gratis
                    adotemp1.Fields("From").Value = hyresf2r.from
                    adotemp1.Fields("Tom").Value = hyresf2r.tom
                    adotemp1.Update()
                Next

                adotemp1.Close()
                adotemp1 = Nothing
            End If
            ' For one configured company value, the saved contract is reloaded and AktivtAvtal is
            ' replaced by the object from Database_avtalcoll. Then the two Ralvidex methods run
            ' with the codes fetched by IDs 7 and 6, and their results are not acted on.
            If progsetting.company = "Exempelkund B" Then
                'hämta om avtalet
                DalrorioMDI.LäsAvtal(AktivtAvtal.ID)
                Me.AktivtAvtal = Database_avtalcoll.GetObjektFromID(AktivtAvtal.ID)
                Dim isum As Double = 0
                Dim clasz As New cl_skapa.Class1
                clasz.progsetting = progsetting
                clasz.Conn = connobj
                clasz.avtcoll = Database_avtalcoll
                Dim koden As cl_skapa.Koder = Database_koder.GetObjektFromID(7)
                If clasz.Ralvidex_Fördelavidskapaavtal(AktivtAvtal, koden) Then

                Else

                End If

                koden = Database_koder.GetObjektFromID(6)

                If clasz.Ralvidex_Gemensamytavidskapaavtal(AktivtAvtal, koden) Then

                Else

                End If


            End If

        Catch ex As Exception
            ' Rows are deleted by Avtals-ID in Avtal, Avtalsrader, Tillägg, Indexuppräkning,
            ' Medgivande, Medboende and Hyresfritt. A table newly written above needs its own delete here to
            ' be rolled back.
            Me.Cursor = Cursors.Default
            MsgBox("Fel när avtalsrader skulle sparas." & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            connobj.Execute("DELETE FROM Avtal WHERE ([Avtals-ID] = " & aktavtalid & ")")
            connobj.Execute("DELETE FROM Avtalsrader WHERE ([Avtals-ID] = " & aktavtalid & ")")
            connobj.Execute("DELETE FROM Tillägg WHERE ([Avtals-ID] = " & aktavtalid & ")")
            connobj.Execute("DELETE FROM Indexuppräkning WHERE ([Avtals-ID] = " & aktavtalid & ")")
            connobj.Execute("DELETE FROM Medgivande WHERE ([Avtals-ID] = " & aktavtalid & ")")
            connobj.Execute("DELETE FROM Medboende WHERE ([Avtals-ID] = " & aktavtalid & ")")
            TaBortAvtalsrader("Hyresfritt", aktavtalid)
            AktivtAvtal.ID = 0
            SparaAvtal = 0
            Exit Function
        End Try

        Me.Cursor = Cursors.Default
        ' -1 is the success value, the same one the early exit returns for a contract that is
        ' already saved.
        SparaAvtal = -1
    End Function

    ''' <summary>Deletes a table's rows of the contract avtalsid (a save that failed part way).</summary>
    Private Sub TaBortAvtalsrader(ByVal tabell As String, ByVal avtalsid As Long)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        ' The ID is passed as a command parameter while the table name is joined into the SQL
        ' text. Callers in this class pass only fixed table names.
        cmd.CommandText = "DELETE FROM " & tabell & " WHERE ([Avtals-ID] = ?)"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , avtalsid))
        cmd.Execute()
    End Sub

End Class
