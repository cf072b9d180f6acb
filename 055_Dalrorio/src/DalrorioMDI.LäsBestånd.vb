' Loads the property register from the program database into fresh in-memory collections: owners,
' properties, addresses, rental objects, tenants with their autogiro mandates, contracts with
' their rows and sub-records, and notices, plus boards, funds, account charts, footers and portal
' users where the settings call for them. Each stage reads one table or join through ADODB on the
' shared connobj and resolves foreign IDs against collections that earlier stages built. The order
' of stages is therefore fixed: owners before properties, properties before addresses and objects,
' addresses before objects, tenants before contracts, and contracts before notices. The shared
' Database_* fields are assigned only in the last lines, so they keep their previous contents
' until every stage has run. LäsFörAvtal serves the per-contract lookups that pass the contract ID
' as a command parameter instead of splicing it into the SQL text.
Imports System.Data.SqlClient
Imports cl_skapa
Imports cyvovel
Imports kontrakt

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

#Region "Läs program-db"


    ''' <summary>The rows of sql, whose one ? is the contract's ID, for contract avtalsnr.</summary>
    Private Shared Function LäsFörAvtal(ByVal sql As String, ByVal avtalsnr As Long) As ADODB.Recordset
        ' The ID is bound by position as a 4-byte adInteger, so sql must contain exactly one ?
        ' placeholder, and avtalsnr, although declared Long, must fit a signed 32-bit integer for
        ' the bind to succeed.
        Dim pcmd As New ADODB.Command
        pcmd.ActiveConnection = connobj
        pcmd.CommandText = sql
        pcmd.Parameters.Append(pcmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , avtalsnr))
        Dim rs As New ADODB.Recordset
        ' The recordset is opened from the command rather than from a SQL string, so the parameter
        ' travels with it. The caller owns the returned recordset and must close it, as LäsBestånd
        ' does after each Procentuppräkning and Förskott read.
        rs.Open(pcmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>
    ''' Has no return value: it fills local collections stage by stage and assigns them to the
    ''' shared Database_* fields at the end. It also reads shared lookup collections that must
    ''' already be loaded, among them Database_extkontcoll, Database_Områdescoll,
    ''' Database_kategorier, Database_typer, Database_förl, Database_upps, Database_verksamhetcoll,
    ''' Database_kontoplan and Database_bokfkonton.
    ''' </summary>
    Public Shared Sub LäsBestånd()
        Dim sSQL As String = ""
        ' rs holds the current stage's main query. rs2 and rs3 hold nested per-row lookups, so
        ' they can be reopened inside a loop over rs without disturbing its position.
        Dim rs, rs2, rs3 As ADODB.Recordset
        Dim egare As Fastägare
        Dim iFastägareantal As Integer
        Dim ägcoll As ÄGCollection

        Dim fastobj As Fastighet
        Dim iFastanta As Integer
        Dim fastcoll As FastCollection

        Dim adress As Fastighetsadress
        Dim adrcoll As FastAdrCollection

        Dim ho As hyresobjekt
        Dim iholägenhetsantal As Integer
        Dim hocoll As HOCollection

        Dim hg As hyresgäst
        Dim iHGantal As Integer
        Dim hgcoll As HGCollection

        Dim avi As Avisering.avi
        Dim iAviseringantal As Integer
        Dim Avicoll As Avisering.AviCollection

        Dim crlf As String

        ' crlf is used only to build the default key-receipt text below, where each clause ends
        ' with two line breaks so the clauses are separated by a blank line.
        crlf = Chr(13) + Chr(10)

        iFastägareantal = 0
        iFastanta = 0
        iholägenhetsantal = 0
        iHGantal = 0
        iAviseringantal = 0

        ägcoll = New ÄGCollection
        ' Every collection is created anew on each call, so a reload replaces the register rather
        ' than merging into the one held in the shared fields.
        fastcoll = New FastCollection
        hocoll = New HOCollection
        hgcoll = New HGCollection
        adrcoll = New FastAdrCollection

        Avicoll = New Avisering.AviCollection

        ' Owners arrive sorted by Namn, and ägcoll keeps that insertion order; the property and
        ' object queries below sort by the same owner name.
        sSQL = "SELECT * FROM Fastighetsägare ORDER BY Namn;"

        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Most optional owner columns follow one pattern: set a default, then overwrite it only
        ' when the column is not DBNull. This keeps a DBNull from being assigned to a typed
        ' property, and a null column simply leaves the default.
        Do Until rs.EOF

            iFastägareantal = iFastägareantal + 1
            ' The constructor takes the owner's ID and name. Orgnummer is assigned without a null
            ' check, as are Adress, Postnr, Ort and the three AG flags further down, so these
            ' columns are expected to hold values.
            egare = New Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value)
            egare.Orgnummer = rs.Fields("Orgnummer").Value

            ' Momsreg is only cleared here; its column is read after the association block.
            egare.Momsreg = ""

            egare.fortnoxapinyckel = ""
            If rs.Fields("fortnoxapinyckel").Value IsNot System.DBNull.Value Then
                egare.fortnoxapinyckel = rs.Fields("fortnoxapinyckel").Value
            End If
            egare.fortnoxtoken = ""
            If rs.Fields("fortnoxtoken").Value IsNot System.DBNull.Value Then
                egare.fortnoxtoken = rs.Fields("fortnoxtoken").Value
            End If
            egare.har_boendeportal = False
            If rs.Fields("har_boendeportal").Value IsNot System.DBNull.Value Then
                egare.har_boendeportal = rs.Fields("har_boendeportal").Value
            End If
            ' No default is assigned here for the portal user name and password, nor for the
            ' collection-service customer number below, so a null column leaves whatever value the
            ' object already holds.
            If rs.Fields("boendeportal_användarnamn").Value IsNot System.DBNull.Value Then
                egare.boendeportal_användarnamn = rs.Fields("boendeportal_användarnamn").Value
            End If
            If rs.Fields("boendeportal_lösenord").Value IsNot System.DBNull.Value Then
                egare.boendeportal_lösenord = rs.Fields("boendeportal_lösenord").Value
            End If

            If rs.Fields("Colligent_kundnummer").Value IsNot System.DBNull.Value Then
                egare.Colligent_kundnummer = rs.Fields("Colligent_kundnummer").Value
            End If
            ' Numeric integration IDs default to 0 rather than an empty string, which the code
            ' treats as the absent case.
            egare.mobilinfo_kundid = 0
            If rs.Fields("mobilinfo_kundid").Value IsNot System.DBNull.Value Then
                egare.mobilinfo_kundid = rs.Fields("mobilinfo_kundid").Value
            End If
            egare.mobilinfo_lösenord = ""
            If rs.Fields("mobilinfo_lösenord").Value IsNot System.DBNull.Value Then
                egare.mobilinfo_lösenord = rs.Fields("mobilinfo_lösenord").Value
            End If
            ' brf decides further down whether the association tables (Föreningsuppgifter, INJ/YJ,
            ' and later Styrelse, Kapitaltillskott, Yttrefond) are read for this owner.
            egare.brf = False
            If rs.Fields("Brf").Value IsNot System.DBNull.Value Then
                egare.brf = rs.Fields("Brf").Value
            End If

            ' The default key-receipt text is a heading followed by seven clauses, each separated
            ' by a blank line. A non-null nyckelkvittenstext column replaces the whole text, with
            ' no merging.
            Dim nyckelkvittenstext As String = ""
            nyckelkvittenstext = "Genom min kvittens förbinder jag mig att:" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- förvara nycklarna på ett betryggande sätt så att de inte kan komma i någon obehörigs ägo" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- inte tillverka kopior" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- inte låna ut nycklarna till någon obehörig" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- inte märka någon nyckel så att den kan identifieras till ett visst lås eller adress" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- inte förändra någon nyckels märkning eller utförande" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- genast meddela avsedd person hos fastighetsägaren och polisen vid en eventuell förlust av nyckel" + crlf + crlf
            nyckelkvittenstext = nyckelkvittenstext + "- genast återlämna nycklarna vid hyrestidens slut eller vid anmodan av fastighetsägaren" + crlf + crlf
            egare.nyckelkvittenstext = nyckelkvittenstext
            If rs.Fields("nyckelkvittenstext").Value IsNot System.DBNull.Value Then
                egare.nyckelkvittenstext = rs.Fields("nyckelkvittenstext").Value
            End If

            ' The surplus and deficit handling columns are read only when each owner keeps its own
            ' chart of accounts. They are read without null checks, so in that setup every owner
            ' row must carry values; otherwise the properties keep whatever they held.
            If progsetting.egenkontoplan = True Then
                egare.hanteraöverskott = rs.Fields("hanteraöverskott").Value
                egare.hanteraöverskottmax = rs.Fields("hanteraöverskottmax").Value
                egare.hanteraunderskott = rs.Fields("hanteraunderskott").Value
                egare.hanteraunderskottmax = rs.Fields("hanteraunderskottmax").Value
                egare.konteranbortunderskott = rs.Fields("konteranbortunderskott").Value
                egare.skapatilläggpåunderskott = rs.Fields("skapatilläggpåunderskott").Value
                egare.skapatilläggpåunderskottkod = rs.Fields("skapatilläggpåunderskottkod").Value
                egare.skrivkvittoomöverellerunderskott = rs.Fields("skrivkvittoomöverellerunderskott").Value
            End If
            ' The association fields are reset to zero, empty or Nothing for every owner, so a
            ' non-association owner carries neutral values. For association owners they are
            ' overwritten in the brf block below and in the board and fund passes after the
            ' notices.
            egare.överlåtelsekod = 0
            egare.pantsättningskod = 0
            egare.överlåtelseavgift = 0
            egare.pantsättningsavgift = 0
            egare.kapitaltillskott = Nothing
            egare.styrelse = Nothing
            egare.yttrefond = Nothing
            egare.föreningbeskrivning = ""
            egare.föreningskapad = ""
            egare.inrefondavstyp = 0
            egare.inrefondavsvärde = 0
            egare.brfjournaler = False
            egare.ekförvaltare = Nothing
            egare.tekförvaltare = Nothing
            egare.visaIFpåavin = False
            egare.ekonomiskplan = "9998-12-31"
            egare.outhyrtserie = ""
            egare.bgcinvoice_avtalsbgnummer = ""
            egare.bgcinvoice_avtalsorgnummer = ""
            egare.bgcinvoice_efpath = ""
            egare.bgcinvoice_skrivut = False
            egare.bgcinvoice_tamedhgutanbgnr = False
            egare.bgcinvoice_skrivutpdf = False
            ' The electronic-invoice settings start from neutral defaults, with letters sent as
            ' Direkt, and each non-null column then overrides its default one by one.
            egare.bgcinvoice_skickabrevsom = eBgcSkickaBrevSom.Direkt
            If rs.Fields("bgcinvoice_skrivutpdf").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_skrivutpdf = rs.Fields("bgcinvoice_skrivutpdf").Value
            End If
            If rs.Fields("bgcinvoice_avtalsorgnummer").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_avtalsorgnummer = rs.Fields("bgcinvoice_avtalsorgnummer").Value
            End If
            If rs.Fields("bgcinvoice_avtalsbgnummer").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_avtalsbgnummer = rs.Fields("bgcinvoice_avtalsbgnummer").Value
            End If
            If rs.Fields("bgcinvoice_efpath").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_efpath = rs.Fields("bgcinvoice_efpath").Value
            End If
            If rs.Fields("bgcinvoice_skrivut").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_skrivut = rs.Fields("bgcinvoice_skrivut").Value
            End If
            If rs.Fields("bgcinvoice_tamedhgutanbgnr").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_tamedhgutanbgnr = rs.Fields("bgcinvoice_tamedhgutanbgnr").Value
            End If
            If rs.Fields("outhyrtserie").Value IsNot System.DBNull.Value Then
                egare.outhyrtserie = rs.Fields("outhyrtserie").Value
            End If
            If rs.Fields("bgcinvoice_skickabrevsom").Value IsNot System.DBNull.Value Then
                egare.bgcinvoice_skickabrevsom = rs.Fields("bgcinvoice_skickabrevsom").Value
            End If
            egare.depositionsserie = ""
            If rs.Fields("depositionsserie").Value IsNot System.DBNull.Value Then
                egare.depositionsserie = rs.Fields("depositionsserie").Value
            End If
            egare.VismaadministrationFöretag = ""
            If rs.Fields("VismaadministrationFöretag").Value IsNot System.DBNull.Value Then
                egare.VismaadministrationFöretag = rs.Fields("VismaadministrationFöretag").Value
            End If
            egare.pernvikkatalog = ""
            If rs.Fields("pernvikkatalog").Value IsNot System.DBNull.Value Then
                egare.pernvikkatalog = rs.Fields("pernvikkatalog").Value
            End If
            ' The PellaTro copy folder and the BRF dialog's flag, as the settings dialog and frmBRF save them (Fastägare.Save).
            egare.calberiokatalog = rs.Fields("calberiokatalog").Value & ""
            ' No default is assigned here for oäktaförening, so a null column leaves the property
            ' as it is.
            If rs.Fields("oäktaförening").Value IsNot System.DBNull.Value Then egare.oäktaförening = rs.Fields("oäktaförening").Value
            ' The mobile-inspection account the settings dialog saves, which the inspection upload (008) reads.
            If rs.Fields("mobilbesiktning_kundid").Value IsNot System.DBNull.Value Then egare.mobilbesiktning_kundid = rs.Fields("mobilbesiktning_kundid").Value
            ' The same concatenation turns a null password into an empty string, whereas a null
            ' customer ID above leaves that property unset.
            egare.mobilbesiktning_lösenord = rs.Fields("mobilbesiktning_lösenord").Value & ""
            egare.skrivutdepositionskvitto = False
            If rs.Fields("skrivutdepositionskvitto").Value IsNot System.DBNull.Value Then
                egare.skrivutdepositionskvitto = rs.Fields("skrivutdepositionskvitto").Value
            End If
            egare.fädok_apinyckel = ""
            If rs.Fields("fädok_apinyckel").Value IsNot System.DBNull.Value Then
                egare.fädok_apinyckel = rs.Fields("fädok_apinyckel").Value
            End If
            egare.fädokument_server = ""
            If rs.Fields("fädokument_server").Value IsNot System.DBNull.Value Then
                egare.fädokument_server = rs.Fields("fädokument_server").Value
            End If
            egare.fädokument_username = ""
            If rs.Fields("fädokument_username").Value IsNot System.DBNull.Value Then
                egare.fädokument_username = rs.Fields("fädokument_username").Value
            End If
            egare.fädokument_password = ""
            If rs.Fields("fädokument_password").Value IsNot System.DBNull.Value Then
                egare.fädokument_password = rs.Fields("fädokument_password").Value
            End If
            egare.använddeposition = False
            If rs.Fields("använddeposition").Value IsNot System.DBNull.Value Then
                egare.använddeposition = rs.Fields("använddeposition").Value
            End If
            egare.depositionskod = 0
            ' The column is named depositionkod while the property is depositionskod; the mapping
            ' is by column name, so the spelling of the column must be kept.
            If rs.Fields("depositionkod").Value IsNot System.DBNull.Value Then
                egare.depositionskod = rs.Fields("depositionkod").Value
            End If
            egare.eposterbjudande = ""
            If rs.Fields("eposterbjudande").Value IsNot System.DBNull.Value Then
                egare.eposterbjudande = rs.Fields("eposterbjudande").Value
            End If
            ' KundnrAG maps to AG_kundnummer, with no default when the column is null.
            If rs.Fields("KundnrAG").Value IsNot System.DBNull.Value Then
                egare.AG_kundnummer = rs.Fields("KundnrAG").Value
            End If
            egare.agpath = ""
            If rs.Fields("agpath").Value IsNot System.DBNull.Value Then
                egare.agpath = rs.Fields("agpath").Value
            End If
            ' These three autogiro display flags are read without null checks, so the columns must
            ' hold values.
            egare.visaAGmedd = rs.Fields("visaAGmedd").Value
            egare.visainteAGkonto = rs.Fields("visainteAGkonto").Value
            egare.skrivejutAG = rs.Fields("skrivejutAG").Value
            ' The Try covers any failure reading this column, whether the column is absent from
            ' the table or its value cannot convert. Either case sets False instead of aborting
            ' the whole load.
            Try
                egare.ändraagffdatum = rs.Fields("ändraagffdatum").Value
            Catch ex As Exception
                egare.ändraagffdatum = False
            End Try
            ' The five voucher series are cleared for every owner and read only with an own chart
            ' or the accounting-program link; without either setting they stay empty even when the
            ' columns hold values.
            egare.aviseringserie = ""
            egare.inbetalningsserie = ""
            egare.inrefondserie = ""
            egare.yttrefondserie = ""
            egare.ejuthyrtserie = ""
            If progsetting.egenkontoplan = True Or progsetting.koppling_vismaadministration = True Then
                If rs.Fields("aviseringserie").Value IsNot System.DBNull.Value Then
                    egare.aviseringserie = rs.Fields("aviseringserie").Value
                End If
                If rs.Fields("inbetalningsserie").Value IsNot System.DBNull.Value Then
                    egare.inbetalningsserie = rs.Fields("inbetalningsserie").Value
                End If
                If rs.Fields("inrefondserie").Value IsNot System.DBNull.Value Then
                    egare.inrefondserie = rs.Fields("inrefondserie").Value
                End If
                If rs.Fields("yttrefondserie").Value IsNot System.DBNull.Value Then
                    egare.yttrefondserie = rs.Fields("yttrefondserie").Value
                End If
                If rs.Fields("ejuthyrtserie").Value IsNot System.DBNull.Value Then
                    egare.ejuthyrtserie = rs.Fields("ejuthyrtserie").Value
                End If
            End If
            If egare.brf = True Then
                ' The member register is seeded only when the program's company setting equals one
                ' specific configured name. Any exception in this step is caught and the load
                ' continues; inserts already executed stay in the database.
                If progsetting.company = "Företaget AB" Then
                    Try
                        sSQL = "SELECT * FROM Medlemsregister WHERE [Fastighetsägare-ID]=" & egare.ID & ";"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' The copy runs only when the owner has no Medlemsregister rows yet. Once
                        ' any row exists, later loads skip it, which makes the seeding a one-time
                        ' step per owner.
                        If rs2.EOF Then
                            rs2.Close()
                            rs2 = Nothing
                            sSQL = "SELECT Fastigheter.[Fastighetsägare-ID], BRFÄgare.[Hyresgäst-ID], BRFÄgare.Andel, BRFÄgare.[From], BRFÄgare.Tom, BRFÄgare.[Hyresobjekt-ID]"
                            sSQL = sSQL & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN BRFÄgare ON Hyresobjekt.[HyresObjekt-ID] = BRFÄgare.[Hyresobjekt-ID]"
                            ' Current holdings are those with a positive Andel, a From on or
                            ' before today, and a Tom on or after today or an open Tom. Both
                            ' comparisons are on date text against ToShortDateString, so they
                            ' depend on the stored dates and the current short date format sharing
                            ' one sortable year-month-day form.
                            sSQL = sSQL & " WHERE (((Fastigheter.[Fastighetsägare-ID]) = " & egare.ID & ") AND ((BRFÄgare.Andel)>0) AND ((BRFÄgare.[From])<='" & Now.ToShortDateString & "') AND ((BRFÄgare.Tom)>='" & Now.ToShortDateString & "' Or (BRFÄgare.Tom)='____-__-__'));"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            Do Until rs2.EOF
                                ' Each current holding becomes one member row. IDs pass through
                                ' CLng, and the From and Tom texts have single quotes doubled so
                                ' they can sit inside SQL literals. Andel is not copied.
                                connobj.Execute("INSERT INTO Medlemsregister ([Fastighetsägare-ID], [Hyresgäst-ID], [Hyresobjekt-ID], [From], [Tom]) VALUES (" & CLng(rs2.Fields("Fastighetsägare-ID").Value) & ", " & CLng(rs2.Fields("Hyresgäst-ID").Value) & ", " & CLng(rs2.Fields("Hyresobjekt-ID").Value) & ", '" & Replace(rs2.Fields("From").Value & "", "'", "''") & "', '" & Replace(rs2.Fields("Tom").Value & "", "'", "''") & "')")
                                rs2.MoveNext()
                            Loop
                        End If
                        ' This closes whichever recordset rs2 holds at this point: the emptiness
                        ' check when it found rows, or the holdings query after the copy.
                        rs2.Close()
                        rs2 = Nothing
                    Catch ex As Exception
                    End Try
                End If
                ' Only the first Föreningsuppgifter row of the owner is used; when there is none,
                ' the association defaults set above remain.
                sSQL = "SELECT * FROM Föreningsuppgifter WHERE [Fastighetsägare-ID]=" & egare.ID & ""
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    ' These five values are read without null checks, so an existing association
                    ' row must fill them.
                    egare.överlåtelsekod = rs2.Fields("överlåtelsekod").Value
                    egare.pantsättningskod = rs2.Fields("pantsättningskod").Value
                    egare.ekonomiskplan = rs2.Fields("ekonomiskplan").Value
                    egare.överlåtelseavgift = rs2.Fields("överlåtelseavgift").Value
                    egare.pantsättningsavgift = rs2.Fields("pantsättningsavgift").Value
                    If rs2.Fields("brfjournaler").Value IsNot System.DBNull.Value Then
                        egare.brfjournaler = rs2.Fields("brfjournaler").Value
                    End If
                    If rs2.Fields("visaIFtext").Value IsNot System.DBNull.Value Then
                        egare.visaIFtext = rs2.Fields("visaIFtext").Value
                    End If
                    If rs2.Fields("visaIFpåavin").Value IsNot System.DBNull.Value Then
                        egare.visaIFpåavin = rs2.Fields("visaIFpåavin").Value
                    End If
                    egare.föreningbeskrivning = ""
                    If rs2.Fields("beskrivning").Value IsNot System.DBNull.Value Then
                        egare.föreningbeskrivning = rs2.Fields("beskrivning").Value
                    End If
                    egare.föreningskapad = ""
                    If rs2.Fields("Bildades").Value IsNot System.DBNull.Value Then
                        egare.föreningskapad = rs2.Fields("Bildades").Value
                    End If
                    ' totalinsats is set only when an association row exists; an association owner
                    ' without one gets no value assigned here.
                    egare.totalinsats = 0
                    If rs2.Fields("totalinsats").Value IsNot System.DBNull.Value Then
                        egare.totalinsats = rs2.Fields("totalinsats").Value
                    End If
                    egare.inrefondavstyp = rs2.Fields("inrefondavstyp").Value
                    egare.inrefondavsvärde = rs2.Fields("inrefondavsvärde").Value
                    ' Economic and technical managers are resolved against the shared
                    ' Database_extkontcoll, so that collection must be loaded before this method
                    ' runs.
                    If rs2.Fields("ekförvaltare-ID").Value IsNot System.DBNull.Value Then
                        egare.ekförvaltare = Database_extkontcoll.GetObjektFromID(rs2.Fields("ekförvaltare-ID").Value)
                    End If
                    If rs2.Fields("tekförvaltare-ID").Value IsNot System.DBNull.Value Then
                        egare.tekförvaltare = Database_extkontcoll.GetObjektFromID(rs2.Fields("tekförvaltare-ID").Value)
                    End If
                    ' The info-sheet path defaults to the program's database path. The column
                    ' replaces it only when the field value is neither Nothing nor DBNull.
                    egare.infokupath = progsetting.databaspath
                    If rs2.Fields("infokupath").Value IsNot Nothing Then
                        If rs2.Fields("infokupath").Value IsNot System.DBNull.Value Then
                            egare.infokupath = rs2.Fields("infokupath").Value
                        End If
                    End If
                End If
                rs2.Close()
                rs2 = Nothing
                ' INJ and YTJ default to 1 and come from the owner row (rs), not from the
                ' association row, and they are set only for association owners.
                egare.inj = 1
                egare.ytj = 1
                If rs.Fields("INJ").Value IsNot System.DBNull.Value Then
                    egare.inj = rs.Fields("INJ").Value
                End If
                If rs.Fields("YTJ").Value IsNot System.DBNull.Value Then
                    egare.ytj = rs.Fields("YTJ").Value
                End If
            End If
            If rs.Fields("Momsreg").Value IsNot System.DBNull.Value Then
                egare.Momsreg = rs.Fields("Momsreg").Value
            End If
            ' bolag defaults to the owner's own ID, so a null Bolag column makes the owner its own
            ' group; for example, owner 7 with a null Bolag gets bolag 7.
            egare.bolag = rs.Fields("Fastighetsägare-ID").Value
            If rs.Fields("Bolag").Value IsNot System.DBNull.Value Then
                egare.bolag = rs.Fields("Bolag").Value
            End If

            egare.logotype = ""
            If rs.Fields("Logotype").Value IsNot System.DBNull.Value Then
                egare.logotype = rs.Fields("Logotype").Value
            End If

            egare.Adress = rs.Fields("Adress").Value
            egare.Postnr = rs.Fields("Postnr").Value
            egare.Ort = rs.Fields("Ort").Value

            egare.Telefon = ""
            If rs.Fields("telefon").Value IsNot System.DBNull.Value Then
                egare.Telefon = rs.Fields("telefon").Value
            End If
            egare.Telefax = ""
            If rs.Fields("Telefax").Value IsNot System.DBNull.Value Then
                egare.Telefax = rs.Fields("Telefax").Value
            End If
            egare.Mobil = ""
            If rs.Fields("Mobil").Value IsNot System.DBNull.Value Then
                egare.Mobil = rs.Fields("Mobil").Value
            End If
            egare.Epost = ""
            If rs.Fields("Epost").Value IsNot System.DBNull.Value Then
                egare.Epost = rs.Fields("Epost").Value
            End If
            egare.www = ""
            If rs.Fields("www").Value IsNot System.DBNull.Value Then
                egare.www = rs.Fields("www").Value
            End If
            egare.Bankgiro = ""
            If rs.Fields("Bankgiro").Value IsNot System.DBNull.Value Then
                egare.Bankgiro = rs.Fields("Bankgiro").Value
            End If

            egare.Plusgiro = ""
            If rs.Fields("Plusgiro").Value IsNot System.DBNull.Value Then
                egare.Plusgiro = rs.Fields("Plusgiro").Value
            End If
            egare.anteckning = ""
            ' Kostb is cleared for every owner and no column is read into it here.
            egare.Kostb = ""
            If rs.Fields("Anteckningar").Value IsNot System.DBNull.Value Then
                egare.anteckning = rs.Fields("Anteckningar").Value
            End If
            ' AJ and IJ default to 1 for every owner, association or not, and non-null columns
            ' override them.
            egare.aj = 1
            egare.ij = 1
            If rs.Fields("AJ").Value IsNot System.DBNull.Value Then
                egare.aj = rs.Fields("AJ").Value
            End If
            If rs.Fields("IJ").Value IsNot System.DBNull.Value Then
                egare.ij = rs.Fields("IJ").Value
            End If
            ägcoll.Add(egare)

            rs.MoveNext()

        Loop
        rs.Close()

        ' The inner join leaves out any property whose owner row is missing, so every loaded
        ' property has an owner in ägcoll. The sort keeps one owner's properties together.
        sSQL = "SELECT Fastighetsägare.Namn, Fastigheter.*"
        sSQL = sSQL & " FROM Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            iFastanta = iFastanta + 1
            ' The owner is resolved from ägcoll built above. adresser starts as Nothing and is
            ' filled by the address pass only for properties that have address rows.
            fastobj = New Fastighet(rs.Fields("Fastighetsnummer").Value, rs.Fields("Fastighetsnamn").Value, ägcoll.GetObjektFromID(rs.Fields("Fastighetsägare-ID").Value))
            fastobj.ID = rs.Fields("Fastighets-ID").Value
            fastobj.adresser = Nothing
            fastobj.anteckning = ""
            fastobj.Kst = ""
            fastobj.taxvärde = 0
            fastobj.taxvärde_byggnad = 0
            fastobj.taxvärde_mark = 0
            If rs.Fields("taxvärde").Value IsNot System.DBNull.Value Then
                fastobj.taxvärde = rs.Fields("taxvärde").Value
            End If
            If rs.Fields("taxvärde_byggnad").Value IsNot System.DBNull.Value Then
                fastobj.taxvärde_byggnad = rs.Fields("taxvärde_byggnad").Value
            End If
            If rs.Fields("taxvärde_mark").Value IsNot System.DBNull.Value Then
                fastobj.taxvärde_mark = rs.Fields("taxvärde_mark").Value
            End If
            ' The rest the property card shows and Fastighet.Save writes back, as LäsFastigheter reads them.
            If rs.Fields("taxvärde_lokaler").Value IsNot System.DBNull.Value Then fastobj.taxvärde_lokaler = rs.Fields("taxvärde_lokaler").Value
            If rs.Fields("taxvärde_övrigt").Value IsNot System.DBNull.Value Then fastobj.taxvärde_övrigt = rs.Fields("taxvärde_övrigt").Value
            If rs.Fields("ansvarig").Value IsNot System.DBNull.Value Then fastobj.ansvarig = rs.Fields("ansvarig").Value
            If rs.Fields("ansvarigextern").Value IsNot System.DBNull.Value Then fastobj.ansvarigextern = rs.Fields("ansvarigextern").Value
            ' Every property starts with an empty HOCollection, so one without rental objects has
            ' an empty collection rather than Nothing; the object pass replaces it for properties
            ' that have objects.
            fastobj.hocoll = New HOCollection
            If rs.Fields("Anteckningar").Value IsNot System.DBNull.Value Then
                fastobj.anteckning = rs.Fields("Anteckningar").Value
            End If
            ' Bankgiro, plusgiro and Kst as stored: the property card shows them and saves them back.
            fastobj.bankgiro = rs.Fields("Bankgiro").Value & ""
            fastobj.plusgiro = rs.Fields("Plusgiro").Value & ""
            fastobj.Kst = rs.Fields("Kst").Value & ""
            ' Område is looked up only when the ID is non-null and greater than zero; otherwise
            ' the property keeps no area.
            If rs.Fields("Område-ID").Value IsNot System.DBNull.Value Then
                If rs.Fields("Område-ID").Value > 0 Then
                    fastobj.område = Database_Områdescoll.GetObjektFromID(rs.Fields("Område-ID").Value)
                End If
            End If
            fastcoll.Add(fastobj)

            rs.MoveNext()

        Loop
        rs.Close()

        ' Sorting by Fastighets-ID first makes each property's addresses arrive as one run, which
        ' the grouping in the loop below depends on.
        sSQL = "SELECT * FROM FastighetsAdresser ORDER BY [Fastighets-ID], Postnr, Ort, Gata;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim lFastighets_ID As Long
        Dim adressens As FastAdrCollection = Nothing
        Do Until rs.EOF
            ' A change of ID, or the very first row, closes a group. The finished collection goes
            ' to the property of the previous row's address, which adress still holds, and then a
            ' new collection starts. For example, with rows for IDs 3, 3 and 5, the third row
            ' attaches the two-address collection to property 3, and the collection for 5 is
            ' attached after the loop.
            If lFastighets_ID = 0 Or lFastighets_ID <> rs.Fields("Fastighets-ID").Value Then
                If lFastighets_ID <> 0 Then
                    adress.Fastighet.adresser = adressens
                End If
                adressens = New FastAdrCollection
            End If
            lFastighets_ID = rs.Fields("Fastighets-ID").Value

            ' The address is built from street, postal code and town, with an empty fourth
            ' argument and False; Kommun and the lift flag are set only from non-null columns.
            adress = New Fastighetsadress(rs.Fields("Gata").Value, rs.Fields("Postnr").Value, rs.Fields("Ort").Value, "", False)
            If rs.Fields("Kommun").Value IsNot System.DBNull.Value Then
                adress.Kommun = rs.Fields("Kommun").Value
            End If
            If rs.Fields("hiss").Value IsNot System.DBNull.Value Then adress.harhiss = rs.Fields("hiss").Value
            ' The owning property comes from fastcoll, and the group attachment above reaches the
            ' property through this reference.
            adress.Fastighet = fastcoll.GetObjektFromID(rs.Fields("Fastighets-ID").Value)
            adress.AdressID = rs.Fields("Adress-ID").Value
            ' Each address goes into two places: adrcoll, which the object pass uses to resolve
            ' Adress-ID, and the property's own group.
            adrcoll.Add(adress)

            adressens.Add(adress)
            rs.MoveNext()
        Loop
        rs.Close()

        ' adressens is Nothing only when the table had no rows; otherwise the last group still
        ' needs attaching here, because no later ID change triggers it.
        If adressens Is Nothing = False Then
            adress.Fastighet.adresser = adressens
        End If

        ' The join with properties and owners returns only objects whose property and owner exist.
        ' The sort places a property's objects next to one another, which the grouping by
        ' Fastighets-ID below relies on.
        sSQL = "SELECT Fastighetsägare.Namn AS Ägarnamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.*"
        sSQL = sSQL & " FROM (Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        sSQL = sSQL & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' lastfastighetsnr holds the previous row's Fastighets-ID, with 0 meaning no group yet;
        ' holägenhetskoll collects the objects of the current property.
        Dim lastfastighetsnr As Long
        Dim holägenhetskoll As HOCollection
        Do Until rs.EOF
            iholägenhetsantal = iholägenhetsantal + 1
            ho = New hyresobjekt(rs.Fields("Namn").Value)
            ho.HyresobjektID = CLng(rs.Fields("Hyresobjekt-ID").Value)
            ho.Fastighet = fastcoll.GetObjektFromID(rs.Fields("Fastighets-ID").Value)
            ' The category lookup passes a second argument of 0 alongside the Kategori-ID.
            ho.Kategori = Database_kategorier.GetObjektFromID(rs.Fields("Kategori-ID").Value, 0)
            ho.Hyra = rs.Fields("hyra").Value
            ho.From = rs.Fields("From").Value & ""
            ho.tom = rs.Fields("Tom").Value & ""
            ' The distribution record links back to its object. Andelstal and Fördelningsbelopp
            ' default to 0 when null.
            Dim Förd As New fördobj
            Förd.hyresobjekt = ho
            Förd.andelstal = 0
            If rs.Fields("Andelstal").Value Is System.DBNull.Value = False Then
                Förd.andelstal = rs.Fields("Andelstal").Value
            End If
            Förd.fördelningsbelopp = 0
            If rs.Fields("Fördelningsbelopp").Value Is System.DBNull.Value = False Then
                Förd.fördelningsbelopp = rs.Fields("Fördelningsbelopp").Value
            End If
            ho.fördelning = Förd
            ho.anteckning = ""
            If rs.Fields("Anteckningar").Value Is System.DBNull.Value = False Then
                ho.anteckning = rs.Fields("Anteckningar").Value
            End If
            ho.Lghnr = ""
            If rs.Fields("Lghnr").Value Is System.DBNull.Value = False Then
                ho.Lghnr = rs.Fields("Lghnr").Value
            End If
            ' Storlek is read without a null check, unlike Lghnr and Våning, which default to
            ' empty.
            ho.Storlek = rs.Fields("Storlek").Value
            ho.Våning = ""
            If rs.Fields("Våning").Value Is System.DBNull.Value = False Then
                ho.Våning = rs.Fields("Våning").Value
            End If
            ' Adress-ID is resolved through adrcoll, which is why addresses are loaded before
            ' objects.
            ho.Adress = adrcoll.GetObjektFromID(rs.Fields("Adress-ID").Value)
            ho.Typ = Database_typer.GetObjektFromID(rs.Fields("HyresobjektTyp-ID").Value)
            ' With a BRF licence the object's share values (Andelstal) are read, as its edit and info panel use them.
            If progsetting.brf Then ho.läsandelstal(connobj)
            ' The columns the object card saves (hyresobjekt.Save), read back; a null is the class's default.
            Dim tal As Func(Of String, Double) = Function(n) If(rs.Fields(n).Value Is System.DBNull.Value, 0, CDbl(rs.Fields(n).Value))
            ho.extra = rs.Fields("extra").Value & ""
            ho.mäklartext = rs.Fields("mäklartext").Value & ""
            ho.mätarnummer = rs.Fields("mätarnummer").Value & ""
            ho.odisponibelt = tal("odisponibel") <> 0
            ho.harbalkong = tal("balkong") <> 0
            ho.haraltan = tal("altan") <> 0
            ho.andelstal = tal("BrfAndelstal")
            ho.insats = tal("insats")
            ho.utmätning = tal("utmätning") <> 0
            ho.exporteratillmobilinfo = tal("exporteratillmobilinfo") <> 0
            ho.låst_då_hg_bor_kvar = tal("låst_då_hg_bor_kvar") <> 0
            ' The locking user's ID is stored numerically and converted from the Double that tal
            ' returns.
            ho.låst_då_hg_bor_kvar_av = CLng(tal("låst_då_hg_bor_kvar_av"))
            ' Every object also goes into hocoll, the flat collection that contracts and notices
            ' resolve Hyresobjekt-ID against.
            hocoll.Add(ho)

            ' This is the same grouping as the addresses, except that the finished group is handed
            ' over by looking up the previous ID in fastcoll. The assignment replaces the empty
            ' HOCollection that the property pass created.
            If lastfastighetsnr <> rs.Fields("Fastighets-ID").Value Or lastfastighetsnr = 0 Then
                If lastfastighetsnr <> 0 Then
                    fastcoll.GetObjektFromID(lastfastighetsnr).hocoll = holägenhetskoll
                End If
                holägenhetskoll = New HOCollection
                holägenhetskoll.Add(ho)
            Else
                holägenhetskoll.Add(ho)
            End If
            lastfastighetsnr = rs.Fields("Fastighets-ID").Value
            rs.MoveNext()
        Loop
        rs.Close()
        ' The last property's objects are attached here, since no later ID change would trigger
        ' it; with no object rows, holägenhetskoll stays Nothing and nothing is attached.
        If holägenhetskoll Is Nothing = False Then
            If holägenhetskoll.Count > 0 Then
                fastcoll.GetObjektFromID(lastfastighetsnr).hocoll = holägenhetskoll
            End If
        End If
        ' Tenants load before contracts because contracts and invoices resolve tenants from
        ' hgcoll.
        ' The e-invoice intermediators and banks a tenant names (Inter-ID, Bank-ID), as the tenant dialog lists them.
        Dim intermediatorer As New Dictionary(Of Long, Intermediator)
        Dim banker As New Dictionary(Of Long, efakturabank)
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM Intermediator;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            ' Keying by ID means a repeated Inter-ID in the table keeps its last row; the Bank-ID
            ' dictionary below behaves the same way.
            intermediatorer(CLng(rs.Fields("Inter-ID").Value)) = New Intermediator With {.id = rs.Fields("Inter-ID").Value, .kod = rs.Fields("Kod").Value & "", .Namn = rs.Fields("Namn").Value & ""}
            rs.MoveNext()
        Loop
        rs.Close()
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM EBanker;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            banker(CLng(rs.Fields("Bank-ID").Value)) = New efakturabank With {.id = rs.Fields("Bank-ID").Value, .Namn = rs.Fields("Namn").Value & "", .kod = rs.Fields("Kod").Value & "", .identitet = rs.Fields("ID").Value & ""}
            rs.MoveNext()
        Loop
        rs.Close()
        ' Tenants are read unsorted; every lookup by Hyresgäst-ID from here on goes through
        ' hgcoll.
        sSQL = "SELECT * FROM Hyresgäster;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF

            iHGantal = iHGantal + 1
            hg = New hyresgäst(rs.Fields("Namn").Value)
            hg.HyresgästID = rs.Fields("Hyresgäst-ID").Value
            ' Personnummer and Företag are assigned without null checks, so these columns are
            ' expected to hold values.
            hg.Personnummer = rs.Fields("Personnummer").Value
            hg.Företag = rs.Fields("Företag").Value
            hg.Hemtelefon = ""
            If rs.Fields("Telefon_hem").Value IsNot System.DBNull.Value Then
                hg.Hemtelefon = rs.Fields("Telefon_hem").Value
            End If
            hg.fax = ""
            If rs.Fields("Telefax").Value IsNot System.DBNull.Value Then
                hg.fax = rs.Fields("Telefax").Value
            End If
            ' The tenant address starts empty. A contract without co-residents copies its object's
            ' address into it, and every notice later replaces it with a new one built from the
            ' notice's object.
            hg.Adress = New HG_Adress("", "", "", hg)
            hg.Arbetstelefon = ""
            If rs.Fields("Telefon_arbete").Value IsNot System.DBNull.Value Then
                hg.Arbetstelefon = rs.Fields("Telefon_arbete").Value
            End If
            hg.Mobil = ""
            If rs.Fields("Mobil").Value IsNot System.DBNull.Value Then
                hg.Mobil = rs.Fields("Mobil").Value
            End If
            hg.epost = ""
            If rs.Fields("epost").Value IsNot System.DBNull.Value Then
                hg.epost = rs.Fields("epost").Value
            End If
            ' "e-post avisering" as the tenant dialog saves it (frmEpostavisering gets these tenants' notices).
            If rs.Fields("Skickaavipåepost").Value IsNot System.DBNull.Value Then hg.Skickaavipåepost = rs.Fields("Skickaavipåepost").Value
            hg.anteckning = ""
            If rs.Fields("Anteckningar").Value IsNot System.DBNull.Value Then
                hg.anteckning = rs.Fields("Anteckningar").Value
            End If
            ' The columns the tenant dialog saves (hyresgäst.Save) that the notices, slips, late charges and e-invoice read.
            hg.gln = rs.Fields("gln").Value & ""
            hg.attention = rs.Fields("Attention").Value & ""
            If rs.Fields("Nodröj").Value IsNot System.DBNull.Value Then hg.nodröj = rs.Fields("Nodröj").Value
            If rs.Fields("skyddadidentitet").Value IsNot System.DBNull.Value Then hg.skyddadidentitet = rs.Fields("skyddadidentitet").Value
            ' valtspråk is set only when the text is non-empty, so an empty or null column keeps
            ' the value the tenant object already has.
            If rs.Fields("valtspråk").Value & "" <> "" Then hg.valtspråk = rs.Fields("valtspråk").Value
            hg.hgportal_användarnamn = rs.Fields("hgportal_användarnamn").Value & ""
            hg.hgportal_lösenord = rs.Fields("hgportal_lösenord").Value & ""
            hg.hgportal_kod = rs.Fields("hgportal_kod").Value & ""
            If rs.Fields("hgportal_upplagd").Value IsNot System.DBNull.Value Then hg.hgportal_upplagd = rs.Fields("hgportal_upplagd").Value
            ' The century digit is set only when IsNumeric accepts the value, so null or text
            ' leaves it unset.
            If IsNumeric(rs.Fields("bgcinvoice_sekelsiffra").Value) Then hg.bgcinvoice_sekelsiffra = rs.Fields("bgcinvoice_sekelsiffra").Value
            hg.bgcinvoice_efakturaidentitet = rs.Fields("bgcinvoice_efakturaidentitet").Value & ""
            ' AndAlso stops at a null ID before CLng runs. An ID missing from the Intermediator or
            ' EBanker table leaves the tenant's link unset.
            If rs.Fields("Inter-ID").Value IsNot System.DBNull.Value AndAlso intermediatorer.ContainsKey(CLng(rs.Fields("Inter-ID").Value)) Then hg.bgcinvoice_intermediator = intermediatorer(CLng(rs.Fields("Inter-ID").Value))
            If rs.Fields("Bank-ID").Value IsNot System.DBNull.Value AndAlso banker.ContainsKey(CLng(rs.Fields("Bank-ID").Value)) Then hg.bgcinvoice_efakturabank = banker(CLng(rs.Fields("Bank-ID").Value))
            hgcoll.Add(hg)
            rs.MoveNext()
        Loop
        rs.Close()
        ' Each tenant's autogiro mandate (its first Autogiro row), which the mandate file and the notices read.
        rs = New ADODB.Recordset
        ' The first Autogiro row of each tenant wins, because the check below skips a tenant that
        ' already has a mandate. Rows whose tenant is not in hgcoll are skipped too.
        rs.Open("SELECT * FROM Autogiro;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            hg = hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
            If hg IsNot Nothing AndAlso hg.autogiro Is Nothing Then
                ' agf returns Nothing for a null column and the raw value otherwise, so a null
                ' maps to the default of the receiving property.
                Dim agf As Func(Of String, Object) = Function(n) If(rs.Fields(n).Value Is System.DBNull.Value, Nothing, rs.Fields(n).Value)
                ' betnr starts as the tenant's ID. CStr of a null betnr column gives a string that
                ' compares equal to "", so it keeps that default; for example, tenant 42 with no
                ' betnr gets 42, and a non-empty column overrides it.
                hg.autogiro = New cl_skapa.ag With {.clearingnr = agf("clearing"), .konto = agf("konto"), .betnr = hg.HyresgästID, .sekel = agf("Sekel"),
                    .medgivandeskickat = agf("Medgivandeskickat"), .makuleringskickad = agf("Makuleringskickat"), .hyresgäst = hg, .betdag = agf("Betaldag"), .nästamånad = agf("nästamånad")}
                If CStr(agf("betnr")) <> "" Then hg.autogiro.betnr = agf("betnr")
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Dim test As String
        Dim avtalcoll As AvtalCollection

        Dim avt As avtal
        Dim avtalsrad As avtalsrad
        Dim avtalsnr As Long
        Dim nysum As Long
        Dim avtalsradnummer As Long
        Dim idag As String
        Dim tilläggobj As tillägg
        Dim hgct As HGCollection

        test = ""
        avtalcoll = New AvtalCollection
        idag = Now.ToShortDateString.ToString
        ' The inner join yields one row per contract row, with the contract columns repeated on
        ' each; a contract without any Avtalsrader row does not appear and is not loaded. The
        ' row's own Fromdatum is aliased Radfrom, so the Fromdatum field below is the contract's.
        sSQL = "SELECT Avtal.*, Avtalsrader.[Avtalsrad-ID], Avtalsrader.Belopp AS Radbelopp, Avtalsrader.Fromdatum AS Radfrom, Avtalsrader.Tomdatum AS Radtom, Avtalsrader.Moms AS Radmoms, Avtalsrader.Momssats AS Radmomssats, Avtalsrader.[Nytt-ID]"
        sSQL = sSQL & " FROM Avtal INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
        sSQL = sSQL & ";"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The rows of one contract need not arrive one after another (a row added later comes after
        ' other contracts' rows): a row of a contract already built goes on with that contract.
        Dim byggda As New Dictionary(Of Long, avtal)
        ' The loop keeps avt as the current contract, avtalsnr as its ID and nysum as the last
        ' contract-row ID added, and takes one of three paths: switch back to an already built
        ' contract, build a new contract, or add a further row to the current one.
        Do Until rs.EOF
            ' When a row belongs to a contract built earlier but not current, avt and avtalsnr
            ' switch back to it, so the checks below treat the row as a further row of that
            ' contract. For example, with the order A1, B1, A2, the A2 row resumes contract A and
            ' becomes its second row.
            If avtalsnr <> rs.Fields("Avtals-ID").Value AndAlso byggda.ContainsKey(rs.Fields("Avtals-ID").Value) Then
                avt = byggda(rs.Fields("Avtals-ID").Value)
                avtalsnr = avt.ID
            End If
            ' A new contract is built from its first row, and all of its sub-records are loaded
            ' here exactly once.
            If avtalsnr <> rs.Fields("Avtals-ID").Value Then

                avtalsnr = rs.Fields("Avtals-ID").Value
                avtalsradnummer = 0
                avt = New avtal
                ' hyresfri stays Nothing when the contract has no Hyresfritt rows; it is given the
                ' collection only when at least one period was read.
                avt.hyresfri = Nothing

                Dim hyresfrikoll As Collection
                hyresfrikoll = New Collection
                sSQL = "SELECT * FROM Hyresfritt WHERE [Avtals-ID] = " & avtalsnr & " ORDER BY [From];"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do Until rs2.EOF
                    Dim ej As Avisering.hyresfri
                    ej = New Avisering.hyresfri
                    ej.avtal = avt
                    ej.återkommande = rs2.Fields("Återkommande").Value
                    ej.period = rs2.Fields("Period").Value
                    ej.gratis = rs2.Fields("Gratis").Value
                    ej.tom = rs2.Fields("Tom").Value
                    ej.from = rs2.Fields("From").Value

                    hyresfrikoll.Add(ej)
                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing
                If hyresfrikoll.Count > 0 Then avt.hyresfri = hyresfrikoll

                ' The number of months defaults to 12 when the column is null.
                avt.månader = 12
                If rs.Fields("Månader").Value IsNot System.DBNull.Value Then
                    avt.månader = rs.Fields("Månader").Value
                End If
                ' An SOLRANIA of zero or null means no such tenant is linked.
                If rs.Fields("SOLRANIA").Value Is System.DBNull.Value = False Then
                    If rs.Fields("SOLRANIA").Value <> 0 Then
                        ' The tenants are the ones read above (Database_hgcoll is published only at the end).
                        avt.solrania = hgcoll.GetObjektFromID(rs.Fields("SOLRANIA").Value)
                    End If
                End If
                ' The open-date marker "____-__-__" stands for no start date for notices until a
                ' value is stored.
                avt.Aviserafrom = "____-__-__"
                If rs.Fields("Aviserafrom").Value IsNot System.DBNull.Value Then
                    avt.Aviserafrom = rs.Fields("Aviserafrom").Value
                End If

                ' Only the first Andrahand row of the contract is used, and the sublet tenant is
                ' resolved from hgcoll.
                sSQL = "SELECT * FROM Andrahand WHERE [Avtals-ID] = " & avtalsnr & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    Dim ao As New cl_skapa.Andrahandsuthyrning
                    ao.andrahandhyresgäst = hgcoll.GetObjektFromID(rs2.Fields("Andrahandshyresgäst-ID").Value)
                    ao.anteckning = rs2.Fields("Kommentar").Value
                    ao.from = rs2.Fields("From").Value
                    ao.tom = rs2.Fields("Tom").Value
                    ao.avtal = avt
                    avt.andrahand = ao
                End If
                rs2.Close()
                rs2 = Nothing

                ' Only the first Borgen row is used. Guarantors come from the Borgensmän table as
                ' standalone hyresgäst objects that are not in hgcoll, and their HyresgästID holds
                ' the Borgensman-ID.
                sSQL = "SELECT * FROM Borgen WHERE [Avtals-ID] = " & avtalsnr & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    Dim bo As New borgen
                    bo.kommentar = rs2.Fields("Kommentar").Value
                    bo.tom = rs2.Fields("Tom").Value

                    bo.borgensman1 = Nothing
                    bo.borgensman2 = Nothing
                    Dim bm As hyresgäst
                    ' Any exception while reading either guarantor sets the whole guarantee to
                    ' Nothing, so the contract gets no borgen at all rather than a partial one.
                    Try
                        sSQL = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & CLng(rs2.Fields("Borgensman1-ID").Value) & ";"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs3.EOF = False Then
                            bm = New hyresgäst(rs3.Fields("Namn").Value)
                            bm.HyresgästID = rs3.Fields("Borgensman-ID").Value
                            bm.Personnummer = rs3.Fields("Personnummer").Value
                            bm.Hemtelefon = rs3.Fields("Telefon").Value
                            bm.Mobil = rs3.Fields("Mobil").Value
                            bm.epost = rs3.Fields("epost").Value
                            bm.Adress = Nothing
                            ' A guarantor gets an address only when the Adress column is not an
                            ' empty string; otherwise Adress stays Nothing.
                            If rs3.Fields("Adress").Value <> "" Then
                                Dim bmAdress As HG_Adress
                                bmAdress = New HG_Adress(rs3.Fields("Adress").Value, rs3.Fields("Postnr").Value, rs3.Fields("Ort").Value, bm)
                                bm.Adress = bmAdress
                            End If
                            bo.borgensman1 = bm
                        End If
                        rs3.Close()
                        rs3 = Nothing

                        ' A second guarantor is read only when Borgensman2-ID is greater than
                        ' zero.
                        If rs2.Fields("Borgensman2-ID").Value > 0 Then
                            sSQL = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & CLng(rs2.Fields("Borgensman2-ID").Value) & ";"
                            rs3 = New ADODB.Recordset
                            rs3.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If rs3.EOF = False Then
                                bm = New hyresgäst(rs3.Fields("Namn").Value)
                                bm.HyresgästID = rs3.Fields("Borgensman-ID").Value
                                bm.Personnummer = rs3.Fields("Personnummer").Value
                                bm.Hemtelefon = rs3.Fields("Telefon").Value
                                bm.Mobil = rs3.Fields("Mobil").Value
                                bm.epost = rs3.Fields("epost").Value
                                bm.Adress = Nothing
                                If rs3.Fields("Adress").Value <> "" Then
                                    Dim bmAdress As HG_Adress
                                    bmAdress = New HG_Adress(rs3.Fields("Adress").Value, rs3.Fields("Postnr").Value, rs3.Fields("Ort").Value, bm)
                                    bm.Adress = bmAdress
                                End If
                                bo.borgensman2 = bm
                            End If
                            rs3.Close()
                            rs3 = Nothing
                        End If


                    Catch ex As Exception
                        bo = Nothing
                    End Try

                    avt.borgen = bo
                End If
                rs2.Close()
                rs2 = Nothing

                avt.kommandeindex = Nothing
                avt.index = Nothing
                ' Index rows are kept when they end on or after the contract's start or are
                ' open-ended, in From order. The contract's Fromdatum is quoted with doubled
                ' quotes before it is spliced in.
                sSQL = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & avtalsnr & " AND (Tom >= '" & Replace(rs.Fields("Fromdatum").Value & "", "'", "''") & "' OR Tom = '____-__-__') ORDER BY [From];"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do Until rs2.EOF
                    Dim index As New indexuppräkning
                    index.bashyra = rs2.Fields("Bashyra").Value
                    index.basår = rs2.Fields("Basår").Value
                    index.skillnad = rs2.Fields("Skillnad").Value
                    index.procent = rs2.Fields("Procent").Value
                    index.Typ = rs2.Fields("Typ").Value
                    index.avrunda = rs2.Fields("Avrunda").Value
                    index.fårsänkas = rs2.Fields("fårsänkas").Value
                    index.basmånad = rs2.Fields("Basmånad").Value
                    index.avtal = avt
                    index.tillår = ""
                    index.from = rs2.Fields("From").Value
                    index.tom = "____-__-__"
                    If rs2.Fields("Tillårochmånad").Value IsNot System.DBNull.Value Then
                        index.tillår = rs2.Fields("Tillårochmånad").Value
                    End If
                    If rs2.Fields("Tom").Value IsNot System.DBNull.Value Then
                        index.tom = rs2.Fields("Tom").Value
                    End If
                    ' The first kept row becomes index and the second kommandeindex; a third or
                    ' later row matches neither branch and is dropped.
                    If avt.index Is Nothing Then
                        avt.index = index
                    ElseIf avt.index Is Nothing = False And avt.kommandeindex Is Nothing = True Then
                        avt.kommandeindex = index
                    End If
                    rs2.MoveNext()
                Loop
                rs2.Close()
                ' The contract's percentage increase (its first Procentuppräkning row), as Skapa saves it.
                avt.procuppr = Nothing
                rs2 = LäsFörAvtal("SELECT * FROM Procentuppräkning WHERE [Avtals-ID] = ?", avtalsnr)
                If rs2.EOF = False Then
                    avt.procuppr = New procuppräkning With {.ID = rs2.Fields("Proc-ID").Value, .avtal = avt, .procent = rs2.Fields("Procent").Value,
                        .basdatum = rs2.Fields("Basår").Value & "", .bashyra = rs2.Fields("Bashyra").Value, .höjdatum = rs2.Fields("Datum").Value & ""}
                    If rs2.Fields("Tom").Value IsNot System.DBNull.Value Then avt.procuppr.tom = rs2.Fields("Tom").Value
                End If
                rs2.Close()
                ' The contract's prepayment with money left (its first Förskott row with Belopp > 0), as 002's contract builder reads it.
                avt.forskott = Nothing
                rs2 = LäsFörAvtal("SELECT * FROM Förskott WHERE [Avtals-ID] = ? AND Belopp > 0", avtalsnr)
                If rs2.EOF = False Then
                    avt.forskott = New forskott With {.ID = rs2.Fields("Forskott-ID").Value, .avt = avt, .belopp = rs2.Fields("Belopp").Value, .ursprungsbelopp = rs2.Fields("Ursprungsbelopp").Value,
                        .datum = rs2.Fields("Datum").Value & "", .konto = rs2.Fields("Konto").Value & "", .skapadav = rs2.Fields("SkapadAv").Value, .Skapadnär = rs2.Fields("SkapadNär").Value & ""}
                End If
                rs2.Close()
                ' ID and Nr are set only after the sub-record reads, which use avtalsnr; the
                ' Medboende and supplement queries below use avt.ID.
                avt.ID = rs.Fields("Avtals-ID").Value
                avt.Nr = rs.Fields("Avtalsnr").Value

                ' The billing text maps to 1, 3 or 6 months; any other text falls through to
                ' yearly with 12 months.
                If rs.Fields("Avisätt").Value = "Månadsvis" Then
                    avt.Avisätt = New Avisätt("Månadsvis", 1)
                ElseIf rs.Fields("Avisätt").Value = "Kvartalsvis" Then
                    avt.Avisätt = New Avisätt("Kvartalsvis", 3)
                ElseIf rs.Fields("Avisätt").Value = "Halvårsvis" Then
                    avt.Avisätt = New Avisätt("Halvårsvis", 6)
                Else
                    avt.Avisätt = New Avisätt("Årsvis", 12)
                End If
                avt.Tillägg = New TilläggCollection
                avt.Betsätt = rs.Fields("bgpg").Value
                avt.From = rs.Fields("Fromdatum").Value
                ' Hyra is set only from a non-null Belopp, while Tom, Betsätt and the extension
                ' and notice terms are read without checks.
                If rs.Fields("Belopp").Value IsNot System.DBNull.Value Then avt.Hyra = rs.Fields("Belopp").Value
                avt.Tom = rs.Fields("Tomdatum").Value
                avt.Förl = Database_förl.GetObjektFromID(rs.Fields("FörlängningsTid-ID").Value)
                avt.Upps = Database_upps.GetObjektFromID(rs.Fields("UppsägningsTid-ID").Value)
                ' The object comes from hocoll, which must hold the contract's Hyresobjekt-ID,
                ' because the classification below writes into that object.
                avt.Hyresobjekt = hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                ' Contracts are classified against today's short date by text comparison. A closed
                ' Tom before today goes to tidigareavtal; a From on or before today with Tom today
                ' or later, or open, becomes nuvarandeavtal, a later matching contract replacing
                ' an earlier one; a From after today goes to kommandeavtal.
                If avt.Tom < Now.ToShortDateString.ToString And avt.Tom <> "____-__-__" Then
                    avt.Hyresobjekt.tidigareavtal.Add(avt)
                ElseIf avt.From <= Now.ToShortDateString.ToString And (avt.Tom >= Now.ToShortDateString.ToString Or avt.Tom = "____-__-__") Then
                    avt.Hyresobjekt.nuvarandeavtal = avt
                ElseIf avt.From > Now.ToShortDateString.ToString Then
                    avt.Hyresobjekt.kommandeavtal.Add(avt)
                End If
                ' Co-residents listed in Medboende become the contract's tenants. Only when there
                ' are none is the contract's own Hyresgäst-ID used alone.
                hgct = New HGCollection
                sSQL = "SELECT * FROM Medboende WHERE [Avtals-ID] = " & avt.ID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs2.EOF = False Then
                    Do Until rs2.EOF
                        hgct.Add(hgcoll.GetObjektFromID(rs2.Fields("Hyresgäst-ID").Value))
                        rs2.MoveNext()
                    Loop
                Else
                    hgct.Add(hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value))
                    ' This writes into the shared tenant object from hgcoll, so the last such
                    ' contract processed for a tenant decides its address, until the notice pass
                    ' replaces it. The object must have an address for this to succeed.
                    hgct(0).Adress.Adress = avt.Hyresobjekt.Adress.Adress
                    hgct(0).Adress.Postnr = avt.Hyresobjekt.Adress.Postnr
                    hgct(0).Adress.Ort = avt.Hyresobjekt.Adress.Ort
                End If
                rs2.Close()
                avt.Hyresgäster = hgct


                avt.Aviadress = ""
                If rs.Fields("Aviadress").Value IsNot System.DBNull.Value Then
                    avt.Aviadress = rs.Fields("Aviadress").Value
                End If
                ' The columns Mina objekt and Skapa save with the agreement (avtal.Save), read as 002's API_Avtal_GetObjektFromID reads them.
                avt.betalamedefaktura = If(rs.Fields("betalamedefaktura").Value Is System.DBNull.Value, False, CBool(rs.Fields("betalamedefaktura").Value))
                avt.avireferens = rs.Fields("Referens").Value & ""
                avt.föromförhandling = If(rs.Fields("Omförhandling").Value Is System.DBNull.Value, False, CBool(rs.Fields("Omförhandling").Value))
                avt.anteckningar = rs.Fields("Anteckningar").Value & ""
                ' EGHG maps to efhg; a null or zero value leaves no tenant linked.
                If rs.Fields("EGHG").Value IsNot System.DBNull.Value AndAlso rs.Fields("EGHG").Value <> 0 Then avt.efhg = hgcoll.GetObjektFromID(rs.Fields("EGHG").Value)
                ' The business type is looked up only when the ID is positive and the shared
                ' Database_verksamhetcoll has been loaded; otherwise avt.verksamhet is left unset.
                If rs.Fields("Verksamhet-ID").Value IsNot System.DBNull.Value AndAlso rs.Fields("Verksamhet-ID").Value > 0 AndAlso database_verksamhetcoll IsNot Nothing Then avt.verksamhet = database_verksamhetcoll.GetObjektFromID(rs.Fields("Verksamhet-ID").Value)
                avt.bgcinvoice_adress_namn = rs.Fields("bgcinvoice_adress_namn").Value & ""
                avt.bgcinvoice_adress_ref = rs.Fields("bgcinvoice_adress_ref").Value & ""
                avt.bgcinvoice_adress_gata = rs.Fields("bgcinvoice_adress_gata").Value & ""
                avt.bgcinvoice_adress_postnr = rs.Fields("bgcinvoice_adress_postnr").Value & ""
                avt.bgcinvoice_adress_ort = rs.Fields("bgcinvoice_adress_ort").Value & ""

                ' The inner join drops supplements whose Kod-ID has no code row, and Ordningstal
                ' fixes their order. The code's account is selected as Tillkonto but is not read;
                ' Koder gets the supplement row's own Konto column.
                sSQL = "SELECT Tillägg.*, Tilläggskoder.Namn, Tilläggskoder.Konto AS Tillkonto FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID] WHERE (((Tillägg.[Avtals-ID])=" & avt.ID & ")) ORDER BY Tillägg.Ordningstal;"
                rs2 = New ADODB.Recordset
                rs2.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do Until rs2.EOF
                    tilläggobj = New tillägg(New Koder(rs2.Fields("Namn").Value, rs2.Fields("Konto").Value), rs2.Fields("Fromdatum").Value, rs2.Fields("Tomdatum").Value, rs2.Fields("Belopp").Value, rs2.Fields("Momssats").Value, "")
                    ' The row's own IDs, by which the screens find it again (e.g. a supplement changed in Mina objekt or the rent change).
                    tilläggobj.TillID = rs2.Fields("Tilläggs-ID").Value
                    tilläggobj.AvtalsID = avt.ID
                    tilläggobj.Kod.KodID = rs2.Fields("Kod-ID").Value
                    ' engång starts false and becomes True only when Engångsbelopp is exactly -1,
                    ' the numeric form of True; a stored 1 leaves it false.
                    tilläggobj.engång = 0
                    If rs2.Fields("Engångsbelopp").Value IsNot System.DBNull.Value Then
                        If rs2.Fields("Engångsbelopp").Value = -1 Then
                            tilläggobj.engång = True
                        End If
                    End If
                    avt.Tillägg.Add(tilläggobj)
                    rs2.MoveNext()
                Loop
                rs2.Close()

                avt.Rader = New AvtradCollection
                ' Uppsagt is read here, once per contract, from the contract columns that repeat
                ' on every row.
                avt.Uppsagt = rs.Fields("Uppsagt").Value
                avtalsrad = New avtalsrad
                ' nysum records this row's ID, so a repeat of the same contract-row ID is
                ' recognised and skipped in the branch below.
                nysum = rs.Fields("Avtalsrad-ID").Value
                avtalsrad.ID = nysum
                avtalsrad.avtal = avt
                avtalsrad.Belopp = rs.Fields("Radbelopp").Value
                avtalsrad.From = rs.Fields("Radfrom").Value
                avtalsrad.Tom = rs.Fields("Radtom").Value
                avtalsrad.Moms = rs.Fields("Radmoms").Value
                avtalsrad.Momssats = rs.Fields("Radmomssats").Value
                avtalsrad.Nyttid = rs.Fields("Nytt-ID").Value
                avt.Rader.Add(avtalsrad)

                avtalcoll.Add(avt)
                ' byggda records the contract so that its later, non-adjacent rows can resume it
                ' through the first check of the loop.
                byggda(avt.ID) = avt
            ElseIf avtalsnr = rs.Fields("Avtals-ID").Value And nysum <> rs.Fields("Avtalsrad-ID").Value Then

                avtalsrad = New avtalsrad
                nysum = rs.Fields("Avtalsrad-ID").Value
                avtalsrad.ID = nysum
                avtalsrad.avtal = avt
                avtalsrad.Belopp = rs.Fields("Radbelopp").Value
                avtalsrad.From = rs.Fields("Radfrom").Value
                avtalsrad.Tom = rs.Fields("Radtom").Value
                avtalsrad.Moms = rs.Fields("Radmoms").Value
                avtalsrad.Momssats = rs.Fields("Radmomssats").Value
                avtalsrad.Nyttid = rs.Fields("Nytt-ID").Value
                avt.Rader.Add(avtalsrad)

            End If
            rs.MoveNext()
        Loop
        rs.Close()

        ' Notices are joined with their contract and object and ordered by due date, period and
        ' object name; a notice whose contract or object row is missing does not appear.
        sSQL = "SELECT Avier.*, Avtal.Avtalsnr, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresobjekt.Namn"
        sSQL = sSQL & " FROM (Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]"
        sSQL = sSQL & " ORDER BY Avier.FFDatum, Avier.Period, Hyresobjekt.Namn;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            iAviseringantal = iAviseringantal + 1
            avi = New Avisering.avi
            avi.avtal = avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
            avi.id = rs.Fields("Avi-ID").Value
            ' The tenant and object come from the contract columns through hgcoll and hocoll, not
            ' from the contract object itself.
            avi.hyresgäst = hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
            avi.hyresobjekt = hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
            ' Every notice gives its tenant a new address copied from the notice's object. Because
            ' of the sort, the tenant's latest-due notice processed last decides the address the
            ' tenant keeps.
            avi.hyresgäst.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
            avi.from = rs.Fields("From").Value
            avi.tom = rs.Fields("Tom").Value
            avi.fullbetald = ""
            ' fullbetald stays empty unless IsDate accepts the stored value.
            If IsDate(rs.Fields("Fullbetald").Value) = True Then avi.fullbetald = rs.Fields("Fullbetald").Value
            avi.fil = ""
            If rs.Fields("fil").Value IsNot System.DBNull.Value Then avi.fil = rs.Fields("fil").Value
            avi.belopp = rs.Fields("Belopp").Value
            avi.backad = rs.Fields("Backad").Value
            avi.rest = rs.Fields("Rest").Value
            avi.period = rs.Fields("Period").Value
            avi.ffdatum = rs.Fields("FFDatum").Value
            avi.nr = rs.Fields("Avinummer").Value
            Avicoll.Add(avi)
            rs.MoveNext()
        Loop
        rs.Close()
        ' The associations' boards, as LäsÄgare reads them, now that the tenants a member may be are loaded.
        If progsetting.brf = True Then
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM Styrelse;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                egare = ägcoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
                If egare IsNot Nothing AndAlso egare.brf = True Then
                    If egare.styrelse Is Nothing Then egare.styrelse = New System.Collections.ArrayList
                    ' NyStyrelsemedlem gets hgcoll because a board member may be one of the
                    ' tenants loaded above.
                    egare.styrelse.Add(NyStyrelsemedlem(rs, hgcoll))
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            ' Their capital contributions and outer fund, in date order, as LäsÄgare reads them.
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM Kapitaltillskott ORDER BY Datum;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                egare = ägcoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
                If egare IsNot Nothing AndAlso egare.brf = True Then
                    If egare.kapitaltillskott Is Nothing Then egare.kapitaltillskott = New System.Collections.ArrayList
                    ' Contribution fields are read without null checks; the ORDER BY Datum is what
                    ' gives each owner's list its date order.
                    egare.kapitaltillskott.Add(New kt With {.id = rs.Fields("KT-ID").Value, .datum = rs.Fields("Datum").Value, .belopp = rs.Fields("Belopp").Value, .låstav = rs.Fields("Låstav").Value, .skapadnär = rs.Fields("Skapadnär").Value, .skapadav = rs.Fields("Skapadav").Value})
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM Yttrefond ORDER BY Datum;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                egare = ägcoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
                If egare IsNot Nothing AndAlso egare.brf = True Then
                    If egare.yttrefond Is Nothing Then egare.yttrefond = New System.Collections.ArrayList
                    egare.yttrefond.Add(New yf With {.id = rs.Fields("YF-ID").Value, .datum = rs.Fields("Datum").Value, .belopp = rs.Fields("Belopp").Value, .debet = rs.Fields("debet").Value, .kredit = rs.Fields("kredit").Value, .beskrivning = rs.Fields("Beskrivning").Value, .journal = rs.Fields("Journal").Value, .låstav = rs.Fields("Låstav").Value, .skapadnär = rs.Fields("Skapadnär").Value, .skapadav = rs.Fields("Skapadav").Value})
                End If
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' With a chart per owner (egenkontoplan), each owner's booking accounts and chart, as LäsÄgare reads them;
        ' an owner without its own Bokföringskonton row gets the program-wide accounts.
        If progsetting.egenkontoplan = True Then
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM Bokföringskonton;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until rs.EOF
                ' Concatenating with "" and passing the text through Val turns a null or
                ' non-numeric owner ID into 0 instead of throwing.
                egare = ägcoll.GetObjektFromID(CLng(Val(rs.Fields("Fastighetsägare-ID").Value & "")))
                If egare IsNot Nothing Then
                    Dim bk As New BokfKto(rs.Fields("HF").Value, rs.Fields("MO").Value, rs.Fields("BG").Value, rs.Fields("PG").Value, rs.Fields("KA").Value, rs.Fields("BGOCR").Value, rs.Fields("PGOCR").Value)
                    ' IJ and YJ are read only with the association licence; FK, PK, DP, MOI and
                    ' SST are read for every owner and default to empty text.
                    If progsetting.brf = True Then bk.IJ = rs.Fields("IJ").Value & "" : bk.YJ = rs.Fields("YJ").Value & ""
                    bk.FK = rs.Fields("FK").Value & "" : bk.PK = rs.Fields("PK").Value & "" : bk.DP = rs.Fields("DP").Value & ""
                    bk.MOI = rs.Fields("MOI").Value & "" : bk.SST = rs.Fields("SST").Value & ""
                    egare.bokföringskonton = bk
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            ' An owner without its own accounts falls back to the program-wide Database_bokfkonton
            ' before its chart is matched.
            For Each egare In ägcoll
                If egare.bokföringskonton Is Nothing Then egare.bokföringskonton = Database_bokfkonton
                ' The whole program chart is scanned for each owner. Entries whose ägid equals the
                ' owner's ID form that owner's kontoplan, and each one also labels any booking
                ' account holding the same number, so an HF equal to an entry's konto takes that
                ' entry's text as HF_txt.
                For Each k As konto In Database_kontoplan
                    If k.ägid <> egare.ID Then Continue For
                    If egare.kontoplan Is Nothing Then egare.kontoplan = New KontoColl
                    egare.kontoplan.Add(k)
                    ' This guard matters only when the program-wide fallback itself is Nothing, in
                    ' which case the chart is still built but no account texts are set.
                    If egare.bokföringskonton Is Nothing Then Continue For
                    With egare.bokföringskonton
                        If .HF = k.konto Then .HF_txt = k.text
                        If .MO = k.konto Then .MO_txt = k.text
                        If .BG = k.konto Then .BG_txt = k.text
                        If .PG = k.konto Then .PG_txt = k.text
                        If .KA = k.konto Then .KA_txt = k.text
                        If .KR = k.konto Then .KR_txt = k.text
                        If .SST = k.konto Then .SST_txt = k.text
                        ' The two OCR labels are fixed texts, and they are set only for owners
                        ' with at least one chart entry.
                        .BGOCR_txt = "Bankgiro OCR" : .PGOCR_txt = "Plusgiro OCR"
                    End With
                Next
            Next
        End If
        ' The owners' notice footers (Sidfot), as LäsÄgare reads them; an owner without one keeps none.
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM Sidfot;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            egare = ägcoll.GetObjektFromID(CLng(rs.Fields("Fastighetsägare-ID").Value))
            If egare IsNot Nothing Then
                ' The footer copies the owner's name and address as they are at this point,
                ' followed by the nine stored fields; a second Sidfot row for the same owner
                ' replaces the first.
                egare.sidfot = New sidfot With {.ägare = egare, .namn = egare.Namn, .adress = egare.Adress, .postnr = egare.Postnr, .ort = egare.Ort}
                egare.sidfot.fält_1 = rs.Fields("fält_1").Value : egare.sidfot.fält_2 = rs.Fields("fält_2").Value : egare.sidfot.fält_3 = rs.Fields("fält_3").Value
                egare.sidfot.fält_4 = rs.Fields("fält_4").Value : egare.sidfot.fält_5 = rs.Fields("fält_5").Value : egare.sidfot.fält_6 = rs.Fields("fält_6").Value
                egare.sidfot.fält_7 = rs.Fields("fält_7").Value : egare.sidfot.fält_8 = rs.Fields("fält_8").Value : egare.sidfot.fält_9 = rs.Fields("fält_9").Value
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' The managers' portal users (Portalkunder), as LäsÄgare reads them, against the owners of this load.
        Dim pkcoll As portalkundcoll = LäsPortalkunder(ägcoll)
        ' The finished collections are published together only after every stage has run, so an
        ' exception earlier in the method leaves all shared fields unchanged.
        Database_hocoll = hocoll
        Database_hgcoll = hgcoll
        Database_fastcoll = fastcoll
        Database_fastadrcoll = adrcoll
        Database_ägarecoll = ägcoll
        Database_avtalcoll = avtalcoll
        Database_Portalkunder = pkcoll
    End Sub

#End Region

End Class
