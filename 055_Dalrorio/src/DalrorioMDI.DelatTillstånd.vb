' Keeps the program's process-wide state as Shared members of the MDI form (settings, the ADODB
' connection, notice margins and one in-memory collection per table) and fills it from the
' database. LäsAllt runs the loaders in dependency order: code lists and lookup tables first, then
' the holdings, the per-user owner filter, and the collections that link to objects already
' loaded. Each table loader opens a recordset through Läs and reads columns through Värde, so a
' missing or NULL column falls back to a default. It then builds a fresh collection and publishes
' it by assigning the matching Database_ property, and three of these setters also copy the value
' into progsetting. Narrower readers reload notices, rooms and equipment, share values, owners and
' pledges for one contract, object or property on demand, and SparaAviinställningar writes the
' notice margins back.
Imports System.IO
Imports System.Data.SqlClient
Imports cl_skapa

' The program's shared state: the settings, the connections and the Database_* collections the rest
' of the program reads as DalrorioMDI.X (or bare, through ModuleGlob), and the loaders that fill them.
Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

#Region "Delat tillstånd"
    ''' <summary>
    ''' Backing fields for the Database_ properties below. The table loaders build a new collection
    ''' and assign it through the property instead of clearing the old one, so code that kept a
    ''' reference to an earlier collection still sees the old contents after a reload.
    ''' </summary>
    Private Shared mystegversion As Integer
    Private Shared myUsercol As userColl
    Private Shared myägarecoll As ÄGCollection
    Private Shared myavtalcoll As AvtalCollection
    Private Shared mykontoplan As KontoColl
    Private Shared myhocoll As HOCollection
    Private Shared mykoder As KoderCollection
    Private Shared myhgcoll As HGCollection
    Private Shared myextkontcoll As extkontaktColl
    Private Shared myfastcoll As FastCollection
    Private Shared myfastadrcoll As FastAdrCollection
    Private Shared mykategorier As KategoriCollection
    Private Shared mytyper As TypCollection
    Private Shared myupps As UppsCollection
    Private Shared myförl As FörlCollection
    Private Shared myutrustning As cl_teknik.UtrustningsColl
    Private Shared myrumsdelar As cl_teknik.rumsdelcollection
    Private Shared myrumstyper As cl_teknik.RumsTypCollection
    Private Shared mydokumenttypcoll As dokumenttypcoll
    Private Shared myfelcoll As cl_teknik.FelCollection
    Private Shared myåtgärdscoll As cl_teknik.ÅtgColl
    Private Shared mynyckeltypcoll As cl_teknik.nyckeltypCollection
    Private Shared mynyckelcoll As cl_teknik.NyckelCollection
    Private Shared myefakturabanker As Efakturabanker
    Private Shared myområdescoll As områdescoll
    Private Shared mysökandecoll As sökandecoll
    Private Shared mybildcoll As cl_teknik.BildCollection
    Private Shared mypåmtexter As PåmtextColl

    ''' <summary>The rights areas of AnvRights.Område, in the order frmUserRights lists them.</summary>
    Private Shared ReadOnly Rättighetsområden() As String = {"Skapa/Ändra - Ägare/Fastigheter/Hyresobjekt", "Skapa/Ändra - Hyresgäster", "Skapa/Ändra - Avtal", "Skapa - Kontrakt", "Skapa - Kontraktförslag", "Skapa/Ändra - Registerdata", "Utföra - Avisering/Påminnelser", "Utföra - Inbetalningar", "Utföra - Hyresförändring", "Inställningar", "Nyckelhantering", "Teknisk förvaltning", "Databashantering"}

    Public Shared Property progsetting() As progsettings
        Get
            ' The settings object is created on first read, so code that reads progsetting before
            ' Läsinställningar gets a progsettings with its own defaults rather than Nothing.
            ' Assigning Nothing lasts only until the next read, which creates a new one.
            If myprogsetting Is Nothing Then myprogsetting = New progsettings
            Return myprogsetting
        End Get
        Set(ByVal value As progsettings)
            myprogsetting = value
        End Set
    End Property
    Public Shared Property connobj() As ADODB.Connection
        Get
            ' Every ADODB read and write in this file goes through this connection: Läs, the
            ' parameterised Commands, the KPI calculator and cl_skapa. If it cannot be used, Läs
            ' returns Nothing and the table loaders publish empty collections, while the
            ' Command-based readers raise the error to their caller.
            Return conn1
        End Get
        Set(ByVal value As ADODB.Connection)
            conn1 = value
        End Set
    End Property
    Public Shared Property Stegversion() As Integer
        Get
            Return mystegversion
        End Get
        Set(ByVal value As Integer)
            mystegversion = value
        End Set
    End Property
    Public Shared Property progversion() As String
        Get
            Return myver
        End Get
        Set(ByVal value As String)
            myver = value
        End Set
    End Property
    Public Shared Property HelpFileName() As String
        Get
            Return myHelpFileName
        End Get
        Set(ByVal value As String)
            myHelpFileName = value
        End Set
    End Property
    Public Shared Property frmMinaObjekt() As frm_minaobjekt
        Get
            Return Myfrmminaobjekt
        End Get
        Set(ByVal value As frm_minaobjekt)
            Myfrmminaobjekt = value
        End Set
    End Property
    Public Shared Property frmMinaBet() As frmBetalningar
        Get
            Return MyfrmMinaBet
        End Get
        Set(ByVal value As frmBetalningar)
            MyfrmMinaBet = value
        End Set
    End Property
    Public Shared Property toolwindow() As Tools
        Get
            Return currfrmtl
        End Get
        Set(ByVal value As Tools)
            currfrmtl = value
        End Set
    End Property
    Public Shared Property avimargbgocr1() As Avisering.avimarginaler
        Get
            ' The four notice-margin properties are filled together by LäsAviinställningar, one
            ' per Aviinställningar Typ. SparaAviinställningar writes back exactly these four
            ' objects, so changing their fields in place is what gets saved.
            Return mybgocr1
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            mybgocr1 = value
        End Set
    End Property
    Public Shared Property avimargbgocr3() As Avisering.avimarginaler
        Get
            Return mybgocr3
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            mybgocr3 = value
        End Set
    End Property
    Public Shared Property avimargpgocr1() As Avisering.avimarginaler
        Get
            Return mypgocr1
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            mypgocr1 = value
        End Set
    End Property
    Public Shared Property avimargpgocr3() As Avisering.avimarginaler
        Get
            Return mypgocr3
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            mypgocr3 = value
        End Set
    End Property

    Public Shared Property Database_Usercol() As userColl
        Get
            ' LäsAllt reads users only while this is Nothing, so a collection assigned here
            ' beforehand is kept by LäsAllt. LäsUsers called directly always rebuilds it.
            Return myUsercol
        End Get
        Set(ByVal value As userColl)
            myUsercol = value
        End Set
    End Property
    Public Shared Property Database_ägarecoll() As ÄGCollection
        Get
            Return myägarecoll
        End Get
        Set(ByVal value As ÄGCollection)
            ' Besides the loaders, LäsÅtkomst assigns here, replacing the collection with the
            ' subset of owners the current user may see. The setter then hands that same subset to
            ' progsetting.
            myägarecoll = value
            ' The report plug-ins' selections list the owners of progsetting.ägcoll.
            If progsetting IsNot Nothing Then progsetting.ägcoll = value
        End Set
    End Property
    Public Shared Property Database_avtalcoll() As AvtalCollection
        Get
            Return myavtalcoll
        End Get
        Set(ByVal value As AvtalCollection)
            myavtalcoll = value
        End Set
    End Property
    Public Shared Property Database_kontoplan() As KontoColl
        Get
            Return mykontoplan
        End Get
        Set(ByVal value As KontoColl)
            mykontoplan = value
            ' The account picker (Sök) and its Visma fetch read the shared chart from progsetting.kontoplan.
            If progsetting IsNot Nothing Then progsetting.kontoplan = value
        End Set
    End Property
    Public Shared Property Database_hocoll() As HOCollection
        Get
            Return myhocoll
        End Get
        Set(ByVal value As HOCollection)
            myhocoll = value
        End Set
    End Property
    Public Shared Property Database_koder() As KoderCollection
        Get
            Return mykoder
        End Get
        Set(ByVal value As KoderCollection)
            mykoder = value
        End Set
    End Property
    Public Shared Property Database_hgcoll() As HGCollection
        Get
            Return myhgcoll
        End Get
        Set(ByVal value As HGCollection)
            myhgcoll = value
        End Set
    End Property
    Public Shared Property Database_extkontcoll() As extkontaktColl
        Get
            Return myextkontcoll
        End Get
        Set(ByVal value As extkontaktColl)
            myextkontcoll = value
        End Set
    End Property
    Public Shared Property Database_fastcoll() As FastCollection
        Get
            Return myfastcoll
        End Get
        Set(ByVal value As FastCollection)
            myfastcoll = value
            ' The properties are copied to progsetting.fastcoll as well, as the owner and
            ' chart-of-accounts setters do, so code that holds only progsetting reaches the same
            ' collection object.
            If progsetting IsNot Nothing Then progsetting.fastcoll = value
        End Set
    End Property
    Public Shared Property Database_fastadrcoll() As FastAdrCollection
        Get
            Return myfastadrcoll
        End Get
        Set(ByVal value As FastAdrCollection)
            myfastadrcoll = value
        End Set
    End Property
    Public Shared Property Database_Kpi() As kpicoll
        Get
            Return Mykpicoll
        End Get
        Set(ByVal value As kpicoll)
            Mykpicoll = value
        End Set
    End Property
    Public Shared Property Database_kategorier() As KategoriCollection
        Get
            Return mykategorier
        End Get
        Set(ByVal value As KategoriCollection)
            mykategorier = value
        End Set
    End Property
    Public Shared Property Database_bokfkonton() As BokfKto
        Get
            ' This holds a single BokfKto, not a collection. LäsBokföringskonton assigns it from
            ' the program-wide row, and it stays as it was when no such row exists.
            Return MyBokfkonton
        End Get
        Set(ByVal value As BokfKto)
            MyBokfkonton = value
        End Set
    End Property
    Public Shared Property Database_typer() As TypCollection
        Get
            Return mytyper
        End Get
        Set(ByVal value As TypCollection)
            mytyper = value
        End Set
    End Property
    Public Shared Property Database_upps() As UppsCollection
        Get
            Return myupps
        End Get
        Set(ByVal value As UppsCollection)
            myupps = value
        End Set
    End Property
    Public Shared Property Database_förl() As FörlCollection
        Get
            Return myförl
        End Get
        Set(ByVal value As FörlCollection)
            myförl = value
        End Set
    End Property
    Public Shared Property Database_Utrustning() As cl_teknik.UtrustningsColl
        Get
            Return myutrustning
        End Get
        Set(ByVal value As cl_teknik.UtrustningsColl)
            myutrustning = value
        End Set
    End Property
    Public Shared Property Database_rumsdelar() As cl_teknik.rumsdelcollection
        Get
            Return myrumsdelar
        End Get
        Set(ByVal value As cl_teknik.rumsdelcollection)
            myrumsdelar = value
        End Set
    End Property
    Public Shared Property Database_rumstyper() As cl_teknik.RumsTypCollection
        Get
            Return myrumstyper
        End Get
        Set(ByVal value As cl_teknik.RumsTypCollection)
            myrumstyper = value
        End Set
    End Property
    Public Shared Property Database_Dokumenttypcoll() As dokumenttypcoll
        Get
            Return mydokumenttypcoll
        End Get
        Set(ByVal value As dokumenttypcoll)
            mydokumenttypcoll = value
        End Set
    End Property
    Public Shared Property Database_planåtgkodcoll() As planåtgkodColl
        Get
            Return MyPlanÅtgKodCollection
        End Get
        Set(ByVal value As planåtgkodColl)
            MyPlanÅtgKodCollection = value
        End Set
    End Property
    Public Shared Property Database_intervallcoll() As IntervallColl
        Get
            Return MyIntervallCollection
        End Get
        Set(ByVal value As IntervallColl)
            MyIntervallCollection = value
        End Set
    End Property
    Public Shared Property Database_planåtgcoll() As planåtgColl
        Get
            Return MyPlanÅtgCollection
        End Get
        Set(ByVal value As planåtgColl)
            MyPlanÅtgCollection = value
        End Set
    End Property
    Public Shared Property Database_Besiktningar() As cl_teknik.BesiktningCollection
        Get
            Return MyBesiktningarCollection
        End Get
        Set(ByVal value As cl_teknik.BesiktningCollection)
            MyBesiktningarCollection = value
        End Set
    End Property
    Public Shared Property Database_felcoll() As cl_teknik.FelCollection
        Get
            Return myfelcoll
        End Get
        Set(ByVal value As cl_teknik.FelCollection)
            myfelcoll = value
        End Set
    End Property
    Public Shared Property Database_Portalkunder() As portalkundcoll
        Get
            Return Myportalkundcollection
        End Get
        Set(ByVal value As portalkundcoll)
            Myportalkundcollection = value
        End Set
    End Property
    Public Shared Property Database_åtgärdscoll() As cl_teknik.ÅtgColl
        Get
            Return myåtgärdscoll
        End Get
        Set(ByVal value As cl_teknik.ÅtgColl)
            myåtgärdscoll = value
        End Set
    End Property
    Public Shared Property Database_nyckeltypcoll() As cl_teknik.nyckeltypCollection
        Get
            Return mynyckeltypcoll
        End Get
        Set(ByVal value As cl_teknik.nyckeltypCollection)
            mynyckeltypcoll = value
        End Set
    End Property
    Public Shared Property Database_nyckelcoll() As cl_teknik.NyckelCollection
        Get
            Return mynyckelcoll
        End Get
        Set(ByVal value As cl_teknik.NyckelCollection)
            mynyckelcoll = value
        End Set
    End Property
    Public Shared Property database_verksamhetcoll() As VerksamhetColl
        Get
            Return Myverksamhetcollection
        End Get
        Set(ByVal value As VerksamhetColl)
            Myverksamhetcollection = value
        End Set
    End Property
    Public Shared Property Database_efakturabanker() As Efakturabanker
        Get
            Return myefakturabanker
        End Get
        Set(ByVal value As Efakturabanker)
            myefakturabanker = value
        End Set
    End Property
    Public Shared Property Database_Områdescoll() As områdescoll
        Get
            Return myområdescoll
        End Get
        Set(ByVal value As områdescoll)
            myområdescoll = value
        End Set
    End Property
    Public Shared Property Database_motpartcoll() As Collection
        Get
            ' This is a plain VB Collection with no loader here. LäsAllt only makes sure it is not
            ' Nothing.
            Return mymotpartcollection
        End Get
        Set(ByVal value As Collection)
            mymotpartcollection = value
        End Set
    End Property
    Public Shared Property Database_rondhändelsecoll() As cl_teknik.rondhändelsecollection
        Get
            Return Myronderinghändelsecollection
        End Get
        Set(ByVal value As cl_teknik.rondhändelsecollection)
            Myronderinghändelsecollection = value
        End Set
    End Property
    Public Shared Property Database_ronderingcoll() As cl_teknik.ronderingcollection
        Get
            Return Myronderingcollection
        End Get
        Set(ByVal value As cl_teknik.ronderingcollection)
            Myronderingcollection = value
        End Set
    End Property
    Public Shared Property Database_Sökandecoll() As sökandecoll
        Get
            Return mysökandecoll
        End Get
        Set(ByVal value As sökandecoll)
            mysökandecoll = value
        End Set
    End Property
    Public Shared Property Database_bildcoll() As cl_teknik.BildCollection
        Get
            Return mybildcoll
        End Get
        Set(ByVal value As cl_teknik.BildCollection)
            mybildcoll = value
        End Set
    End Property
    Public Shared Property Database_påmtexter() As PåmtextColl
        Get
            Return mypåmtexter
        End Get
        Set(ByVal value As PåmtextColl)
            mypåmtexter = value
        End Set
    End Property
#End Region

#Region "Läsare"
    ''' <summary>A field's value, or standard when the column is missing or NULL.</summary>
    Private Shared Function Värde(ByVal rs As ADODB.Recordset, ByVal fält As String, ByVal standard As Object) As Object
        ' A missing column makes Fields throw, which is caught below; a NULL value is checked
        ' here. Both cases give standard, so callers pass the default that fits the target, such
        ' as "" for text and 0 for numbers and flags. Example: Värde(rs, "Admin", 0) on a row
        ' whose Admin is NULL returns 0, and CBool(0) then gives False.
        Try
            Dim v As Object = rs.Fields(fält).Value
            If v Is Nothing OrElse v Is System.DBNull.Value Then Return standard
            Return v
        Catch ex As Exception
            ' Any error raised while reading the field is turned into the default here as well, so
            ' Värde does not pass errors on to the loaders.
            Return standard
        End Try
    End Function

    ''' <summary>Opens a read of the whole query on connobj; Nothing when the table is missing.</summary>
    Private Shared Function Läs(ByVal sql As String) As ADODB.Recordset
        ' On success the recordset is returned open, and each caller walks it to EOF and closes
        ' it. A missing table, bad SQL or an unusable connection all end in Nothing. Most callers
        ' treat that as an empty table and publish an empty collection.
        Try
            Dim rs As New ADODB.Recordset
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Return rs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>SqlClient query on the given connection; Nothing when it fails.</summary>
    Public Shared Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader
        ' This passes the connection and query straight to frmAddForvKund's function of the same
        ' name and returns its reader unchanged.
        Return frmAddForvKund.ÖppnaSQLTabell(conn, fråga)
    End Function

    ''' <summary>An SQL statement on the SQL Server connection (sqlconnobj); False when it fails.</summary>
    Public Shared Function UtförSQLUttryck(ByVal uttryck As String) As Boolean
        ' The statement runs on sqlconnobj, not on connobj, so it reaches only the SQL Server
        ' connection. Every exception turns into False with no message, so the caller learns of a
        ' failure only from the result.
        Try
            Dim cmd As New SqlCommand(uttryck, sqlconnobj)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Everything the program keeps in memory, in the order the loaders need each other.</summary>
    Private Shared Sub LäsAllt()
        ' Settings are read first so the loaders after it see the stored progsetting values.
        Läsinställningar()
        ' Users are read only when none are loaded yet; a later LäsAllt keeps the existing user
        ' collection and the rights it holds.
        If Database_Usercol Is Nothing Then LäsUsers()
        ' The chart of accounts comes before LäsBokföringskonton, which looks up its account texts
        ' in Database_kontoplan.
        LäsKontoplan()
        LäsBokföringskonton()
        ' Läskoder also loads the global late-payment settings, whose code it resolves in the code
        ' list it has just built.
        Läskoder()
        LäsKategorier()
        LäsTyper()
        LäsUppsägning()
        LäsFörlängning()
        LäsKPI()
        LäsExternakontakter()
        LäsOmråde()
        LäsDokumenttyper()
        ' Intervals come before LäsPlaneradeÅtgärder, which matches each planned action's
        ' Intervall-ID against Database_intervallcoll.
        LäsIntervall()
        Läspåmtexter()
        LäsAviinställningar()
        ' Action codes, key types, equipment, room types and pictures come before the readers that
        ' link to them. LäsPlaneradeÅtgärder and LäsÅtgärder resolve action codes, LäsNycklar
        ' resolves key types, LäsÅtgärder attaches pictures from Database_bildcoll, and the room
        ' readers use equipment and room types.
        LäsÅtgärdskoder()
        Läsnyckeltyper()
        Läsutrustning()
        Läsrumstyper()
        Läsrondhändelsetyper()
        Läsbilder()
        LäsVerksamheter()
        ' LäsBestånd runs before LäsSökande, LäsPlaneradeÅtgärder, LäsÅtgärder and LäsNycklar.
        ' Those resolve their links through Database_hgcoll, Database_hocoll and
        ' Database_fastcoll, and a collection still Nothing leaves the link unset.
        LäsBestånd()
        ' The owner filter runs after the holdings are read. With no CurrentUser, LäsÅtkomst
        ' returns at once and every owner stays.
        LäsÅtkomst(progsetting.CurrentUser)
        LäsSökande()
        LäsPlaneradeÅtgärder()
        LäsÅtgärder()
        LäsNycklar()
        Läsfelanmälningar()
        Läsbesiktningar()
        ' These collections have no loader here. They are created empty only while still Nothing,
        ' so code reading them after LäsAllt can iterate without a null check, and contents
        ' assigned earlier are kept.
        If Database_Portalkunder Is Nothing Then Database_Portalkunder = New portalkundcoll
        If Database_efakturabanker Is Nothing Then Database_efakturabanker = New Efakturabanker
        If Database_motpartcoll Is Nothing Then Database_motpartcoll = New Collection
    End Sub

    ''' <summary>
    ''' The one Settings row into progsetting (column = property), the columns progsettings.Save
    ''' writes back. A column the database lacks keeps the property as it is.
    ''' </summary>
    Public Shared Sub Läsinställningar()
        ' Each ;-separated entry pairs a Settings column, left of =, with the progsettings
        ' property it fills, right of =. Most pairs use one name on both sides. Where the names
        ' differ, the left side must match the database column and the right side the property:
        ' antalpåminnankrav fills AntalPåminnelserInnanKrav, and webbdatabasnamn fills
        ' webbdatabas. A new setting needs an entry here as well as its column in the table.
        Dim par As String = "tamedlghnrpåadress=tamedlghnrpåadress;felanmälanrubrik=felanmälanrubrik;bokaouthyrt=bokaouthyrt;egenkontoplan=egenkontoplan;visakomihågperanvändare=visakomihågperanvändare;visakontrollfråga=visakontrollfråga;mobilkundnummer=mobilkundnummer;publiceraalltid=publiceraalltid;" & _
            "användsrumsdelar=användrumsdelar;taalltidmedsamaviserat=taalltidmedsamaviserat;snabbauppavisering=snabbauppavisering;visapersonnummerpårapporter=visapersonnummerpårapporter;visakön=visakön;periodiserahalvårsavier=periodiserahalvårsavier;periodiserakvartalsavier=periodiserakvartalsavier;periodiseraårsavier=periodiseraårsavier;" & _
            "hanteraöverskott=hanteraöverskott;hanteraöverskottmax=hanteraöverskottmax;hanteraunderskott=hanteraunderskott;hanteraunderskottmax=hanteraunderskottmax;konteranbortunderskott=konteranbortunderskott;konteranbortunderskottkonto=konteranbortunderskottkonto;skapatilläggpåunderskott=skapatilläggpåunderskott;skapatilläggpåunderskottkod=skapatilläggpåunderskottkod;" & _
            "skrivkvittoomöverellerunderskott=skrivkvittoomöverellerunderskott;angeffdatumomgammalperiod=angeffdatumomgammalperiod;aviseringserie=aviseringserie;inbetalningsserie=inbetalningsserie;inrefondserie=inrefondserie;yttrefondserie=yttrefondserie;ejuthyrtserie=ejuthyrtserie;tabortbackadeavier=tabortbackadeavier;" & _
            "skrivjournalerdirekt=skrivjournalerdirekt;visaaviellerkategori=visaaviellerkategori;visaavidatum=visaavidatum;taenbackupvidutloggning=taenbackupvidutloggning;antalpåminnankrav=AntalPåminnelserInnanKrav;smtp=smtp;Journalval=AJIJval;InbVal=InbVal;" & _
            "KollaOCR=KollaOCR;glömejdgr=glömejdagar;aviheader=header;visaguide=visaguide;visakomihåg=visakomihåg;avimall=avimall;användsie=AnvändSIE;SIEpath=SIEpath;" & _
            "kostb=kostb;kst=kst;mo_ordning=mo_ordning;mo_visaalla=mo_visaalla;AG_Kundnummer=AG_kundnummer;ändraagffdatum=ändraagffdatum;skrivejutAG=skrivejutAG;visaAGmedd=visaAGmedd;" & _
            "visainteAGkonto=visainteAGkonto;agpath=agpath;defaultbetsätt=defaultbetsätt;kpiurl=kpiurl;läsejingamlaavier=läsejingamlaavier;använddeposition=använddeposition;depositionkod=depositionkod;skrivutdepositionskvitto=skrivutdepositionskvitto;" & _
            "homeq_user=homeq_user;homeq_password=homeq_password;eavtal_accountid=eavtal_accountid;eavtal_accountkey=eavtal_accountkey;boendeportal_användarnamn=boendeportal_användarnamn;boendeportal_lösenord=boendeportal_lösenord;efpath=efpath;förvaltarportal_lästimmar=förvaltarportal_lästimmar;" & _
            "förvaltarportal_port=förvaltarportal_port;portalkundnummer=portalkundnummer;portalkundkatalog=portalkundkatalog;koppling_vismabyråstöd=koppling_vismabyråstöd;koppling_vismabyråstödpath=koppling_vismabyråstödpath;koppling_vismabyråstödgemensampath=koppling_vismabyråstödgemensampath;checkfornew_nyheter=checkfornew_nyheter;checkfornew_intresse=checkfornew_intresse;checkfornew_fel=checkfornew_fel;antalvisadeobjekt=antalvisadeobjekt;" & _
            "momsredovisningsperiod=momsredovisningsperiod;webbdatabasnamn=webbdatabas;egnarapporter=egnarapporter;webfel_kundnr=webfel_kundnr;webfel_password=webfel_password;webfel_mailsvar=webfel_mailsvar;webfel_felsvar=webfel_felsvar;webfel_text=webfel_text;" & _
            "webfel_villhapåepost=webfel_villhapåepost;webfel_villhapåepost_adress=webfel_villhapåepost_adress;webfel_extracheckbox=webfel_extracheckbox;webfel_extracheckboxtext=webfel_extracheckboxtext;intresseportal_kundid=intresseportal_kundid;intresseportal_password=intresseportal_password;intresseportal_rubriker=intresseportal_rubriker;intresseportal_text=intresseportal_text;" & _
            "intresseportal_svar=intresseportal_svar;intresseportal_pultext=intresseportal_pultext;intresseportal_visapul=intresseportal_visapul;intresseportal_tomgräns=intresseportal_tomgräns;intresseportal_kolumner=intresseportal_kolumner;mobilinfo_kundid=mobilinfo_kundid;mobilinfo_användarnamn=mobilinfo_användarnamn;mobilinfo_lösenord=mobilinfo_lösenord"
        ' Only the first row is used. A missing or empty Settings table leaves every progsetting
        ' property as it was.
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Settings;")
        If rs Is Nothing Then Exit Sub
        If Not rs.EOF Then
            For Each p As String In par.Split(";"c)
                ' d(0) is the column and d(1) the property, so each entry needs exactly one =.
                Dim d() As String = p.Split("="c)
                ' Värde returns Nothing both for a column this database lacks and for a NULL
                ' value. Either case leaves the property untouched instead of clearing it.
                Dim v As Object = Värde(rs, d(0), Nothing)
                If v IsNot Nothing Then
                    Try
                        ' CallByName with CallType.Let sets the property by name at run time. A
                        ' misspelt property name, or a value the property cannot take, raises an
                        ' error here that is swallowed, skipping just that one setting.
                        CallByName(progsetting, d(1), CallType.Let, v)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        rs.Close()
    End Sub

    ''' <summary>Användare with each user's rights from AnvRights (an admin has every right).</summary>
    Public Shared Sub LäsUsers()
        ' Users and rights are built in three passes: every Användare row in name order, then all
        ' AnvRights rows into a lookup keyed by user ID and area text, and finally each user's
        ' thirteen rights from that lookup.
        Dim uc As New userColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Användare ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim u As New user
                ' The ID is read directly, not through Värde, so it gets no default. The rights
                ' lookup below keys on it.
                u.ID = rs.Fields("Användar-ID").Value
                u.Namn = Värde(rs, "Namn", "")
                u.Usernamn = Värde(rs, "User", "")
                u.password = Värde(rs, "Password", "")
                u.epost = Värde(rs, "epost", "")
                u.admin = CBool(Värde(rs, "Admin", 0))
                u.inloggad = CBool(Värde(rs, "inloggad", 0))
                u.baraläs = CBool(Värde(rs, "baraläs", 0))
                u.utloggningstid = Värde(rs, "utloggningstid", 0)
                u.Meddelande = Värde(rs, "Meddelande", "")
                u.Meddelandefrån = Värde(rs, "Meddelandefrån", 0)
                ' Each user starts with a fresh rights object. The last pass below sets every one
                ' of its flags.
                u.rights = New rights
                uc.Add(u)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Dim åtkomst As New Dictionary(Of String, Boolean)
        rs = Läs("SELECT * FROM AnvRights;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                åtkomst(Värde(rs, "Användar-ID", 0) & "|" & Värde(rs, "Område", "")) = (CInt(Värde(rs, "Åtkomst", 0)) <> 0)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        For Each u As user In uc
            ' har holds one flag per entry of Rättighetsområden, and the assignments below map
            ' positions to rights fields. The array's order, its texts (which must equal
            ' AnvRights.Område exactly) and these index mappings therefore have to change
            ' together.
            Dim har(Rättighetsområden.Length - 1) As Boolean
            For i As Integer = 0 To Rättighetsområden.Length - 1
                Dim nyckel As String = u.ID & "|" & Rättighetsområden(i)
                ' Admins get every right whatever AnvRights holds; for anyone else a missing row
                ' means no right. Example: a non-admin whose only row is "3|Skapa/Ändra - Avtal"
                ' with Åtkomst -1 ends with har(2), and so ChangeAvtal, True and the other twelve
                ' False.
                har(i) = u.admin OrElse (åtkomst.ContainsKey(nyckel) AndAlso åtkomst(nyckel))
            Next
            u.rights.ChangeHOFAOW = har(0) : u.rights.ChangeHG = har(1) : u.rights.ChangeAvtal = har(2)
            u.rights.SkapaKontrakt = har(3) : u.rights.SkapaKontraktförslag = har(4) : u.rights.ChangeRegister = har(5)
            u.rights.UtföraAvisering = har(6) : u.rights.UtföraInbetalningar = har(7) : u.rights.UtföraHyresförändringar = har(8)
            u.rights.Inställningar = har(9) : u.rights.Nycklar = har(10) : u.rights.AnvändaTF = har(11) : u.rights.Databas = har(12)
        Next
        ' areas gets the area texts only the first time; later calls keep the existing collection.
        If areas Is Nothing Then
            areas = New Collection
            For Each område As String In Rättighetsområden
                areas.Add(område)
            Next
        End If
        ' The collection is published only after every user's rights are set, so readers of
        ' Database_Usercol get users whose rights are complete.
        Database_Usercol = uc
    End Sub

    ''' <summary>
    ''' A logged-in user sees only the owners AnvÅtkomst gives access to (LäsÄgare's rule); without a
    ''' user every owner stays.
    ''' </summary>
    Private Shared Sub LäsÅtkomst(ByVal us As user)
        ' The method returns without filtering when there is no user, when no owners are loaded,
        ' or when progsetting.company equals the one company name tested here. In those cases the
        ' owner collection is left whole.
        If us Is Nothing OrElse Database_ägarecoll Is Nothing OrElse progsetting.company = "Exempelkunden AB" Then Exit Sub
        Dim tillåtna As New List(Of Long)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        ' Only rows whose Åtkomst is exactly -1 grant access. The user ID goes in as a parameter,
        ' not as text in the SQL.
        cmd.CommandText = "SELECT [Fastighetsägare-ID] FROM AnvÅtkomst WHERE [Användar-ID] = ? AND Åtkomst = -1"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , us.ID))
        Dim rs As New ADODB.Recordset
        ' This open has no error handling, unlike Läs, so a missing AnvÅtkomst table raises to the
        ' caller.
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            tillåtna.Add(CLng(rs.Fields("Fastighetsägare-ID").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        ' A new collection is built rather than removing owners from the old one, and the order of
        ' Database_ägarecoll is kept. A user with no granted rows ends with an empty owner list. A
        ' second call gives the same result, because it filters an already allowed subset against
        ' the same list.
        Dim ny As New ÄGCollection
        For Each ä As Fastägare In Database_ägarecoll
            If tillåtna.Contains(ä.ID) Then ny.Add(ä)
        Next
        ' Assigning through the property also copies the filtered owners to progsetting.ägcoll.
        Database_ägarecoll = ny
    End Sub

    Public Shared Sub LäsKontoplan()
        Dim kp As New KontoColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Kontoplan ORDER BY Konto;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' Rows come sorted by account number. The constructor takes number, text, id,
                ' owner id and the Kst flag, with missing values as "" or 0.
                kp.Add(New konto(Värde(rs, "Konto", ""), Värde(rs, "Text", ""), Värde(rs, "Konto-ID", 0), Värde(rs, "Fastighetsägare-ID", 0), CBool(Värde(rs, "Kst", 0))))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' Assigning through the property also copies the chart to progsetting.kontoplan.
        Database_kontoplan = kp
    End Sub

    ''' <summary>The program-wide booking accounts (the Bokföringskonton row without an owner).</summary>
    Private Shared Sub LäsBokföringskonton()
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Bokföringskonton;")
        If rs Is Nothing Then Exit Sub
        Do Until rs.EOF
            ' Only rows with owner 0 are used; owner-specific rows are skipped here. If several
            ' owner-0 rows exist, each is assigned in turn and the last one read remains.
            If CLng(Värde(rs, "Fastighetsägare-ID", 0)) = 0 Then
                Dim b As New BokfKto(Värde(rs, "HF", ""), Värde(rs, "MO", ""), Värde(rs, "BG", ""), Värde(rs, "PG", ""), Värde(rs, "KA", ""), Värde(rs, "BGOCR", ""), Värde(rs, "PGOCR", ""))
                b.IJ = Värde(rs, "IJ", "") : b.YJ = Värde(rs, "YJ", "") : b.KR = Värde(rs, "KR", "")
                b.FK = Värde(rs, "FK", "") : b.PK = Värde(rs, "PK", "") : b.DP = Värde(rs, "DP", "")
                b.MOI = Värde(rs, "MOI", "") : b.SST = Värde(rs, "SST", "")
                ' The OCR accounts get fixed captions, not texts from the chart.
                b.BGOCR_txt = "Bankgiro OCR" : b.PGOCR_txt = "Plusgiro OCR"
                ' Texts for HF, MO, BG, PG and KA come from the chart of accounts, so LäsKontoplan
                ' has to run first. An account number missing from the chart leaves its text
                ' unset, and the remaining accounts such as IJ and YJ get no text here.
                If Database_kontoplan IsNot Nothing Then
                    For Each k As konto In Database_kontoplan
                        If k.konto = b.HF Then b.HF_txt = k.text
                        If k.konto = b.MO Then b.MO_txt = k.text
                        If k.konto = b.BG Then b.BG_txt = k.text
                        If k.konto = b.PG Then b.PG_txt = k.text
                        If k.konto = b.KA Then b.KA_txt = k.text
                    Next
                End If
                Database_bokfkonton = b
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Public Shared Sub Läskoder()
        Dim kc As New KoderCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Tilläggskoder ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim k As New Koder(Värde(rs, "Namn", ""), Värde(rs, "Konto", ""))
                ' Kod-ID is read without a default; dröj below and pledges elsewhere look codes up
                ' by this id.
                k.KodID = rs.Fields("Kod-ID").Value
                k.ägid = Värde(rs, "Fastighetsägare-ID", 0)
                kc.Add(k)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_koder = kc
        ' The global late-payment settings (owner 0) that the settings dialog's Dröjsmålsdebitering saves.
        rs = Läs("SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=0;")
        If rs IsNot Nothing Then
            ' progsetting.dröj is replaced only when that row exists; otherwise the previous
            ' settings stay. Its code is looked up in kc, the list built just above, so Läskoder
            ' must fill kc before this step.
            If Not rs.EOF Then progsetting.dröj = New dmr With {.använd = CBool(Värde(rs, "Använd", 0)), .ränta = Värde(rs, "Ränta", 0), .minbelopp = Värde(rs, "Minbelopp", 0),
                .karensdagar = Värde(rs, "Karens", 0), .visatext = CBool(Värde(rs, "visatext", 0)), .kod = kc.GetObjektFromID(Värde(rs, "Kod-ID", 0))}
            rs.Close()
        End If
    End Sub

    Private Shared Sub LäsKategorier()
        Dim kc As New KategoriCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Kategorier ORDER BY KategoriNamn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' The id is read without a default; the other columns default to "" or 0, and the
                ' flags go through CBool.
                Dim k As New Kategori(Värde(rs, "KategoriNamn", ""), rs.Fields("Kategori-ID").Value, Värde(rs, "Konto", ""))
                k.brf = CBool(Värde(rs, "Brf", 0))
                k.outhyrtkonto_debet = Värde(rs, "outhyrtkonto", "")
                k.outhyrtkonto_kredit = Värde(rs, "outhyrtkonto_kredit", "")
                k.tamedpåintresseanmälan = CBool(Värde(rs, "tamedpåintresseanmälan", 0))
                k.ägid = Värde(rs, "Fastighetsägare-ID", 0)
                kc.Add(k)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' LäsSökande resolves applicants' categories in this collection, so it runs after this
        ' loader.
        Database_kategorier = kc
    End Sub

    Private Shared Sub LäsTyper()
        Dim tc As New TypCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM HyresobjektTyper ORDER BY TypNamn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' tamedpåintresseanmälan is kept per type; LäsSökande later resolves applicants'
                ' type ids against Database_typer.
                Dim t As New Typ(Värde(rs, "TypNamn", ""), rs.Fields("HyresobjektTyp-ID").Value)
                t.tamedpåintresseanmälan = CBool(Värde(rs, "tamedpåintresseanmälan", 0))
                tc.Add(t)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_typer = tc
    End Sub

    Public Shared Sub LäsUppsägning()
        Dim uc As New UppsCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Uppsägning ORDER BY Månader;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' Rows are sorted by months, so notice periods come shortest first. The id column
                ' is read without a default.
                uc.Add(New Upps(Värde(rs, "Namn", ""), Värde(rs, "Månader", 0), rs.Fields("Uppsägnings-ID").Value))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_upps = uc
    End Sub

    Public Shared Sub LäsFörlängning()
        Dim fc As New FörlCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Förlängning ORDER BY Månader;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' Rows are sorted by months, like the notice periods above, so extension periods
                ' come shortest first.
                fc.Add(New Förl(Värde(rs, "Namn", ""), Värde(rs, "Månader", 0), rs.Fields("Förlängnings-ID").Value))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_förl = fc
    End Sub

    ''' <summary>The KPI table through the index calculator (cyvovel).</summary>
    Public Shared Sub LäsKPI()
        ' The KPI rows are read by the cyvovel class, which gets the same connection and settings.
        ' A Nothing result becomes an empty kpicoll, so Database_Kpi is not Nothing after this
        ' call.
        Dim räknare As New cyvovel.Class1
        räknare.conn = connobj
        räknare.progsettings = progsetting
        Dim kc As kpicoll = räknare.LäsKPI()
        If kc Is Nothing Then kc = New kpicoll
        Database_Kpi = kc
    End Sub

    Public Shared Sub LäsInKPI()
        ' Same as LäsKPI under another name.
        LäsKPI()
    End Sub

    Private Shared Sub LäsExternakontakter()
        Dim ec As New extkontaktColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Externakontakter ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' The contact id is read without a default. Every other column defaults to "" or
                ' 0, and the role flags below go through CBool.
                Dim k As New extkontakt(rs.Fields("Kontakt-ID").Value, Värde(rs, "Namn", ""))
                k.Orgnummer = Värde(rs, "Orgnummer", "")
                k.Adress = Värde(rs, "Adress", "") : k.Postnr = Värde(rs, "Postnr", "") : k.Ort = Värde(rs, "Ort", "")
                k.Plusgiro = Värde(rs, "Plusgiro", "") : k.Bankgiro = Värde(rs, "Bankgiro", "")
                k.Mobil = Värde(rs, "Mobil", "") : k.Telefonvx = Värde(rs, "Telefonvx", "")
                k.Telefondirekt = Värde(rs, "Telefondirekt", "") : k.Telefax = Värde(rs, "Telefax", "")
                k.Epost = Värde(rs, "epost", "") : k.kontaktperson = Värde(rs, "kontaktperson", "")
                k.anteckning = Värde(rs, "Anteckningar", "")
                ' Each role flag is independent, so one contact can be marked as lender, manager,
                ' supplier and other at once.
                k.långivare = CBool(Värde(rs, "långivare", 0)) : k.annan = CBool(Värde(rs, "annan", 0))
                k.förvaltare = CBool(Värde(rs, "förvaltare", 0)) : k.leverantör = CBool(Värde(rs, "leverantör", 0))
                k.skapadav = Värde(rs, "SkapadAv", 0) : k.skapadnär = Värde(rs, "SkapadNär", "")
                ec.Add(k)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_extkontcoll = ec
    End Sub

    Public Shared Sub LäsOmråde()
        Dim oc As New områdescoll
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Område ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim o As New område
                o.Id = rs.Fields("Område-ID").Value
                o.Namn = Värde(rs, "Namn", "")
                ' The combo name starts as the plain name.
                o.ComboNamn = o.Namn
                o.tamedpåintresseanmälan = CBool(Värde(rs, "tamedpåintresseanmälan", 0))
                oc.Add(o)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' The sub-area links område.Save stores (Områdestruktur: parent Område-ID1, child Område-ID2).
        rs = Läs("SELECT * FROM Områdestruktur;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim över As område = oc.GetObjektFromID(CLng(Värde(rs, "Område-ID1", 0)))
                Dim under As område = oc.GetObjektFromID(CLng(Värde(rs, "Område-ID2", 0)))
                ' Links whose ids match no loaded area are skipped. Example: a row with Område-ID1
                ' 1 and Område-ID2 5 adds area 5 to area 1's bestårav and sets area 5's ingåri to
                ' area 1. A child listed under two parents ends with ingåri set to the parent read
                ' last.
                If över IsNot Nothing AndAlso under IsNot Nothing Then
                    ' bestårav is created only for areas that have at least one child, so it stays
                    ' Nothing for leaf areas.
                    If över.bestårav Is Nothing Then över.bestårav = New områdescoll
                    över.bestårav.Add(under)
                    under.ingåri = över
                End If
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_Områdescoll = oc
    End Sub

    Private Shared Sub LäsDokumenttyper()
        Dim dc As New dokumenttypcoll
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Dokumenttyp ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' The id column is read without a default; a missing name becomes "".
                dc.Add(New dokumenttyp(Värde(rs, "Namn", ""), rs.Fields("Dokumenttyp-ID").Value))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_Dokumenttypcoll = dc
    End Sub

    Private Shared Sub LäsIntervall()
        Dim ic As New IntervallColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Intervall ORDER BY månader;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' Months go to the constructor as text through CStr, and the rows are sorted by
                ' months.
                ic.Add(New intervall(Värde(rs, "Namn", ""), CStr(Värde(rs, "månader", 0)), rs.Fields("Intervall-ID").Value))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_intervallcoll = ic
    End Sub

    Public Shared Sub Läspåmtexter()
        Dim pc As New PåmtextColl
        ' Rows are sorted by id, so the reminder texts keep the order in which their ids were
        ' assigned.
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Påminnelsetexter ORDER BY [Påmtext-ID];")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim p As New påmtext
                p.id = Värde(rs, "Påmtext-ID", 0)
                p.rubrik = Värde(rs, "Rubrik", "")
                p.text = Värde(rs, "Text", "")
                pc.Add(p)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_påmtexter = pc
    End Sub

    ''' <summary>cl_skapa's functions and dialogs on the program's database and settings.</summary>
    Public Shared Function Klass() As cl_skapa.Class1
        ' Each call creates a new instance wired to the connection and settings current at that
        ' moment, so later changes to connobj or progsetting reach only instances created
        ' afterwards.
        Dim c As New cl_skapa.Class1
        c.Conn = connobj
        c.progsetting = progsetting
        Return c
    End Function

    ''' <summary>The OCR line's margins of the notice slips (Aviinställningar, a row per Typ) that aviinst adjusts.</summary>
    Public Shared Sub LäsAviinställningar()
        Dim marg As New Dictionary(Of String, Avisering.avimarginaler)
        ' All four margin objects exist before reading, so a missing table or a missing Typ row
        ' still yields an object with the values a new avimarginaler starts with. bgpg records the
        ' Typ, and SparaAviinställningar uses it to find the row.
        For Each typ As String In New String() {"bgocr1", "pgocr1", "bgocr3", "pgocr3"}
            marg(typ) = New Avisering.avimarginaler With {.bgpg = typ}
        Next
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Aviinställningar;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim m As Avisering.avimarginaler = Nothing
                ' Rows whose Typ is not one of the four are ignored; a second row of the same Typ
                ' overwrites the first.
                If marg.TryGetValue(CStr(Värde(rs, "Typ", "")), m) Then
                    m.avix1 = Värde(rs, "x1", 0) : m.aviy1 = Värde(rs, "y1", 0)
                    m.avix2 = Värde(rs, "x2", 0) : m.aviy2 = Värde(rs, "y2", 0)
                    m.avix3 = Värde(rs, "x3", 0) : m.aviy3 = Värde(rs, "y3", 0)
                End If
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' The properties get the same objects the dictionary holds, so the margins that are edited
        ' and saved are these four.
        avimargbgocr1 = marg("bgocr1") : avimargpgocr1 = marg("pgocr1")
        avimargbgocr3 = marg("bgocr3") : avimargpgocr3 = marg("pgocr3")
    End Sub

    ''' <summary>Writes the four margins that aviinst changed back to their Aviinställningar rows.</summary>
    Public Shared Sub SparaAviinställningar()
        ' This relies on LäsAviinställningar having set all four properties, because a Nothing
        ' entry fails when its fields are read. Each margin gets its own Command, since parameters
        ' are appended to the Command and a reused one would keep the earlier values.
        For Each m As Avisering.avimarginaler In New Avisering.avimarginaler() {avimargbgocr1, avimargpgocr1, avimargbgocr3, avimargpgocr3}
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "UPDATE Aviinställningar SET x1 = ?, y1 = ?, x2 = ?, y2 = ?, x3 = ?, y3 = ? WHERE Typ = ?"
            ' ADODB binds ? placeholders by position, so the six coordinates go in the SET order
            ' x1, y1, x2, y2, x3, y3, with the Typ last for the WHERE.
            For Each v As Double In New Double() {m.avix1, m.aviy1, m.avix2, m.aviy2, m.avix3, m.aviy3}
                cmd.Parameters.Append(cmd.CreateParameter("v", ADODB.DataTypeEnum.adDouble, , , v))
            Next
            ' The Typ parameter is sized to 6 characters, which fits the four type names. Only
            ' UPDATE is run, so a Typ with no row updates nothing and no row is created.
            cmd.Parameters.Append(cmd.CreateParameter("typ", ADODB.DataTypeEnum.adVarWChar, , 6, m.bgpg))
            ' Errors are not caught here; a failed update stops the loop and reaches the caller,
            ' leaving the later margins unsaved.
            cmd.Execute()
        Next
    End Sub

    ''' <summary>The action codes (Åtgärdskoder) that planned and done actions refer to.</summary>
    Public Shared Sub LäsÅtgärdskoder()
        Dim kc As New planåtgkodColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Åtgärdskoder ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                ' The code id comes from the Regel-ID column, and planned and done actions are
                ' matched against it.
                Dim k As New planåtgkod(Värde(rs, "Namn", ""), rs.Fields("Regel-ID").Value)
                k.beskrivning = Värde(rs, "Beskrivning", "")
                k.skapadnär = Värde(rs, "Skapadnär", "")
                k.låstav = Värde(rs, "Låstav", 0)
                kc.Add(k)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_planåtgkodcoll = kc
    End Sub

    Public Shared Sub LäsPlaneradeÅtgärder()
        Dim pc As New planåtgColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM PlaneradeÅtgärder;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim p As New planåtg
                p.id = Värde(rs, "Planåtg-ID", 0)
                p.notering = Värde(rs, "Notering", "")
                ' Cost comes from caKostnad and the date from Senastutförd, the date the action
                ' was last done.
                p.kostnad = Värde(rs, "caKostnad", 0)
                p.datum = Värde(rs, "Senastutförd", "")
                ' Each link is resolved only when its collection is loaded; an id with no match
                ' leaves the link unset.
                If Database_planåtgkodcoll IsNot Nothing Then p.kod = Database_planåtgkodcoll.GetObjektFromID(Värde(rs, "Kod-ID", 0))
                If Database_hocoll IsNot Nothing Then p.ho = Database_hocoll.GetObjektFromID(Värde(rs, "Hyresobjekt-ID", 0))
                If Database_fastcoll IsNot Nothing Then p.fa = Database_fastcoll.GetObjektFromID(Värde(rs, "Fastighets-ID", 0))
                If Database_intervallcoll IsNot Nothing Then
                    ' The interval is found by a linear scan of Database_intervallcoll, compared
                    ' as Long. Intervals with duplicate ids leave the last match.
                    For Each it As intervall In Database_intervallcoll
                        If it.id = CLng(Värde(rs, "Intervall-ID", 0)) Then p.intervall = it
                    Next
                End If
                pc.Add(p)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_planåtgcoll = pc
    End Sub

    Public Shared Sub LäsÅtgärder()
        Dim ac As New cl_teknik.ÅtgColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Åtgärder ORDER BY Datum;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim a As New cl_teknik.Åtg
                a.id = rs.Fields("Åtg-ID").Value
                a.beskrivning = Värde(rs, "Beskrivning", "")
                ' Rows are read in date order, and the link pass below looks each action up by id.
                a.datum = Värde(rs, "Datum", "")
                a.utförd = CBool(Värde(rs, "Utförd", 0))
                a.Arbetskostnad = Värde(rs, "Arbetskostnad", 0)
                a.Materialkostnad = Värde(rs, "Materialkostnad", 0)
                a.Resekostnad = Värde(rs, "Resekostnad", 0)
                a.hgkost = Värde(rs, "HGkost", 0)
                a.Låstav = Värde(rs, "LåstAv", 0)
                If Database_planåtgkodcoll IsNot Nothing Then a.kod = Database_planåtgkodcoll.GetObjektFromID(Värde(rs, "Kod-ID", 0))
                If Database_hocoll IsNot Nothing Then a.HO = Database_hocoll.GetObjektFromID(Värde(rs, "ho", 0))
                If Database_fastcoll IsNot Nothing Then a.FA = Database_fastcoll.GetObjektFromID(Värde(rs, "fa", 0))
                ' Every action gets an empty picture collection now, so the link pass below can
                ' add to it and actions without pictures still have an empty, non-Nothing
                ' collection.
                a.bilder = New cl_teknik.BildCollection
                ac.Add(a)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' Each action's pictures (Åtgbilder), as the inspection loader gives its inspections theirs.
        rs = Läs("SELECT * FROM Åtgbilder;")
        ' Pictures are attached only when Database_bildcoll is loaded. This is why Läsbilder runs
        ' before this loader in LäsAllt; otherwise every action keeps its empty collection.
        If rs IsNot Nothing AndAlso Database_bildcoll IsNot Nothing Then
            Do Until rs.EOF
                Dim a As cl_teknik.Åtg = ac.GetObjektFromID(Värde(rs, "Åtg-ID", 0))
                Dim b As cl_teknik.bild = Database_bildcoll.GetObjektFromID(Värde(rs, "Bild-ID", 0))
                ' A link whose action or picture id matches nothing is skipped. One picture can be
                ' linked to several actions.
                If a IsNot Nothing AndAlso b IsNot Nothing Then a.bilder.Add(b)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_åtgärdscoll = ac
    End Sub

    Private Shared Sub Läsnyckeltyper()
        Dim nc As New cl_teknik.nyckeltypCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Nyckeltyper ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim n As New cl_teknik.nyckeltyp
                ' The key-type id is read without a default; LäsNycklar resolves each key's type
                ' against these ids.
                n.id = rs.Fields("Nyckeltyp-ID").Value
                n.namn = Värde(rs, "Namn", "")
                n.skapadnär = Värde(rs, "SkapadNär", "")
                n.skapadav = Värde(rs, "SkapadAv", 0)
                n.låstav = Värde(rs, "LåstAv", 0)
                nc.Add(n)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_nyckeltypcoll = nc
    End Sub

    Public Shared Sub LäsNycklar()
        Dim nc As New cl_teknik.NyckelCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Nycklar;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim n As New cl_teknik.nyckel
                n.id = rs.Fields("Nyckel-ID").Value
                ' The object and key type are resolved only when their collections are loaded. The
                ' key types come from Läsnyckeltyper, which LäsAllt runs before this loader.
                If Database_hocoll IsNot Nothing Then n.hyresobjekt = Database_hocoll.GetObjektFromID(Värde(rs, "Hyresobjekt-ID", 0))
                If Database_nyckeltypcoll IsNot Nothing Then n.typ = Database_nyckeltypcoll.GetObjektFromID(Värde(rs, "Nyckeltyp-ID", 0))
                n.märkning1 = Värde(rs, "Märkning1", "") : n.märkning2 = Värde(rs, "Märkning2", "")
                ' Hand-out and return dates are kept as text; a NULL date becomes "".
                n.utlämnadav = Värde(rs, "utlämnadav", "") : n.utlämnad = Värde(rs, "utlämnaddatum", "")
                n.utlämnadannanpersonnamn = Värde(rs, "utlämnadannanpersonnamn", "")
                n.utlämnadannanpersonnr = Värde(rs, "utlämnadannanpersonnr", "")
                n.återlämnad = Värde(rs, "återlämnaddatum", "")
                n.borttappad = CBool(Värde(rs, "borttappad", 0)) : n.visadleg = CBool(Värde(rs, "visadleg", 0))
                n.skapadnär = Värde(rs, "SkapadNär", "") : n.skapadav = Värde(rs, "SkapadAv", 0) : n.låstav = Värde(rs, "LåstAv", 0)
                nc.Add(n)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_nyckelcoll = nc
    End Sub

    Public Shared Sub Läsutrustning()
        Dim uc As New cl_teknik.UtrustningsColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Utrustning ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim u As New cl_teknik.utrustning
                ' The equipment id is read without a default; LäsUtr looks equipment up by it.
                u.id = rs.Fields("Utrustning-ID").Value
                u.Namn = Värde(rs, "Namn", "")
                u.beskrivning = Värde(rs, "Beskrivning", "")
                u.tillverkare = Värde(rs, "Tillverkare", "")
                uc.Add(u)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_Utrustning = uc
    End Sub

    ''' <summary>Room types (Rum) and room parts (Rumsdelar, where the database has them).</summary>
    Public Shared Sub Läsrumstyper()
        Dim rc As New cl_teknik.RumsTypCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Rum ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim r As New cl_teknik.rum
                r.id = rs.Fields("Rum-ID").Value
                r.Namn = Värde(rs, "Namn", "")
                r.std = Värde(rs, "std", 0)
                rc.Add(r)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' Room types are published before room parts are read, so a missing Rumsdelar table still
        ' leaves the room types in place and gives an empty parts collection.
        Database_rumstyper = rc
        Dim dc As New cl_teknik.rumsdelcollection
        rs = Läs("SELECT * FROM Rumsdelar ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim d As New cl_teknik.rumsdel
                d.id = rs.Fields("Rumsdel-ID").Value
                d.Namn = Värde(rs, "Namn", "")
                d.std = Värde(rs, "std", 0)
                dc.Add(d)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_rumsdelar = dc
    End Sub

    Public Shared Sub Läsbilder()
        Dim bc As New cl_teknik.BildCollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Bilder;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim b As New cl_teknik.bild
                b.id = rs.Fields("Bild-ID").Value
                b.namn = Värde(rs, "Namn", "")
                b.Beskrivning = Värde(rs, "Beskrivning", "")
                b.bildnamn = Värde(rs, "Bild", "")
                ' The path is the database folder plus Bilder plus the stored file name. Example:
                ' databaspath C:\Data and Bild a.jpg give C:\Data\Bilder\a.jpg; a NULL file name
                ' gives a path ending in the folder.
                b.path = progsetting.databaspath & "\Bilder\" & b.bildnamn
                b.skapad = Värde(rs, "Skapad", "")
                b.av = Värde(rs, "Skapadav", 0)
                bc.Add(b)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_bildcoll = bc
    End Sub

    Public Shared Sub LäsVerksamheter()
        Dim vc As New VerksamhetColl
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Verksamhet ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim v As New verksamhet
                ' The id goes through Värde, so a missing or NULL id becomes 0.
                v.id = Värde(rs, "Verksamhet-ID", 0)
                v.namn = Värde(rs, "Namn", "")
                vc.Add(v)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        database_verksamhetcoll = vc
    End Sub

    ''' <summary>Applicants (Sökande) with their tenant, area and category; needs Database_hgcoll.</summary>
    Public Shared Sub LäsSökande()
        Dim sc As New sökandecoll
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Sökande ORDER BY Inlagd;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim s As New sökande
                s.id = Värde(rs, "Sökande-ID", 0)
                ' Tenant, area and category are resolved only when their collections are loaded.
                ' This is why LäsSökande runs after LäsBestånd, LäsOmråde and LäsKategorier.
                If Database_hgcoll IsNot Nothing Then s.hyresgäst = Database_hgcoll.GetObjektFromID(Värde(rs, "Hyresgäst-ID", 0))
                s.inlagd = Värde(rs, "Inlagd", "")
                s.tom = Värde(rs, "Tom", "")
                If Database_Områdescoll IsNot Nothing Then s.område = Database_Områdescoll.GetObjektFromID(Värde(rs, "Område-ID", 0))
                If Database_kategorier IsNot Nothing Then s.kategori = Database_kategorier.GetObjektFromID(Värde(rs, "Kategori-ID", 0))
                s.maxhyra = Värde(rs, "Maxhyra", 0)
                s.minstorlek = Värde(rs, "Minstorlek", 0)
                s.typcoll = New TypCollection
                ' Typer is a list of type ids separated by ";" or ",". Example: "2;5,x" tries 2
                ' and 5 and skips "x" because it is not numeric. Ids with no loaded type are
                ' skipped, and an empty column gives one empty piece, so no types are added.
                For Each t As String In CStr(Värde(rs, "Typer", "")).Split(";"c, ","c)
                    If IsNumeric(t) AndAlso Database_typer IsNot Nothing AndAlso Database_typer.GetObjektFromID(CLng(t)) IsNot Nothing Then s.typcoll.Add(Database_typer.GetObjektFromID(CLng(t)))
                Next
                sc.Add(s)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_Sökandecoll = sc
    End Sub

    ''' <summary>Reads everything again after a contract (or its object) changed.</summary>
    Public Shared Sub LäsAvtal(Optional ByVal id As Long = 0)
        ' The holdings are reloaded and then the owner filter is applied again, the same pair
        ' LäsAllt runs.
        LäsBestånd()
        LäsÅtkomst(progsetting.CurrentUser)
    End Sub

    Public Shared Sub LäsHyresgäster()
        LäsBestånd()
        LäsÅtkomst(progsetting.CurrentUser)
        ' Applicants are reread after the holdings, since they resolve their tenants in
        ' Database_hgcoll.
        LäsSökande()
    End Sub

    ''' <summary>A contract's notices (Avier) into its aviserings_avier; without a contract, every contract's.</summary>
    Public Shared Sub LäsAvier(Optional ByVal avt As avtal = Nothing, Optional ByVal avier As Collection = Nothing)
        ' Without a contract, the method calls itself once per loaded contract, each with a new
        ' collection.
        If avt Is Nothing Then
            If Database_avtalcoll Is Nothing Then Exit Sub
            For Each a As avtal In Database_avtalcoll
                LäsAvier(a, Nothing)
            Next
            Exit Sub
        End If
        ' When a collection is passed in, the notices are appended to it and it becomes the
        ' contract's notice list. Otherwise a new collection replaces the old one.
        Dim coll As Collection = If(avier, New Collection)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM Avier WHERE [Avtals-ID] = ? ORDER BY FFDatum"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , avt.ID))
        Dim rs As New ADODB.Recordset
        ' Notices come in FFDatum order. This open has no error handling, so a failure raises to
        ' the caller.
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            Dim avi As New Avisering.avi
            avi.avtal = avt
            avi.id = rs.Fields("Avi-ID").Value
            If Database_hgcoll IsNot Nothing Then avi.hyresgäst = Database_hgcoll.GetObjektFromID(Värde(rs, "Hyresgäst-ID", 0))
            ' A notice whose tenant is not found falls back to the contract's first tenant,
            ' provided the contract has any.
            If avi.hyresgäst Is Nothing AndAlso avt.Hyresgäster IsNot Nothing AndAlso avt.Hyresgäster.Count > 0 Then avi.hyresgäst = avt.Hyresgäster(0)
            avi.hyresobjekt = avt.Hyresobjekt
            avi.from = Värde(rs, "From", "")
            avi.tom = Värde(rs, "Tom", "")
            avi.fullbetald = ""
            ' Fullbetald is taken only when it reads as a date; otherwise it stays "".
            If IsDate(Värde(rs, "Fullbetald", "")) Then avi.fullbetald = rs.Fields("Fullbetald").Value
            avi.fil = Värde(rs, "fil", "")
            avi.belopp = Värde(rs, "Belopp", 0)
            avi.backad = Värde(rs, "Backad", 0)
            avi.rest = Värde(rs, "Rest", 0)
            avi.period = Värde(rs, "Period", "")
            avi.ffdatum = Värde(rs, "FFDatum", "")
            avi.nr = Värde(rs, "Avinummer", 0)
            coll.Add(avi)
            rs.MoveNext()
        Loop
        rs.Close()
        avt.aviserings_avier = coll
    End Sub

    ''' <summary>A rental object's rooms and installed equipment (Hyresobjektsrum/-utrustning).</summary>
    Public Shared Sub LäsHORumUtr(ByVal ho As hyresobjekt)
        If ho Is Nothing Then Exit Sub
        ' Equipment is read first because LäsRum attaches equipment to each room by matching the
        ' room objects stored on it.
        ho.utrcoll = LäsUtr("Hyresobjektsutrustning", "Hyresobjekt-ID", ho.HyresobjektID)
        ho.rumcoll = LäsRum("Hyresobjektsrum", "Hyresobjekt-ID", ho.HyresobjektID, ho.utrcoll)
    End Sub

    ''' <summary>A property's rooms and installed equipment (Fastighetrum/-utrustning).</summary>
    Public Shared Sub LäsFARumUtr(ByVal fa As Fastighet)
        If fa Is Nothing Then Exit Sub
        ' Same order as for a rental object: equipment first, so the rooms can pick up their
        ' equipment.
        fa.utrcoll = LäsUtr("Fastighetutrustning", "Fastighet-ID", fa.ID)
        fa.rumcoll = LäsRum("Fastighetrum", "Fastighet-ID", fa.ID, fa.utrcoll)
    End Sub

    ''' <summary>The rooms as their readers take them: cl_teknik.horum, the room type with the room's equipment from utr.</summary>
    Private Shared Function LäsRum(ByVal tabell As String, ByVal idfält As String, ByVal id As Long, ByVal utr As Collection) As Collection
        Dim rc As New Collection
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        ' Only the fixed table and id-column names passed in by the two callers above are joined
        ' into the SQL; the id itself is a parameter.
        cmd.CommandText = "SELECT * FROM " & tabell & " WHERE [" & idfält & "] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , id))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            ' Each row's Rum-ID is matched against every loaded room type, and each match adds one
            ' horum. A row with an unknown Rum-ID adds nothing, and two rows with the same Rum-ID
            ' add two rooms sharing the same equipment.
            For Each r As cl_teknik.rum In Database_rumstyper
                If r.id <> CLng(Värde(rs, "Rum-ID", 0)) Then Continue For
                Dim hr As New cl_teknik.horum With {.rumstyp = r, .utrustning = New Collection, .rumsdelar = New Collection}
                For Each ru As cl_teknik.rumutrustning In utr
                    ' The match is by object identity. It works because LäsUtr set ru.rum to the
                    ' same Database_rumstyper object, so rooms and equipment have to come from one
                    ' load of the room types.
                    If ru.rum Is r Then hr.utrustning.Add(ru)
                Next
                rc.Add(hr)
            Next
            rs.MoveNext()
        Loop
        rs.Close()
        Return rc
    End Function

    Private Shared Function LäsUtr(ByVal tabell As String, ByVal idfält As String, ByVal id As Long) As Collection
        Dim uc As New Collection
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM " & tabell & " WHERE [" & idfält & "] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , id))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            Dim ru As New cl_teknik.rumutrustning
            ' The equipment lookup has no null check on Database_Utrustning, so Läsutrustning has
            ' to have run first.
            ru.utrustning = Database_Utrustning.GetObjektFromID(Värde(rs, "Utrustning-ID", 0))
            For Each r As cl_teknik.rum In Database_rumstyper
                ' A linear scan over the room types; an unknown Rum-ID leaves ru.rum unset, and
                ' that equipment then belongs to no room in LäsRum.
                If r.id = CLng(Värde(rs, "Rum-ID", 0)) Then ru.rum = r
            Next
            ru.tom = Värde(rs, "Tom", "")
            ru.installationsdatum = Värde(rs, "Installerad", "")
            ru.leverantör = Värde(rs, "Leverantör", "")
            ru.modell = Värde(rs, "Modell", "")
            ru.garantiförfaller = Värde(rs, "Garantiförfaller", "")
            ru.notering = Värde(rs, "Notering", "")
            uc.Add(ru)
            rs.MoveNext()
        Loop
        rs.Close()
        Return uc
    End Function

    Public Shared Sub Läsrondhändelsetyper()
        Dim rc As New cl_teknik.rondhändelsetypcollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Rondhändelsetyper ORDER BY Namn;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim r As New cl_teknik.rondhändelsetyp
                r.id = Värde(rs, "Rondhändelsetyp-ID", 0)
                r.namn = Värde(rs, "Namn", "")
                r.beskrivning = Värde(rs, "Beskrivning", "")
                r.skapadnär = Värde(rs, "SkapadNär", "")
                rc.Add(r)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        ' The event types are kept only in this field, not behind a Database_ property here.
        ' Läsrondering resolves each round's event type from it, so this loader runs first.
        Myrondhändelsetypcollection = rc
    End Sub

    ''' <summary>The rounds, with their property and event type, and their events (Database_rondhändelsecoll).</summary>
    Public Shared Sub Läsrondering()
        Dim rc As New cl_teknik.ronderingcollection
        Dim rs As ADODB.Recordset = Läs("SELECT * FROM Rondering;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim r As New cl_teknik.rondering
                r.id = Värde(rs, "Rondering-ID", 0)
                r.datum = Värde(rs, "Datum", "")
                r.beskrivning = Värde(rs, "Beskrivning", "")
                r.intervall = Värde(rs, "Intervall", 0)
                ' A missing or NULL interval type becomes -1, not 0.
                r.intervalltyp = Värde(rs, "Intervalltyp", -1)
                If Database_fastcoll IsNot Nothing Then r.fastighet = Database_fastcoll.GetObjektFromID(Värde(rs, "Fastighets-ID", 0))
                ' The event type is resolved only when Läsrondhändelsetyper has filled the type
                ' collection; otherwise the round has no event type.
                If Myrondhändelsetypcollection IsNot Nothing Then r.händelse = Myrondhändelsetypcollection.GetObjektFromID(Värde(rs, "Rondhändelsetyp-ID", 0))
                rc.Add(r)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_ronderingcoll = rc
        Dim hc As New cl_teknik.rondhändelsecollection
        rs = Läs("SELECT * FROM Ronderingshändelse;")
        If rs IsNot Nothing Then
            Do Until rs.EOF
                Dim h As New cl_teknik.rondhändelse
                h.id = Värde(rs, "Rondhändelse-ID", 0)
                ' Events are linked to rounds from the collection built just above, so an event
                ' whose round is unknown keeps a Nothing rondering.
                h.rondering = rc.GetObjektFromID(Värde(rs, "Rondering-ID", 0))
                h.datum = Värde(rs, "Datum", "")
                h.planerad = Värde(rs, "Planerad", "")
                ' Any nonzero value marks the event as done.
                h.utförd = CInt(Värde(rs, "utförd", 0)) <> 0
                hc.Add(h)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Database_rondhändelsecoll = hc
    End Sub

    ''' <summary>A rental object's share values (Andelstal) for a property's objects.</summary>
    Public Shared Sub LäsAndelstal(ByVal fastid As Long)
        If Database_hocoll Is Nothing Then Exit Sub
        For Each ho As hyresobjekt In Database_hocoll
            ' Only objects whose property id equals fastid are read; objects without a property
            ' are skipped.
            If ho.Fastighet IsNot Nothing AndAlso ho.Fastighet.ID = fastid Then
                ' The object's own reader: brfandelstal rows, newest first, as the edit and info panel read them.
                ho.läsandelstal(connobj)
                For Each a As brfandelstal In ho.andelstalcoll
                    ' The first entry still in force is taken: its end date is empty, the
                    ' "____-__-__" placeholder, or not before today. The dates are yyyy-MM-dd
                    ' text, so plain string comparison orders them like dates, and an end date
                    ' equal to today's string still counts. If no entry qualifies, andelstal keeps
                    ' its previous value.
                    If a.tom = "" OrElse a.tom = "____-__-__" OrElse a.tom >= Now.ToString("yyyy-MM-dd") Then
                        ho.andelstal = a.tal
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>The owners (BRFÄgare) of a rental object in a housing cooperative: tenant, share and period.</summary>
    Public Shared Sub Läsbrfägare(ByVal hoid As Long)
        If Database_hocoll Is Nothing Then Exit Sub
        Dim ho As hyresobjekt = Database_hocoll.GetObjektFromID(hoid)
        If ho Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        ' Only rows with a positive share are read; rows with Andel 0 or less are left out.
        cmd.CommandText = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID] = ? AND Andel > 0"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , hoid))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The owner list is replaced on every call, so rerunning this does not duplicate owners.
        ho.ägare = New ArrayList
        Do Until rs.EOF
            ' Database_hgcoll is used without a null check, so tenants have to be loaded. Rows
            ' whose tenant is not found are skipped.
            Dim hg As hyresgäst = Database_hgcoll.GetObjektFromID(Värde(rs, "Hyresgäst-ID", 0))
            If hg IsNot Nothing Then ho.ägare.Add(New cl_brf.ägare With {.hg = hg, .andel = CDbl(Värde(rs, "Andel", 0)), .from = CStr(Värde(rs, "From", "")), .tom = CStr(Värde(rs, "Tom", ""))})
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>The pledges (Pantbrev) of a rental object, as cl_brf's pantbrev.Save writes them, into ho.pantbrev.</summary>
    Public Shared Sub LäsPantbrev(ByVal ho As hyresobjekt)
        ' ho has to be non-Nothing, because its id is read for the parameter without a check.
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM Pantbrev WHERE [Hyresobjekt-ID] = ? ORDER BY [Pantbrev-ID]"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , ho.HyresobjektID))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ho.pantbrev = New ArrayList
        Do Until rs.EOF
            Dim p As New cl_brf.pantbrev With {.id = CLng(Värde(rs, "Pantbrev-ID", 0)), .hyresobjekt = ho, .nr = CStr(Värde(rs, "nr", "")),
                .from = CStr(Värde(rs, "From", "")), .tom = CStr(Värde(rs, "Tom", "____-__-__")), .skapadnär = CStr(Värde(rs, "SkapadNär", "")), .skapadav = CLng(Värde(rs, "SkapadAv", 0))}
            ' The lender and fee-code lookups have no null checks, so Database_extkontcoll and
            ' Database_koder have to be loaded first.
            p.långivare = Database_extkontcoll.GetObjektFromID(CLng(Värde(rs, "Långivare-ID", 0)))
            ' Any nonzero value turns the added fee on.
            p.addavgift = CInt(Värde(rs, "addavgift", 0)) <> 0
            p.avgift = CDbl(Värde(rs, "avgift", 0))
            p.avitext = CStr(Värde(rs, "avitext", ""))
            p.avgiftskod = Database_koder.GetObjektFromID(CLng(Värde(rs, "avgiftkod", 0)))
            ho.pantbrev.Add(p)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>A copy of the database file into databaspath\Backup, named by date and time.</summary>
    Public Shared Function Tabackup() As Boolean
        ' The database file path comes from the user's registry settings, not from progsetting.
        Dim sökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        ' Nothing is copied in SQL Server mode, or when the stored path is empty or the file is
        ' gone; each of these returns False without a message.
        If progsetting.SQL OrElse sökväg = "" OrElse Not File.Exists(sökväg) Then Return False
        Try
            Dim katalog As String = Path.Combine(progsetting.databaspath, "Backup")
            ' CreateDirectory does nothing when the folder exists, so the first backup creates
            ' Backup under databaspath.
            Directory.CreateDirectory(katalog)
            ' The name carries the current date and time to the second in the pattern
            ' df_db_yyyyMMdd_HHmmss.mdb. A second backup within the same second overwrites the
            ' first, since overwrite is True.
            File.Copy(sökväg, Path.Combine(katalog, "df_db_" & Now.ToString("yyyyMMdd_HHmmss") & ".mdb"), True)
            Return True
        Catch ex As Exception
            ' Copy errors such as a locked file or a missing drive show a message and return False
            ' instead of propagating.
            MsgBox("Backup kunde inte tas." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Backup")
            Return False
        End Try
    End Function

    ''' <summary>Opens the late-payment charge step of the notice wizard, with the charges to review.</summary>
    Public Shared Sub VisaDröjsmålsdebitering()
        Dim avisering As New Avisera
        ' Start and current panel are both set to the first late-payment panel before the dialog
        ' is shown, so the wizard opens on that step. ShowDialog then blocks until the wizard is
        ' closed.
        avisering.StartPanel = avisering.Panel_Dröj1
        avisering.CurrentPanel = avisering.Panel_Dröj1
        avisering.ShowDialog()
    End Sub
#End Region

End Class
