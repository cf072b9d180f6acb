' Loads the property owners from the database into a new ÄGCollection and publishes it as
' Database_ägarecoll. LäsÄgare reads the main Fastighetsägare rows first, building one Fastägare
' per row. For each owner it may run inner queries for booking accounts and association details. A
' second pass over the finished collection loads or creates each owner's page footer, and for BRF
' owners it loads the board, capital contributions and fund entries. LäsPortalkunder then links
' portal users to the new owners, and every property's owner reference is re-pointed at them. The
' work relies on connobj, progsetting and the already loaded chart, contact, tenant, user and
' property collections.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports MaxReportLib.ApplicationSettings
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel
Imports kontrakt
Imports cl_skapa
Imports GrapeCity.ActiveReports.Export.Xml
Imports FN2
Imports cl_Help
Imports cl_teknik
Imports DevComponents.DotNetBar.Touch
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports ADODB
Imports JalroNex
Imports cl_webintresse
Imports cl_coll
Imports cl_webfel
Imports Adint
Imports Adint.Importfrån

Partial Public Class DalrorioMDI
    Inherits Form

    ''' <summary>
    ''' Builds every owner into a local collection and assigns it to Database_ägarecoll only after
    ''' all per-owner reading has finished. An exception thrown before that assignment goes to the
    ''' message box below and leaves the previous collection in place.
    ''' </summary>
    Public Shared Sub LäsÄgare(Optional ByVal us As user = Nothing)
        ' Läser in fastighetsägarena från databasen till minnet.

        Dim sqlstr As String = "" ' Må vara tomt.
        ' rs holds the main owner query and is reused in the second pass for the footer, board and
        ' fund queries. rs2 is used for the queries nested inside the first loop.
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim ä As Fastägare
        ' Owners are collected here in the query's name order, and the later passes and lookups
        ' work on this collection.
        Dim xyz As New ÄGCollection
        ' Shared newline used to build the default key receipt text and the error message.
        Dim n As String = vbNewLine
        Try
            ' For one particular company value, every owner is loaded and no per-user access
            ' filter is applied.
            If progsetting.company = "Exempelkunden AB" Then
                sqlstr = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
            Else

                ' With a logged-in user, only owners that have an AnvÅtkomst row for that user
                ' with Åtkomst equal to -1 are loaded. For example, take user 7 with access rows
                ' for owners 3 (Åtkomst 0) and 5 (Åtkomst -1): only owner 5 is read.
                If Not progsetting.CurrentUser Is Nothing Then
                    sqlstr = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastighetsägare.*"
                    sqlstr = sqlstr & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlstr = sqlstr & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlstr = sqlstr & " ORDER BY Fastighetsägare.Namn;"
                Else
                    ' Without a current user, the access table is not consulted and all owners are
                    ' read.
                    sqlstr = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
                End If

            End If

            rs = New Recordset
            ' Each row becomes one Fastägare. Most optional columns follow the same pattern: the
            ' property is first given a default, and the column value replaces it only when the
            ' column is not DBNull.
            rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                ä = New Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value)
                ä.Orgnummer = rs.Fields("Orgnummer").Value
                ä.Momsreg = ""
                ä.fortnoxapinyckel = ""
                ' A NULL API key leaves the empty string set just above, so later code sees ""
                ' rather than Nothing.
                If Not rs.Fields("fortnoxapinyckel").Value Is System.DBNull.Value Then
                    ä.fortnoxapinyckel = rs.Fields("fortnoxapinyckel").Value
                End If
                ä.fortnoxtoken = ""
                If Not rs.Fields("fortnoxtoken").Value Is System.DBNull.Value Then
                    ä.fortnoxtoken = rs.Fields("fortnoxtoken").Value
                End If

                ä.mobilinfo_kundid = 0
                ' The mobile customer id defaults to 0 when the column is NULL.
                If Not rs.Fields("mobilinfo_kundid").Value Is System.DBNull.Value Then
                    ä.mobilinfo_kundid = rs.Fields("mobilinfo_kundid").Value
                End If

                ä.mobilinfo_lösenord = ""
                If Not rs.Fields("mobilinfo_lösenord").Value Is System.DBNull.Value Then
                    ä.mobilinfo_lösenord = rs.Fields("mobilinfo_lösenord").Value
                End If

                ä.har_boendeportal = False
                If Not rs.Fields("har_boendeportal").Value Is System.DBNull.Value Then
                    ä.har_boendeportal = rs.Fields("har_boendeportal").Value
                End If

                ' The two portal login fields get no default here, so a NULL column leaves
                ' whatever value the new Fastägare already holds.
                If Not rs.Fields("boendeportal_användarnamn").Value Is System.DBNull.Value Then
                    ä.boendeportal_användarnamn = rs.Fields("boendeportal_användarnamn").Value
                End If

                If Not rs.Fields("boendeportal_lösenord").Value Is System.DBNull.Value Then
                    ä.boendeportal_lösenord = rs.Fields("boendeportal_lösenord").Value
                End If


                ä.brf = False
                ' Brf decides whether the association block further down runs for this owner, and
                ' the second pass also tests it.
                If Not rs.Fields("Brf").Value Is System.DBNull.Value Then
                    ä.brf = rs.Fields("Brf").Value
                End If

                ' The default key receipt text is a fixed introduction followed by seven rules,
                ' with each part ended by two newlines. It is rebuilt for every row and replaced
                ' below when the owner has its own text stored.
                Dim nyckelkvitteringstext As String = ""
                nyckelkvitteringstext = "Genom min kvittens förbinder jag mig att:" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- förvara nycklarna på ett betryggande sätt så att de inte kan komma i någon obehörigs ägo" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- inte tillverka kopior" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- inte låna ut nycklarna till någon obehörig" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- inte märka någon nyckel så att den kan identifieras till ett visst lås eller adress" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- inte förändra någon nyckels märkning eller utförande" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- genast meddela avsedd person hos fastighetsägaren och polisen vid en eventuell förlust av nyckel" + n + n
                nyckelkvitteringstext = nyckelkvitteringstext + "- genast återlämna nycklarna vid hyrestidens slut eller vid anmodan av fastighetsägaren" + n + n

                ä.nyckelkvittenstext = nyckelkvitteringstext
                ' A stored text replaces the whole default, so an owner's text is used exactly as
                ' saved.
                If Not rs.Fields("nyckelkvittenstext").Value Is System.DBNull.Value Then
                    ä.nyckelkvittenstext = rs.Fields("nyckelkvittenstext").Value
                End If

                ' These settings are read only when the program uses its own chart of accounts.
                ' The overskott and underskott columns are read without DBNull checks, and CInt
                ' and CDbl throw on DBNull, so a NULL in those columns ends the whole load in the
                ' outer Catch.
                If progsetting.egenkontoplan = True Then
                    ä.hanteraöverskott = rs.Fields("hanteraöverskott").Value
                    ä.hanteraöverskottmax = rs.Fields("hanteraöverskottmax").Value

                    ä.hanteraunderskott = CInt(rs.Fields("hanteraunderskott").Value)
                    ä.hanteraunderskottmax = CDbl(rs.Fields("hanteraunderskottmax").Value)


                    ä.konteranbortunderskott = rs.Fields("konteranbortunderskott").Value
                    ä.skapatilläggpåunderskott = rs.Fields("skapatilläggpåunderskott").Value
                    ä.skapatilläggpåunderskottkod = rs.Fields("skapatilläggpåunderskottkod").Value

                    ä.skrivkvittoomöverellerunderskott = rs.Fields("skrivkvittoomöverellerunderskott").Value
                    ' Fetches this owner's booking account row, using the owner id from the
                    ' current main row.
                    sqlstr = "SELECT * FROM Bokföringskonton WHERE [Fastighetsägare-ID]=" & rs.Fields("Fastighetsägare-ID").Value & ";"

                    rs2 = New Recordset
                    rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' If the owner has no account row, it gets Database_bokfkonton, the account
                    ' set used as the common default.
                    If rs2.EOF = False Then
                        Do While Not rs2.EOF
                            ' The seven columns passed to the constructor are not DBNull-checked,
                            ' so the row must hold values for all of them.
                            Dim bokfkto As New BokfKto(rs2.Fields("HF").Value, rs2.Fields("MO").Value, rs2.Fields("BG").Value, rs2.Fields("PG").Value, rs2.Fields("KA").Value, rs2.Fields("BGOCR").Value, rs2.Fields("PGOCR").Value)

                            ' IJ and YJ are read only when the program runs in BRF mode, and each
                            ' is skipped when NULL.
                            If progsetting.brf = True Then
                                If Not rs2.Fields("IJ").Value Is System.DBNull.Value Then
                                    bokfkto.IJ = rs2.Fields("IJ").Value
                                End If
                                If Not rs2.Fields("YJ").Value Is System.DBNull.Value Then
                                    bokfkto.YJ = rs2.Fields("YJ").Value
                                End If
                            End If


                            If Not rs2.Fields("FK").Value Is System.DBNull.Value Then
                                bokfkto.FK = rs2.Fields("FK").Value
                            End If

                            If Not rs2.Fields("PK").Value Is System.DBNull.Value Then
                                bokfkto.PK = rs2.Fields("PK").Value
                            End If

                            If Not rs2.Fields("DP").Value Is System.DBNull.Value Then
                                bokfkto.DP = rs2.Fields("DP").Value
                            End If

                            If Not rs2.Fields("MOI").Value Is System.DBNull.Value Then
                                bokfkto.MOI = rs2.Fields("MOI").Value
                            End If

                            If Not rs2.Fields("SST").Value Is System.DBNull.Value Then
                                bokfkto.SST = rs2.Fields("SST").Value
                            End If

                            ' A row whose owner id is greater than 0 belongs to this owner. A zero
                            ' or NULL id makes the row the shared default instead. For example, an
                            ' id of 12 sets ä.bokföringskonton, while an id of 0 replaces
                            ' Database_bokfkonton for every owner that reads it afterwards.
                            If Not rs2.Fields("Fastighetsägare-ID").Value Is System.DBNull.Value Then
                                If rs2.Fields("Fastighetsägare-ID").Value > 0 Then
                                    ä.bokföringskonton = bokfkto
                                Else
                                    Database_bokfkonton = bokfkto
                                End If
                            Else
                                Database_bokfkonton = bokfkto
                            End If
                            rs2.MoveNext()
                        Loop
                    Else
                        ä.bokföringskonton = Database_bokfkonton
                    End If
                    ' The inner recordset is closed and released before the next query reuses rs2.
                    rs2.Close()
                    rs2 = Nothing

                    ' Gathers this owner's entries from the global Database_kontoplan by matching
                    ' ägid to the owner's ID. The kontoplan collection is created only when a
                    ' first match appears, so an owner with no entries keeps Nothing here.
                    For Each k As konto In Database_kontoplan
                        If k.ägid = ä.ID Then
                            If ä.kontoplan Is Nothing Then ä.kontoplan = New KontoColl
                            ä.kontoplan.Add(k)
                        End If
                    Next

                    ' Each account number in the owner's settings gets its description from the
                    ' matching chart entry. The two OCR descriptions are fixed texts and do not
                    ' come from the chart. An owner with no chart entries gets no descriptions.
                    For Each k As konto In If(ä.kontoplan, New KontoColl)
                        ' Each chart entry is tested against every account field, so one entry
                        ' labels several fields that share the same account number. When an
                        ' account number appears twice in the chart, the later entry's text wins.
                        If ä.bokföringskonton.HF = k.konto Then
                            ä.bokföringskonton.HF_txt = k.text
                        End If
                        If ä.bokföringskonton.BG = k.konto Then
                            ä.bokföringskonton.BG_txt = k.text
                        End If
                        If ä.bokföringskonton.PG = k.konto Then
                            ä.bokföringskonton.PG_txt = k.text
                        End If
                        If ä.bokföringskonton.KA = k.konto Then
                            ä.bokföringskonton.KA_txt = k.text
                        End If
                        If ä.bokföringskonton.MO = k.konto Then
                            ä.bokföringskonton.MO_txt = k.text
                        End If
                        If ä.bokföringskonton.MOI = k.konto Then
                            ä.bokföringskonton.MOI_txt = k.text
                        End If
                        If ä.bokföringskonton.KR = k.konto Then
                            ä.bokföringskonton.KR_txt = k.text
                        End If
                        If ä.bokföringskonton.SST = k.konto Then
                            ä.bokföringskonton.SST_txt = k.text
                        End If
                        ä.bokföringskonton.BGOCR_txt = "Bankgiro OCR"
                        ä.bokföringskonton.PGOCR_txt = "Plusgiro OCR"

                    Next

                End If


                ä.överlåtelseavgift = 0
                ä.pantsättningsavgift = 0
                ä.kapitaltillskott = Nothing
                ä.styrelse = Nothing
                ä.yttrefond = Nothing
                ä.föreningbeskrivning = ""
                ä.föreningskapad = ""
                ä.inrefondavstyp = 0
                ä.inrefondavsvärde = 0
                ä.brfjournaler = False
                ä.ekförvaltare = Nothing
                ä.tekförvaltare = Nothing
                ä.visaIFpåavin = False
                ä.ekonomiskplan = "9998-12-31"
                ä.outhyrtserie = ""

                ä.bgcinvoice_avtalsbgnummer = ""
                ä.bgcinvoice_avtalsorgnummer = ""
                ä.bgcinvoice_efpath = ""
                ä.bgcinvoice_skrivut = False
                ä.bgcinvoice_tamedhgutanbgnr = False
                ä.bgcinvoice_skrivutpdf = False
                ä.bgcinvoice_skickabrevsom = 0

                ' The BGC invoice settings and the series fields keep the defaults assigned just
                ' above unless their column holds a value. The association fields set to defaults
                ' alongside them are overwritten only in the BRF block below.
                If Not rs.Fields("bgcinvoice_skrivutpdf").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_skrivutpdf = rs.Fields("bgcinvoice_skrivutpdf").Value
                End If


                If Not rs.Fields("bgcinvoice_avtalsorgnummer").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_avtalsorgnummer = rs.Fields("bgcinvoice_avtalsorgnummer").Value
                End If

                If Not rs.Fields("bgcinvoice_avtalsbgnummer").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_avtalsbgnummer = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                End If

                If Not rs.Fields("bgcinvoice_efpath").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_efpath = rs.Fields("bgcinvoice_efpath").Value
                End If

                If Not rs.Fields("bgcinvoice_skrivut").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_skrivut = rs.Fields("bgcinvoice_skrivut").Value
                End If

                If Not rs.Fields("bgcinvoice_tamedhgutanbgnr").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_tamedhgutanbgnr = rs.Fields("bgcinvoice_tamedhgutanbgnr").Value
                End If

                If Not rs.Fields("outhyrtserie").Value Is System.DBNull.Value Then
                    ä.outhyrtserie = rs.Fields("outhyrtserie").Value
                End If


                If Not rs.Fields("bgcinvoice_skickabrevsom").Value Is System.DBNull.Value Then
                    ä.bgcinvoice_skickabrevsom = rs.Fields("bgcinvoice_skickabrevsom").Value
                End If


                ä.depositionsserie = ""
                ' The deposit series and the deposit flag and code further down are each read with
                ' a default, so a NULL column never reaches the owner.
                If Not rs.Fields("depositionsserie").Value Is System.DBNull.Value Then
                    ä.depositionsserie = rs.Fields("depositionsserie").Value
                End If
                ä.VismaadministrationFöretag = ""
                If Not rs.Fields("VismaadministrationFöretag").Value Is System.DBNull.Value Then
                    ä.VismaadministrationFöretag = rs.Fields("VismaadministrationFöretag").Value
                End If



                ä.pernvikkatalog = ""
                If Not rs.Fields("pernvikkatalog").Value Is System.DBNull.Value Then
                    ä.pernvikkatalog = rs.Fields("pernvikkatalog").Value
                End If
                ' The PellaTro copy folder and the BRF dialog's flag, as the settings dialog and frmBRF save them (Fastägare.Save).
                ä.calberiokatalog = rs.Fields("calberiokatalog").Value & ""
                ' The two columns joined with & "" turn DBNull into an empty string. oäktaförening
                ' and the mobile inspection id have no default here and are set only when the
                ' column is not NULL.
                If rs.Fields("oäktaförening").Value IsNot System.DBNull.Value Then ä.oäktaförening = rs.Fields("oäktaförening").Value
                ' The mobile-inspection account the settings dialog saves, which the inspection upload (008) reads.
                If rs.Fields("mobilbesiktning_kundid").Value IsNot System.DBNull.Value Then ä.mobilbesiktning_kundid = rs.Fields("mobilbesiktning_kundid").Value
                ä.mobilbesiktning_lösenord = rs.Fields("mobilbesiktning_lösenord").Value & ""

                ä.skrivutdepositionskvitto = False
                If Not rs.Fields("skrivutdepositionskvitto").Value Is System.DBNull.Value Then
                    ä.skrivutdepositionskvitto = rs.Fields("skrivutdepositionskvitto").Value
                End If

                ä.fädok_apinyckel = ""
                If Not rs.Fields("fädok_apinyckel").Value Is System.DBNull.Value Then
                    ä.fädok_apinyckel = rs.Fields("fädok_apinyckel").Value
                End If
                ä.fädokument_server = ""
                If Not rs.Fields("fädokument_server").Value Is System.DBNull.Value Then
                    ä.fädokument_server = rs.Fields("fädokument_server").Value
                End If

                ä.fädokument_username = ""
                If Not rs.Fields("fädokument_username").Value Is System.DBNull.Value Then
                    ä.fädokument_username = rs.Fields("fädokument_username").Value
                End If

                ä.fädokument_password = ""
                If Not rs.Fields("fädokument_password").Value Is System.DBNull.Value Then
                    ä.fädokument_password = rs.Fields("fädokument_password").Value
                End If

                ä.använddeposition = False
                If Not rs.Fields("använddeposition").Value Is System.DBNull.Value Then
                    ä.använddeposition = rs.Fields("använddeposition").Value
                End If

                ä.depositionskod = 0
                If Not rs.Fields("depositionkod").Value Is System.DBNull.Value Then
                    ä.depositionskod = rs.Fields("depositionkod").Value
                End If

                ä.eposterbjudande = ""
                If Not rs.Fields("eposterbjudande").Value Is System.DBNull.Value Then
                    ä.eposterbjudande = rs.Fields("eposterbjudande").Value
                End If

                ' AG_kundnummer has no default, so a NULL column leaves the value the new
                ' Fastägare starts with.
                If Not rs.Fields("KundnrAG").Value Is System.DBNull.Value Then
                    ä.AG_kundnummer = rs.Fields("KundnrAG").Value
                End If

                ä.agpath = ""
                ' agpath defaults to "". The three AG flags read after it are assigned without
                ' DBNull checks.
                If Not rs.Fields("agpath").Value Is System.DBNull.Value Then
                    ä.agpath = rs.Fields("agpath").Value
                End If

                ä.visaAGmedd = rs.Fields("visaAGmedd").Value
                ä.visainteAGkonto = rs.Fields("visainteAGkonto").Value
                ä.skrivejutAG = rs.Fields("skrivejutAG").Value

                ' Om du använder egen kontoplan eller har Vismaintegrationen 
                ' så läses serierna från Databasen....
                ä.aviseringserie = ""
                ä.inbetalningsserie = ""
                ä.inrefondserie = ""
                ä.yttrefondserie = ""
                ä.ejuthyrtserie = ""

                ' The five series are read only with the own chart of accounts or the accounting
                ' integration switched on. Otherwise every owner keeps the empty strings set
                ' above.
                If progsetting.egenkontoplan = True Or progsetting.koppling_vismaadministration Then
                    If Not rs.Fields("aviseringserie").Value Is System.DBNull.Value Then
                        ä.aviseringserie = rs.Fields("aviseringserie").Value
                    End If
                    If Not rs.Fields("inbetalningsserie").Value Is System.DBNull.Value Then
                        ä.inbetalningsserie = rs.Fields("inbetalningsserie").Value
                    End If
                    If Not rs.Fields("inrefondserie").Value Is System.DBNull.Value Then
                        ä.inrefondserie = rs.Fields("inrefondserie").Value
                    End If
                    If Not rs.Fields("yttrefondserie").Value Is System.DBNull.Value Then
                        ä.yttrefondserie = rs.Fields("yttrefondserie").Value
                    End If
                    If Not rs.Fields("ejuthyrtserie").Value Is System.DBNull.Value Then
                        ä.ejuthyrtserie = rs.Fields("ejuthyrtserie").Value
                    End If
                End If


                ' Association data is loaded only for owners marked as BRF. All other owners keep
                ' the association defaults assigned earlier in the row.
                If ä.brf = True Then

                    ' For one particular company value, the member register is seeded from the
                    ' current BRF owner shares when it is empty. Any error in the seeding is
                    ' swallowed, so the rest of the owner still loads.
                    If progsetting.company = "Företaget AB" Then
                        Try
                            sqlstr = "SELECT * FROM Medlemsregister WHERE [Fastighetsägare-ID]=" & ä.ID & ";"
                            rs2 = New Recordset
                            rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' Seeding runs only when the owner has no Medlemsregister rows at all.
                            ' An owner with even one member row is left untouched.
                            If rs2.EOF = True Then
                                rs2.Close()
                                rs2 = Nothing

                                sqlstr = "SELECT Fastigheter.[Fastighetsägare-ID], BRFÄgare.[Hyresgäst-ID], BRFÄgare.Andel, BRFÄgare.[From], BRFÄgare.Tom, BRFÄgare.[Hyresobjekt-ID]"
                                sqlstr = sqlstr & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN BRFÄgare ON Hyresobjekt.[HyresObjekt-ID] = BRFÄgare.[Hyresobjekt-ID]"
                                ' A share counts as current when Andel is above 0, From is not
                                ' after today and Tom is today or later, or Tom equals the stored
                                ' placeholder text. The dates are compared as text built by
                                ' ToShortDateString, so they match stored values only when the
                                ' current culture's short date has the same layout as the stored
                                ' dates.
                                sqlstr = sqlstr & " WHERE (((Fastigheter.[Fastighetsägare-ID]) = " & ä.ID & ") AND ((BRFÄgare.Andel)>0) AND ((BRFÄgare.[From])<='" & Now.ToShortDateString & "') AND ((BRFÄgare.Tom)>='" & Now.ToShortDateString & "' Or (BRFÄgare.Tom)='____-__-__'));"

                                rs2 = New Recordset
                                rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do While rs2.EOF = False
                                    Dim s As String
                                    ' Each current share becomes one member row, and its From and
                                    ' Tom values are copied as text between quotes.
                                    s = "INSERT INTO Medlemsregister ([Fastighetsägare-ID], [Hyresgäst-ID], [Hyresobjekt-ID], [From], [Tom]) VALUES ("
                                    s = s & rs2.Fields("Fastighetsägare-ID").Value & ", "
                                    s = s & rs2.Fields("Hyresgäst-ID").Value & ", "
                                    s = s & rs2.Fields("Hyresobjekt-ID").Value & ", '"
                                    s = s & rs2.Fields("From").Value & "', '"
                                    s = s & rs2.Fields("Tom").Value & "')"
                                    connobj.Execute(s)
                                    rs2.MoveNext()
                                Loop
                            End If
                            ' Closes whichever recordset rs2 holds at this point. In the seeding
                            ' branch, that is the share query that replaced the first one.
                            rs2.Close()
                            rs2 = Nothing
                        Catch ex As Exception
                        End Try
                    End If


                    ' Reads the association details. When no row exists, the owner keeps the
                    ' defaults set before, including the fixed ekonomiskplan value.
                    sqlstr = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & ä.ID & ""

                    rs2 = New Recordset
                    rs2.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' ekonomiskplan, both fees and the two inrefond settings are assigned without
                    ' DBNull checks, so those columns must hold values.
                    If rs2.EOF = False Then
                        ä.ekonomiskplan = rs2.Fields("ekonomiskplan").Value
                        ä.överlåtelseavgift = rs2.Fields("överlåtelseavgift").Value
                        ä.pantsättningsavgift = rs2.Fields("pantsättningsavgift").Value
                        ' A NULL column skips this assignment.
                        If Not rs2.Fields("brfjournaler").Value Is System.DBNull.Value Then
                            ä.brfjournaler = rs2.Fields("brfjournaler").Value
                        End If

                        If Not rs2.Fields("visaIFtext").Value Is System.DBNull.Value Then
                            ä.visaIFtext = rs2.Fields("visaIFtext").Value
                        End If

                        If Not rs2.Fields("visaIFpåavin").Value Is System.DBNull.Value Then
                            ä.visaIFpåavin = rs2.Fields("visaIFpåavin").Value
                        End If


                        ä.föreningbeskrivning = ""
                        If Not rs2.Fields("beskrivning").Value Is System.DBNull.Value Then
                            ä.föreningbeskrivning = rs2.Fields("beskrivning").Value
                        End If

                        ä.föreningskapad = ""
                        If Not rs2.Fields("Bildades").Value Is System.DBNull.Value Then
                            ä.föreningskapad = rs2.Fields("Bildades").Value
                        End If


                        ä.totalinsats = 0
                        ' totalinsats is reset to 0 first, so a NULL column does not keep a value
                        ' from elsewhere.
                        If Not rs2.Fields("totalinsats").Value Is System.DBNull.Value Then
                            ä.totalinsats = rs2.Fields("totalinsats").Value
                        End If

                        ä.inrefondavstyp = rs2.Fields("inrefondavstyp").Value
                        ä.inrefondavsvärde = rs2.Fields("inrefondavsvärde").Value

                        ' Manager ids are resolved through Database_extkontcoll, so the external
                        ' contacts must be loaded before this method runs.
                        If Not rs2.Fields("ekförvaltare-ID").Value Is System.DBNull.Value Then
                            ä.ekförvaltare = Database_extkontcoll.GetObjektFromID(CLng(rs2.Fields("ekförvaltare-ID").Value))
                        End If

                        If Not rs2.Fields("tekförvaltare-ID").Value Is System.DBNull.Value Then
                            ä.tekförvaltare = Database_extkontcoll.GetObjektFromID(CLng(rs2.Fields("tekförvaltare-ID").Value))
                        End If

                        ä.infokupath = progsetting.databaspath
                        ' infokupath falls back to the program's database path. It is replaced
                        ' only when the field value is neither Nothing nor DBNull.
                        If Not rs2.Fields("infokupath").Value Is Nothing Then
                            If Not rs2.Fields("infokupath").Value Is System.DBNull.Value Then
                                ä.infokupath = rs2.Fields("infokupath").Value
                            End If
                        End If

                    End If
                    rs2.Close()
                    rs2 = Nothing

                    ä.inj = 1
                    ä.ytj = 1
                    ' inj and ytj are set to 1 before being read, so an association owner with
                    ' NULL columns gets 1 for each.
                    If Not rs.Fields("INJ").Value Is System.DBNull.Value Then
                        ä.inj = rs.Fields("INJ").Value
                    End If
                    If Not rs.Fields("YTJ").Value Is System.DBNull.Value Then
                        ä.ytj = rs.Fields("YTJ").Value
                    End If

                End If
                ' Momsreg was reset to "" at the start of the row, so a NULL column leaves it
                ' empty.
                If Not rs.Fields("Momsreg").Value Is System.DBNull.Value Then
                    ä.Momsreg = rs.Fields("Momsreg").Value
                End If

                ä.bolag = rs.Fields("Fastighetsägare-ID").Value
                ' bolag defaults to the owner's own ID. For example, owner 12 with a NULL Bolag
                ' gets bolag 12, while a Bolag value of 4 gives 4.
                If Not rs.Fields("Bolag").Value Is System.DBNull.Value Then
                    ä.bolag = rs.Fields("Bolag").Value
                End If

                ä.logotype = ""
                ' Logotype defaults to "". The address columns after it are read without DBNull
                ' checks.
                If Not rs.Fields("Logotype").Value Is System.DBNull.Value Then
                    ä.logotype = rs.Fields("Logotype").Value
                End If

                ' Fastighetsägarens adress
                ä.Adress = rs.Fields("Adress").Value
                ä.Postnr = rs.Fields("Postnr").Value
                ä.Ort = rs.Fields("Ort").Value


                ä.Telefon = ""
                If Not rs.Fields("telefon").Value Is System.DBNull.Value Then
                    ä.Telefon = rs.Fields("telefon").Value
                End If

                ä.Telefax = ""
                If Not rs.Fields("Telefax").Value Is System.DBNull.Value Then
                    ä.Telefax = rs.Fields("Telefax").Value
                End If

                ä.Mobil = ""
                If Not rs.Fields("Mobil").Value Is System.DBNull.Value Then
                    ä.Mobil = rs.Fields("Mobil").Value
                End If

                ä.Epost = ""
                If Not rs.Fields("Epost").Value Is System.DBNull.Value Then
                    ä.Epost = rs.Fields("Epost").Value
                End If

                ä.www = ""
                If Not rs.Fields("www").Value Is System.DBNull.Value Then
                    ä.www = rs.Fields("www").Value
                End If

                ä.Bankgiro = ""
                If Not rs.Fields("Bankgiro").Value Is System.DBNull.Value Then
                    ä.Bankgiro = rs.Fields("Bankgiro").Value
                End If


                ä.Plusgiro = ""
                If Not rs.Fields("Plusgiro").Value Is System.DBNull.Value Then
                    ä.Plusgiro = rs.Fields("Plusgiro").Value
                End If

                ' Anteckningar
                ä.anteckning = ""
                ä.Kostb = ""
                ' anteckning comes from Anteckningar, while Kostb is always set to an empty string
                ' here.
                If Not rs.Fields("Anteckningar").Value Is System.DBNull.Value Then
                    ä.anteckning = rs.Fields("Anteckningar").Value
                End If

                ä.aj = 1
                ä.ij = 1
                ' aj and ij default to 1 unless their columns hold values.
                If Not rs.Fields("AJ").Value Is System.DBNull.Value Then
                    ä.aj = rs.Fields("AJ").Value
                End If
                If Not rs.Fields("IJ").Value Is System.DBNull.Value Then
                    ä.ij = rs.Fields("IJ").Value
                End If

                ' The owner is added only after all of its fields are set. An exception in any
                ' earlier field leaves the loop without adding it.
                xyz.Add(ä)
                rs.MoveNext()

            Loop

            ' The main recordset is closed so the second pass can reuse rs for its per-owner
            ' queries.
            rs.Close()

            ' The second pass runs after every owner has been read, so the footer insert below
            ' never overlaps the open main query.
            For Each ä In xyz
                sqlstr = "SELECT * FROM Sidfot WHERE [Fastighetsägare-ID]=" & ä.ID & ";"
                rs = New Recordset
                rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' With no footer row, a default footer is built from the owner's contact fields
                ' and inserted, with field 4 left empty and single quotes doubled. For example, an
                ' empty Telefon still stores "Telefon: ". With an existing row, the nine fields
                ' are copied from it without DBNull checks.
                If rs.EOF = True Then
                    Try
                        Dim epost As String = "e-post: " & ä.Epost
                        Dim tel As String = "Telefon: " & ä.Telefon
                        Dim fax As String = "Telefax: " & ä.Telefax
                        Dim www As String = "www: " & ä.www
                        Dim bankgiro As String = "Bankgiro: " & ä.Bankgiro
                        Dim plusgiro As String = "Plusgiro: " & ä.Plusgiro
                        Dim orgnummer As String = "Org.nr: " & ä.Orgnummer
                        Dim momsreg As String = "VAT: " & ä.Momsreg

                        sqlstr = "INSERT INTO Sidfot ([Fastighetsägare-ID], [fält_1], [fält_2], [fält_3], [fält_4], [fält_5], [fält_6], [fält_7], [fält_8], [fält_9]) " & _
                            "VALUES (" & ä.ID & ", " & _
                            "'" & Replace(epost, "'", "''") & "', " & _
                            "'" & Replace(tel, "'", "''") & "', " & _
                            "'" & Replace(fax, "'", "''") & "', " & _
                            "'', " & _
                            "'" & Replace(www, "'", "''") & "', " & _
                            "'" & Replace(bankgiro, "'", "''") & "', " & _
                            "'" & Replace(plusgiro, "'", "''") & "', " & _
                            "'" & Replace(orgnummer, "'", "''") & "', " & _
                            "'" & Replace(momsreg, "'", "''") & "')"
                        ' The in-memory footer is set only when the insert reports success. After
                        ' a failed insert or an exception, ä.sidfot stays unset for this load.
                        If UtförSQLUttryck(sqlstr) Then
                            ä.sidfot = New sidfot
                            ä.sidfot.ägare = ä
                            ä.sidfot.namn = ä.Namn
                            ä.sidfot.adress = ä.Adress
                            ä.sidfot.postnr = ä.Postnr
                            ä.sidfot.ort = ä.Ort
                            ä.sidfot.fält_1 = epost
                            ä.sidfot.fält_2 = tel
                            ä.sidfot.fält_3 = fax
                            ä.sidfot.fält_4 = ""
                            ä.sidfot.fält_5 = www
                            ä.sidfot.fält_6 = bankgiro
                            ä.sidfot.fält_7 = plusgiro
                            ä.sidfot.fält_8 = orgnummer
                            ä.sidfot.fält_9 = momsreg
                        End If
                    Catch ex As Exception

                    End Try

                Else
                    ä.sidfot = New sidfot
                    ä.sidfot.ägare = ä
                    ä.sidfot.namn = ä.Namn
                    ä.sidfot.adress = ä.Adress
                    ä.sidfot.postnr = ä.Postnr
                    ä.sidfot.ort = ä.Ort
                    ä.sidfot.fält_1 = rs.Fields("fält_1").Value
                    ä.sidfot.fält_2 = rs.Fields("fält_2").Value
                    ä.sidfot.fält_3 = rs.Fields("fält_3").Value
                    ä.sidfot.fält_4 = rs.Fields("fält_4").Value
                    ä.sidfot.fält_5 = rs.Fields("fält_5").Value
                    ä.sidfot.fält_6 = rs.Fields("fält_6").Value
                    ä.sidfot.fält_7 = rs.Fields("fält_7").Value
                    ä.sidfot.fält_8 = rs.Fields("fält_8").Value
                    ä.sidfot.fält_9 = rs.Fields("fält_9").Value
                End If
                ' rs is closed on both branches and set to Nothing, so each following query opens
                ' a fresh recordset.
                rs.Close()
                rs = Nothing

                ' Läser in styrelse och kapitaltillskott om det är en brf....

                If progsetting.brf = True And ä.brf = True Then

                    Dim xa As New styrelsecoll
                    ' The board is read only when the program and the owner are both in BRF mode.
                    ' ä.styrelse stays Nothing if the owner has no board rows, which matches the
                    ' default set earlier.
                    sqlstr = "SELECT * FROM Styrelse WHERE [Fastighetsägare-ID]=" & ä.ID & ";"
                    rs = New Recordset
                    rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Each row is turned into a member by NyStyrelsemedlem, which reads the fields
                    ' from the current row of rs.
                    Do While Not rs.EOF()
                        If ä.styrelse Is Nothing Then
                            ä.styrelse = New ArrayList
                        End If
                        ä.styrelse.Add(NyStyrelsemedlem(rs, Database_hgcoll))
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing

                    ' kapitaltillskott

                    Dim xel As New ArrayList
                    ' Capital contributions are read in date order, and the list is created only
                    ' when a first row exists.
                    sqlstr = "SELECT * FROM Kapitaltillskott WHERE [Fastighetsägare-ID]=" & ä.ID & " ORDER BY Datum;"
                    rs = New Recordset
                    rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While Not rs.EOF
                        If ä.kapitaltillskott Is Nothing Then
                            ä.kapitaltillskott = New ArrayList
                        End If
                        ' Every kt field is assigned straight from its column, so NULLs in these
                        ' columns are not handled here.
                        Dim kt1 As New kt
                        kt1.id = rs.Fields("KT-ID").Value
                        kt1.datum = rs.Fields("Datum").Value
                        kt1.belopp = rs.Fields("Belopp").Value
                        kt1.låstav = rs.Fields("Låstav").Value
                        kt1.skapadnär = rs.Fields("Skapadnär").Value
                        kt1.skapadav = rs.Fields("Skapadav").Value
                        ä.kapitaltillskott.Add(kt1)
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing

                    ' Yttrefond
                    Dim yel As New ArrayList
                    ' Fund entries are read in date order, and the yttrefond list stays Nothing
                    ' when no row exists.
                    sqlstr = "SELECT * FROM Yttrefond WHERE [Fastighetsägare-ID]=" & ä.ID & " ORDER BY Datum;"
                    rs = New Recordset
                    rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While Not rs.EOF
                        If ä.yttrefond Is Nothing Then
                            ä.yttrefond = New ArrayList
                        End If
                        ' As with capital contributions, each yf field is copied from its column
                        ' without DBNull checks.
                        Dim yf1 As New yf
                        yf1.id = rs.Fields("YF-ID").Value
                        yf1.datum = rs.Fields("Datum").Value
                        yf1.belopp = rs.Fields("Belopp").Value
                        yf1.debet = rs.Fields("debet").Value
                        yf1.kredit = rs.Fields("kredit").Value
                        yf1.journal = rs.Fields("Journal").Value
                        yf1.beskrivning = rs.Fields("Beskrivning").Value
                        yf1.låstav = rs.Fields("Låstav").Value
                        yf1.skapadnär = rs.Fields("Skapadnär").Value
                        yf1.skapadav = rs.Fields("Skapadav").Value
                        ä.yttrefond.Add(yf1)
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                End If

            Next


            ' Only now does the new collection become global, after the footer and association
            ' data are complete.
            Database_ägarecoll = xyz

            ' Hämta portalkunder
            Database_Portalkunder = LäsPortalkunder(Database_ägarecoll)

            ' Every property gets the owner object with the same ID from the new collection. This
            ' replaces any owner object from an earlier load.
            For Each f As Fastighet In Database_fastcoll
                f.Ägare = Database_ägarecoll.GetObjektFromID(f.Ägare.ID)
            Next
        Catch ex As Exception
            MsgBox("Kunde inte läsa in fastighetsägarna från databasen." _
                   & n & n _
                   & "Starta om programmet så att databasen kan läsas in igen." _
                   & n & n _
                   & "Felbeskrivning: " & ex.Message _
                   , MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
        End Try
        Exit Sub
    End Sub

    ''' <summary>The managers' portal users (Portalkunder), each against its owner in ägcoll, which is flagged as a portal customer.</summary>
    Private Shared Function LäsPortalkunder(ByVal ägcoll As ÄGCollection) As portalkundcoll
        ' Builds the portal user list from every Portalkunder row. It returns an empty collection
        ' when the table has none.
        Dim pkcoll As New portalkundcoll
        Dim sqlstr As String
        Dim rs As Recordset
        sqlstr = "SELECT * FROM Portalkunder;"
        rs = New Recordset
        rs.Open(sqlstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim pk As portalkund
        Do While rs.EOF = False
            pk = New portalkund
            ' Each portal user is linked to its owner by the Fastighetsägare-ID in its row.
            pk.id = rs.Fields("Portalkund-ID").Value
            ' The owner is looked up in ägcoll, so the owners must be read first. The owner found is
            ' flagged as a portal customer.
            pk.fastighetsägare = ägcoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
            ' A user whose owner is not in ägcoll keeps a Nothing owner and flags nobody. For
            ' example, that happens when the access filter left that owner out of the collection.
            If pk.fastighetsägare IsNot Nothing Then pk.fastighetsägare.ärportalkund = True

            ' Katalog, the login columns and the two upplagd columns are copied without DBNull
            ' checks.
            pk.katalog = rs.Fields("Katalog").Value
            pk.username = rs.Fields("username").Value
            pk.password = rs.Fields("password").Value
            pk.upplagd = rs.Fields("upplagd").Value
            pk.upplagdnär = rs.Fields("upplagdär").Value

            pk.skapadnär = rs.Fields("SkapadNär").Value
            ' The creator is resolved from Database_Usercol only when the column holds a value and
            ' a user is logged in. Otherwise skapadav stays unset.
            If Not rs.Fields("SkapadAv").Value Is System.DBNull.Value And Not progsetting.CurrentUser Is Nothing Then
                pk.skapadav = Database_Usercol.GetObjektFromID(CLng(rs.Fields("SkapadAv").Value))
            End If

            ' Every row is added, including users without a resolved owner.
            pkcoll.Add(pk)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        ' The returned collection is stored by LäsÄgare as Database_Portalkunder.
        Return pkcoll
    End Function

    ''' <summary>A board member from the Styrelse row rs is on; a member who is a tenant is linked to hgcoll's tenant.</summary>
    Private Shared Function NyStyrelsemedlem(ByVal rs As Recordset, ByVal hgcoll As HGCollection) As styrelsemedlem
        ' Reads the board member from the row rs is currently on. It does not move the cursor; the
        ' caller advances it.
        Dim xb As New styrelsemedlem
        xb.id = rs.Fields("Styrelse-ID").Value
        xb.ärhyresgäst = Nothing
        ' A Hyresgäst-ID above 0 links the member to a tenant. A value of 0 leaves ärhyresgäst as
        ' Nothing, for a member who is not a tenant.
        If rs.Fields("Hyresgäst-ID").Value > 0 Then
            ' The tenant is looked up in hgcoll, so tenants must be loaded first.
            xb.ärhyresgäst = hgcoll.GetObjektFromID(CLng(rs.Fields("Hyresgäst-ID").Value))
        End If
        ' Namn, telefon, epost and uppgift are assigned directly. The address fields below use &
        ' "" so that a NULL becomes an empty string.
        xb.namn = rs.Fields("Namn").Value
        xb.telefon = rs.Fields("telefon").Value
        xb.epost = rs.Fields("epost").Value
        xb.roll = rs.Fields("uppgift").Value
        xb.adress = rs.Fields("adress").Value & ""
        xb.postnr = rs.Fields("postnr").Value & ""
        xb.ort = rs.Fields("ort").Value & ""
        ' Returns a new member object on each call. The caller adds it to the owner's styrelse
        ' list.
        Return xb
    End Function

End Class
