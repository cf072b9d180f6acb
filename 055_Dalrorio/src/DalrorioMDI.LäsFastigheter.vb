' Loads the owner, property and address registers from the database connection connobj into the
' Database_ collections, and does so only when called without an fa argument. Owners are read
' first and published to Database_ägarecoll. Each owner then gets its footer, either from an
' existing Sidfot row or from a row inserted using its contact details, and when progsetting.brf
' is set it also gets its board, capital contributions and outer fund entries. Portal customers,
' properties and addresses follow, and each stage resolves earlier rows by ID, so the stages must
' run in this order. Which rows are read depends on the company setting and on whether
' progsetting.CurrentUser is set, and any exception stops the load and is reported in a message
' box.
Imports cl_skapa

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every query runs through an ADODB recordset opened with a dynamic cursor and optimistic
    ''' locking on connobj, and on the normal path each recordset is closed before its variable is
    ''' reused. Properties and addresses are gathered in local collections and assigned to
    ''' Database_fastcoll and Database_fastadrcoll only at the very end, so an error before that
    ''' point leaves those two collections as they were.
    ''' </summary>
    Public Shared Sub LäsFastigheter(Optional ByVal fa As Fastighet = Nothing)

        Dim sqlexc As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        ' f and fa1 hold the property and the address being built in the current loop pass. fa1
        ' also still points at the last address of the previous group when the grouping step
        ' closes that group.
        Dim f As cl_skapa.Fastighet
        Dim fa1 As cl_skapa.Fastighetsadress
        ' fastigheter collects every property read, and the address loop also uses it as the
        ' lookup table for each address's property.
        Dim fastigheter As cl_skapa.FastCollection = New cl_skapa.FastCollection
        Dim fastighetsadresser As cl_skapa.FastAdrCollection = New cl_skapa.FastAdrCollection
        Dim rad As String = vbNewLine
        ' ägare collects owners in query order and becomes Database_ägarecoll once the owner loop
        ' finishes.
        Dim ägare As New ÄGCollection
        Dim aä As Fastägare
        Dim kundportal As portalkund
        ' falldnr remembers the Fastighets-ID of the previous address row. It starts at 0, which
        ' the grouping test treats as meaning that no group has been opened yet.
        Dim falldnr As Long
        ' adresser is the address collection for the property currently being grouped, and it
        ' stays Nothing when the address query returns no rows.
        Dim adresser As cl_skapa.FastAdrCollection

        Try

            If fa IsNot Nothing Then

            Else


                ' The owner query is chosen here. When the company setting equals the literal,
                ' rows come from properties joined to owners and are filtered per property through
                ' AnvÅtkomstFastighet. With a logged-in user, owners are filtered through
                ' AnvÅtkomst, and with no user every owner is read.
                If progsetting.company = "Exempelbolaget Norr AB" Then

                    sqlexc = "SELECT Fastighetsägare.Namn, Fastigheter.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                    sqlexc = sqlexc & " FROM (Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    ' Only rows whose Åtkomst is -1 for the current user's ID are kept. This
                    ' branch reads progsetting.CurrentUser.ID directly, so it requires a current
                    ' user to be set.
                    sqlexc = sqlexc & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                    sqlexc = sqlexc & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                Else
                    If progsetting.CurrentUser IsNot Nothing Then
                        sqlexc = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastighetsägare.*"
                        sqlexc = sqlexc & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sqlexc = sqlexc & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sqlexc = sqlexc & " ORDER BY Fastighetsägare.Namn;"
                    Else
                        sqlexc = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
                    End If

                End If

                rs = New ADODB.Recordset
                ' Each row becomes one Fastägare. Most optional columns first get a default and
                ' are overwritten only when the column is not DBNull, so for those fields a NULL
                ' column leaves the default in place.
                rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While Not rs.EOF

                    aä = New Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value)

                    aä.Orgnummer = rs.Fields("Orgnummer").Value

                    'Onödig kod under 2017-06-29 men låt den vara kvar
                    'Momsreg och fortnoxapinyckel läses in lite senare


                    aä.Momsreg = ""
                    aä.fortnoxapinyckel = ""
                    If Not rs.Fields("fortnoxapinyckel").Value Is DBNull.Value Then
                        aä.fortnoxapinyckel = rs.Fields("fortnoxapinyckel").Value
                    End If
                    aä.fortnoxtoken = ""
                    If Not rs.Fields("fortnoxtoken").Value Is DBNull.Value Then
                        aä.fortnoxtoken = rs.Fields("fortnoxtoken").Value
                    End If

                    If Not rs.Fields("ändraagffdatum").Value Is DBNull.Value Then
                        aä.ändraagffdatum = rs.Fields("ändraagffdatum").Value
                    End If

                    aä.visaAGmedd = rs.Fields("visaAGmedd").Value
                    aä.visainteAGkonto = rs.Fields("visainteAGkonto").Value
                    aä.skrivejutAG = rs.Fields("skrivejutAG").Value

                    ' ändraagffdatum is read again inside Try. If that assignment throws, the flag
                    ' falls back to False and the whole load is not aborted.
                    Try
                        aä.ändraagffdatum = rs.Fields("ändraagffdatum").Value
                    Catch ex As Exception
                        aä.ändraagffdatum = False
                    End Try

                    aä.aviseringserie = ""
                    aä.inbetalningsserie = ""
                    aä.inrefondserie = ""
                    aä.yttrefondserie = ""
                    aä.ejuthyrtserie = ""

                    ' The invoice settings start as empty strings, False flags and 0 for
                    ' bgcinvoice_skickabrevsom, and the null-tested reads below replace only the
                    ' columns that hold values.
                    aä.bgcinvoice_avtalsbgnummer = ""
                    aä.bgcinvoice_avtalsorgnummer = ""
                    aä.bgcinvoice_efpath = ""
                    aä.bgcinvoice_skrivut = False
                    aä.bgcinvoice_tamedhgutanbgnr = False
                    aä.bgcinvoice_skrivutpdf = False
                    aä.bgcinvoice_skickabrevsom = 0

                    aä.har_boendeportal = False
                    If Not rs.Fields("har_boendeportal").Value Is DBNull.Value Then
                        aä.har_boendeportal = rs.Fields("har_boendeportal").Value
                    End If

                    If Not rs.Fields("bgcinvoice_skrivutpdf").Value Is DBNull.Value Then
                        aä.bgcinvoice_skrivutpdf = rs.Fields("bgcinvoice_skrivutpdf").Value
                    End If

                    If Not rs.Fields("bgcinvoice_avtalsorgnummer").Value Is DBNull.Value Then
                        aä.bgcinvoice_avtalsorgnummer = rs.Fields("bgcinvoice_avtalsorgnummer").Value
                    End If

                    If Not rs.Fields("bgcinvoice_avtalsbgnummer").Value Is DBNull.Value Then
                        aä.bgcinvoice_avtalsbgnummer = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                    End If
                    If Not rs.Fields("bgcinvoice_efpath").Value Is DBNull.Value Then
                        aä.bgcinvoice_efpath = rs.Fields("bgcinvoice_efpath").Value
                    End If
                    If Not rs.Fields("bgcinvoice_skrivut").Value Is DBNull.Value Then
                        aä.bgcinvoice_skrivut = rs.Fields("bgcinvoice_skrivut").Value
                    End If
                    If Not rs.Fields("bgcinvoice_tamedhgutanbgnr").Value Is DBNull.Value Then
                        aä.bgcinvoice_tamedhgutanbgnr = rs.Fields("bgcinvoice_tamedhgutanbgnr").Value
                    End If
                    If Not rs.Fields("bgcinvoice_skickabrevsom").Value Is DBNull.Value Then
                        aä.bgcinvoice_skickabrevsom = rs.Fields("bgcinvoice_skickabrevsom").Value
                    End If


                    aä.mobilinfo_kundid = 0
                    If Not rs.Fields("mobilinfo_kundid").Value Is DBNull.Value Then
                        aä.mobilinfo_kundid = rs.Fields("mobilinfo_kundid").Value
                    End If

                    aä.mobilinfo_lösenord = ""
                    If Not rs.Fields("mobilinfo_lösenord").Value Is DBNull.Value Then
                        aä.mobilinfo_lösenord = rs.Fields("mobilinfo_lösenord").Value
                    End If

                    If Not rs.Fields("Momsreg").Value Is DBNull.Value Then
                        aä.Momsreg = rs.Fields("Momsreg").Value
                    End If

                    If Not rs.Fields("Colligent_kundnummer").Value Is DBNull.Value Then
                        aä.Colligent_kundnummer = rs.Fields("Colligent_kundnummer").Value
                    End If

                    ' The over- and underpayment handling fields are read only when
                    ' progsetting.egenkontoplan is set. Otherwise they keep whatever value the new
                    ' Fastägare already has.
                    If progsetting.egenkontoplan Then
                        aä.hanteraöverskott = rs.Fields("hanteraöverskott").Value
                        aä.hanteraöverskottmax = rs.Fields("hanteraöverskottmax").Value
                        aä.hanteraunderskott = rs.Fields("hanteraunderskott").Value
                        aä.hanteraunderskottmax = rs.Fields("hanteraunderskottmax").Value
                        aä.konteranbortunderskott = rs.Fields("konteranbortunderskott").Value
                        aä.skapatilläggpåunderskott = rs.Fields("skapatilläggpåunderskott").Value
                        aä.skapatilläggpåunderskottkod = rs.Fields("skapatilläggpåunderskottkod").Value

                        aä.skrivkvittoomöverellerunderskott = rs.Fields("skrivkvittoomöverellerunderskott").Value

                    End If


                    ' The board, capital contribution and outer fund lists start as Nothing. They
                    ' are created later, in the per-owner loop, only when progsetting.brf is set
                    ' and the owner has rows.
                    aä.styrelse = Nothing
                    aä.kapitaltillskott = Nothing
                    aä.yttrefond = Nothing
                    aä.brf = False

                    If Not rs.Fields("Brf").Value Is DBNull.Value Then
                        aä.brf = rs.Fields("Brf").Value
                    End If

                    ' These association defaults remain for owners whose Brf column is False or
                    ' NULL, because the Föreningsuppgifter lookup below runs only for brf owners.
                    ' The ekonomiskplan default string stays unless an association row supplies a
                    ' value.
                    aä.överlåtelseavgift = 0
                    aä.pantsättningsavgift = 0
                    aä.föreningbeskrivning = ""
                    aä.föreningskapad = ""
                    aä.inrefondavstyp = 0
                    aä.inrefondavsvärde = 0
                    aä.ekförvaltare = Nothing
                    aä.tekförvaltare = Nothing
                    aä.brfjournaler = False
                    aä.ekonomiskplan = "9998-12-31"
                    aä.totalinsats = 0
                    aä.outhyrtserie = ""
                    If Not rs.Fields("outhyrtserie").Value Is DBNull.Value Then
                        aä.outhyrtserie = rs.Fields("outhyrtserie").Value
                    End If
                    aä.depositionsserie = ""
                    If Not rs.Fields("depositionsserie").Value Is DBNull.Value Then
                        aä.depositionsserie = rs.Fields("depositionsserie").Value
                    End If

                    aä.fädok_apinyckel = ""
                    If Not rs.Fields("fädok_apinyckel").Value Is DBNull.Value Then
                        aä.fädok_apinyckel = rs.Fields("fädok_apinyckel").Value
                    End If
                    aä.fädokument_server = ""
                    If Not rs.Fields("fädokument_server").Value Is DBNull.Value Then
                        aä.fädokument_server = rs.Fields("fädokument_server").Value
                    End If
                    aä.fädokument_username = ""
                    If Not rs.Fields("fädokument_username").Value Is DBNull.Value Then
                        aä.fädokument_username = rs.Fields("fädokument_username").Value
                    End If
                    aä.fädokument_password = ""
                    If Not rs.Fields("fädokument_password").Value Is DBNull.Value Then
                        aä.fädokument_password = rs.Fields("fädokument_password").Value
                    End If
                    aä.pernvikkatalog = ""
                    If Not rs.Fields("pernvikkatalog").Value Is DBNull.Value Then
                        aä.pernvikkatalog = rs.Fields("pernvikkatalog").Value
                    End If
                    aä.eposterbjudande = ""
                    ' eposterbjudande is read inside Try, so a missing column or a failed read
                    ' leaves it as an empty string and the load continues.
                    Try
                        If Not rs.Fields("eposterbjudande").Value Is DBNull.Value Then
                            aä.eposterbjudande = rs.Fields("eposterbjudande").Value
                        End If
                    Catch ex As Exception

                    End Try

                    ' The five serie fields are cleared again and filled only when egenkontoplan
                    ' or the other integration setting is on. With both settings off they end as
                    ' empty strings, whatever the row holds.
                    aä.aviseringserie = ""
                    aä.inbetalningsserie = ""
                    aä.inrefondserie = ""
                    aä.yttrefondserie = ""
                    aä.ejuthyrtserie = ""
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        If Not rs.Fields("aviseringserie").Value Is DBNull.Value Then
                            aä.aviseringserie = rs.Fields("aviseringserie").Value
                        End If
                        If Not rs.Fields("inbetalningsserie").Value Is DBNull.Value Then
                            aä.inbetalningsserie = rs.Fields("inbetalningsserie").Value
                        End If
                        If Not rs.Fields("inrefondserie").Value Is DBNull.Value Then
                            aä.inrefondserie = rs.Fields("inrefondserie").Value
                        End If
                        If Not rs.Fields("yttrefondserie").Value Is DBNull.Value Then
                            aä.yttrefondserie = rs.Fields("yttrefondserie").Value
                        End If
                        If Not rs.Fields("ejuthyrtserie").Value Is DBNull.Value Then
                            aä.ejuthyrtserie = rs.Fields("ejuthyrtserie").Value
                        End If
                    End If


                    ' For owners marked brf, one extra query fetches their Föreningsuppgifter row
                    ' through rs2. If no row exists, the defaults above stay, but INJ and YTJ are
                    ' still taken from the owner row.
                    If aä.brf Then

                        sqlexc = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & aä.ID & ""
                        rs2 = New ADODB.Recordset
                        rs2.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        If Not rs2.EOF Then
                            aä.överlåtelseavgift = rs2.Fields("överlåtelseavgift").Value
                            aä.pantsättningsavgift = rs2.Fields("pantsättningsavgift").Value
                            aä.ekonomiskplan = rs2.Fields("ekonomiskplan").Value
                            If Not rs2.Fields("brfjournaler").Value Is DBNull.Value Then
                                aä.brfjournaler = rs2.Fields("brfjournaler").Value
                            End If
                            If Not rs2.Fields("visaIFtext").Value Is DBNull.Value Then
                                aä.visaIFtext = rs2.Fields("visaIFtext").Value
                            End If
                            If Not rs2.Fields("visaIFpåavin").Value Is DBNull.Value Then
                                aä.visaIFpåavin = rs2.Fields("visaIFpåavin").Value
                            End If
                            aä.föreningbeskrivning = ""
                            If Not rs2.Fields("beskrivning").Value Is DBNull.Value Then
                                aä.föreningbeskrivning = rs2.Fields("beskrivning").Value
                            End If
                            aä.föreningskapad = ""
                            If Not rs2.Fields("Bildades").Value Is DBNull.Value Then
                                aä.föreningskapad = rs2.Fields("Bildades").Value
                            End If
                            aä.totalinsats = 0
                            If Not rs2.Fields("totalinsats").Value Is DBNull.Value Then
                                aä.totalinsats = rs2.Fields("totalinsats").Value
                            End If
                            aä.inrefondavstyp = rs2.Fields("inrefondavstyp").Value
                            aä.inrefondavsvärde = rs2.Fields("inrefondavsvärde").Value
                            If Not rs2.Fields("ekförvaltare-ID").Value Is DBNull.Value Then
                                ' Both managers are resolved by ID through Database_extkontcoll,
                                ' so the link depends on what that collection holds when this
                                ' runs. A NULL ID leaves the manager Nothing.
                                aä.ekförvaltare = Database_extkontcoll.GetObjektFromID(rs2.Fields("ekförvaltare-ID").Value)
                            End If

                            If Not rs2.Fields("tekförvaltare-ID").Value Is DBNull.Value Then
                                aä.tekförvaltare = Database_extkontcoll.GetObjektFromID(rs2.Fields("tekförvaltare-ID").Value)
                            End If

                            If rs2.Fields("infokupath").Value IsNot Nothing Then
                                If Not rs2.Fields("infokupath").Value Is DBNull.Value Then
                                    aä.infokupath = rs2.Fields("infokupath").Value
                                End If
                            End If

                        End If
                        rs2.Close()
                        rs2 = Nothing
                        ' inj and ytj default to 1 and take the owner row's INJ and YTJ values
                        ' when present. For example, INJ NULL and YTJ 3 give inj 1 and ytj 3.
                        aä.inj = 1
                        aä.ytj = 1
                        If Not rs.Fields("INJ").Value Is DBNull.Value Then
                            aä.inj = rs.Fields("INJ").Value
                        End If
                        If Not rs.Fields("YTJ").Value Is DBNull.Value Then
                            aä.ytj = rs.Fields("YTJ").Value
                        End If

                    End If

                    ' bolag falls back to the owner's own ID. For example, owner 7 with Bolag NULL
                    ' gets bolag 7, while Bolag 2 gives bolag 2.
                    aä.bolag = rs.Fields("Fastighetsägare-ID").Value

                    If Not rs.Fields("Bolag").Value Is DBNull.Value Then
                        aä.bolag = rs.Fields("Bolag").Value
                    End If
                    aä.logotype = ""
                    If Not rs.Fields("Logotype").Value Is DBNull.Value Then
                        aä.logotype = rs.Fields("Logotype").Value
                    End If
                    aä.Adress = rs.Fields("Adress").Value
                    aä.Postnr = rs.Fields("Postnr").Value
                    aä.Ort = rs.Fields("Ort").Value
                    aä.Telefon = ""
                    If Not rs.Fields("telefon").Value Is DBNull.Value Then
                        aä.Telefon = rs.Fields("telefon").Value
                    End If
                    aä.Telefax = ""
                    If Not rs.Fields("Telefax").Value Is DBNull.Value Then
                        aä.Telefax = rs.Fields("Telefax").Value
                    End If
                    aä.Mobil = ""
                    If Not rs.Fields("Mobil").Value Is DBNull.Value Then
                        aä.Mobil = rs.Fields("Mobil").Value
                    End If
                    aä.Epost = ""
                    If Not rs.Fields("Epost").Value Is DBNull.Value Then
                        aä.Epost = rs.Fields("Epost").Value
                    End If
                    aä.www = ""
                    If Not rs.Fields("www").Value Is DBNull.Value Then
                        aä.www = rs.Fields("www").Value
                    End If
                    aä.Bankgiro = ""
                    If Not rs.Fields("Bankgiro").Value Is DBNull.Value Then
                        aä.Bankgiro = rs.Fields("Bankgiro").Value
                    End If
                    aä.Plusgiro = ""
                    If Not rs.Fields("Plusgiro").Value Is DBNull.Value Then
                        aä.Plusgiro = rs.Fields("Plusgiro").Value
                    End If
                    aä.anteckning = ""
                    aä.Kostb = ""
                    If Not rs.Fields("Anteckningar").Value Is DBNull.Value Then
                        aä.anteckning = rs.Fields("Anteckningar").Value
                    End If

                    ägare.Add(aä)

                    rs.MoveNext()

                Loop
                rs.Close()

                ' The owner collection is published here, before the remaining steps, because the
                ' portal and property steps below resolve owners through
                ' Database_ägarecoll.GetObjektFromID. A failure in any later step still leaves
                ' this new owner collection in place.
                Database_ägarecoll = ägare

                For Each ag As cl_skapa.Fastägare In Database_ägarecoll


                    ' Each owner is expected to have a Sidfot row. When none exists, one is
                    ' inserted using the owner's contact details as labelled text; otherwise the
                    ' stored fält_1 to fält_9 values are used.
                    sqlexc = "SELECT * FROM Sidfot WHERE [Fastighetsägare-ID]=" & ag.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If rs.EOF Then
                        Try
                            ' Single quotes in every value are doubled so the text stays a valid
                            ' SQL string literal; for example, a Telefon value A'B is written as
                            ' 'Telefon: A''B'. The in-memory sidfot is built only when
                            ' UtförSQLUttryck reports success. An exception here is swallowed, so
                            ' a failed insert leaves ag.sidfot untouched and the loop moves on.
                            If UtförSQLUttryck("INSERT INTO Sidfot ([Fastighetsägare-ID], [fält_1], [fält_2], [fält_3], [fält_4], [fält_5], [fält_6], [fält_7], [fält_8], [fält_9]) VALUES (" & ag.ID & ", 'e-post: " & Replace(ag.Epost, "'", "''") & "', 'Telefon: " & Replace(ag.Telefon, "'", "''") & "', 'Telefax: " & Replace(ag.Telefax, "'", "''") & "', '', 'www: " & Replace(ag.www, "'", "''") & "', 'Bankgiro: " & Replace(ag.Bankgiro, "'", "''") & "', 'Plusgiro: " & Replace(ag.Plusgiro, "'", "''") & "', 'Org.nr: " & Replace(ag.Orgnummer, "'", "''") & "', 'VAT: " & Replace(ag.Momsreg, "'", "''") & "')") Then
                                ag.sidfot = New sidfot
                                ag.sidfot.ägare = ag
                                ag.sidfot.namn = ag.Namn
                                ag.sidfot.adress = ag.Adress
                                ag.sidfot.postnr = ag.Postnr
                                ag.sidfot.ort = ag.Ort
                                ag.sidfot.fält_1 = "e-post: " & ag.Epost
                                ag.sidfot.fält_2 = "Telefon: " & ag.Telefon
                                ag.sidfot.fält_3 = "Telefax: " & ag.Telefax
                                ag.sidfot.fält_4 = ""
                                ag.sidfot.fält_5 = "www: " & ag.www
                                ag.sidfot.fält_6 = "Bankgiro: " & ag.Bankgiro
                                ag.sidfot.fält_7 = "Plusgiro: " & ag.Plusgiro
                                ag.sidfot.fält_8 = "Org.nr: " & ag.Orgnummer
                                ag.sidfot.fält_9 = "VAT: " & ag.Momsreg
                            End If
                        Catch ex As Exception

                        End Try
                    Else


                        ag.sidfot = New sidfot
                        ag.sidfot.ägare = ag
                        ag.sidfot.namn = ag.Namn
                        ag.sidfot.adress = ag.Adress
                        ag.sidfot.postnr = ag.Postnr
                        ag.sidfot.ort = ag.Ort
                        ' Stored footer fields are copied as they are, while namn, adress, postnr
                        ' and ort always come from the owner rather than from the Sidfot row.
                        ag.sidfot.fält_1 = rs.Fields("fält_1").Value
                        ag.sidfot.fält_2 = rs.Fields("fält_2").Value
                        ag.sidfot.fält_3 = rs.Fields("fält_3").Value
                        ag.sidfot.fält_4 = rs.Fields("fält_4").Value
                        ag.sidfot.fält_5 = rs.Fields("fält_5").Value
                        ag.sidfot.fält_6 = rs.Fields("fält_6").Value
                        ag.sidfot.fält_7 = rs.Fields("fält_7").Value
                        ag.sidfot.fält_8 = rs.Fields("fält_8").Value
                        ag.sidfot.fält_9 = rs.Fields("fält_9").Value
                        ag.sidfot.namn = ag.Namn
                    End If
                    rs.Close()
                    rs = Nothing


                    ' Board, capital and fund data are read for every owner whenever
                    ' progsetting.brf is on, regardless of the owner's own brf flag.
                    If progsetting.brf Then

                        '***** Läser in styrelse
                        Dim smed As cl_skapa.styrelsemedlem
                        Dim styrelse As New styrelsecoll
                        sqlexc = "SELECT * FROM Styrelse WHERE [Fastighetsägare-ID]=" & ag.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        Do While Not rs.EOF

                            ' The list is created on the first row, so an owner without board rows
                            ' keeps styrelse as Nothing rather than an empty list.
                            If ag.styrelse Is Nothing Then
                                ag.styrelse = New System.Collections.ArrayList
                            End If
                            smed = New cl_skapa.styrelsemedlem
                            smed.id = rs.Fields("Styrelse-ID").Value

                            smed.ärhyresgäst = Nothing
                            ' A board member is linked to a tenant only when Hyresgäst-ID is above
                            ' 0, and the tenant is looked up in Database_hgcoll. A value of 0
                            ' leaves ärhyresgäst as Nothing.
                            If rs.Fields("Hyresgäst-ID").Value > 0 Then
                                smed.ärhyresgäst = Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
                            End If

                            smed.namn = rs.Fields("Namn").Value
                            smed.telefon = rs.Fields("telefon").Value
                            smed.epost = rs.Fields("epost").Value

                            smed.roll = rs.Fields("uppgift").Value
                            ag.styrelse.Add(smed)
                            rs.MoveNext()

                        Loop

                        rs.Close()
                        rs = Nothing

                        '***** Läser in kapitaltillskott

                        Dim kt As cl_skapa.kt
                        Dim kt_lista As New ArrayList
                        ' Capital contributions are queried in ascending Datum order, so
                        ' ag.kapitaltillskott holds them in that order. It stays Nothing when
                        ' there are no rows.
                        sqlexc = "SELECT * FROM Kapitaltillskott WHERE [Fastighetsägare-ID]=" & ag.ID & " ORDER BY Datum;"
                        rs = New ADODB.Recordset
                        rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        Do While Not rs.EOF

                            If ag.kapitaltillskott Is Nothing Then
                                ag.kapitaltillskott = New System.Collections.ArrayList
                            End If
                            kt = New cl_skapa.kt
                            kt.id = rs.Fields("KT-ID").Value
                            kt.datum = rs.Fields("Datum").Value
                            kt.belopp = rs.Fields("Belopp").Value
                            kt.låstav = rs.Fields("Låstav").Value
                            kt.skapadnär = rs.Fields("Skapadnär").Value
                            kt.skapadav = rs.Fields("Skapadav").Value
                            ag.kapitaltillskott.Add(kt)
                            rs.MoveNext()

                        Loop
                        rs.Close()
                        rs = Nothing

                        '***** Läser in yttrefond

                        Dim yf As cl_skapa.yf
                        Dim yf_lista As New ArrayList
                        ' The outer fund follows the same pattern: entries are added in ascending
                        ' Datum order, and yttrefond stays Nothing when the owner has no rows.
                        sqlexc = "SELECT * FROM Yttrefond WHERE [Fastighetsägare-ID]=" & ag.ID & " ORDER BY Datum;"
                        rs = New ADODB.Recordset
                        rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        Do While Not rs.EOF

                            If ag.yttrefond Is Nothing Then
                                ag.yttrefond = New System.Collections.ArrayList
                            End If
                            yf = New cl_skapa.yf
                            yf.id = rs.Fields("YF-ID").Value
                            yf.datum = rs.Fields("Datum").Value
                            yf.belopp = rs.Fields("Belopp").Value
                            yf.beskrivning = rs.Fields("Beskrivning").Value
                            yf.låstav = rs.Fields("Låstav").Value
                            yf.skapadnär = rs.Fields("Skapadnär").Value
                            yf.skapadav = rs.Fields("Skapadav").Value
                            ag.yttrefond.Add(yf)
                            rs.MoveNext()

                        Loop
                        rs.Close()
                        rs = Nothing

                    End If

                Next


                'Läsa in portalkunder
                Database_Portalkunder = New portalkundcoll


                ' Every portal customer row is read without any user filter.
                sqlexc = "SELECT * FROM Portalkunder;"
                rs = New ADODB.Recordset
                rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                Do While Not rs.EOF

                    kundportal = New portalkund
                    kundportal.id = rs.Fields("Portalkund-ID").Value
                    ' When the owner lookup gives Nothing, the customer is still added, just
                    ' without an owner, and only a found owner gets ärportalkund set.
                    kundportal.fastighetsägare = Database_ägarecoll.GetObjektFromID(rs.Fields("Fastighetsägare-ID").Value)
                    If kundportal.fastighetsägare IsNot Nothing Then
                        kundportal.fastighetsägare.ärportalkund = True
                    End If
                    kundportal.katalog = rs.Fields("Katalog").Value
                    kundportal.username = rs.Fields("username").Value
                    kundportal.password = rs.Fields("password").Value
                    kundportal.upplagd = rs.Fields("upplagd").Value
                    kundportal.upplagdnär = rs.Fields("upplagdär").Value
                    kundportal.skapadnär = rs.Fields("SkapadNär").Value
                    ' The creating user is resolved by its SkapadAv ID through Database_Usercol.
                    kundportal.skapadav = Database_Usercol.GetObjektFromID(rs.Fields("SkapadAv").Value)
                    Database_Portalkunder.Add(kundportal)
                    rs.MoveNext()

                Loop
                rs.Close()
                rs = Nothing
                'Slut läsa in portalkunder

                If progsetting.company = "Exempelbolaget Norr AB" Then

                    ' For this company setting, properties are filtered one by one through
                    ' AnvÅtkomstFastighet, matching the owner query used for the same setting.
                    sqlexc = "SELECT Fastighetsägare.Namn, Fastigheter.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                    sqlexc = sqlexc & " FROM (Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    sqlexc = sqlexc & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                    sqlexc = sqlexc & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                Else
                    If progsetting.CurrentUser IsNot Nothing Then

                        ' With a logged-in user, access is granted per owner, so the user sees
                        ' every property of each owner whose AnvÅtkomst row has Åtkomst -1.
                        sqlexc = "SELECT Fastighetsägare.Namn, Fastigheter.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sqlexc = sqlexc & " FROM (Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sqlexc = sqlexc & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sqlexc = sqlexc & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"

                    Else
                        ' Without a current user, all properties of all owners are read.
                        sqlexc = "SELECT Fastighetsägare.Namn, Fastigheter.*"
                        sqlexc = sqlexc & " FROM Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sqlexc = sqlexc & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                    End If
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                Do While Not rs.EOF
                    ' Each property is tied to its owner through Database_ägarecoll, which this
                    ' method filled earlier.
                    f = New cl_skapa.Fastighet(rs.Fields("Fastighetsnummer").Value, rs.Fields("Fastighetsnamn").Value, Database_ägarecoll.GetObjektFromID(rs.Fields("Fastighetsägare-ID").Value))
                    f.ID = rs.Fields("Fastighets-ID").Value
                    ' adresser stays Nothing until the address step assigns this property's group,
                    ' so a property without addresses keeps Nothing, while hocoll always starts as
                    ' a fresh empty collection.
                    f.adresser = Nothing
                    f.anteckning = ""
                    f.hocoll = New cl_skapa.HOCollection
                    f.bankgiro = ""
                    f.plusgiro = ""
                    f.SkapadAv = 0
                    f.SkapadNär = ""
                    f.ansvarig = 0
                    f.ansvarigextern = 0
                    f.taxvärde = 0
                    f.taxvärde_byggnad = 0
                    f.taxvärde_mark = 0
                    f.taxvärde_lokaler = 0
                    f.taxvärde_övrigt = 0

                    If Not rs.Fields("taxvärde_lokaler").Value Is DBNull.Value Then
                        f.taxvärde_lokaler = rs.Fields("taxvärde_lokaler").Value
                    End If
                    If Not rs.Fields("taxvärde_övrigt").Value Is DBNull.Value Then
                        f.taxvärde_övrigt = rs.Fields("taxvärde_övrigt").Value
                    End If


                    If Not rs.Fields("taxvärde").Value Is DBNull.Value Then
                        f.taxvärde = rs.Fields("taxvärde").Value
                    End If
                    If Not rs.Fields("taxvärde_byggnad").Value Is DBNull.Value Then
                        f.taxvärde_byggnad = rs.Fields("taxvärde_byggnad").Value
                    End If
                    If Not rs.Fields("taxvärde_mark").Value Is DBNull.Value Then
                        f.taxvärde_mark = rs.Fields("taxvärde_mark").Value
                    End If

                    If Not rs.Fields("ansvarig").Value Is DBNull.Value Then
                        f.ansvarig = rs.Fields("ansvarig").Value
                    End If

                    If Not rs.Fields("ansvarigextern").Value Is DBNull.Value Then
                        f.ansvarigextern = rs.Fields("ansvarigextern").Value
                    End If

                    If Not rs.Fields("SkapadNär").Value Is DBNull.Value Then
                        f.SkapadNär = rs.Fields("SkapadNär").Value
                    End If
                    If Not rs.Fields("SkapadAv").Value Is DBNull.Value Then
                        f.SkapadAv = rs.Fields("SkapadAv").Value
                    End If

                    If Not rs.Fields("Bankgiro").Value Is DBNull.Value Then
                        f.bankgiro = rs.Fields("Bankgiro").Value
                    End If
                    If Not rs.Fields("Plusgiro").Value Is DBNull.Value Then
                        f.plusgiro = rs.Fields("Plusgiro").Value
                    End If
                    ' Kst falls back to the property's own ID. For example, Fastighets-ID 12 with
                    ' Kst NULL gives Kst 12.
                    f.Kst = rs.Fields("Fastighets-ID").Value
                    If Not rs.Fields("Kst").Value Is DBNull.Value Then
                        f.Kst = rs.Fields("Kst").Value
                    End If
                    ' The area is linked only when Område-ID is present and above 0, and it is
                    ' looked up in Database_Områdescoll.
                    If Not rs.Fields("Område-ID").Value Is DBNull.Value Then
                        If rs.Fields("Område-ID").Value > 0 Then
                            f.område = Database_Områdescoll.GetObjektFromID(rs.Fields("Område-ID").Value)
                        End If
                    End If
                    fastigheter.Add(f)
                    rs.MoveNext()
                Loop

                rs.Close()
                ' The address query uses the same filters as the property query: per-property
                ' access for the company setting, per-owner access for a logged-in user, and every
                ' address otherwise. Every variant sorts by Fastighets-ID first, and the grouping
                ' loop depends on that sort.
                If progsetting.company = "Exempelbolaget Norr AB" Then

                    sqlexc = "SELECT AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, FastighetsAdresser.*"
                    sqlexc = sqlexc & " FROM (FastighetsAdresser INNER JOIN Fastigheter ON FastighetsAdresser.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    sqlexc = sqlexc & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                    sqlexc = sqlexc & " ORDER BY FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Gata;"

                Else
                    If progsetting.CurrentUser IsNot Nothing Then

                        sqlexc = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, FastighetsAdresser.*"
                        sqlexc = sqlexc & " FROM (FastighetsAdresser INNER JOIN Fastigheter ON FastighetsAdresser.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sqlexc = sqlexc & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sqlexc = sqlexc & " ORDER BY FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Gata;"
                    Else
                        sqlexc = "SELECT * FROM FastighetsAdresser ORDER BY [Fastighets-ID], Postnr, Ort, Gata;"
                    End If
                End If


                rs = New ADODB.Recordset
                rs.Open(sqlexc, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                Do While Not rs.EOF
                    ' A change of Fastighets-ID closes the previous group by handing it to the
                    ' previous address's property, which fa1 still refers to, and then starts a
                    ' new collection. For example, rows with IDs 5, 5 and 9 give property 5 its
                    ' two-address collection when the 9 row arrives, and property 9 gets its
                    ' single address after the loop.
                    If falldnr = 0 Or falldnr <> rs.Fields("Fastighets-ID").Value Then
                        'nytt fastighetsnummer
                        If falldnr <> 0 Then
                            fa1.Fastighet.adresser = adresser
                        End If
                        adresser = New cl_skapa.FastAdrCollection
                    End If

                    falldnr = rs.Fields("Fastighets-ID").Value

                    ' Each address is built from Gata, Postnr and Ort with an empty fourth
                    ' argument and False. Kommun and hiss are applied afterwards when present, and
                    ' harhiss stays False for NULL.
                    fa1 = New cl_skapa.Fastighetsadress(rs.Fields("Gata").Value, rs.Fields("Postnr").Value, rs.Fields("Ort").Value, "", False)

                    If Not rs.Fields("Kommun").Value Is DBNull.Value Then
                        fa1.Kommun = rs.Fields("Kommun").Value
                    End If

                    fa1.harhiss = False
                    If Not rs.Fields("hiss").Value Is DBNull.Value Then
                        fa1.harhiss = rs.Fields("hiss").Value
                    End If

                    ' The owning property is looked up in the local fastigheter collection built
                    ' above, not in Database_fastcoll, so the addresses attach to the newly read
                    ' property objects.
                    fa1.Fastighet = fastigheter.GetObjektFromID(rs.Fields("Fastighets-ID").Value)
                    fa1.AdressID = rs.Fields("Adress-ID").Value

                    ' Every address is added both to the flat collection and to the group for its
                    ' property.
                    fastighetsadresser.Add(fa1)
                    adresser.Add(fa1)

                    rs.MoveNext()
                Loop

                rs.Close()

                ' The loop never closes the final group, so it is attached here. adresser is
                ' Nothing only when no address rows were read, and then nothing is attached.
                If adresser IsNot Nothing Then
                    fa1.Fastighet.adresser = adresser
                End If

                ' The shared property and address collections are replaced only here, after both
                ' loops have completed.
                Database_fastcoll = fastigheter
                Database_fastadrcoll = fastighetsadresser


            End If


        Catch ex As Exception
            ' The message asks the user to restart the program so the database is read again, and
            ' the exception text is appended after two line breaks.
            MsgBox("Kunde inte läsa in fastigheterna från databasen." & rad & rad & "Starta om programmet så att databasen kan läsas in igen." & rad & rad & "Felbeskrivning: " & ex.Message, vbCritical, "Fel")
            ' rs2 is closed if it is still open, which happens when the error occurred during an
            ' association lookup.
            If rs2 IsNot Nothing AndAlso rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs2.Close()
            End If
            rs2 = Nothing
        End Try


    End Sub

End Class
