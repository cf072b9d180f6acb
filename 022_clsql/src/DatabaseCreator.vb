' Shows the frmSQL dialog to get a databas object, and separately builds a full schema on an open
' ADODB connection by running a fixed run of CREATE TABLE statements mixed with seed INSERTs for
' lookup tables. The two public methods never call each other: CreateDbs only returns what the
' dialog reports, and the caller decides which connection to pass to Skapatabeller. The
' progsetting field is the only state CreateDbs relies on, so it must be set first. Skapatabeller
' needs a connection that is already open on a database without these tables, because each
' statement runs at once through Connection.Execute.
Imports System.Windows
Public Class DatabaseCreator


    Public conn As ADODB.Connection
    ''' <summary>
    ''' Read by CreateDbs for two colours: col2 becomes the dialog background and col1 the colour of
    ''' the three buttons.
    ''' </summary>
    Public progsetting As cl_skapa.progsettings
    ''' <summary>
    ''' Opens frmSQL as a modal dialog styled from progsetting and returns the database the dialog
    ''' reports. progsetting has to be assigned before this is called, because its colours are read
    ''' first.
    ''' </summary>
    Public Function CreateDbs(ByVal server As String, ByVal name As String) As databas
        ' Typed as Forms.DialogResult, the Windows Forms enum, so it compares directly with the
        ' value the modal form sets when one of its buttons closes it.
        Dim y As Forms.DialogResult
        ' A new frmSQL is built on every call and disposed when the Using block ends, whether
        ' control leaves through End Using or through one of the Return statements inside it.
        ' Values set on one dialog therefore do not survive on that instance into the next call.
        Using x As New frmSQL
        ' Colours are set before ShowDialog, so the dialog is already styled when it first paints.
        ' Setting them after ShowDialog would only take effect once the modal loop had ended and
        ' the form had closed.
        x.BackColor = progsetting.col2
        ' Only Button1, Button2 and Button3 are restyled. Other controls keep their designer
        ' colours, or take the form's BackColor where they do not set their own, as Windows Forms
        ' child controls inherit it.
        x.Button1.BackColor = progsetting.col1
        x.Button2.BackColor = progsetting.col1
        x.Button3.BackColor = progsetting.col1
        ' Passes the same settings object to the form, so the form reads the settings the caller
        ' supplied.
        x.progsetting = progsetting
        ' ShowDialog runs a modal message loop and blocks this method until frmSQL closes, so
        ' CurrentDatabase is read only after the user has finished with the dialog. The result is
        ' whatever the form set as its DialogResult, or Cancel when the user closes the window
        ' from its title bar.
        y = x.ShowDialog

        ' Yes and No are handled the same way: both return whatever frmSQL holds in
        ' CurrentDatabase when it closes.
        If y = Forms.DialogResult.Yes Then
            ' CurrentDatabase is read while the form is still alive. Dispose runs only after the
            ' Return expression has been evaluated, so the property value is taken before the form
            ' is torn down.
            Return x.CurrentDatabase
        ElseIf y = DialogResult.No Then
            Return x.CurrentDatabase
        ElseIf y = DialogResult.Cancel Then
            ' Returning here also leaves the Using block, so the form is disposed before the
            ' caller receives Nothing.
            Return Nothing
        End If
        End Using

        ' Any other dialog result, such as OK, Abort or None, also returns Nothing, the same as
        ' Cancel. Callers must check for Nothing before using the result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs every statement in order on the connection passed in. That parameter hides the field
    ''' named conn, so the field is never used here. Nothing wraps the statements in a transaction.
    ''' If one Execute raises an error, the remaining statements do not run and the tables already
    ''' created stay behind. Running this again on a database that already has these tables stops at
    ''' the first CREATE TABLE, Adressnummer.
    ''' </summary>
    Public Function Skapatabeller(ByVal conn As ADODB.Connection) As Boolean
        Dim addRS As ADODB.Recordset = Nothing
        Dim feltext As String = ""
        ' No primary keys, foreign keys or unique constraints are declared. Tables relate only
        ' through matching ID values, so table creation order does not matter, but each seed
        ' INSERT must come after its own CREATE TABLE. Brackets are required around names with a
        ' hyphen, such as [Adress-ID].
        conn.Execute("CREATE TABLE Adressnummer ([Adress-ID] int DEFAULT 0, [PortNummer] nvarchar(10))")
        ' Dates are stored as nvarchar(10) text throughout, so SQL compares and sorts them as
        ' strings unless a query converts them.
        conn.Execute("CREATE TABLE AJ1 ([Avi-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Datum] nvarchar(10), [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Journal] int DEFAULT 0, [Moms] float DEFAULT 0, [Notering] nvarchar(50), [Period] nvarchar(25), [Journalförd] smallint DEFAULT 0)")
        ' AJ2 keeps Debet and Kredit as two separate float columns, each defaulting to 0, so a row
        ' that sets only one side still reads 0 on the other. Konto is nvarchar(6), one character
        ' wider than Kontoplan.Konto, so any account number from Kontoplan fits here.
        conn.Execute("CREATE TABLE AJ2 ([Avi-ID] int DEFAULT 0, [Datum] nvarchar(10), [Debet] float DEFAULT 0, [Journal] int DEFAULT 0, [Konto] nvarchar(6), [Kostb] nvarchar(15), [Kredit] float DEFAULT 0, [Kst] nvarchar(15), [Notering] nvarchar(50), [Ordning] smallint DEFAULT 0 , [Text] nvarchar(255), [Journalförd] smallint DEFAULT 0, [TillSIE] smallint DEFAULT 0)")
        ' Andelstal is the first table with an IDENTITY column. SQL Server fills [AT-ID] itself,
        ' counting 1, 2, 3 and on, and an INSERT that names that column fails unless
        ' IDENTITY_INSERT is on for the table, so inserting code must leave it out. The same holds
        ' for every IDENTITY column below.
        conn.Execute("CREATE TABLE Andelstal ([AT-ID] int IDENTITY(1, 1), [Fromdatum] nvarchar(10), [Hyresobjekt-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tomdatum] nvarchar(10), [Värde] float DEFAULT 0)")
        ' [From] is bracketed because FROM is a reserved word in SQL Server. The column name
        ' parses only inside brackets, here and in every query that reads it.
        conn.Execute("CREATE TABLE Andrahand ([Andrahandshyresgäst-ID] int DEFAULT 0, [Avtals-ID] int DEFAULT 0, [From] nvarchar(10), [Kommentar] nvarchar(255), [Låstav] int DEFAULT 0, [Tom] nvarchar(10))")
        ' Område is free text up to 100 characters and Åtkomst a smallint, so one user can hold
        ' many rows, one per Område. Nothing in the table stops two rows with the same user and
        ' Område.
        conn.Execute("CREATE TABLE AnvRights ([Användar-ID] int DEFAULT 0, [Område] nvarchar(100), [Åtkomst] smallint DEFAULT 0)")
        ' AnvÅtkomst and AnvÅtkomstFastighet have the same shape, keyed by [Fastighetsägare-ID]
        ' and [Fastighets-ID] respectively. Neither has an IDENTITY column, so a row can be found
        ' only by its column values.
        conn.Execute("CREATE TABLE AnvÅtkomst ([Användar-ID] int DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [Åtkomst] smallint DEFAULT 0 )")
        conn.Execute("CREATE TABLE AnvÅtkomstFastighet ([Användar-ID] int DEFAULT 0, [Åtkomst] smallint DEFAULT 0, [Fastighets-ID] int DEFAULT 0)")
        ' No user row is created, so a new database has an empty Användare table. Användar-ID
        ' starts at 1 for the first user added.
        conn.Execute("CREATE TABLE Användare ([Admin] smallint DEFAULT 0, [Användar-ID] int IDENTITY(1, 1), [inloggad] smallint DEFAULT 0, [Namn] nvarchar(25), [Password] nvarchar(25), [Roll-ID] int DEFAULT 0, [User] nvarchar(25), [epost] nvarchar(100), [utloggningstid] smallint DEFAULT 0, [Meddelande] ntext, [Meddelandefrån] int DEFAULT 0, [baraläs] smallint DEFAULT 0)")
        ' parametrar and rappsql are ntext. SQL Server does not allow ntext in = comparisons,
        ' ORDER BY or GROUP BY, so queries on these columns need a CAST to nvarchar first.
        conn.Execute("CREATE TABLE AutoGenRapporter ([Auto-ID] int IDENTITY(1, 1), [Datum] nvarchar(10), [Media] nvarchar(25), [Rapport] nvarchar(255), [SkapadAv] int DEFAULT 0, [Tid] nvarchar(25), [dagar] smallint DEFAULT 0, [ersätt] smallint DEFAULT 0, [intervall] nvarchar(50), [mapp] nvarchar(255), [mottagare] nvarchar(255), [månader] smallint DEFAULT 0, [parametrar] ntext, [rappdatum] nvarchar(10), [rappfrom] nvarchar(10), [rappsql] ntext, [rapptom] nvarchar(10), [visningsnamn] nvarchar(255))")
        ' The bank details are stored as text, not numbers: clearing holds at most 4 characters,
        ' konto 15 and betnr 16, so leading zeros are kept. sekel is nvarchar(2), the same width
        ' as sekel in Medgivande.
        conn.Execute("CREATE TABLE Autogiro ([Aktion] smallint DEFAULT 0, [Betaldag] smallint DEFAULT 0, [betnr] nvarchar(16), [clearing] nvarchar(4), [Hyresgäst-ID] int DEFAULT 0, [konto] nvarchar(15), [Makuleringskickat] nvarchar(20), [Medgivandeskickat] nvarchar(20), [sekel] nvarchar(2), [nästamånad] smallint DEFAULT 0)")
        ' Typ is nvarchar(6), the same width as Aviinställningar.Typ, so the six-character codes
        ' seeded there fit here too.
        conn.Execute("CREATE TABLE AutogiroAvier ([Avi-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Dag] nvarchar(10), [Typ] nvarchar(6))")
        ' Avier breaks the pattern used elsewhere. avimall defaults to -1 rather than 0, and
        ' inkassoskickat defaults to an empty string. A new row therefore has '' in inkassoskickat
        ' but NULL in other nvarchar columns such as inkassonär, so a NULL test on inkassoskickat
        ' does not match new rows.
        conn.Execute("CREATE TABLE Avier ([Avi-ID] int IDENTITY(1, 1), [Avinummer] nvarchar(15), [Avtals-ID] int DEFAULT 0, [Backad]  smallint DEFAULT 0, [Belopp] float DEFAULT 0, [betnr] nvarchar(15), [betsätt] nvarchar(5), [FFDatum] nvarchar(10), [fil] nvarchar(255), [From] nvarchar(10), [Fullbetald] nvarchar(10), [Journal] int DEFAULT 0, [OCR] nvarchar(25), [Period] nvarchar(25), [Rest] float DEFAULT 0, [Samaviseradmed] int DEFAULT 0, [Skapad] nvarchar(25), [SkapadAv] int DEFAULT 0, [Tilläggsavi] int DEFAULT 0, [Tom] nvarchar(10), [Inkasso] smallint DEFAULT 0, [inkassonär] nvarchar(25), [inkassoskickat] nvarchar(25) DEFAULT '', [avimall] smallint DEFAULT -1, [annatffdatum] nvarchar(10), [anståndsdatum] nvarchar(10), [avimeddelande] nvarchar(255), [batch] int DEFAULT 0, [depositionsavi] smallint DEFAULT 0)")
        ' Each row holds three x/y pairs as floats. With no key or IDENTITY, code finds a row by
        ' its Typ text.
        conn.Execute("CREATE TABLE Aviinställningar ([Typ] nvarchar(6), [x1] float DEFAULT 0, [x2] float DEFAULT 0, [x3] float DEFAULT 0, [y1] float DEFAULT 0, [y2] float DEFAULT 0, [y3] float DEFAULT 0)")
        ' Seeds one row per Typ code, with every coordinate set to 0. Typ is nvarchar(6), and each
        ' of these codes is exactly six characters long.
        conn.Execute("INSERT INTO Aviinställningar (Typ, x1, y1, x2, y2, x3, y3) VALUES ('bgocr1', 0, 0, 0, 0, 0, 0)")
        conn.Execute("INSERT INTO Aviinställningar (Typ, x1, y1, x2, y2, x3, y3) VALUES ('pgocr1', 0, 0, 0, 0, 0, 0)")
        conn.Execute("INSERT INTO Aviinställningar (Typ, x1, y1, x2, y2, x3, y3) VALUES ('bgocr3', 0, 0, 0, 0, 0, 0)")
        conn.Execute("INSERT INTO Aviinställningar (Typ, x1, y1, x2, y2, x3, y3) VALUES ('pgocr3', 0, 0, 0, 0, 0, 0)")
        ' Avirader has paired columns for the two sides of a row. Konto1 and Konto2 are
        ' nvarchar(5), the width of Kontoplan.Konto, while Kst1/Kst2 and Kostb1/Kostb2 are
        ' nvarchar(10). The smallint flags betalning, kreditering, ångrad, aviseringsrad and
        ' nollställd all start at 0.
        conn.Execute("CREATE TABLE Avirader ([Avi-ID] int DEFAULT 0, [Avirad-ID] int IDENTITY(1, 1), [Belopp1] float DEFAULT 0, [Belopp2] float DEFAULT 0, [betalning]  smallint DEFAULT 0, [Datum] nvarchar(10), [Journal] int DEFAULT 0, [Journalfil] nvarchar(255), [Konto1] nvarchar(5), [Konto2] nvarchar(5), [Kostb1] nvarchar(10), [Kostb2] nvarchar(10), [Inbfrånförskott] smallint DEFAULT 0, [kreditering]  smallint DEFAULT 0, [Kst1] nvarchar(10), [Kst2] nvarchar(10), [Notering] nvarchar(255), [Skapad] nvarchar(25), [SkapadAv] int DEFAULT 0, [ångrad]  smallint DEFAULT 0, [återbetald] int DEFAULT 0, [radtext] nvarchar(255), [momsad] float DEFAULT 0, [sapåverkan] float DEFAULT 0, [aviseringsrad] smallint DEFAULT 0, [interimsmomsbelopp] float DEFAULT 0, [anståndsdatum] nvarchar(10), [inkasso] smallint DEFAULT 0, [inkassonär] nvarchar(25), [nollställd] smallint DEFAULT 0, [statligtstöd] smallint DEFAULT 0)")
        ' [Adress-ID] is an IDENTITY here. In Adressnummer the column of the same name is a plain
        ' int defaulting to 0, and in Hyresobjekt it is a smallint, so one column name does not
        ' carry one type across tables.
        conn.Execute("CREATE TABLE Aviseringsadresser ([Adress-ID] int IDENTITY(1, 1), [AviAdress]  smallint DEFAULT 0, [Gata] nvarchar(50), [Hyresgäst-ID] int DEFAULT 0, [Ort] nvarchar(50), [Postnr] nvarchar(10), [Avtals-ID] int DEFAULT 0, [fromdatum] nvarchar(10), [tomdatum] nvarchar(10), [Benämning] nvarchar(255), [Adress2] nvarchar(255), [Adress3] nvarchar(255), [Namn] nvarchar(50), [co] nvarchar(255))")
        ' Faktor is a float while Omräkningsfaktor is a smallint, both starting at 0. The table is
        ' created empty, so a new database has no Aviseringssätt rows.
        conn.Execute("CREATE TABLE Aviseringssätt ([Aviserings-ID] int IDENTITY(1, 1), [Faktor] float DEFAULT 0, [LåstAv] int DEFAULT 0, [Namn] nvarchar(50), [Omräkningsfaktor] smallint DEFAULT 0)")
        ' Other tables point to Avtal through [Avtals-ID], which counts up from 1. Momssats here
        ' is a smallint, while Avtalsrader and Tillägg store Momssats as float, so a rate with
        ' decimals is kept only in those two. Text is limited to 80 characters and Referens to 30.
        conn.Execute("CREATE TABLE Avtal ([SOLRANIA] int DEFAULT 0, [Aviadress] nvarchar(255), [Aviserafrom] nvarchar(10), [Avisätt] nvarchar(50), [Avtals-ID] int IDENTITY(1, 1), [Avtalsnr] nvarchar(15), [Belopp] float DEFAULT 0, [bgpg] nvarchar(5), [Fromdatum] nvarchar(10), [FörlängningsTid-ID] int DEFAULT 0, [HSBbrev] nvarchar(10), [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [Moms] float DEFAULT 0, [Momssats]  smallint DEFAULT 0, [Månader]  smallint DEFAULT 0, [Omförhandling]  smallint DEFAULT 0, [Referens] nvarchar(30), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Text] nvarchar(80), [Tomdatum] nvarchar(10), [Uppsagt]  smallint DEFAULT 0, [UppsagtDatum] nvarchar(10), [UppsägningsTid-ID] int DEFAULT 0, [Betalar-ID] int DEFAULT 0, [betalamedefaktura] smallint DEFAULT 0, [EGHG] smallint DEFAULT 0, [Verksamhet-ID] int DEFAULT 0, [Anteckningar] ntext, [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [UppsagtAv] int DEFAULT 0, [UppsagtNär] nvarchar(25), [adressförtillägg] nvarchar(255), [bgcinvoice_adress_gata] nvarchar(255), [bgcinvoice_adress_namn] nvarchar(255), [bgcinvoice_adress_ort] nvarchar(255), [bgcinvoice_adress_postnr] nvarchar(255), [bgcinvoice_adress_ref] nvarchar(255))")
        ' The IDENTITY is [Aviadress-ID], while aviadress is a separate smallint. The two names
        ' differ only in case and the -ID suffix, so the bracketed hyphenated name is needed to
        ' pick the identity.
        conn.Execute("CREATE TABLE Avtalaviadresser ([Adress] nvarchar(50), [Referens] nvarchar(50), [Avtals-ID] int DEFAULT 0, [aviadress] smallint DEFAULT 0, [Aviadress-ID] int IDENTITY(1, 1), [Namn] nvarchar(50))")
        conn.Execute("CREATE TABLE Avtalsnycklar ([Avtals-ID] int DEFAULT 0, [Nyckel-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Rows link back to Avtal through [Avtals-ID] and get their own [Avtalsrad-ID]. [Nytt-ID]
        ' is a plain int defaulting to 0, so it reads 0 until the writing code sets it.
        conn.Execute("CREATE TABLE Avtalsrader ([Avtals-ID] int DEFAULT 0, [Avtalsrad-ID] int IDENTITY(1, 1), [Belopp] float DEFAULT 0, [Fromdatum] nvarchar(10), [LåstAv] int DEFAULT 0, [Moms] float DEFAULT 0, [Momssats] float DEFAULT 0, [Nytt-ID] int DEFAULT 0, [Textpåavi] nvarchar(30), [Tomdatum] nvarchar(10), [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Besbilder and the other ...bilder tables pair an ID with a [Bild-ID] from Bilder. None
        ' of them has an IDENTITY column, so the same pair can be stored twice unless the writing
        ' code checks first.
        conn.Execute("CREATE TABLE Besbilder ([Bes-ID] int DEFAULT 0, [Bild-ID] int DEFAULT 0, [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0)")
        ' Besiktning names its property column [Fastighet-ID], while Fastigheter names its
        ' identity [Fastighets-ID], so a join between them must name each column explicitly.
        ' nycklaråterlämnade and antalnycklar are int counters starting at 0.
        conn.Execute("CREATE TABLE Besiktning ([Bes-ID] int IDENTITY(1, 1), [Datum] nvarchar(10), [HG1] nvarchar(50), [hg1närvarande]  smallint DEFAULT 0, [HG2] nvarchar(50), [hg2närvarande]  smallint DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Möblerat]  smallint DEFAULT 0, [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0, [städat]  smallint DEFAULT 0, [Utförd] nvarchar(25), [Fastighet-ID] int DEFAULT 0, [publicerad] smallint DEFAULT 0, [nycklaråterlämnade] int DEFAULT 0, [antalnycklar] int DEFAULT 0, [Avslutad] int DEFAULT 0, [ansvarig_användare] int DEFAULT 0, [ansvarig_extern] int DEFAULT 0, [hg1epost] nvarchar(255), [hg2epost] nvarchar(255))")
        ' Besiktningsanvändare gets its own [Besiktningsanvändare-ID]. Anvnamn and Lösenord are
        ' nvarchar(255), much wider than the 25-character User and Password columns in Användare.
        conn.Execute("CREATE TABLE Besiktningsanvändare ([Besiktningsanvändare-ID] int IDENTITY(1, 1), [Fastighetsägare-ID] int DEFAULT 0, [Namn] nvarchar(50), [Anvnamn] nvarchar(255), [Lösenord] nvarchar(255))")
        ' Besrum-ID and SistaBesrum-ID are plain int columns, not IDENTITY. Unless the inserting
        ' code supplies a value, a new row gets 0.
        conn.Execute("CREATE TABLE Besiktningsrum ([Bes-ID] int DEFAULT 0, [Besrum-ID] int DEFAULT 0, [notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [SistaBesrum-ID] int DEFAULT 0, [utlåtande] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE BesiktningsrumBilder ([Besrum-ID] int DEFAULT 0, [Bild-ID] int DEFAULT 0, [Skapad] nvarchar(25), [SkapadAv] int DEFAULT 0)")
        ' Besiktningsrumsdelar and Besiktningsutrustning each end with their own IDENTITY column.
        ' The Sista... columns are plain ints defaulting to 0, so they read 0 until the writing
        ' code fills them in.
        conn.Execute("CREATE TABLE Besiktningsrumsdelar ([Bes-ID] int DEFAULT 0, [Rumsdel-ID] int DEFAULT 0, [utlåtande] smallint DEFAULT 0, [notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [SistaBesrumsdel-ID] int DEFAULT 0, [SistaBesutr-ID] int DEFAULT 0, [Besrumsdel-ID] int IDENTITY(1, 1))")
        conn.Execute("CREATE TABLE Besiktningsutrustning ([Bes-ID] int DEFAULT 0, [Utrustning-ID] int DEFAULT 0, [utlåtande] smallint DEFAULT 0, [notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [SistaBesutr-ID] int DEFAULT 0, [Besutr-ID] int IDENTITY(1, 1))")
        ' Serie is a single character, nvarchar(1), and Sortering a smallint that rows can be
        ' ordered by. Betalningssätt is created empty, while Kontrakt stores a
        ' [Betalningssätt-ID].
        conn.Execute("CREATE TABLE Betalningssätt ([Betalningssätt-ID] int IDENTITY(1, 1), [LåstAv] int DEFAULT 0, [Namn] nvarchar(20), [Serie] nvarchar(1), [Sortering]  smallint DEFAULT 0)")
        ' Bild is nvarchar(255), so the table holds a text value for each picture, such as a name
        ' or path, and no binary image data.
        conn.Execute("CREATE TABLE Bilder ([Beskrivning] nvarchar(255), [Bild] nvarchar(255), [Bild-ID] int IDENTITY(1, 1), [Namn] nvarchar(25), [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0)")
        ' Bokföringskonton has one nvarchar(5) column per code, plus [Fastighetsägare-ID]. The
        ' seed INSERT names no [Fastighetsägare-ID], so the one seeded row holds 0 there, and MOI,
        ' FK, DP, PK and SST stay NULL. INJ, KR and YTJ are set to empty strings, which SQL does
        ' not treat as NULL.
        conn.Execute("CREATE TABLE Bokföringskonton ([BG] nvarchar(5), [BGOCR] nvarchar(5), [HF] nvarchar(5), [IJ] nvarchar(5), [INJ] nvarchar(5), [KA] nvarchar(5), [KR] nvarchar(5), [MO] nvarchar(5), [PG] nvarchar(5), [PGOCR] nvarchar(5), [YJ] nvarchar(5), [YTJ] nvarchar(5), [Fastighetsägare-ID] int DEFAULT 0, [MOI] nvarchar(5), [FK] nvarchar(5), [DP] nvarchar(5), [PK] nvarchar(5), [SST] nvarchar(5))")
        ' Seeds the single row of Bokföringskonton. Values follow the INSERT column list, not the
        ' CREATE order: BG and BGOCR get 1930, PG and PGOCR get 1920, HF 1510, IJ 2426, KA 1910,
        ' MO 2610 and YJ 2088. Each non-empty value is an account inserted into Kontoplan below,
        ' and each fits the nvarchar(5) columns.
        conn.Execute("INSERT INTO Bokföringskonton (BG, BGOCR, PG, PGOCR, HF, IJ, INJ, KA, KR, MO, YJ, YTJ) VALUES ('1930', '1930', '1920', '1920', '1510', '2426', '', '1910', '', '2610', '2088', '')")
        ' Borgen holds two guarantor IDs per agreement in fixed columns, [Borgensman1-ID] and
        ' [Borgensman2-ID], each 0 until set. A third guarantor has no column.
        conn.Execute("CREATE TABLE Borgen ([Avtals-ID] int DEFAULT 0, [Borgensman1-ID] int DEFAULT 0, [Borgensman2-ID] int DEFAULT 0, [Kommentar] nvarchar(255), [Låstav] int DEFAULT 0, [Tom] nvarchar(10))")
        ' Borgensmän gets [Borgensman-ID] from its IDENTITY. Personnummer is nvarchar(12) here but
        ' nvarchar(11) in Hyresgäster, so a 12-character value fits here and fails there.
        conn.Execute("CREATE TABLE Borgensmän ([Adress] nvarchar(25), [Borgensman-ID] int IDENTITY(1, 1), [epost] nvarchar(50), [Mobil] nvarchar(20), [Namn] nvarchar(50), [Ort] nvarchar(50), [Personnummer] nvarchar(12), [Postnr] nvarchar(10), [Telefon] nvarchar(20))")
        conn.Execute("CREATE TABLE Brevmallar ([Beskrivning] nvarchar(255), [filnamn] nvarchar(255), [LåstAv] int DEFAULT 0, [Mall-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' BRFTransaktioner has its own IDENTITY, [BrfTransaktion-ID], and BrfÖverlåtelser points
        ' to it through a plain int column of the same name. [KöpAvtal-ID] and [SäljAvtal-ID] are
        ' ints defaulting to 0.
        conn.Execute("CREATE TABLE BRFTransaktioner ([Andel] float DEFAULT 0, [Arv]  smallint DEFAULT 0, [Belopp] float DEFAULT 0, [Datum] nvarchar(10), [Hyresobjekt-ID] int DEFAULT 0, [Köpare-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Säljare-ID] int DEFAULT 0, [Upplavgift] float DEFAULT 0, [avgift_debiteras_köparen] float DEFAULT 0, [avgift_debiteras_säljaren] float DEFAULT 0, [UpplåtelseDatum] nvarchar(10), [GåvaArv] smallint DEFAULT 0, [BrfTransaktion-ID] int IDENTITY(1, 1), [KöpAvtal-ID] int DEFAULT 0, [SäljAvtal-ID] int DEFAULT 0)")
        ' BRFÄgare has no ID column at all. A row is found by its [Hyresobjekt-ID], its
        ' [Hyresgäst-ID] and the From/Tom text dates, and Andel is a float.
        conn.Execute("CREATE TABLE BRFÄgare ([Andel] float DEFAULT 0, [From] nvarchar(10), [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tom] nvarchar(10))")
        conn.Execute("CREATE TABLE BrfÖverlåtelser ([Säljare-ID] int DEFAULT 0, [Köpare-ID] int DEFAULT 0, [Andel] float DEFAULT 0, [KöpeSumma] float DEFAULT 0, [ÖverlåtelseAvgift] float DEFAULT 0, [BrfTransaktion-ID] int DEFAULT 0)")
        ' Budgettabell names its link columns ägid and fastid instead of using the hyphenated ID
        ' names found elsewhere, so they need no brackets.
        conn.Execute("CREATE TABLE Budgettabell ([Namn] nvarchar(50), [Summa] float DEFAULT 0, [Moms] float DEFAULT 0, [outhyrt] float DEFAULT 0, [ägid] int DEFAULT 0, [fastid] int DEFAULT 0)")
        ' Deposition keeps OrgBelopp and Belopp as two separate floats, and tamedpåavi is a
        ' smallint flag starting at 0. återbetaldnär and skapadnär are nvarchar(25), like the
        ' other creation timestamps.
        conn.Execute("CREATE TABLE Deposition ([Avtals-ID] int DEFAULT 0, [Deposition-ID] int IDENTITY(1, 1), [Notering] nvarchar(255), [Avinummer] nvarchar(15), [Avi-ID] int DEFAULT 0, [återbetaldnär] nvarchar(25), [OrgBelopp] float DEFAULT 0, [Belopp] float DEFAULT 0, [tamedpåavi] smallint DEFAULT 0, [Inbetald] nvarchar(10), [Aviffdatum] nvarchar(10), [Textpåavi] nvarchar(50), [senaständradav] int DEFAULT 0, [senaständradnär] nvarchar(25), [skapadav] int DEFAULT 0, [skapadnär] nvarchar(25))")
        ' Depositionsreskontra uses the same two-sided layout as Avirader, with Konto1/Konto2 at
        ' nvarchar(5) and the Kst and Kostb columns at nvarchar(10). It adds three smallint flags:
        ' inbetalning, återbetalning and kvittning.
        conn.Execute("CREATE TABLE Depositionsreskontra ([Datum] nvarchar(10), [Konto1] nvarchar(5), [Kst1] nvarchar(10), [Konto2] nvarchar(5), [Kst2] nvarchar(10), [Belopp1] float DEFAULT 0, [Belopp2] float DEFAULT 0, [journal] int DEFAULT 0, [Deposition-ID] int DEFAULT 0, [Deprad-ID] int IDENTITY(1, 1), [journalfil] nvarchar(255), [inbetalning] smallint DEFAULT 0, [återbetalning] smallint DEFAULT 0, [kvittning] smallint DEFAULT 0, [Kostb1] nvarchar(10), [Kostb2] nvarchar(10), [Notering] nvarchar(255), [SkapadAv] int DEFAULT 0, [Skapadnär] nvarchar(25))")
        ' Dokument has five separate int link columns, [Avtals-ID], [Fastighets-ID],
        ' [Fastighetsägare-ID], [Hyresgäst-ID] and [Hyresobjekt-ID], each 0 until set, so a row
        ' can carry any mix of them. [Dokumenttyp-ID] takes the IDs seeded into Dokumenttyp.
        conn.Execute("CREATE TABLE Dokument ([Avtals-ID] int DEFAULT 0, [Beskrivning] nvarchar(255), [Dokument-ID] int IDENTITY(1, 1), [Dokumenttyp-ID] int DEFAULT 0, [Fastighets-ID] int DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [filnamn] nvarchar(255), [filpath] nvarchar(255), [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [mallnamn] nvarchar(255), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Visa] smallint DEFAULT 0, [attesterad] smallint DEFAULT 0, [attesteradnär] nvarchar(25), [exportera] smallint DEFAULT 0, [förattest] smallint DEFAULT 0, [portalmapp] nvarchar(255), [portalnamn] nvarchar(255), [xml] nvarchar(255), [xmlid] nvarchar(255))")
        conn.Execute("CREATE TABLE Dokumenttyp ([Dokumenttyp-ID] int IDENTITY(1, 1), [Låstav] int DEFAULT 0, [Namn] nvarchar(50))")
        ' Dokumenttyp-ID is IDENTITY(1, 1), so on a new table these rows get IDs in insert order:
        ' Brev 1, Bild 2, Ritning 3, Anteckning 4. Dokument stores these numbers in
        ' [Dokumenttyp-ID], so reordering the inserts changes what stored IDs mean.
        conn.Execute("INSERT INTO Dokumenttyp (Namn) VALUES ('Brev')")
        conn.Execute("INSERT INTO Dokumenttyp (Namn) VALUES ('Bild')")
        conn.Execute("INSERT INTO Dokumenttyp (Namn) VALUES ('Ritning')")
        conn.Execute("INSERT INTO Dokumenttyp (Namn) VALUES ('Anteckning')")
        ' Dagar is a smallint, so it holds at most 32767, and Belopp is a float.
        conn.Execute("CREATE TABLE Dröjsmålsdebitering ([Avi-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Dagar]  smallint DEFAULT 0)")
        ' Dröjsmålsinställningar gets no rows here. Ränta and Minbelopp are floats and Karens a
        ' smallint, each 0 in any row that does not set them.
        conn.Execute("CREATE TABLE Dröjsmålsinställningar ([Använd]  smallint DEFAULT 0, [Karens]  smallint DEFAULT 0, [Kod-ID] int DEFAULT 0, [Minbelopp] float DEFAULT 0, [Ränta] float DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [visatext] smallint DEFAULT 0)")
        ' EBanker has both an IDENTITY [Bank-ID] and a separate plain int [ID]. Hyresgäster stores
        ' a [Bank-ID].
        conn.Execute("CREATE TABLE EBanker ([Bank-ID] int IDENTITY(1, 1), [Namn] nvarchar(50), [Kod] nvarchar(255), [ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE EfakturaAvier ([fil] nvarchar(255), [Avi-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [EfHg] int DEFAULT 0, [Skapad] nvarchar(25), [SkapadAv] int DEFAULT 0)")
        ' Typ here is nvarchar(2), much narrower than the six-character Typ in AutogiroAvier.
        conn.Execute("CREATE TABLE EPostAvier ([Avi-ID] int DEFAULT 0, [fil] nvarchar(255), [Typ] nvarchar(2))")
        ' Exportfält has its own [Fält-ID] identity. Intressefält and MOfält each have an IDENTITY
        ' [Fält-ID] too, and each counts from 1 on its own, so equal numbers in different tables
        ' are unrelated.
        conn.Execute("CREATE TABLE Exportfält ([Fält-ID] int IDENTITY(1, 1), [Uppslagstabell] nvarchar(255), [Namn] nvarchar(50), [Fältnamn] nvarchar(255), [Grupp] nvarchar(255), [Beskrivning] nvarchar(255))")
        ' Externakontakter marks a contact with separate smallint flags (annan, förvaltare,
        ' leverantör, långivare), so one contact can carry several at once. Orgnummer is
        ' nvarchar(11).
        conn.Execute("CREATE TABLE Externakontakter ([Adress] nvarchar(50), [annan]  smallint DEFAULT 0, [Anteckningar] ntext, [Bankgiro] nvarchar(15), [epost] nvarchar(50), [förvaltare]  smallint DEFAULT 0, [Kontakt-ID] int IDENTITY(1, 1), [kontaktperson] nvarchar(50), [leverantör]  smallint DEFAULT 0, [långivare]  smallint DEFAULT 0, [LåstAv] int DEFAULT 0, [Mobil] nvarchar(25), [Namn] nvarchar(50), [Orgnummer] nvarchar(11), [Ort] nvarchar(50), [Plusgiro] nvarchar(15), [Postnr] nvarchar(10), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Telefax] nvarchar(15), [Telefondirekt] nvarchar(15), [Telefonvx] nvarchar(15))")
        ' Fastigheter's identity [Fastighets-ID] starts at 1. Fastighetsnummer is nvarchar(5) and
        ' Kst nvarchar(6), which is narrower than the Kst columns in AJ2, Avirader and SIE. The
        ' five taxvärde columns are separate floats.
        conn.Execute("CREATE TABLE Fastigheter ([Anteckningar] ntext, [Bankgiro] nvarchar(15), [Fastighets-ID] int IDENTITY(1, 1), [Fastighetsnamn] nvarchar(50), [Fastighetsnummer] nvarchar(5), [Fastighetsägare-ID] int DEFAULT 0, [Kst] nvarchar(6), [LåstAv] int DEFAULT 0, [Område-ID] int DEFAULT 0, [Plusgiro] nvarchar(15), [taxvärde] float DEFAULT 0, [taxvärde_byggnad] float DEFAULT 0, [taxvärde_mark] float DEFAULT 0, [taxvärde_lokaler] float DEFAULT 0, [taxvärde_övrigt] float DEFAULT 0, [ansvarig] int DEFAULT 0, [ansvarigextern] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Fastighetrum ([Fastighet-ID] int DEFAULT 0, [Rum-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Fastighetrumsdelar ([Fastighet-ID] int DEFAULT 0, [Rum-ID] int DEFAULT 0, [Rumsdel-ID] int DEFAULT 0, [Modell] nvarchar(50), [Tom] nvarchar(10), [From] nvarchar(10), [Installerad] nvarchar(10), [Leverantör] nvarchar(50), [Notering] nvarchar(255), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' FastighetsAdresser counts its own [Adress-ID] from 1, apart from Aviseringsadresser, so
        ' the same number can appear in both tables for unrelated rows.
        conn.Execute("CREATE TABLE FastighetsAdresser ([Adress-ID] int IDENTITY(1, 1), [Fastighets-ID] int DEFAULT 0, [Gata] nvarchar(50), [Kommun] nvarchar(50), [Ort] nvarchar(50), [Postnr] nvarchar(10), [hiss] smallint DEFAULT 0, [LåstAv] int DEFAULT 0)")
        ' Fastighetsägare is created empty, so a new database has no owner rows. AJ, IJ, INJ, YTJ
        ' and DEPJ are ints here, while Bokföringskonton holds IJ, INJ and YTJ as nvarchar(5), so
        ' the same names carry different types in the two tables.
        conn.Execute("CREATE TABLE Fastighetsägare ([Adress] nvarchar(50), [AJ] int DEFAULT 0, [Anteckningar] ntext, [Bankgiro] nvarchar(15), [Bolag] nvarchar(6), [Brf] smallint DEFAULT 0, [epost] nvarchar(50), [Fastighetsägare-ID] int IDENTITY(1, 1), [IJ] int DEFAULT 0, [INJ] int DEFAULT 0, [KundnrAG] nvarchar(6), [logotype] nvarchar(255), [LåstAv] int DEFAULT 0, [Mobil] nvarchar(50), [Momsreg] nvarchar(15), [Namn] nvarchar(50), [Orgnummer] nvarchar(11), [Ort] nvarchar(50), [Plusgiro] nvarchar(15), [Postnr] nvarchar(10), [Telefax] nvarchar(15), [Telefon] nvarchar(15), [www] nvarchar(50), [YTJ] int DEFAULT 0, [KundnrCollector] nvarchar(20), [Colligent_kundnummer] nvarchar(20), [aviseringserie] nvarchar(255), [outhyrtserie] nvarchar(255), [depositionsserie] nvarchar(255), [inrefondserie] nvarchar(255), [yttrefondserie] nvarchar(255), [DEPJ] int DEFAULT 0, [ändraagffdatum] smallint DEFAULT 0, [bgcinvoice_avtalsbgnummer] nvarchar(255), [bgcinvoice_tamedhgutanbgnr] smallint DEFAULT 0, [depositionkod] int DEFAULT 0, [mobilinfo_kundid] int DEFAULT 0, [boendeportal_användarnamn] nvarchar(255), [boendeportal_lösenord] nvarchar(255), [fortnoxtoken] nvarchar(255), [boendeportal_visafelanmälan] smallint DEFAULT 0, [har_boendeportal] smallint DEFAULT 0, [boendeportal_tillåtadmin] smallint DEFAULT 0, [boendeportal_tillåtboende] smallint DEFAULT 0, [mobilbesiktning_kundid] int DEFAULT 0, [mobilbesiktning_lösenord] nvarchar(255), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [VismaadministrationFöretag] nvarchar(255), [agpath] nvarchar(255), [använddeposition] smallint DEFAULT 0, [bgcinvoice_avtalsorgnummer] nvarchar(255), [bgcinvoice_efpath] nvarchar(255), [bgcinvoice_skickabrevsom] int DEFAULT 0, [bgcinvoice_skrivut] smallint DEFAULT 0, [bgcinvoice_skrivutpdf] smallint DEFAULT 0, [calberiokatalog] nvarchar(255), [ejuthyrtserie] nvarchar(255), [eposterbjudande] smallint DEFAULT 0, [fortnoxapinyckel] nvarchar(255), [fädok_apinyckel] nvarchar(255), [fädokument_password] nvarchar(255), [fädokument_server] nvarchar(255), [fädokument_username] nvarchar(255), [hanteraunderskott] smallint DEFAULT 0, [hanteraunderskottmax] float DEFAULT 0, [hanteraöverskott] smallint DEFAULT 0, [hanteraöverskottmax] float DEFAULT 0, [inbetalningsserie] nvarchar(255), [konteranbortunderskott] smallint DEFAULT 0, [mobilinfo_lösenord] nvarchar(255), [momsredovisningsperiod] smallint DEFAULT 0, [nyckelkvittenstext] nvarchar(255), [oäktaförening] smallint DEFAULT 0, [pernvikkatalog] nvarchar(255), [skapatilläggpåunderskott] smallint DEFAULT 0, [skapatilläggpåunderskottkod] int DEFAULT 0, [skrivejutAG] smallint DEFAULT 0, [skrivkvittoomöverellerunderskott] smallint DEFAULT 0, [skrivutdepositionskvitto] smallint DEFAULT 0, [visaAGmedd] smallint DEFAULT 0, [visainteAGkonto] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE Fastighetutrustning ([Fastighet-ID] int DEFAULT 0, [Garantiförfaller] nvarchar(10), [Installerad] nvarchar(10), [Leverantör] nvarchar(50), [Modell] nvarchar(50), [Notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [Tom] nvarchar(10), [Utrustning-ID] int DEFAULT 0, [From] nvarchar(10), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Felanmälningar.epost is only 25 characters wide, half the 50 used for epost in
        ' Hyresgäster and Externakontakter, so a longer address fails to insert.
        conn.Execute("CREATE TABLE Felanmälningar ([Användnyckel] int DEFAULT 0, [Avslutad] int DEFAULT 0, [Beskrivning] ntext, [epost] nvarchar(25), [Fastighets-ID] int DEFAULT 0, [Fel-ID] int IDENTITY(1, 1), [Hyresobjekt-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Mobil] nvarchar(25), [Namn] nvarchar(50), [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0, [Telefon] nvarchar(25), [Utförd] nvarchar(25), [Löpnr] int DEFAULT 0, [Ansvarig_Användare] int DEFAULT 0, [Ansvarig_Extern] int DEFAULT 0, [Adress-ID] int DEFAULT 0, [Extracheckbox] smallint DEFAULT 0, [Extracheckboxtext] nvarchar(255), [villhaepost] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE Felbilder ([Bild-ID] int DEFAULT 0, [Fel-ID] int DEFAULT 0, [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0, [visaimobil] smallint DEFAULT 0)")
        ' Förbrukning stores fromvärde, tomvärde and förbrukning as three separate floats. Nothing
        ' in the table derives one from the others.
        conn.Execute("CREATE TABLE Förbrukning ([apris] float DEFAULT 0, [Avtals-ID] int DEFAULT 0, [enhet] nvarchar(10), [Fromdatum] nvarchar(10), [fromvärde] float DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [Pris] float DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tomdatum] nvarchar(10), [tomvärde] float DEFAULT 0, [förbrukning] float DEFAULT 0)")
        ' Föreningsuppgifter keeps two float fee amounts, each beside an int code:
        ' pantsättningsavgift with pantsättningskod, and överlåtelseavgift with överlåtelsekod.
        ' The table is created empty.
        conn.Execute("CREATE TABLE Föreningsuppgifter ([beskrivning] ntext, [Bildades] nvarchar(15), [brfjournaler]  smallint DEFAULT 0, [ekförvaltare-ID] int DEFAULT 0, [ekonomiskplan] nvarchar(10), [Fastighetsägare-ID] int DEFAULT 0, [infokupath] nvarchar(100), [Inrefondavstyp]  smallint DEFAULT 0, [Inrefondavsvärde] float DEFAULT 0, [tekförvaltare-ID] int DEFAULT 0, [totalinsats] float DEFAULT 0, [visaIFpåavin]  smallint DEFAULT 0, [visaIFtext] nvarchar(50), [pantsättningsavgift] float DEFAULT 0, [pantsättningskod] int DEFAULT 0, [överlåtelseavgift] float DEFAULT 0, [överlåtelsekod] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Förlängning ([Förlängnings-ID] int IDENTITY(1, 1), [LåstAv] int DEFAULT 0, [Månader]  smallint DEFAULT 0, [Namn] nvarchar(15))")
        ' Inserted in order, these rows get Förlängnings-ID 1 to 10, with Tillsvidare as 1 and 0
        ' months. Code that reads Månader must allow the value 0 here. Avtal stores these IDs in
        ' [FörlängningsTid-ID] and Kontrakt in [Förlängnings-ID], so the order of these rows must
        ' stay fixed.
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('Tillsvidare', 0)")
        ' The column list says månader, while the column was declared [Månader]. The name resolves
        ' because SQL Server matches identifiers by the database collation, which is
        ' case-insensitive by default. Under a case-sensitive collation these inserts would fail.
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('1 månad', 1)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('2 månader', 2)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('3 månader', 3)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('6 månader', 6)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('9 månader',9)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('1 år',12)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('2 år',24)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('3 år',36)")
        conn.Execute("INSERT INTO Förlängning (Namn, månader) VALUES ('4 år',48)")
        ' Förråd has no ID column. storlek is a float, and storlekstyp is a unit text of up to 10
        ' characters.
        conn.Execute("CREATE TABLE Förråd ([nr] nvarchar(15), [typ] nvarchar(50), [Hyresobjekt-ID] int DEFAULT 0, [storlek] float DEFAULT 0, [storlekstyp] nvarchar(10))")
        ' The identity is spelled [Forskott-ID] with a plain o, unlike the table name, so queries
        ' must use that exact spelling. Ursprungsbelopp and Belopp are separate floats.
        conn.Execute("CREATE TABLE Förskott ([Forskott-ID] int IDENTITY(1, 1), [Avtals-ID] int DEFAULT 0, [Ursprungsbelopp] float DEFAULT 0, [Belopp] float DEFAULT 0, [Datum] nvarchar(10), [Konto] nvarchar(5), [SkapadN] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Gemensammaytor ([Fromdatum] nvarchar(10), [Gemensammaytor-ID] int IDENTITY(1, 1), [Tomdatum] nvarchar(10), [Avtals-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Storlek] float DEFAULT 0)")
        ' GenRapporter has no ID column. Status is a smallint starting at 0, and Statustext holds
        ' up to 255 characters.
        conn.Execute("CREATE TABLE GenRapporter ([Fastighetsägare-ID] int DEFAULT 0, [Datum] nvarchar(10), [Tid] nvarchar(25), [Rapport] nvarchar(255), [SkapadAv] int DEFAULT 0, [Status] smallint DEFAULT 0, [Statustext] nvarchar(255))")
        conn.Execute("CREATE TABLE Gradering ([Gradering-ID] int IDENTITY(1, 1), [Låstav] int DEFAULT 0, [Namn] nvarchar(50), [Ordning]  smallint DEFAULT 0, [Skapadav] int DEFAULT 0, [Skapadnär] nvarchar(25))")
        ' Date.Now.ToString formats using the current culture, so the text stored in SkapadNär
        ' depends on the machine's regional settings when the database is created. Ordning runs 1
        ' to 3 and matches the IDENTITY values these rows receive.
        conn.Execute("INSERT INTO Gradering (Namn, Ordning, Skapadav, SkapadNär, Låstav) VALUES ('1 - Bra', 1, 0, '" & Date.Now.ToString & "', 0)")
        ' The column list names SkapadNär, while Gradering declares Skapadnär. The mismatch in
        ' case resolves only under a case-insensitive collation, as with the Förlängning inserts.
        conn.Execute("INSERT INTO Gradering (Namn, Ordning, Skapadav, SkapadNär, Låstav) VALUES ('2 - Godkänt', 2, 0, '" & Date.Now.ToString & "', 0)")
        conn.Execute("INSERT INTO Gradering (Namn, Ordning, Skapadav, SkapadNär, Låstav) VALUES ('3 - Dåligt', 3, 0, '" & Date.Now.ToString & "', 0)")
        ' Graftabell and Graftabell1 hold a float kostnad beside a label column and have no ID.
        ' [år] is text of up to 100 characters.
        conn.Execute("CREATE TABLE Graftabell ([kostnad] float DEFAULT 0, [år] nvarchar(100))")
        conn.Execute("CREATE TABLE Graftabell1 ([kostnad] float DEFAULT 0, [namn] nvarchar(255), [åtgärd] int DEFAULT 0)")


        ' HSB1 stores text such as Fastighetsnamn, HONamn, TypNamn and Ägarnamn next to the
        ' matching IDs. That text stays as written even if the rows with those IDs change later.
        ' Fastighetsnummer here is nvarchar(255), against nvarchar(5) in Fastigheter.
        conn.Execute("CREATE TABLE HSB1 ([Avtals-ID] int DEFAULT 0, [Fastighets-ID] int DEFAULT 0, [Fastighetsnamn] nvarchar(255), [Fastighetsnummer] nvarchar(255), [Fastighetsägare-ID] int DEFAULT 0, [FMånader]  smallint DEFAULT 0, [HONamn] nvarchar(255), [HyresObjekt-ID] int DEFAULT 0, [Månader]  smallint DEFAULT 0, [Storlek] float DEFAULT 0, [TypNamn] nvarchar(255), [Uppsägnings-ID] int DEFAULT 0, [Villkorsdatum] nvarchar(10), [Ägarnamn] nvarchar(255))")


        ' period is nvarchar(100), and Gratis and återkommande are smallint flags starting at 0.
        conn.Execute("CREATE TABLE Hyresfritt ([Avtals-ID] int DEFAULT 0, [From] nvarchar(10), [Gratis]  smallint DEFAULT 0, [period] nvarchar(100), [Tom] nvarchar(10), [återkommande]  smallint DEFAULT 0)")
        ' Other tables point to Hyresgäster through [Hyresgäst-ID]. Personnummer is nvarchar(11),
        ' and Företag, intern, Momspliktig, Nodröj and skyddadidentitet are smallint flags
        ' starting at 0, while Skickaavipåepost and Sökande are ints.
        conn.Execute("CREATE TABLE Hyresgäster ([Adress-ID] int DEFAULT 0, [Anteckningar] ntext, [Attention] nvarchar(50), [epost] nvarchar(50), [Företag]  smallint DEFAULT 0, [Hyresgäst-ID] int IDENTITY(1, 1), [intern]  smallint DEFAULT 0, [LåstAv] int DEFAULT 0, [Mobil] nvarchar(25), [Momspliktig]  smallint DEFAULT 0, [Namn] nvarchar(50), [Nodröj]  smallint DEFAULT 0, [Personnummer] nvarchar(11), [SkapadNär] nvarchar(25), [Skickaavipåepost] int DEFAULT 0, [Sökande] int DEFAULT 0, [Telefax] nvarchar(25), [Telefon_arbete] nvarchar(25), [Telefon_hem] nvarchar(25), [skyddadidentitet] smallint DEFAULT 0, [Stödnivåändrades] nvarchar(10), [Stadsdel-ID] int DEFAULT 0, [hgportal_användarnamn] nvarchar(255), [hgportal_lösenord] nvarchar(255), [hgportal_upplagd] smallint DEFAULT 0, [Motpart] nvarchar(50), [bgcinvoice_sekelsiffra] nvarchar(255), [bgcinvoice_efakturaidentitet] nvarchar(255), [bgcinvoice_efakturabank] nvarchar(255), [valtspråk] nvarchar(255), [Bank-ID] int DEFAULT 0, [hgportal_kod] nvarchar(255), [Motpart-ID] int DEFAULT 0, [Inter-ID] int DEFAULT 0, [Skapadav] int DEFAULT 0, [gln] nvarchar(255))")
        ' The identity is spelled [HyresObjekt-ID], while most other tables spell the link
        ' [Hyresobjekt-ID]; the default case-insensitive collation treats them as the same name.
        ' [Adress-ID] here is a smallint, so it holds values only up to 32767. [HyresobjektTyp-ID]
        ' and [Kategori-ID] take the IDs seeded into HyresobjektTyper and Kategorier.
        conn.Execute("CREATE TABLE Hyresobjekt ([Adress-ID]  smallint DEFAULT 0, [Andelstal] float DEFAULT 0, [Anteckningar] ntext, [BrfAndelstal] float DEFAULT 0, [extra] nvarchar(10), [Fastighets-ID] int DEFAULT 0, [From] nvarchar(10), [Fördelningsbelopp] float DEFAULT 0, [Fördelningsmoms]  smallint DEFAULT 0, [Hyra] float DEFAULT 0, [HyresObjekt-ID] int IDENTITY(1, 1), [HyresobjektTyp-ID] int DEFAULT 0, [insats] float DEFAULT 0, [Kategori-ID] int DEFAULT 0, [Lghnr] nvarchar(10), [LåstAv] int DEFAULT 0, [LåstFörAvtal] int DEFAULT 0, [Namn] nvarchar(50), [SkapadNär] nvarchar(25), [Storlek] float DEFAULT 0, [Tom] nvarchar(10), [utmätning]  smallint DEFAULT 0, [Våning] nvarchar(10), [exporteratillmobilinfo] smallint DEFAULT 0, [balkong] smallint DEFAULT 0, [altan] smallint DEFAULT 0, [låst_då_hg_bor_kvar] smallint DEFAULT 0, [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [låst_då_hg_bor_kvar_av] int DEFAULT 0, [mäklartext] nvarchar(255), [mätarnummer] nvarchar(255), [odisponibel] smallint DEFAULT 0)")
        ' Hyresobjektrumsdelar, Hyresobjektsrum and Hyresobjektsutrustning match the Fastighet...
        ' tables column for column, with [Hyresobjekt-ID] in place of [Fastighet-ID]. None of them
        ' has an identity column.
        conn.Execute("CREATE TABLE Hyresobjektrumsdelar ([Hyresobjekt-ID] int DEFAULT 0, [Rum-ID] int DEFAULT 0, [Rumsdel-ID] int DEFAULT 0, [From] nvarchar(10), [Installerad] nvarchar(10), [Leverantör] nvarchar(50), [Modell] nvarchar(50), [Notering] nvarchar(255), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tom] nvarchar(10))")
        conn.Execute("CREATE TABLE Hyresobjektsrum ([Hyresobjekt-ID] int DEFAULT 0, [Rum-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Hyresobjektsutrustning ([Garantiförfaller] nvarchar(10), [Hyresobjekt-ID] int DEFAULT 0, [Installerad] nvarchar(10), [Leverantör] nvarchar(50), [Modell] nvarchar(50), [Notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [Tom] nvarchar(10), [Utrustning-ID] int DEFAULT 0, [From] nvarchar(10), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' TypNamn is nvarchar(40). The seed rows insert only TypNamn, so tamedpåintresseanmälan
        ' and [Typ-ID] stay 0 for them.
        conn.Execute("CREATE TABLE HyresobjektTyper ([HyresobjektTyp-ID] int IDENTITY(1, 1), [LåstAv] int DEFAULT 0, [TypNamn] nvarchar(40), [tamedpåintresseanmälan] smallint DEFAULT 0, [Typ-ID] int DEFAULT 0)")
        ' The 13 rows get HyresobjektTyp-ID 1 to 13 in insert order. Hyresobjekt, Typrum and
        ' Typutrustning store these IDs.
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('1 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('1 rkv')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('2 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('3 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('4 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('5 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('6 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('7 rok')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('P-plats')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('Garage')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('Affär')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('Kontor')")
        conn.Execute("INSERT INTO HyresobjektTyper (TypNamn) VALUES ('Lager')")
        ' Hyresomkostnader holds a Belopp with a From/Tom text date range and has no link column
        ' to any other table.
        conn.Execute("CREATE TABLE Hyresomkostnader ([Fromdatum] nvarchar(10), [Hyresomkostnad-ID] int IDENTITY(1, 1), [Tomdatum] nvarchar(10), [Belopp] float DEFAULT 0)")
        ' Basår is four characters and Tillårochmånad five, while Basmånad is a smallint.
        ' fårsänkas is a smallint flag that starts at 0.
        conn.Execute("CREATE TABLE Indexuppräkning ([Avrunda]  smallint DEFAULT 0, [Avtals-ID] int DEFAULT 0, [Bashyra] float DEFAULT 0, [Basmånad]  smallint DEFAULT 0, [Basår] nvarchar(4), [From] nvarchar(10), [Procent] float DEFAULT 0, [Skillnad] float DEFAULT 0, [Tillårochmånad] nvarchar(5), [Tom] nvarchar(10), [Typ]  smallint DEFAULT 0, [Tilläggs-ID] int DEFAULT 0, [Tomdatum] nvarchar(10), [fårsänkas] smallint DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Inrefond and Yttrefond share a layout: debet and kredit are five-character account
        ' texts, and Journal is a smallint, narrower than the int Journal in Avier and AJ1.
        conn.Execute("CREATE TABLE Inrefond ([Avi-ID] int DEFAULT 0, [Avtals-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Beskrivning] nvarchar(255), [Datum] nvarchar(10), [debet] nvarchar(5), [Fastighetsägare-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [IF-ID] int IDENTITY(1, 1), [Journal]  smallint DEFAULT 0, [kredit] nvarchar(5), [kvitto]  smallint DEFAULT 0, [kvittotext] nvarchar(255), [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Intermediator supplies the [Inter-ID] stored in Hyresgäster, and it is created empty.
        conn.Execute("CREATE TABLE Intermediator ([Namn] nvarchar(50), [Inter-ID] int IDENTITY(1, 1), [Kod] nvarchar(255))")
        ' Intervall has the same layout as Förlängning, but its column is declared in lower case
        ' as månader, which matches the inserts exactly.
        conn.Execute("CREATE TABLE Intervall ([Intervall-ID] int IDENTITY(1, 1), [månader]  smallint DEFAULT 0, [Namn] nvarchar(25))")
        ' Månader is the number of years times 12, for example 12 år gives 144 and 20 år gives
        ' 240. The 19 rows get Intervall-ID 1 to 19, and PlaneradeÅtgärder stores these in
        ' [Intervall-ID].
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('1 månad', 1)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('3 månader', 3)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('6 månader', 6)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('9 månader', 9)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('1 år', 12)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('2 år',24)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('3 år',36)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('4 år',48)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('5 år',60)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('6 år',72)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('7 år',84)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('8 år',96)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('9 år',108)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('10 år',120)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('12 år',144)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('14 år',168)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('16 år',192)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('18 år',216)")
        conn.Execute("INSERT INTO Intervall (Namn, månader) VALUES ('20 år',240)")
        ' DDVal is ntext, so the same limits on comparing and sorting apply as for the other ntext
        ' columns.
        conn.Execute("CREATE TABLE Intressefält ([Synlig] smallint DEFAULT 0, [Gruppering] smallint DEFAULT 0, [Sortering] smallint DEFAULT 0, [Fält-ID] int IDENTITY(1, 1), [DDVal] ntext, [Label] nvarchar(255), [Visa] smallint DEFAULT 0, [Låst] smallint DEFAULT 0, [Typ] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [SenaständradAv] int DEFAULT 0, [SenaständradNär] nvarchar(25))")
        ' Prio is an int, and the table is created with no rows.
        conn.Execute("CREATE TABLE Intresseprioritering ([Namn] nvarchar(50), [Prio] int DEFAULT 0, [Prio-ID] int IDENTITY(1, 1))")
        conn.Execute("CREATE TABLE Kapitaltillskott ([Belopp] float DEFAULT 0, [Datum] nvarchar(10), [Fastighetsägare-ID] int DEFAULT 0, [KT-ID] int IDENTITY(1, 1), [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' [Kategori-ID] is the identity. Kostb and Kst are smallint flags here, while Avirader and
        ' other tables use columns with the same names to hold text.
        conn.Execute("CREATE TABLE Kategorier ([Brf] int DEFAULT 0, [Def]  smallint DEFAULT 0, [Förlkonto] nvarchar(5), [Kategori-ID] int IDENTITY(1, 1), [KategoriNamn] nvarchar(50), [Konto] nvarchar(5), [Kostb]  smallint DEFAULT 0, [Kst]  smallint DEFAULT 0, [LåstAv] int DEFAULT 0, [outhyrtkonto] nvarchar(5), [outhyrtkonto_kredit] nvarchar(5), [Fastighetsägare-ID] int DEFAULT 0, [tamedpåintresseanmälan] smallint DEFAULT 0)")
        ' Kategori-IDs come out as 1 to 6 in this order, and Hyresobjekt stores them in
        ' [Kategori-ID]. Bostadsrätt is the only row with Brf = -1 and the rest have 0, so code
        ' reading Brf must tell -1 apart from 0. Konto values 3011, 3012, 3013 and 3015 match
        ' accounts seeded in Kontoplan.
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('Bostad', '3011', '', 0)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('P-plats', '3015', '', 0)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('Garage', '3015', '', 0)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('Lokal (Ej momspliktig)', '3013', '', 0)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('Lokal (Mmspliktig)', '3012', '', 0)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn, Konto, Förlkonto, Brf) VALUES ('Bostadsrätt', '3011', '', -1)")
        ' Komihåg has its own identity and text dates, and no column that links a row to a
        ' property or agreement.
        conn.Execute("CREATE TABLE Komihåg ([Beskrivning] nvarchar(255), [Datum] nvarchar(10), [Komihåg-ID] int IDENTITY(1, 1), [SkapadNär] nvarchar(25), [skapadav] int DEFAULT 0)")
        ' Konto is nvarchar(5), and every account seeded here has four characters, so each fits.
        ' kst is a smallint flag, and aktivitet text up to 15 characters.
        conn.Execute("CREATE TABLE Kontoplan ([Konto] nvarchar(5), [Konto-ID] int IDENTITY(1, 1), [LåstAv] int DEFAULT 0, [Text] nvarchar(150), [Fastighetsägare-ID] int DEFAULT 0, [kst] smallint DEFAULT 0, [aktivitet] nvarchar(15))")
        ' Seeds the account plan. Every account referenced by the Bokföringskonton row and by
        ' Kategorier appears here.
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('1510', 'Hyresfordringar', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('1910', 'Kassa', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('1920', 'Plusgiro', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('1930', 'Bankgiro', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('2088', 'Yttre fond', 0)")
        ' The Text value keeps its trailing space. SQL Server's = comparison ignores trailing
        ' spaces, but a VB string comparison does not, so this text equals the trimmed name only
        ' when compared in SQL.
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('2426', 'Medlemmarnas inre fond ', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('2610', 'Utgående moms', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3011', 'Hyresintäkter(bostäder)', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3012', 'Hyresintäkter, lokaler momsregistrerade', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3013', 'Hyresintäkter, lokaler EJ momsregistrerade', 0)")
        ' 3014 and 3016 go into the account plan, but no seeded Kategorier row uses either of
        ' them.
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3014', 'Hyresintäkter, garage och p-platser momsregistrerade', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3015', 'Hyresintäkter, garage och p-platser EJ momsregistrerade', 0)")
        conn.Execute("INSERT INTO Kontoplan ([Konto], [Text], [LåstAv]) VALUES ('3016', 'Hyresintäkter, övriga objekt', 0)")
        ' Kontrakt stores [Förlängnings-ID] and [Uppsägnings-ID] from the seeded Förlängning and
        ' Uppsägning rows, and [Betalningssätt-ID] from Betalningssätt, which starts with no rows.
        conn.Execute("CREATE TABLE Kontrakt ([Betalningssätt-ID] int DEFAULT 0, [From] nvarchar(10), [Förlängnings-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Kontrakt-ID] int IDENTITY(1, 1), [Nr] nvarchar(15), [Tom] nvarchar(10), [Uppsagt]  smallint DEFAULT 0, [Uppsägnings-ID] int DEFAULT 0)")
        ' KontraktsRader counts [Rad-ID] from 1 and links back through [Kontrakt-ID]. Text holds
        ' up to 100 characters.
        conn.Execute("CREATE TABLE KontraktsRader ([Belopp] float DEFAULT 0, [From] nvarchar(10), [Hyresobjekt-ID] int DEFAULT 0, [Kontrakt-ID] int DEFAULT 0, [Rad-ID] int IDENTITY(1, 1), [Text] nvarchar(100), [Tom] nvarchar(10), [Uppsagt]  smallint DEFAULT 0)")
        ' Columns appear in the order written: Index1, Index10, Index11, Index12, then Index2 to
        ' Index9. SELECT * or access by position returns them in that order rather than in numeric
        ' order, so read them by name. År is nvarchar(4).
        conn.Execute("CREATE TABLE KPI ([Index1] float DEFAULT 0, [Index10] float DEFAULT 0, [Index11] float DEFAULT 0, [Index12] float DEFAULT 0, [Index2] float DEFAULT 0, [Index3] float DEFAULT 0, [Index4] float DEFAULT 0, [Index5] float DEFAULT 0, [Index6] float DEFAULT 0, [Index7] float DEFAULT 0, [Index8] float DEFAULT 0, [Index9] float DEFAULT 0, [År] nvarchar(4))")
        ' SkapadAv is a smallint in Krav and Påminnelser, while most tables store it as int.
        ' Values above 32767 fit only in the int columns.
        conn.Execute("CREATE TABLE Krav ([Avgift] float DEFAULT 0, [Avi-ID] int DEFAULT 0, [Fil] nvarchar(255), [Kod-ID] int DEFAULT 0, [Krav-ID] int IDENTITY(1, 1), [SkapadAv]  smallint DEFAULT 0, [SkapadNär] nvarchar(25), [Text] nvarchar(255))")
        ' Gemkök is a single character, nvarchar(1), and [Lghreg-ID] is the identity.
        conn.Execute("CREATE TABLE Lghregister ([Antalrum] nvarchar(15), [Fastighetsnyckel] nvarchar(25), [Gemkök] nvarchar(1), [Hyresobjekt-ID] int DEFAULT 0, [Kommun] nvarchar(50), [Kökstyp] nvarchar(25), [Lghkategori] nvarchar(25), [lghnr] nvarchar(15), [Lghreg-ID] int IDENTITY(1, 1), [Riksnyckelid] nvarchar(50), [Riksnyckelprefix] nvarchar(50))")
        ' Logg stores the old and new values as text, frånvad and tillvad, each up to 255
        ' characters, together with tabell and tabellid. A longer value makes the insert fail.
        conn.Execute("CREATE TABLE Logg ([aktion] nvarchar(50), [avvem] int DEFAULT 0, [frånvad] nvarchar(255), [Logg-ID] int IDENTITY(1, 1), [område] nvarchar(50), [SkapadNär] nvarchar(25), [tabell] nvarchar(50), [tabellid] int DEFAULT 0, [tillvad] nvarchar(255))")
        ' Medboende has no ID column. Huvudperson and PåAvi are smallint flags, and Procent is a
        ' float.
        conn.Execute("CREATE TABLE Medboende ([Avtals-ID] int DEFAULT 0, [Huvudperson]  smallint DEFAULT 0, [Hyresgäst-ID] int DEFAULT 0, [Procent] float DEFAULT 0, [PåAvi]  smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE Medgivande ([Aktion]  smallint DEFAULT 0, [Avtals-ID] int DEFAULT 0, [Hyresgäst-ID] int DEFAULT 0, [sekel] nvarchar(2))")
        conn.Execute("CREATE TABLE Medlemsregister ([Medlem-ID] int IDENTITY(1, 1), [From] nvarchar(10), [Tom] nvarchar(10), [Fastighetsägare-ID] int DEFAULT 0, [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0)")
        ' MOfält rows belong to a user through [Användar-ID]. Visa, Sortering and Summera all
        ' default to 0.
        conn.Execute("CREATE TABLE MOfält ([Fält-ID] int IDENTITY(1, 1), [Användar-ID] int DEFAULT 0, [Namn] nvarchar(50), [Visa] smallint DEFAULT 0, [Beskrivning] nvarchar(255), [Sortering] smallint DEFAULT 0, [Typ] nvarchar(25), [Summera] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE MomsAvier ([Avibelopp] float DEFAULT 0, [Avi-ID] int DEFAULT 0, [Avinummer] nvarchar(15), [Fastighets-ID] int DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [From] nvarchar(10), [Hyresgäst-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Moms] float DEFAULT 0, [Period] nvarchar(25), [Omsättning] float DEFAULT 0, [Betaldatum] nvarchar(10), [Momsbaseratpåbelopp] float DEFAULT 0)")
        conn.Execute("CREATE TABLE Motpart ([Motpart-ID] int IDENTITY(1, 1), [Namn] nvarchar(50), [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' NorLgh keeps DK as a single character and BasKonto as six, and it is created with no
        ' rows.
        conn.Execute("CREATE TABLE NorLgh ([Avinummer] nvarchar(15), [Bokförd] smallint DEFAULT 0, [Aktivitet] nvarchar(15), [BasKonto] nvarchar(6), [Belopp] float DEFAULT 0, [DK] nvarchar(1), [Kst] nvarchar(15), [Momskod] nvarchar(6), [Motpart] nvarchar(50), [Projekt] nvarchar(15), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Typ] nvarchar(25), [VerDatum] nvarchar(10), [VerText] nvarchar(255), [Verksamhet] nvarchar(15))")
        conn.Execute("CREATE TABLE Nyckeltyper ([LåstAv] int DEFAULT 0, [Namn] nvarchar(25), [Nyckeltyp-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' SkapadNär comes from Date.Now.ToString, so its text format follows the current culture.
        ' The IDs are Lägenhetsnyckel 1 through Tvättstugenyckel 5, and Nycklar stores them in
        ' [Nyckeltyp-ID].
        conn.Execute("INSERT INTO Nyckeltyper (Namn, SkapadNär, SkapadAv, LåstAv) VALUES ('Lägenhetsnyckel','" & Date.Now.ToString & "',0,0)")
        conn.Execute("INSERT INTO Nyckeltyper (Namn, SkapadNär, SkapadAv, LåstAv) VALUES ('Lokalnyckel','" & Date.Now.ToString & "',0,0)")
        conn.Execute("INSERT INTO Nyckeltyper (Namn, SkapadNär, SkapadAv, LåstAv) VALUES ('Garagenyckel','" & Date.Now.ToString & "',0,0)")
        conn.Execute("INSERT INTO Nyckeltyper (Namn, SkapadNär, SkapadAv, LåstAv) VALUES ('Förrådsnyckel','" & Date.Now.ToString & "',0,0)")
        conn.Execute("INSERT INTO Nyckeltyper (Namn, SkapadNär, SkapadAv, LåstAv) VALUES ('Tvättstugenyckel','" & Date.Now.ToString & "',0,0)")
        ' Avtalsnycklar links to Nycklar through [Nyckel-ID]. Märkning1 and Märkning2 are 12
        ' characters and utlämnadannanpersonnr 11, while antal is a smallint starting at 0.
        conn.Execute("CREATE TABLE Nycklar ([borttappad]  smallint DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [Märkning1] nvarchar(12), [Märkning2] nvarchar(12), [Nyckel-ID] int IDENTITY(1, 1), [Nyckeltyp-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [utlämnadannanpersonnamn] nvarchar(25), [utlämnadannanpersonnr] nvarchar(11), [utlämnadav] nvarchar(50), [utlämnadavid] int DEFAULT 0, [utlämnaddatum] nvarchar(10), [visadleg]  smallint DEFAULT 0, [återlämnaddatum] nvarchar(10), [antal] smallint DEFAULT 0, [utlämnadavextid] int DEFAULT 0)")
        ' [Nyheter-ID] is a plain int here, so rows hold 0 unless the writing code sets it. Text
        ' is ntext.
        conn.Execute("CREATE TABLE Nyheter ([Datum] nvarchar(10), [Läst] smallint DEFAULT 0, [Nyheter-ID] int DEFAULT 0, [Användar-ID] int DEFAULT 0, [Rubrik] nvarchar(255), [Text] ntext, [url] nvarchar(255))")
        conn.Execute("CREATE TABLE Ombyggnation ([Beskrivning] nvarchar(255), [Datum] nvarchar(10), [Förslag]  smallint DEFAULT 0, [Ombyggnation-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Ombyggnationsobjekt holds two object links, [Hyresobjekt-ID] and [Hyresobjekt-ID1], next
        ' to a Relation text of up to 25 characters.
        conn.Execute("CREATE TABLE Ombyggnationsobjekt ([Hyresobjekt-ID] int DEFAULT 0, [Hyresobjekt-ID1] int DEFAULT 0, [Ombyggnation-ID] int DEFAULT 0, [Relation] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Beskrivning] nvarchar(255), [Datum] nvarchar(10), [Förslag] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE Ombyggnationsåtgärder ([Ombyggnation-ID] int DEFAULT 0, [Åtg-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Område ([LåstAv] int DEFAULT 0, [Namn] nvarchar(100), [Område-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [tamedpåintresseanmälan] smallint DEFAULT 0)")
        ' Områdestruktur pairs [Område-ID1] with [Område-ID2]. Nothing in the schema stops a pair
        ' from repeating or an ID from being paired with itself.
        conn.Execute("CREATE TABLE Områdestruktur ([LåstAv] int DEFAULT 0, [Område-ID1] int DEFAULT 0, [Område-ID2] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Outhyrt ([Period] nvarchar(25), [Fastighetsägare-ID] int DEFAULT 0, [Bokförd] smallint DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE OuthyrtBokfört ([Journal] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Period] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Outhyrtreskontra ([Period] nvarchar(25), [Belopp] float DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0)")
        ' addavgift is a smallint flag beside a float avgift and an int avgiftkod. Lghnr is
        ' nvarchar(10), the same width as Hyresobjekt.Lghnr.
        conn.Execute("CREATE TABLE Pantbrev ([From] nvarchar(10), [Hyresobjekt-ID] int DEFAULT 0, [Långivare-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [nr] nvarchar(50), [Pantbrev-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tom] nvarchar(10), [addavgift] smallint DEFAULT 0, [avgift] float DEFAULT 0, [avgiftkod] int DEFAULT 0, [avitext] nvarchar(50), [Lghnr] nvarchar(10))")
        conn.Execute("CREATE TABLE Pantdokument ([Pantbrev-ID] int DEFAULT 0, [dokument] nvarchar(255))")
        conn.Execute("CREATE TABLE PeriodAviJournaler ([Avi-ID] int DEFAULT 0, [Datum] nvarchar(10), [Journal] int DEFAULT 0, [Journalfil] nvarchar(255))")
        conn.Execute("CREATE TABLE Portalkunder ([Fastighetsägare-ID] int DEFAULT 0, [Katalog] nvarchar(255), [Portalkund-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [password] nvarchar(25), [upplagd] smallint DEFAULT 0, [upplagdär] nvarchar(255), [username] nvarchar(255))")
        conn.Execute("CREATE TABLE Procentuppräkning ([Proc-ID] int IDENTITY(1, 1), [Avtals-ID] int DEFAULT 0, [Procent] float DEFAULT 0, [Datum] nvarchar(10), [SkapadNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [Bashyra] float DEFAULT 0, [Basår] nvarchar(4), [Tom] nvarchar(10))")
        ' Planåtg-ID is not IDENTITY and defaults to 0, so the inserting code has to supply it.
        conn.Execute("CREATE TABLE PlaneradeÅtgärder ([caKostnad] float DEFAULT 0, [Fastighets-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Intervall-ID] int DEFAULT 0, [Kod-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Notering] nvarchar(255), [Planåtg-ID] int DEFAULT 0, [Senastutförd] nvarchar(25), [Skapadnär] nvarchar(25), [Åtg-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Påminnelser ([Avgift] float DEFAULT 0, [Avi-ID] int DEFAULT 0, [Fil] nvarchar(255), [Kod-ID] int DEFAULT 0, [Påminnelse-ID] int IDENTITY(1, 1), [SkapadAv]  smallint DEFAULT 0, [SkapadNär] nvarchar(25), [Text] nvarchar(255))")
        conn.Execute("CREATE TABLE Påminnelsetexter ([Påmtext-ID] int DEFAULT 0, [Rubrik] nvarchar(50), [Text] nvarchar(255))")
        ' Intervall here is an int and Intervalltyp a smallint, both stored on the row itself
        ' rather than as a link to the Intervall table.
        conn.Execute("CREATE TABLE Rondering ([Rondering-ID] int IDENTITY(1, 1), [Rondhändelsetyp-ID] int DEFAULT 0, [Användar-ID] int DEFAULT 0, [Beskrivning] nvarchar(255), [Datum] nvarchar(10), [Fastighets-ID] int DEFAULT 0, [Intervall] int DEFAULT 0, [Intervalltyp] smallint DEFAULT 0, [Kontakt-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Visanär] int DEFAULT 0, [Visaunderkomihåg] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE Ronderingsdokument ([Rondhändelse-ID] int DEFAULT 0, [Datum] nvarchar(10), [Dokument-ID] int DEFAULT 0, [Rondering-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Ronderingshändelse gets its own [Rondhändelse-ID], which Ronderingsdokument and
        ' Ronderingsnoteringar store.
        conn.Execute("CREATE TABLE Ronderingshändelse ([Rondering-ID] int DEFAULT 0, [Rondhändelse-ID] int IDENTITY(1, 1), [Datum] nvarchar(10), [Planerad] nvarchar(10), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [utförd] nvarchar(25))")
        conn.Execute("CREATE TABLE Ronderingsnoteringar ([Rondhändelse-ID] int DEFAULT 0, [Datum] nvarchar(10), [Notering] nvarchar(255), [Rondering-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Rondhändelsetyper ([Namn] nvarchar(50), [Rondhändelsetyp-ID] int IDENTITY(1, 1), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Rum ([LåstAv] int DEFAULT 0, [Namn] nvarchar(25), [Rum-ID] int IDENTITY(1, 1))")
        ' The 14 rows get Rum-ID 1 to 14 in insert order. Only Namn is given, so LåstAv takes its
        ' DEFAULT of 0.
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Hall')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Kök')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Vardagsrum')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Sovrum 1')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Sovrum 2')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Sovrum 3')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Sovrum 4')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Badrum')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('WC')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Kokvrå')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Pentry')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Inglasad balkong')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Balkong')")
        conn.Execute("INSERT INTO Rum (Namn) VALUES ('Sovalkov')")
        conn.Execute("CREATE TABLE Rumomdömme ([Fastighet-ID] int DEFAULT 0, [Gradering-ID] int DEFAULT 0, [Hyresobjekt-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Notering] nvarchar(255), [Rum-ID] int DEFAULT 0, [Skapadav] int DEFAULT 0, [Skapadnär] nvarchar(25))")
        ' Rumsdelar is created empty. Its identity [Rumsdel-ID] is the value stored in the
        ' ...rumsdelar link tables, Åtgärder and Åtgärdsregler.
        conn.Execute("CREATE TABLE Rumsdelar ([Namn] nvarchar(50), [Rumsdel-ID] int IDENTITY(1, 1), [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Samaviserat stores pairs of agreement IDs with no rule on their order, so one pair can
        ' be saved as A,B or as B,A, and a lookup has to check both columns.
        conn.Execute("CREATE TABLE Samaviserat ([Avtals-ID1] int DEFAULT 0, [Avtals-ID2] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Serviceavtal ([Beloppstyp] nvarchar(50), [Savtal-ID] int IDENTITY(1, 1), [Tomdatum] nvarchar(10), [Kontakt-ID] int DEFAULT 0, [Fastigheter] nvarchar(255), [Avtalstyp] nvarchar(50), [Fromdatum] nvarchar(10), [UppsägningsTid-ID] int DEFAULT 0, [FörlängningsTid-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Uppsagt] smallint DEFAULT 0, [filnamn] nvarchar(255), [Anteckningar] ntext, [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE ServiceAvtalbilder ([SAvtal-ID] int DEFAULT 0, [Bild-ID] int DEFAULT 0, [Skapad] nvarchar(25), [SkapadAv] int DEFAULT 0)")
        ' No row is inserted, so a new database starts with an empty Settings table.
        ' Dröjsmålsinställningar and KPI are also created empty.
        conn.Execute("CREATE TABLE Settings ([AG_Kundnummer] nvarchar(6) DEFAULT '', [antalpåminnankrav]  smallint DEFAULT 0, [användsie]  smallint DEFAULT 0, [aviheader]  smallint DEFAULT 0, [avilåst] nvarchar(50) DEFAULT '', [avimall]  smallint DEFAULT 0, [BrfJournalval]  smallint DEFAULT 0, [dbsversion] nvarchar(15) DEFAULT '', [Dokumeramallpath] nvarchar(255) DEFAULT '', [egnarapporter] nvarchar(255) DEFAULT '', [glömejdgr]  smallint DEFAULT 0, [InbVal]  smallint DEFAULT 0, [Journalval]  smallint DEFAULT 0, [KollaOCR]  smallint DEFAULT 0, [kostb]  smallint DEFAULT 0, [kst]  smallint DEFAULT 0, [mo_ordning]  smallint DEFAULT 0, [mo_visaalla]  smallint DEFAULT 0, [SIEpath] nvarchar(255) DEFAULT '', [skrivejutAG]  smallint DEFAULT 0, [smtp] nvarchar(100) DEFAULT '', [SQLdatabas] nvarchar(20) DEFAULT '', [SQLodbc] nvarchar(20) DEFAULT '', [SQLserver] nvarchar(50) DEFAULT '', [SQLval]  smallint DEFAULT 0, [taenbackupvidutloggning]  smallint DEFAULT 0, [webbdatabasnamn] nvarchar(50) DEFAULT '', [visaAGmedd]  smallint DEFAULT 0, [visaavidatum]  smallint DEFAULT 0, [visaaviellerkategori]  smallint DEFAULT 0, [visaguide]  smallint DEFAULT 0, [visainteAGkonto]  smallint DEFAULT 0, [visakomihåg]  smallint DEFAULT 0, [DepJournalval] smallint DEFAULT 0, [HöjningLåst] nvarchar(50) DEFAULT '', [InbetalningLåst] nvarchar(50) DEFAULT '', [SQLhuvudkatalog] nvarchar(255) DEFAULT '', [SSL] smallint DEFAULT 0, [agpath] nvarchar(255) DEFAULT '', [angeffdatumomgammalperiod] smallint DEFAULT 0, [antalvisadeobjekt] smallint DEFAULT 0, [använddeposition] smallint DEFAULT 0, [användsrumsdelar] smallint DEFAULT 0, [aviseringserie] nvarchar(255) DEFAULT '', [boendeportal_användarnamn] nvarchar(255) DEFAULT '', [boendeportal_lösenord] nvarchar(255) DEFAULT '', [bokaouthyrt] smallint DEFAULT 0, [checkfornew_fel] smallint DEFAULT 0, [checkfornew_intresse] smallint DEFAULT 0, [checkfornew_nyheter] smallint DEFAULT 0, [defaultbetsätt] nvarchar(255) DEFAULT '', [depositionkod] int DEFAULT 0, [eavtal_accountid] nvarchar(255) DEFAULT '', [eavtal_accountkey] nvarchar(255) DEFAULT '', [efpath] nvarchar(255) DEFAULT '', [egenkontoplan] smallint DEFAULT 0, [ejuthyrtserie] nvarchar(255) DEFAULT '', [epostval] smallint DEFAULT 0, [felanmälanrubrik] nvarchar(255) DEFAULT '', [förvaltarportal_lästimmar] smallint DEFAULT 0, [förvaltarportal_port] nvarchar(255) DEFAULT '', [portalkundnummer] nvarchar(255) DEFAULT '', [portalkundkatalog] nvarchar(255) DEFAULT '', [hanteraunderskott] smallint DEFAULT 0, [hanteraunderskottmax] float DEFAULT 0, [hanteraöverskott] smallint DEFAULT 0, [hanteraöverskottmax] float DEFAULT 0, [homeq_password] nvarchar(255) DEFAULT '', [homeq_user] nvarchar(255) DEFAULT '', [huvudkatalog] nvarchar(255) DEFAULT '', [inbetalningsserie] nvarchar(255) DEFAULT '', [inrefondserie] nvarchar(255) DEFAULT '', [intresseportal_kolumner] smallint DEFAULT 0, [intresseportal_kundid] nvarchar(255) DEFAULT '', [intresseportal_password] nvarchar(255) DEFAULT '', [intresseportal_pultext] ntext DEFAULT '', [intresseportal_rubriker] ntext DEFAULT '', [intresseportal_svar] ntext DEFAULT '', [intresseportal_text] ntext DEFAULT '', [intresseportal_tomgräns] smallint DEFAULT 0, [intresseportal_visapul] smallint DEFAULT 0, [konteranbortunderskott] smallint DEFAULT 0, [konteranbortunderskottkonto] nvarchar(255) DEFAULT '', [koppling_vismabyråstöd] smallint DEFAULT 0, [koppling_vismabyråstödgemensampath] nvarchar(255) DEFAULT '', [koppling_vismabyråstödpath] nvarchar(255) DEFAULT '', [kpiurl] nvarchar(255) DEFAULT '', [läsejingamlaavier] smallint DEFAULT 0, [mobilinfo_användarnamn] nvarchar(255) DEFAULT '', [mobilinfo_kundid] int DEFAULT 0, [mobilinfo_lastupdate] nvarchar(25) DEFAULT '', [mobilinfo_lösenord] nvarchar(255) DEFAULT '', [mobilkundnummer] int DEFAULT 0, [momsredovisningsperiod] smallint DEFAULT 0, [periodiserahalvårsavier] smallint DEFAULT 0, [periodiserakvartalsavier] smallint DEFAULT 0, [periodiseraårsavier] smallint DEFAULT 0, [publiceraalltid] smallint DEFAULT 0, [skapatilläggpåunderskott] smallint DEFAULT 0, [skapatilläggpåunderskottkod] int DEFAULT 0, [skrivjournalerdirekt] smallint DEFAULT 0, [skrivkvittoomöverellerunderskott] smallint DEFAULT 0, [skrivutdepositionskvitto] smallint DEFAULT 0, [smtp_default] smallint DEFAULT 0, [smtp_passw] nvarchar(50) DEFAULT '', [smtp_port] int DEFAULT 0, [smtp_useaut] smallint DEFAULT 0, [smtp_user] nvarchar(100) DEFAULT '', [snabbauppavisering] smallint DEFAULT 0, [stödbelopp1] float DEFAULT 0, [stödbelopp2] float DEFAULT 0, [stödbelopp3] float DEFAULT 0, [stödbelopp4] float DEFAULT 0, [taalltidmedsamaviserat] smallint DEFAULT 0, [tabortbackadeavier] smallint DEFAULT 0, [tabortångradebetalningar] smallint DEFAULT 0, [tamedlghnrpåadress] smallint DEFAULT 0, [visakomihågperanvändare] smallint DEFAULT 0, [visakontrollfråga] smallint DEFAULT 0, [visakön] smallint DEFAULT 0, [visapersonnummerpårapporter] smallint DEFAULT 0, [webfel_extracheckbox] smallint DEFAULT 0, [webfel_extracheckboxtext] ntext DEFAULT '', [webfel_felsvar] ntext DEFAULT '', [webfel_kundnr] nvarchar(255) DEFAULT '', [webfel_mailsvar] ntext DEFAULT '', [webfel_password] nvarchar(255) DEFAULT '', [webfel_text] ntext DEFAULT '', [webfel_villhapåepost] smallint DEFAULT 0, [webfel_villhapåepost_adress] nvarchar(255) DEFAULT '', [yttrefondserie] nvarchar(255) DEFAULT '', [ändraagffdatum] smallint DEFAULT 0)")
        conn.Execute("CREATE TABLE SidFot ([Fastighetsägare-ID] int DEFAULT 0, [fält_1] nvarchar(255), [fält_2] nvarchar(255), [fält_3] nvarchar(255), [fält_4] nvarchar(255), [fält_5] nvarchar(255), [fält_6] nvarchar(255), [fält_7] nvarchar(255), [fält_8] nvarchar(255), [fält_9] nvarchar(255))")
        ' SIE stores Journal as nvarchar(10), while SIE1 stores it as smallint. SIE also has a
        ' plain int [SIE-ID] rather than an identity.
        conn.Execute("CREATE TABLE SIE ([Bolag] nvarchar(10), [Datum] nvarchar(10), [Debet] float DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [FN] nvarchar(100), [Journal] nvarchar(10), [Konto] nvarchar(6), [Kostb] nvarchar(10), [Kredit] float DEFAULT 0, [Kst] nvarchar(10), [Notering] nvarchar(255), [SIE-ID] int DEFAULT 0, [Överförd]  smallint DEFAULT 0, [ÖverfördAv] int DEFAULT 0, [ÖverfördNär] nvarchar(25), [Serie] nvarchar(10))")
        conn.Execute("CREATE TABLE SIE1 ([Avi-ID] int DEFAULT 0, [Bolag] nvarchar(10), [Datum] nvarchar(10), [Debet] float DEFAULT 0, [Fastighetsägare-ID] int DEFAULT 0, [Journal]  smallint DEFAULT 0, [Konto] nvarchar(6), [Kostb] nvarchar(10), [Kredit] float DEFAULT 0, [Kst] nvarchar(10), [Överförd]  smallint DEFAULT 0, [ÖverfördAv] int DEFAULT 0, [ÖverfördNär] nvarchar(25))")
        ' Avgift is a float and Inbetald a ten-character text date. [Avgift-ID] counts from 1.
        conn.Execute("CREATE TABLE SK_årsavgifter ([Könamn] nvarchar(255), [Hyresgäst-ID] int DEFAULT 0, [Avserår] nvarchar(255), [Inbetald] nvarchar(10), [Avgift-ID] int IDENTITY(1, 1), [Avgift] float DEFAULT 0)")
        conn.Execute("CREATE TABLE Stadsdelar ([Namn] nvarchar(50), [Stadsdel-ID] int IDENTITY(1, 1), [Adress] nvarchar(50), [Postadress] nvarchar(255), [Postnr] nvarchar(10), [Stad] nvarchar(255), [Telefon] nvarchar(25), [Telefax] nvarchar(50), [direktör] nvarchar(255), [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Styrelse ([Adress] nvarchar(50), [epost] nvarchar(25), [Fastighetsägare-ID] int DEFAULT 0, [Hyresgäst-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [Namn] nvarchar(50), [Ort] nvarchar(50), [Postnr] nvarchar(6), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Styrelse-ID] int IDENTITY(1, 1), [telefon] nvarchar(25), [uppgift] nvarchar(25))")
        conn.Execute("CREATE TABLE Styrelsemedlemmar ([Fastighetsägare-ID] int DEFAULT 0, [Hyresgäst-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Skapadav] int DEFAULT 0, [Skapadnär] nvarchar(25))")
        conn.Execute("CREATE TABLE Stödboende ([Hyresgäst-ID] int DEFAULT 0, [Fromdatum] nvarchar(10), [Tomdatum] nvarchar(10), [Stadsdel-ID] int DEFAULT 0, [Stödnivå] nvarchar(50), [Stödbelopp] float DEFAULT 0, [SenaständradAv] int DEFAULT 0, [SenaständradNär] nvarchar(25), [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Sökande keeps both an [Område-ID] int and an Område text of up to 100 characters.
        ' [Medsökande-ID] and prio are ints starting at 0.
        conn.Execute("CREATE TABLE Sökande ([Hyresgäst-ID] int DEFAULT 0, [Inlagd] nvarchar(10), [Kategori-ID] int DEFAULT 0, [Låstav] int DEFAULT 0, [Maxhyra] int DEFAULT 0, [Minstorlek] int DEFAULT 0, [Område-ID] int DEFAULT 0, [Skapadnär] nvarchar(25), [Sökande-ID] int IDENTITY(1, 1), [Tom] nvarchar(10), [Typer] nvarchar(25), [webönskemål] nvarchar(255), [sk_regavgift] float DEFAULT 0, [sk_regavgift_betald] nvarchar(255), [sk_regavgift_könamn] nvarchar(255), [sk_regavgift_kö2namn] nvarchar(255), [sk_regavgift_kö2] nvarchar(255), [sk_regavgift_kö2_betald] nvarchar(255), [Medsökande-ID] int DEFAULT 0, [Område] nvarchar(100), [SenastÄndradNär] nvarchar(25), [prio] int DEFAULT 0)")
        ' Konto here is nvarchar(6), while Tilläggskoder.Konto is nvarchar(5). [Kod-ID] takes
        ' values from Tilläggskoder, which starts empty. Månad and period are smallints, and
        ' årmånad is an int.
        conn.Execute("CREATE TABLE Tillägg ([Avtals-ID] int DEFAULT 0, [Belopp] float DEFAULT 0, [Engångsbelopp]  smallint DEFAULT 0, [Fromdatum] nvarchar(10), [Kod-ID] int DEFAULT 0, [Konto] nvarchar(6), [LåstAv] int DEFAULT 0, [Momssats] float DEFAULT 0, [Månad]  smallint DEFAULT 0, [Nytt-ID] int DEFAULT 0, [Ordningstal]  smallint DEFAULT 0, [period]  smallint DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Text] nvarchar(50), [Textpåavi] nvarchar(30), [Tilläggs-ID] int IDENTITY(1, 1), [Tomdatum] nvarchar(10), [årmånad] int DEFAULT 0, [Tilläggsavi-ID] int DEFAULT 0, [statligtstöd] smallint DEFAULT 0, [dmrtext] nvarchar(255), [SenastÄndradAv] int DEFAULT 0, [SenastÄndradNär] nvarchar(25))")
        conn.Execute("CREATE TABLE Tilläggskoder ([Kod-ID] int IDENTITY(1, 1), [Konto] nvarchar(5), [LåstAv] int DEFAULT 0, [Namn] nvarchar(50), [Fastighetsägare-ID] int DEFAULT 0)")
        ' Typrum and Typutrustning pair a seeded HyresobjektTyp with a Rum or Utrustning row. Both
        ' are created with no rows.
        conn.Execute("CREATE TABLE Typrum ([HyresobjektTyp-ID] int DEFAULT 0, [Rum-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Typutrustning ([HyresobjektTyp-ID] int DEFAULT 0, [Utrustning-ID] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Uppsägning ([LåstAv] int DEFAULT 0, [Månader]  smallint DEFAULT 0, [Namn] nvarchar(50), [Uppsägnings-ID] int IDENTITY(1, 1))")
        ' These rows get Uppsägnings-ID 1 to 7 in this order, from 1 månad to 24 månader. Avtal,
        ' Kontrakt and HSB1 store these IDs.
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('1 månad', 1)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('2 månader', 2)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('3 månader', 3)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('6 månader', 6)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('9 månader', 9)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('12 månader', 12)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('24 månader', 24)")
        conn.Execute("CREATE TABLE Utrustning ([Beskrivning] nvarchar(25), [Namn] nvarchar(50), [Utrustning-ID] int IDENTITY(1, 1))")
        ' The 10 rows get Utrustning-ID 1 to 10 in insert order. Typutrustning, the equipment
        ' tables and Åtgärdsregler refer to these IDs.
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Spis')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Spishäll')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Ugn')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Fläkt')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Fläktkåpa')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Kyl')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Frys')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Kyl/Frys')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Mikrovågsugn')")
        conn.Execute("INSERT INTO Utrustning (Namn) VALUES ('Kokplatta')")
        ' Avtal stores the [Verksamhet-ID] that Verksamhet supplies. Verksamhetsinriktning has
        ' only a Namn column and no key.
        conn.Execute("CREATE TABLE Verksamhet ([Verksamhet-ID] int IDENTITY(1, 1), [Namn] nvarchar(50))")
        conn.Execute("CREATE TABLE Verksamhetsinriktning ([Namn] nvarchar(50))")
        ' Visma_Business holds text settings per owner (Sökväg, custno, serieno) and an int verno
        ' starting at 0.
        conn.Execute("CREATE TABLE Visma_Business ([Fastighetsägare-ID] int DEFAULT 0, [Sökväg] nvarchar(255), [custno] nvarchar(255), [serieno] nvarchar(255), [usekundreskontra] smallint DEFAULT 0, [verno] int DEFAULT 0)")
        conn.Execute("CREATE TABLE Yttrefond ([Belopp] float DEFAULT 0, [Beskrivning] nvarchar(255), [Datum] nvarchar(10), [debet] nvarchar(5), [Fastighetsägare-ID] int DEFAULT 0, [Journal]  smallint DEFAULT 0, [kredit] nvarchar(5), [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [YF-ID] int IDENTITY(1, 1))")
        conn.Execute("CREATE TABLE Åtgbilder ([Bild-ID] int DEFAULT 0, [Skapad] nvarchar(25), [Skapadav] int DEFAULT 0, [Åtg-ID] int DEFAULT 0, [visaimobil] smallint DEFAULT 0)")
        ' Åtgärder links to rooms, room parts and equipment through [Rum-ID], [Rumsdel-ID] and
        ' [Utrustning-ID]. It also has two more int columns, fa and ho, and the cost columns are
        ' separate floats.
        conn.Execute("CREATE TABLE Åtgärder ([Arbetskostnad] float DEFAULT 0, [Bes-ID] int DEFAULT 0, [Beskrivning] nvarchar(255), [Datum] nvarchar(10), [fa] int DEFAULT 0, [Fel-ID] int DEFAULT 0, [HGKod-ID] int DEFAULT 0, [HGkost] float DEFAULT 0, [ho] int DEFAULT 0, [Kod-ID] int DEFAULT 0, [LåstAv] int DEFAULT 0, [Materialkostnad] float DEFAULT 0, [Resekostnad] float DEFAULT 0, [Rum-ID] int DEFAULT 0, [Skapadav] int DEFAULT 0, [SkapadNär] nvarchar(25), [Utförd]  smallint DEFAULT 0, [Åtg-ID] int IDENTITY(1, 1), [Ansvarig_Användare] int DEFAULT 0, [Ansvarig_Extern] int DEFAULT 0, [Rumsdel-ID] int DEFAULT 0, [Utrustning-ID] int DEFAULT 0)")
        ' The IDENTITY column here is Regel-ID, while Kod-ID is a plain int that defaults to 0.
        conn.Execute("CREATE TABLE Åtgärdskoder ([Beskrivning] nvarchar(255), [Kod-ID] int IDENTITY(1, 1), [Låstav] int DEFAULT 0, [Namn] nvarchar(100), [Regel-ID] int DEFAULT 0, [Skapadnär] nvarchar(25), [SkapadAv] int DEFAULT 0)")
        ' [Regel-ID] is the identity here. Åtgärdskoder stores a [Regel-ID] value in a plain int
        ' column that defaults to 0.
        conn.Execute("CREATE TABLE Åtgärdsregler ([Aktion] int DEFAULT 0, [Regel-ID] int IDENTITY(1, 1), [Utrustning-ID] int DEFAULT 0, [Rumsdel-ID] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25))")
        ' Överlåtelser links two agreements through [Avtals-ID] and [Avtals-ID2]. Endastdel and
        ' Arv are smallint flags.
        conn.Execute("CREATE TABLE Överlåtelser ([Andel] float DEFAULT 0, [Arv]  smallint DEFAULT 0, [Avtals-ID] int DEFAULT 0, [Datum] nvarchar(10), [Endastdel]  smallint DEFAULT 0, [LåstAv] int DEFAULT 0, [SkapadAv] int DEFAULT 0, [SkapadNär] nvarchar(25), [Tilläggsköpeskilling] float DEFAULT 0, [ÖV-ID] int IDENTITY(1, 1), [Avtals-ID2] int DEFAULT 0)")
        ' Översättning has no key, so rows are found by matching Språknamn, Orginaltext and
        ' Programområde text, each up to 255 characters.
        conn.Execute("CREATE TABLE Översättning ([Språknamn] nvarchar(255), [Översättning] nvarchar(255), [Orginaltext] nvarchar(255), [Programområde] nvarchar(255), [Fältnamn] nvarchar(255))")
        ' True is the only value this method returns. A failing Execute raises an exception
        ' instead, so callers find out about a failure by catching it, and a False result never
        ' happens.
        Return True
    End Function


End Class
