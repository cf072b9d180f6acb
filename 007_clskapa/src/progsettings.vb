' Keeps the program's settings and session state in one mutable object that callers fill and read
' directly, and persists part of it to the one-row Settings table. Save opens Settings and appends
' a row only when the table is empty. It then assigns each column/value pair that Settingsvärden
' builds and commits them with one Update. Settingsvärden collects the pairs through the nested
' Settingslista, whose Add turns a Nothing string into "" before storing it. Properties that
' Settingsvärden does not list are never written by Save and last only as long as this object;
' these include the licence values, colours, report selections and the SQL login.
Imports ADODB

''' <summary>
''' The program's settings and session, shared by every part (DalrorioMDI.progsetting, Class1.progsetting ...).
''' About sixty values live in the one-row Settings table: DalrorioMDI reads them into this object and
''' Save writes them back under the same column names. Colours, the SQL login, company and product id
''' are kept in the registry (Dalrorio\...) by the callers, which copy them here. The licence-derived
''' values are plain fields that only the licence check sets; a new object has none of them.
''' </summary>
Public Class progsettings

    ' Session, identity and licence. The licence-derived values (stegversion, antalanvändare, maxobjekt and the module flags) start at what a program without a checked key has; only the licence check sets them.
    Public Property antalanvändare As Integer
    ''' <summary>
    ''' The Boolean flags of this group default to False, and Save writes none of this group's
    ''' values to Settings.
    ''' </summary>
    Public Property brf As Boolean
    Public Property company As String = ""
    ''' <summary>
    ''' Nothing until a caller assigns the logged-in user, so reading a member through CurrentUser
    ''' on a fresh object throws a NullReferenceException.
    ''' </summary>
    Public Property CurrentUser As user
    Public Property efaktura As Boolean
    Public Property harautogiro As Boolean
    Public Property harförvaltarportal As Boolean
    Public Property harhomeq As Boolean
    Public Property harindex As Boolean
    Public Property harmobilaenheter As Boolean
    Public Property harmobilbesiktning As Boolean
    Public Property harocr As Boolean
    Public Property harsamavisering As Boolean
    Public Property hartf As Boolean
    Public Property harwebfelanmälan As Boolean
    Public Property hgportal As Boolean
    Public Property webfelanmälan As Boolean
    Public Property intresseportal As Boolean
    Public Property boendeportal As Boolean
    ''' <summary>
    ''' The only property in the class created with its own instance, so it is not Nothing on a new
    ''' object; every other object-typed property starts as Nothing.
    ''' </summary>
    Public Property kontraktslösning As New kontraktsolution
    Public Property loggfunktion As Boolean
    Public Property maxobjekt As Integer
    Public Property produktid As String = ""
    Public Property stegversion As Integer

    ' Colours and look. The callers read the colours from the registry (Dalrorio\färger) and set them here.
    Public Property antalvisadeobjekt As Integer
    ''' <summary>
    ''' Color is a structure, so col1 to col3 and färg_linjer start as Color.Empty; Save writes none
    ''' of the four colours, nor marktid or visanyheter.
    ''' </summary>
    Public Property col1 As System.Drawing.Color
    Public Property col2 As System.Drawing.Color
    Public Property col3 As System.Drawing.Color
    Public Property färg_linjer As System.Drawing.Color
    ''' <summary>
    ''' Save stores this under the column aviheader, not header.
    ''' </summary>
    Public Property header As Integer
    Public Property marktid As String = ""
    Public Property mo_ordning As Integer
    Public Property mo_visaalla As Boolean
    Public Property taenbackupvidutloggning As Boolean
    Public Property tamedlghnrpåadress As Boolean
    Public Property visaguide As Boolean
    Public Property visakomihåg As Boolean
    Public Property visakomihågperanvändare As Boolean
    Public Property visakontrollfråga As Boolean
    Public Property visakön As Boolean
    Public Property visanyheter As Boolean
    Public Property visapersonnummerpårapporter As Boolean

    ' Database, SQL login and paths. The SQL login and the folders are kept in the registry (Dalrorio\Databas) by the callers.
    Public Property agpath As String = ""
    Public Property avimall As Integer
    ''' <summary>
    ''' Save writes this as the column SQLhuvudkatalog, and only when SQL is True.
    ''' </summary>
    Public Property databaspath As String = ""
    Public Property efpath As String = ""
    Public Property egnarapporter As String = ""
    Public Property huvudkatalog As String = ""
    Public Property koppling_vismabyråstödgemensampath As String = ""
    Public Property koppling_vismabyråstödpath As String = ""
    Public Property kpiurl As String = ""
    Public Property portalkundkatalog As String = ""
    Public Property SIEpath As String = ""
    ''' <summary>
    ''' Gates the SQLserver, SQLdatabas, SQLhuvudkatalog and huvudkatalog columns in Save; SQL
    ''' itself, SQLuser, SQLodbc and SQLsavepassword are never written there.
    ''' </summary>
    Public Property SQL As Boolean
    Public Property SQLdatabas As String = ""
    Public Property SQLodbc As String = ""
    Public Property SQLpassword As String = ""
    Public Property SQLsavepassword As Boolean
    Public Property SQLserver As String = ""
    Public Property SQLuser As String = ""
    ''' <summary>
    ''' Save stores this under the column webbdatabasnamn.
    ''' </summary>
    Public Property webbdatabas As String = ""

    ' Accounting, journals and series.
    Public Property AJIJval As Integer
    Public Property AnvändSIE As Boolean
    Public Property aviseringserie As String = ""
    ''' <summary>
    ''' bokföringskonton, kontoplan and tilläggskoder only hold loaded objects; Save writes nothing
    ''' from them.
    ''' </summary>
    Public Property bokföringskonton As BokfKto
    Public Property defaultbetsätt As String = ""
    Public Property DepJournalval As Integer
    ''' <summary>
    ''' depositionsserie and outhyrtserie are not among Save's columns, unlike the other series
    ''' strings of this group.
    ''' </summary>
    Public Property depositionsserie As String = ""
    Public Property egenkontoplan As Boolean
    Public Property ejuthyrtserie As String = ""
    Public Property inbetalningsserie As String = ""
    Public Property InbVal As Integer
    Public Property INJYTJval As Integer
    Public Property inrefondserie As String = ""
    Public Property kontoplan As KontoColl
    ''' <summary>
    ''' Of the koppling_ flags, Save writes only koppling_vismabyråstöd, together with its two path
    ''' strings; koppling_fortnox, koppling_vismaadministration and koppling_vismabusiness are not
    ''' written.
    ''' </summary>
    Public Property koppling_fortnox As Boolean
    Public Property koppling_vismaadministration As Boolean
    Public Property koppling_vismabusiness As Boolean
    Public Property koppling_vismabyråstöd As Boolean
    Public Property kostb As Boolean
    Public Property kst As Boolean
    Public Property momsredovisningsperiod As Integer
    Public Property outhyrtserie As String = ""
    Public Property periodiserahalvårsavier As Boolean
    Public Property periodiserakvartalsavier As Boolean
    Public Property periodiseraårsavier As Boolean
    Public Property skrivjournalerdirekt As Boolean
    Public Property tilläggskoder As KoderCollection
    Public Property yttrefondserie As String = ""

    ' Notices, payments, OCR, autogiro and deposits.
    Public Property AG_kundnummer As String = ""
    Public Property angeffdatumomgammalperiod As Boolean
    ''' <summary>
    ''' Save stores this under the column antalpåminnankrav.
    ''' </summary>
    Public Property AntalPåminnelserInnanKrav As Integer
    Public Property använddeposition As Boolean
    ''' <summary>
    ''' Save stores this under the column användsrumsdelar, which differs from the property name, so
    ''' renaming either side means changing the key string in Settingsvärden to match the table.
    ''' </summary>
    Public Property användrumsdelar As Boolean
    Public Property bokaouthyrt As Boolean
    Public Property depositionkod As Long
    ''' <summary>
    ''' dröj and kreboxml are not written by Save.
    ''' </summary>
    Public Property dröj As dmr
    ''' <summary>
    ''' Save stores this under the column glömejdgr.
    ''' </summary>
    Public Property glömejdagar As Integer
    Public Property hanteraunderskott As Boolean
    ''' <summary>
    ''' A Double, handed to its Settings column boxed and unchanged, because Settingslista only
    ''' rewrites strings and Nothing.
    ''' </summary>
    Public Property hanteraunderskottmax As Double
    Public Property hanteraöverskott As Boolean
    Public Property hanteraöverskottmax As Double
    Public Property KollaOCR As Boolean
    Public Property konteranbortunderskott As Boolean
    Public Property konteranbortunderskottkonto As String = ""
    Public Property kreboxml As Boolean
    Public Property läsejingamlaavier As Integer
    Public Property skapatilläggpåunderskott As Boolean
    Public Property skapatilläggpåunderskottkod As Long
    Public Property skrivejutAG As Boolean
    Public Property skrivkvittoomöverellerunderskott As Boolean
    Public Property skrivutdepositionskvitto As Boolean
    Public Property snabbauppavisering As Boolean
    Public Property taalltidmedsamaviserat As Boolean
    Public Property tabortbackadeavier As Boolean
    Public Property visaAGmedd As Boolean
    Public Property visaavidatum As Boolean
    Public Property visaaviellerkategori As Integer
    Public Property visainteAGkonto As Boolean
    Public Property ändraagffdatum As Boolean
    Public Property smtp As String = ""

    ' Automatic reports and the selection handed to report plug-ins.
    Public Property autorapporter As Boolean
    ''' <summary>
    ''' Save writes nothing from this group; the collections and objects start as Nothing and the
    ''' strings as empty.
    ''' </summary>
    Public Property fastcoll As FastCollection
    Public Property genereraautorapport As Boolean
    Public Property genereraautorapport_dat As String = ""
    Public Property genereraautorapport_fastcoll As FastCollection
    Public Property genereraautorapport_from As String = ""
    Public Property genereraautorapport_katcoll As KategoriCollection
    Public Property genereraautorapport_mottagare As String = ""
    Public Property genereraautorapport_selektion As String = ""
    Public Property genereraautorapport_sql As String = ""
    Public Property genereraautorapport_tom As String = ""
    Public Property genereraautorapport_ägcoll As ÄGCollection
    Public Property rapportfastighet As Fastighet
    Public Property rapportägare As Fastägare
    Public Property ägcoll As ÄGCollection

    ' Portals and web services.
    Public Property boendeportal_användarnamn As String = ""
    Public Property boendeportal_lösenord As String = ""
    Public Property checkfornew_fel As Boolean
    Public Property checkfornew_intresse As Boolean
    Public Property checkfornew_nyheter As Boolean
    Public Property eavtal_accountid As String = ""
    Public Property eavtal_accountkey As String = ""
    Public Property felanmälanrubrik As String = ""
    ''' <summary>
    ''' Save leaves out the fädokument_, tellato_ and portalförvaltar_ values, portallösenord and
    ''' mobilinfo_förvaltare, so values set on them are not persisted through Save.
    ''' </summary>
    Public Property fädokument_password As String = ""
    Public Property fädokument_server As String = ""
    Public Property fädokument_username As String = ""
    Public Property förvaltarportal_lästimmar As Integer
    Public Property förvaltarportal_port As String = ""
    Public Property homeq_password As String = ""
    Public Property homeq_user As String = ""
    Public Property intresseportal_kolumner As Integer
    Public Property intresseportal_kundid As String = ""
    Public Property intresseportal_password As String = ""
    Public Property intresseportal_pultext As String = ""
    Public Property intresseportal_rubriker As String = ""
    Public Property intresseportal_svar As String = ""
    Public Property intresseportal_text As String = ""
    Public Property intresseportal_tomgräns As Integer
    Public Property intresseportal_visapul As Boolean
    Public Property mobilinfo_användarnamn As String = ""
    Public Property mobilinfo_förvaltare As Boolean
    Public Property mobilinfo_kundid As Long
    Public Property mobilinfo_lösenord As String = ""
    ''' <summary>
    ''' A Long, written unchanged to the mobilkundnummer column.
    ''' </summary>
    Public Property mobilkundnummer As Long
    Public Property portalförvaltar_epost As String = ""
    Public Property portalförvaltar_namn As String = ""
    Public Property portalkundnummer As String = ""
    Public Property portallösenord As String = ""
    Public Property publiceraalltid As Boolean
    Public Property tellato_password As String = ""
    Public Property tellato_username As String = ""
    Public Property webfel_extracheckbox As Boolean
    Public Property webfel_extracheckboxtext As String = ""
    Public Property webfel_felsvar As String = ""
    Public Property webfel_kundnr As String = ""
    Public Property webfel_mailsvar As String = ""
    Public Property webfel_password As String = ""
    Public Property webfel_text As String = ""
    Public Property webfel_villhapåepost As Boolean
    Public Property webfel_villhapåepost_adress As String = ""

    ''' <summary>
    ''' Writes the settings into the single Settings row (inserting it when the table is empty) and
    ''' returns False when the row could not be written. The SQL login password is not stored here.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim rs As ADODB.Recordset = Nothing
        Try
            rs = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking lets the fields be edited in place and
            ' locks the row only while Update runs. After Open the recordset is on the first row,
            ' so if the table held several rows only that one would change.
            rs.Open("SELECT * FROM Settings;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' An empty table gives EOF straight away; AddNew creates the row that the assignments
            ' below fill. Without it, assigning a field at EOF would throw and Save would return
            ' False on a fresh database.
            If rs.EOF Then rs.AddNew()
            ' Pairs are assigned in list order; a key that names no Settings column throws at
            ' rs.Fields and ends the loop before Update is reached, and Save returns False.
            For Each kv As KeyValuePair(Of String, Object) In Settingsvärden()
                rs.Fields(kv.Key).Value = kv.Value
            Next
            ' One Update commits every assigned column together.
            rs.Update()
            rs.Close()
            Return True
        Catch ex As Exception
            ' Every error ends here, whether from Open, a missing column or a value a column
            ' rejects; the exception is dropped and only False reaches the caller.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Column name and value of every setting Save writes. The first group is what DalrorioMDI reads
    ''' back from Settings after the settings dialog, the second what that dialog writes, the last the
    ''' portal and mobile settings the web dialogs save through Save.
    ''' </summary>
    Private Function Settingsvärden() As List(Of KeyValuePair(Of String, Object))
        ' A Settingslista instead of a plain list, so that each Add normalizes string values
        ' before they reach the recordset.
        Dim v As New Settingslista
        ' Each key is the Settings column name and must match the table; several keys differ from
        ' their property names, and those mappings are noted at the properties.
        v.Add("tamedlghnrpåadress", tamedlghnrpåadress)
        v.Add("felanmälanrubrik", felanmälanrubrik)
        v.Add("bokaouthyrt", bokaouthyrt)
        v.Add("egenkontoplan", egenkontoplan)
        v.Add("visakomihågperanvändare", visakomihågperanvändare)
        v.Add("visakontrollfråga", visakontrollfråga)
        v.Add("mobilkundnummer", mobilkundnummer)
        v.Add("publiceraalltid", publiceraalltid)
        v.Add("användsrumsdelar", användrumsdelar)
        v.Add("taalltidmedsamaviserat", taalltidmedsamaviserat)
        v.Add("snabbauppavisering", snabbauppavisering)
        v.Add("visapersonnummerpårapporter", visapersonnummerpårapporter)
        v.Add("visakön", visakön)
        v.Add("periodiserahalvårsavier", periodiserahalvårsavier)
        v.Add("periodiserakvartalsavier", periodiserakvartalsavier)
        v.Add("periodiseraårsavier", periodiseraårsavier)
        v.Add("hanteraöverskott", hanteraöverskott)
        v.Add("hanteraöverskottmax", hanteraöverskottmax)
        v.Add("hanteraunderskott", hanteraunderskott)
        v.Add("hanteraunderskottmax", hanteraunderskottmax)
        v.Add("konteranbortunderskott", konteranbortunderskott)
        v.Add("konteranbortunderskottkonto", konteranbortunderskottkonto)
        v.Add("skapatilläggpåunderskott", skapatilläggpåunderskott)
        v.Add("skapatilläggpåunderskottkod", skapatilläggpåunderskottkod)
        v.Add("skrivkvittoomöverellerunderskott", skrivkvittoomöverellerunderskott)
        v.Add("angeffdatumomgammalperiod", angeffdatumomgammalperiod)
        v.Add("aviseringserie", aviseringserie)
        v.Add("inbetalningsserie", inbetalningsserie)
        v.Add("inrefondserie", inrefondserie)
        v.Add("yttrefondserie", yttrefondserie)
        v.Add("ejuthyrtserie", ejuthyrtserie)
        v.Add("tabortbackadeavier", tabortbackadeavier)
        v.Add("skrivjournalerdirekt", skrivjournalerdirekt)
        v.Add("visaaviellerkategori", visaaviellerkategori)
        v.Add("visaavidatum", visaavidatum)
        v.Add("taenbackupvidutloggning", taenbackupvidutloggning)
        v.Add("antalpåminnankrav", AntalPåminnelserInnanKrav)
        v.Add("smtp", smtp)
        v.Add("Journalval", AJIJval)
        v.Add("InbVal", InbVal)
        v.Add("KollaOCR", KollaOCR)
        v.Add("glömejdgr", glömejdagar)
        v.Add("aviheader", header)
        v.Add("visaguide", visaguide)
        v.Add("visakomihåg", visakomihåg)
        v.Add("avimall", avimall)
        v.Add("användsie", AnvändSIE)
        v.Add("SIEpath", SIEpath)
        v.Add("kostb", kostb)
        v.Add("kst", kst)
        v.Add("mo_ordning", mo_ordning)
        v.Add("mo_visaalla", mo_visaalla)
        v.Add("AG_Kundnummer", AG_kundnummer)
        v.Add("ändraagffdatum", ändraagffdatum)
        v.Add("skrivejutAG", skrivejutAG)
        v.Add("visaAGmedd", visaAGmedd)
        v.Add("visainteAGkonto", visainteAGkonto)
        v.Add("agpath", agpath)
        v.Add("defaultbetsätt", defaultbetsätt)
        v.Add("kpiurl", kpiurl)
        v.Add("läsejingamlaavier", läsejingamlaavier)
        v.Add("använddeposition", använddeposition)
        v.Add("depositionkod", depositionkod)
        v.Add("skrivutdepositionskvitto", skrivutdepositionskvitto)
        v.Add("homeq_user", homeq_user)
        v.Add("homeq_password", homeq_password)
        v.Add("eavtal_accountid", eavtal_accountid)
        v.Add("eavtal_accountkey", eavtal_accountkey)
        v.Add("boendeportal_användarnamn", boendeportal_användarnamn)
        v.Add("boendeportal_lösenord", boendeportal_lösenord)
        v.Add("efpath", efpath)
        v.Add("förvaltarportal_lästimmar", förvaltarportal_lästimmar)
        v.Add("förvaltarportal_port", förvaltarportal_port)
        v.Add("portalkundnummer", portalkundnummer)
        v.Add("portalkundkatalog", portalkundkatalog)
        v.Add("koppling_vismabyråstöd", koppling_vismabyråstöd)
        v.Add("koppling_vismabyråstödpath", koppling_vismabyråstödpath)
        v.Add("koppling_vismabyråstödgemensampath", koppling_vismabyråstödgemensampath)
        v.Add("checkfornew_nyheter", checkfornew_nyheter)
        v.Add("checkfornew_intresse", checkfornew_intresse)
        v.Add("checkfornew_fel", checkfornew_fel)
        v.Add("antalvisadeobjekt", antalvisadeobjekt)
        v.Add("momsredovisningsperiod", momsredovisningsperiod)
        v.Add("webbdatabasnamn", webbdatabas)
        v.Add("egnarapporter", egnarapporter)
        v.Add("webfel_kundnr", webfel_kundnr)
        v.Add("webfel_password", webfel_password)
        v.Add("webfel_mailsvar", webfel_mailsvar)
        v.Add("webfel_felsvar", webfel_felsvar)
        v.Add("webfel_text", webfel_text)
        v.Add("webfel_villhapåepost", webfel_villhapåepost)
        v.Add("webfel_villhapåepost_adress", webfel_villhapåepost_adress)
        v.Add("webfel_extracheckbox", webfel_extracheckbox)
        v.Add("webfel_extracheckboxtext", webfel_extracheckboxtext)
        v.Add("intresseportal_kundid", intresseportal_kundid)
        v.Add("intresseportal_password", intresseportal_password)
        v.Add("intresseportal_rubriker", intresseportal_rubriker)
        v.Add("intresseportal_text", intresseportal_text)
        v.Add("intresseportal_svar", intresseportal_svar)
        v.Add("intresseportal_pultext", intresseportal_pultext)
        v.Add("intresseportal_visapul", intresseportal_visapul)
        v.Add("intresseportal_tomgräns", intresseportal_tomgräns)
        v.Add("intresseportal_kolumner", intresseportal_kolumner)
        v.Add("mobilinfo_kundid", mobilinfo_kundid)
        v.Add("mobilinfo_användarnamn", mobilinfo_användarnamn)
        v.Add("mobilinfo_lösenord", mobilinfo_lösenord)
        ' Only when SQL is True are the server, database and the two folder columns assigned, so a
        ' save without SQL leaves whatever those columns already hold.
        If SQL Then
            v.Add("SQLserver", SQLserver)
            v.Add("SQLdatabas", SQLdatabas)
            v.Add("SQLhuvudkatalog", databaspath)
            v.Add("huvudkatalog", huvudkatalog)
        End If
        ' Settingslista inherits List(Of KeyValuePair(Of String, Object)), so the same list is
        ' returned as the declared type without conversion.
        Return v
    End Function

    ''' <summary>
    ''' A list whose Add takes the column and the value separately and stores them as one pair,
    ''' which keeps each line of Settingsvärden short.
    ''' </summary>
    Private Class Settingslista
        Inherits List(Of KeyValuePair(Of String, Object))
        Public Overloads Sub Add(ByVal kolumn As String, ByVal värde As Object)
            ' CStr(Nothing) gives Nothing, so If turns both a Nothing string and a Nothing value
            ' into "". For example, webfel_text set to Nothing is written as an empty string.
            ' Boxed Boolean, Integer, Long and Double values are never Nothing and pass through
            ' unchanged.
            If TypeOf värde Is String OrElse värde Is Nothing Then värde = If(CStr(värde), "")
            MyBase.Add(New KeyValuePair(Of String, Object)(kolumn, värde))
        End Sub
    End Class
End Class
