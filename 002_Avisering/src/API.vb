''' <summary>
''' Loads rental data from an ADO connection into cl_skapa object graphs: rental objects, tenants,
''' contracts and payment notices. It also has two helpers that sum the balances of notices
''' co-billed with a given notice. Each loader builds a SQL string, opens a recordset on the shared
''' API_connobj and copies columns into objects, using defaults where a column is null. The notice
''' loaders call the contract, tenant and rental-object loaders, and the contract loader calls the
''' rental-object and tenant loaders in turn, so one notice lookup fans out into many queries.
''' API_connobj and API_progsetting must be set before any function runs, because the queries and
''' several branches read them.
''' </summary>
Public Module API
    ''' <summary>
    ''' Shared connection that every query in this module opens its recordsets on; it must be open
    ''' before any function here is called.
    ''' </summary>
    Public API_connobj As ADODB.Connection
    ''' <summary>
    ''' Settings read while loading: the egenkontoplan, brf and stegversion flags, the company name
    ''' that selects per-installation branches, the current user for identity masking, and the
    ''' default notice template.
    ''' </summary>
    Public API_progsetting As cl_skapa.progsettings
    Public API_progversion As String = ""

    ''' <summary>
    ''' Sums Rest over the notices whose Samaviseradmed equals id, that is, the notices co-billed
    ''' under that notice. The notice id itself is counted only if it references itself. Returns 0
    ''' when nothing matches. Example: two linked notices with Rest 150 and 250 give 400.
    ''' </summary>
    Function GetTotalRest(id As Long) As Double
        'Get totalRest

        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim totrest As Double = 0

        ' id is a Long, so concatenating it produces a bare numeric literal in the WHERE clause.
        ' [Avi-ID] is selected, but only Rest is read.
        sql = "SELECT [Avi-ID], Rest FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New ADODB.Recordset
        ' 2 and 3 are ADO's adOpenDynamic cursor type and adLockOptimistic lock type; every
        ' recordset in this module is opened with this pair on API_connobj.
        rs.Open(sql, API_connobj, 2, 3)
        ' When no notice matches, EOF is True at once, the loop never runs and the total stays 0.
        While rs.EOF = False
            totrest = totrest + rs.Fields("Rest").Value
            rs.MoveNext()
        End While
        ' Each recordset is closed and released right after it is read; the same pattern follows
        ' every query below.
        rs.Close()
        rs = Nothing

        Return totrest
    End Function

    ''' <summary>
    ''' Works like GetTotalRest but also sums Belopp, and delivers both totals through the ByRef
    ''' parameters. The parameters are added to, never reset, so callers must pass zeros to get
    ''' plain totals, or can pass running sums to accumulate across several ids. Always returns
    ''' True; when no notice matches, both arguments come back unchanged. Example: rest=0 and
    ''' belopp=0 with linked notices (Rest 100, Belopp 300) and (Rest 0, Belopp 200) end as rest=100
    ''' and belopp=500.
    ''' </summary>
    Function GetTotalRestOchBelopp(id As Long, ByRef rest As Double, ByRef belopp As Double) As Boolean
        'Get totalRest

        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing

        sql = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        While rs.EOF = False
            ' Rest and Belopp from the same row are added in one pass, so the two totals always
            ' cover the same set of notices.
            rest = rest + rs.Fields("Rest").Value
            belopp = belopp + rs.Fields("Belopp").Value
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        Return True
    End Function


    ''' <summary>
    ''' Builds one rental object together with its property, owner, category, type and address from
    ''' a five-way inner join. An object that lacks any of those related rows therefore yields
    ''' Nothing. When both the program's and the category's brf flags are set, it also loads the
    ''' inrefond entries, insats, utmätning and the share-ratio history. Each call returns a new
    ''' instance; the contract loader adds contracts to that instance, so two calls for the same id
    ''' never share those lists.
    ''' </summary>
    Function API_Hyresobjekt_GetObjektFromID(ByVal id As Long) As cl_skapa.hyresobjekt
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim ho As cl_skapa.hyresobjekt = Nothing

        ' The owner's Namn is aliased Ägnamn so that the plain Namn read below resolves to
        ' Hyresobjekt.Namn. Fastighets-ID, Adress-ID, Kategori-ID and HyresobjektTyp-ID reach the
        ' row through Hyresobjekt.*.
        sql = "SELECT Hyresobjekt.*, Kategorier.KategoriNamn, Kategorier.Konto, HyresobjektTyper.TypNamn, HyresobjektTyper.tamedpåintresseanmälan, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Namn AS Ägnamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun"
        sql = sql & " FROM ((((Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]"
        ' The filter is on the object's key, so at most one row is expected.
        sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & id & "));"

        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)

        ' If several rows came back, each would rebuild ho and the last one would be returned;
        ' with no row, ho stays Nothing.
        While rs.EOF = False
            ho = New cl_skapa.hyresobjekt(rs.Fields("Namn").Value)
            ho.HyresobjektID = rs.Fields("Hyresobjekt-ID").Value
            ho.Fastighet = New cl_skapa.Fastighet(rs.Fields("Fastighetsnummer").Value, rs.Fields("Fastighetsnamn").Value, New cl_skapa.Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Ägnamn").Value))
            ho.Fastighet.ID = rs.Fields("Fastighets-ID").Value
            ' Both branches build the same Kategori. Only when egenkontoplan is on does the
            ' category also record the owner id in ägid.
            If API_progsetting.egenkontoplan = True Then
                ho.Kategori = New cl_skapa.Kategori(rs.Fields("KategoriNamn").Value, rs.Fields("Kategori-ID").Value, rs.Fields("Konto").Value)
                ho.Kategori.ägid = rs.Fields("Fastighetsägare-ID").Value
            Else
                ho.Kategori = New cl_skapa.Kategori(rs.Fields("KategoriNamn").Value, rs.Fields("Kategori-ID").Value, rs.Fields("Konto").Value)
            End If

            ho.Hyra = rs.Fields("hyra").Value
            ' insats starts at 0 and utmätning (set further down) starts at False; both are read
            ' from the row only inside the brf branch.
            ho.insats = 0
            ho.exporteratillmobilinfo = False
            If Not rs.Fields("exporteratillmobilinfo").Value Is System.DBNull.Value Then
                ho.exporteratillmobilinfo = rs.Fields("exporteratillmobilinfo").Value
            End If
            ' This default is overwritten further down once the odisponibel column has been
            ' checked for null.
            ho.odisponibelt = False
            ho.mäklartext = ""
            If Not rs.Fields("mäklartext").Value Is System.DBNull.Value Then
                ho.mäklartext = rs.Fields("mäklartext").Value
            End If
            ho.låst_då_hg_bor_kvar = False
            ho.låst_då_hg_bor_kvar_av = 0
            If Not rs.Fields("låst_då_hg_bor_kvar").Value Is System.DBNull.Value Then
                ho.låst_då_hg_bor_kvar = rs.Fields("låst_då_hg_bor_kvar").Value
            End If
            If Not rs.Fields("låst_då_hg_bor_kvar_av").Value Is System.DBNull.Value Then
                ho.låst_då_hg_bor_kvar_av = rs.Fields("låst_då_hg_bor_kvar_av").Value
            End If
            ho.mätarnummer = ""
            If Not rs.Fields("mätarnummer").Value Is System.DBNull.Value Then
                ho.mätarnummer = rs.Fields("mätarnummer").Value
            End If
            ho.harbalkong = False
            If Not rs.Fields("balkong").Value Is System.DBNull.Value Then
                ho.harbalkong = rs.Fields("balkong").Value
            End If
            ho.haraltan = False
            If Not rs.Fields("altan").Value Is System.DBNull.Value Then
                ho.haraltan = rs.Fields("altan").Value
            End If

            If Not rs.Fields("odisponibel").Value Is System.DBNull.Value Then
                ho.odisponibelt = rs.Fields("odisponibel").Value
            End If

            ' pantbrev starts as an empty list and this loader never fills it.
            ho.pantbrev = New ArrayList
            ' The distribution record points back at ho, which makes a two-way link. A missing
            ' Andelstal, Fördelningsbelopp or Fördelningsmoms falls back to 0, 0 or False.
            Dim ff As New cl_skapa.fördobj

            ff.hyresobjekt = ho
            ff.andelstal = 0
            ho.utmätning = False
            If Not rs.Fields("Andelstal").Value Is System.DBNull.Value Then
                ff.andelstal = rs.Fields("Andelstal").Value
            End If
            ff.fördelningsbelopp = 0
            If Not rs.Fields("Fördelningsbelopp").Value Is System.DBNull.Value Then
                ff.fördelningsbelopp = rs.Fields("Fördelningsbelopp").Value
            End If
            ff.moms = False
            If Not rs.Fields("Fördelningsmoms").Value Is System.DBNull.Value Then
                ff.moms = rs.Fields("Fördelningsmoms").Value
            End If
            ho.fördelning = ff

            ho.anteckning = ""
            If Not rs.Fields("Anteckningar").Value Is System.DBNull.Value Then
                ho.anteckning = rs.Fields("Anteckningar").Value
            End If


            ho.Lghnr = ""
            If Not rs.Fields("Lghnr").Value Is System.DBNull.Value Then
                ho.Lghnr = rs.Fields("Lghnr").Value
            End If
            ' Storlek is copied without a null check, so the column must hold a value.
            ho.Storlek = rs.Fields("Storlek").Value
            ho.extra = ""
            If Not rs.Fields("extra").Value Is System.DBNull.Value Then
                ho.extra = rs.Fields("extra").Value
            End If
            ho.Våning = ""
            If Not rs.Fields("Våning").Value Is System.DBNull.Value Then
                ho.Våning = rs.Fields("Våning").Value
            End If
            ' A missing start date becomes 1900-01-01 and a missing end date becomes ____-__-__,
            ' the marker that the date queries in this module treat as open-ended.
            ho.From = "1900-01-01"
            If Not rs.Fields("From").Value Is System.DBNull.Value Then
                ho.From = rs.Fields("From").Value
            End If
            ho.tom = "____-__-__"
            If Not rs.Fields("Tom").Value Is System.DBNull.Value Then
                ho.tom = rs.Fields("Tom").Value
            End If
            ' Street, postal code and city come from the joined FastighetsAdresser row; the id is
            ' then taken from the Adress-ID join key.
            ho.Adress = New cl_skapa.Fastighetsadress(rs.Fields("Gata").Value, rs.Fields("postnr").Value, rs.Fields("Ort").Value, "", False)
            ho.Adress.AdressID = rs.Fields("Adress-ID").Value

            ho.Typ = New cl_skapa.Typ(rs.Fields("TypNamn").Value, rs.Fields("HyresobjektTyp-ID").Value)
            ' The key, room and utr collections and andelstalcoll are created empty; only the brf
            ' branch below adds to any of them (andelstalcoll).
            ho.nycklar = New Collection
            ho.rumcoll = New Collection
            ho.utrcoll = New Collection
            ho.andelstalcoll = New ArrayList
            ' inrefond stays Nothing, not an empty list, for objects outside the brf branch, so
            ' callers must null-check it.
            ho.inrefond = Nothing
            ' And does not short-circuit, so ho.Kategori.brf is read even when the program flag is
            ' off. Kategori has just been assigned in both branches above, so it is not Nothing
            ' here.
            If API_progsetting.brf = True And ho.Kategori.brf = True Then
                Dim infcoll As New ArrayList
                Dim inf As cl_skapa.inf
                'Hämta inre-fonden
                ho.inrefond = New ArrayList
                ' Rows come ordered by Datum, so ho.inrefond is in chronological order.
                sql = "SELECT * FROM Inrefond WHERE [Hyresobjekt-ID]=" & ho.HyresobjektID & " ORDER BY Datum;"
                ' A second recordset is used so that rs keeps its position on the object row,
                ' which is read again after the fund entries.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                While rs2.EOF = False
                    inf = New cl_skapa.inf

                    inf.ägareid = rs2.Fields("Fastighetsägare-ID").Value
                    inf.aviid = rs2.Fields("Avi-ID").Value
                    inf.hyresobjekt = ho
                    inf.journal = rs2.Fields("Journal").Value
                    inf.id = rs2.Fields("IF-ID").Value
                    inf.datum = rs2.Fields("Datum").Value
                    inf.belopp = rs2.Fields("Belopp").Value
                    ' Only negative amounts take the receipt flag and text from the row.
                    ' Non-negative entries get kvitto False and an empty text whatever the columns
                    ' hold. Debet and kredit are read in both cases.
                    If inf.belopp < 0 Then
                        inf.debet = rs2.Fields("debet").Value
                        inf.kredit = rs2.Fields("kredit").Value
                        inf.kvitto = rs2.Fields("kvitto").Value
                        inf.kvittotext = rs2.Fields("kvittotext").Value
                    Else
                        inf.debet = rs2.Fields("debet").Value
                        inf.kredit = rs2.Fields("kredit").Value
                        inf.kvitto = False
                        inf.kvittotext = ""
                    End If
                    inf.beskrivning = rs2.Fields("Beskrivning").Value
                    inf.låstav = rs2.Fields("Låstav").Value
                    inf.skapadnär = rs2.Fields("Skapadnär").Value
                    inf.skapadav = rs2.Fields("Skapadav").Value
                    ho.inrefond.Add(inf)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                ' These fields are read from the outer object row, which rs still points at after
                ' rs2 is closed.
                If Not rs.Fields("insats").Value Is System.DBNull.Value Then
                    ho.insats = rs.Fields("insats").Value
                End If
                If Not rs.Fields("utmätning").Value Is System.DBNull.Value Then
                    ho.utmätning = rs.Fields("utmätning").Value
                End If

                'Hämta andelstal
                sql = "SELECT * FROM Andelstal WHERE [Hyresobjekt-ID] = " & ho.HyresobjektID & " ORDER BY Fromdatum DESC;"
                ' Ordered by Fromdatum descending, so andelstalcoll(0) holds the most recent share
                ' value.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                While rs2.EOF = False
                    Dim b As New cl_skapa.brfandelstal
                    b.ho = ho
                    b.id = rs2.Fields("AT-ID").Value
                    b.tal = rs2.Fields("Värde").Value
                    b.from = rs2.Fields("Fromdatum").Value
                    ' Fromdatum and Tomdatum are copied without null checks, unlike SkapadAv and
                    ' SkapadNär, which keep the object's defaults when null.
                    b.tom = rs2.Fields("Tomdatum").Value
                    If Not rs2.Fields("SkapadAv").Value Is System.DBNull.Value Then
                        b.skapadav = rs2.Fields("SkapadAv").Value
                    End If
                    If Not rs2.Fields("SkapadNär").Value Is System.DBNull.Value Then
                        b.skapadnär = rs2.Fields("SkapadNär").Value
                    End If
                    ' låstav is always set to 0 here rather than read from the row.
                    b.låstav = 0
                    ho.andelstalcoll.Add(b)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing
            End If
            rs.MoveNext()

        End While
        rs.Close()
        rs = Nothing
        ' Returns Nothing when no row satisfied every join.
        Return ho


    End Function
    ''' <summary>
    ''' Loads one tenant row plus optional linked data: the e-invoice bank, the support level in
    ''' force today and the autogiro mandate. The address is created with an empty street, postal
    ''' code and city; the notice loaders replace it, and the contract loader fills it for a main
    ''' tenant with no co-residents. Returns Nothing when the id has no row.
    ''' </summary>
    Function API_Hyresgäst_GetObjektFromID(ByVal id As Long) As cl_skapa.hyresgäst
        Dim hg As cl_skapa.hyresgäst = Nothing
        Dim sql As String = ""
        Dim rs, rs2 As ADODB.Recordset

        sql = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        While rs.EOF = False
            hg = New cl_skapa.hyresgäst(rs.Fields("Namn").Value)
            hg.HyresgästID = rs.Fields("Hyresgäst-ID").Value

            ' If reading or assigning skyddadidentitet throws, for example because the column is
            ' absent, the field falls back to 0.
            Try
                hg.skyddadidentitet = rs.Fields("skyddadidentitet").Value
            Catch ex As Exception
                hg.skyddadidentitet = 0
            End Try

            ' Personnummer starts masked and is replaced by the stored value only when it may be
            ' shown. With a logged-in user, a row whose skyddadidentitet equals -1 (VB's numeric
            ' True) stays masked unless the user is admin. Otherwise, and when there is no current
            ' user, a non-null stored number is copied. If the test throws, the catch copies the
            ' stored value directly.
            hg.Personnummer = "XXXXXX-XXXX"
            Try
                If Not API_progsetting.CurrentUser Is Nothing Then
                    If rs.Fields("skyddadidentitet").Value = -1 And API_progsetting.CurrentUser.admin = False Then
                        hg.Personnummer = "XXXXXX-XXXX"
                    Else
                        If Not rs.Fields("Personnummer").Value Is System.DBNull.Value Then
                            hg.Personnummer = rs.Fields("Personnummer").Value
                        End If
                    End If
                Else
                    If Not rs.Fields("Personnummer").Value Is System.DBNull.Value Then
                        hg.Personnummer = rs.Fields("Personnummer").Value
                    End If
                End If
            Catch ex As Exception
                hg.Personnummer = rs.Fields("Personnummer").Value
            End Try

            hg.motpart = ""
            ' motpart is read only when the configured company equals one specific name; for every
            ' other installation it stays empty.
            If API_progsetting.company = "Solneren AB" Then
                If Not rs.Fields("motpart").Value Is System.DBNull.Value Then
                    hg.motpart = rs.Fields("motpart").Value
                End If
            End If

            hg.bgcinvoice_efakturabank = Nothing

            ' A bank is looked up only for a positive Bank-ID. Null, zero or a missing EBanker row
            ' leave bgcinvoice_efakturabank as Nothing.
            If Not rs.Fields("Bank-ID").Value Is System.DBNull.Value Then
                If rs.Fields("Bank-ID").Value > 0 Then
                    sql = "SELECT * FROM EBanker WHERE [Bank-ID] = " & rs.Fields("Bank-ID").Value & ";"
                    Dim rs3 As ADODB.Recordset
                    rs3 = New ADODB.Recordset
                    rs3.Open(sql, API_connobj, 2, 3)
                    If rs3.EOF = False Then
                        Dim eba As New cl_skapa.efakturabank
                        eba.Namn = rs3.Fields("Namn").Value
                        eba.kod = rs3.Fields("Kod").Value
                        eba.identitet = rs3.Fields("ID").Value
                        eba.id = rs3.Fields("Bank-ID").Value
                        hg.bgcinvoice_efakturabank = eba
                    End If
                    rs3.Close()
                    rs3 = Nothing
                End If
            End If
            ' The century digit defaults to 19 when the column is null.
            hg.bgcinvoice_sekelsiffra = 19
            If Not rs.Fields("bgcinvoice_sekelsiffra").Value Is System.DBNull.Value Then
                hg.bgcinvoice_sekelsiffra = rs.Fields("bgcinvoice_sekelsiffra").Value
            End If
            hg.bgcinvoice_efakturaidentitet = ""
            If Not rs.Fields("bgcinvoice_efakturaidentitet").Value Is System.DBNull.Value Then
                hg.bgcinvoice_efakturaidentitet = rs.Fields("bgcinvoice_efakturaidentitet").Value
            End If

            ' The portal fields default to not registered and empty strings, and each is
            ' overridden only by a non-null column.
            hg.hgportal_upplagd = False
            hg.hgportal_användarnamn = ""
            hg.hgportal_lösenord = ""
            hg.hgportal_kod = ""
            If Not rs.Fields("hgportal_kod").Value Is System.DBNull.Value Then
                hg.hgportal_kod = rs.Fields("hgportal_kod").Value
            End If
            If Not rs.Fields("hgportal_användarnamn").Value Is System.DBNull.Value Then
                hg.hgportal_användarnamn = rs.Fields("hgportal_användarnamn").Value
            End If
            If Not rs.Fields("hgportal_lösenord").Value Is System.DBNull.Value Then
                hg.hgportal_lösenord = rs.Fields("hgportal_lösenord").Value
            End If
            If Not rs.Fields("hgportal_upplagd").Value Is System.DBNull.Value Then
                hg.hgportal_upplagd = rs.Fields("hgportal_upplagd").Value
            End If

            hg.stödnivå = Nothing
            ' Selects support periods that started on or before today and either end today or
            ' later or carry the open-ended marker. Dates are compared as text against today's
            ' short-date string, so stored dates and that format must sort the same way. Only the
            ' first matching row is used, and stödnivå stays Nothing when none matches.
            sql = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Fromdatum <= '" & Now.ToShortDateString & "' AND (Tomdatum >= '" & Now.ToShortDateString & "' OR Tomdatum = '____-__-__');"
            rs2 = New ADODB.Recordset
            rs2.Open(sql, API_connobj, 2, 3)
            If rs2.EOF = False Then
                Dim sn As New cl_skapa.stödnivå
                sn.from = rs2.Fields("Fromdatum").Value
                sn.tom = rs2.Fields("Tomdatum").Value
                sn.b = rs2.Fields("Stödnivå").Value
                sn.stödbelopp = rs2.Fields("Stödbelopp").Value
                sn.Stadsdelid = rs2.Fields("Stadsdel-ID").Value
                hg.stödnivå = sn
            End If
            rs2.Close()
            rs2 = Nothing

            ' The chosen language defaults to Svenska when the column is null.
            hg.valtspråk = "Svenska"
            If Not rs.Fields("valtspråk").Value Is System.DBNull.Value Then
                hg.valtspråk = rs.Fields("valtspråk").Value
            End If
            hg.attention = ""
            If Not rs.Fields("Attention").Value Is System.DBNull.Value Then
                hg.attention = rs.Fields("Attention").Value
            End If
            ' Företag and Nodröj are copied without null checks, so these columns must hold
            ' values.
            hg.Företag = rs.Fields("Företag").Value
            hg.nodröj = rs.Fields("Nodröj").Value
            ' Placeholder address with empty parts, linked back to hg; the contract and notice
            ' loaders later fill it or replace it with the rental object's address.
            hg.Adress = New cl_skapa.HG_Adress("", "", "", hg)
            hg.Hemtelefon = ""
            If Not rs.Fields("Telefon_hem").Value Is System.DBNull.Value Then
                hg.Hemtelefon = rs.Fields("Telefon_hem").Value
            End If
            hg.fax = ""
            If Not rs.Fields("Telefax").Value Is System.DBNull.Value Then
                hg.fax = rs.Fields("Telefax").Value
            End If
            hg.Arbetstelefon = ""
            If Not rs.Fields("Telefon_arbete").Value Is System.DBNull.Value Then
                hg.Arbetstelefon = rs.Fields("Telefon_arbete").Value
            End If
            hg.Mobil = ""
            If Not rs.Fields("Mobil").Value Is System.DBNull.Value Then
                hg.Mobil = rs.Fields("Mobil").Value
            End If
            hg.epost = ""
            If Not rs.Fields("epost").Value Is System.DBNull.Value Then
                hg.epost = rs.Fields("epost").Value
            End If
            hg.Skickaavipåepost = False
            If Not rs.Fields("Skickaavipåepost").Value Is System.DBNull.Value Then
                hg.Skickaavipåepost = rs.Fields("Skickaavipåepost").Value
            End If
            hg.anteckning = ""
            If Not rs.Fields("Anteckningar").Value Is System.DBNull.Value Then
                hg.anteckning = rs.Fields("Anteckningar").Value
            End If

            hg.autogiro = Nothing
            ' At most one mandate is used; if several rows exist, only the first is read, and
            ' autogiro stays Nothing when there is none.
            sql = "SELECT * From Autogiro WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
            rs2 = New ADODB.Recordset
            rs2.Open(sql, API_connobj, 2, 3)
            If rs2.EOF = False Then
                Dim ag As New cl_skapa.ag
                ag.clearingnr = rs2.Fields("clearing").Value
                ag.konto = rs2.Fields("konto").Value
                ' The payer number defaults to the tenant id and is replaced only by a betnr that
                ' is neither null nor empty.
                ag.betnr = rs2.Fields("Hyresgäst-ID").Value
                ag.sekel = rs2.Fields("Sekel").Value
                If Not rs2.Fields("betnr").Value Is System.DBNull.Value Then
                    If Not rs2.Fields("betnr").Value = "" Then
                        ag.betnr = rs2.Fields("betnr").Value
                    End If
                End If
                ag.medgivandeskickat = rs2.Fields("Medgivandeskickat").Value
                ag.makuleringskickad = rs2.Fields("Makuleringskickat").Value
                ag.hyresgäst = hg
                ag.betdag = rs2.Fields("Betaldag").Value
                ag.nästamånad = rs2.Fields("nästamånad").Value
                hg.autogiro = ag
            End If
            rs2.Close()
            rs2 = Nothing
            ' Each loop pass rebuilds hg, so with one row per id that tenant is returned; with no
            ' row, Nothing.
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
        Return hg

    End Function

    ''' <summary>
    ''' Loads a contract with its rows, supplements, indexation, guarantee, sublet, advance payment,
    ''' rent-free periods and tenants. The main query joins the contract to each of its rows, so it
    ''' returns one record per contract row. The first record builds the contract and all its
    ''' dependent data, and each later record with a new Avtalsrad-ID adds only another row. A
    ''' contract with no rows, or without a matching notice or extension period, returns Nothing.
    ''' </summary>
    Function API_Avtal_GetObjektFromID(ByVal id As Long) As cl_skapa.avtal
        Dim sql As String = ""
        Dim rs, rs2, rs3 As ADODB.Recordset
        Dim avt As cl_skapa.avtal = Nothing
        Dim gammaltID As Long = 0
        Dim avtalsradid As Long = 0
        Dim til As cl_skapa.tillägg = Nothing
        Dim arad As cl_skapa.avtalsrad = Nothing
        Dim hgar As cl_skapa.HGCollection = Nothing

        ' Row columns are aliased (Radbelopp, Radfrom, Radtom and so on) so that Fromdatum,
        ' Tomdatum and the other Avtal.* columns read later still refer to the contract. The two
        ' period names are aliased too, because both tables have a Namn and a Månader column.
        sql = "SELECT Avtal.*, Avtalsrader.[Avtalsrad-ID], Avtalsrader.Textpåavi, Avtalsrader.Belopp AS Radbelopp, Avtalsrader.Fromdatum AS Radfrom, Avtalsrader.Tomdatum AS Radtom, Avtalsrader.Moms AS Radmoms, Avtalsrader.Momssats AS Radmomssats, Avtalsrader.[Nytt-ID], Förlängning.Månader AS Förlmån, Förlängning.Namn AS Förlnamn, Uppsägning.Månader AS Uppsmån, Uppsägning.Namn AS Uppsnamn"
        sql = sql & " FROM ((Avtal INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) INNER JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]"
        sql = sql & " WHERE Avtal.[Avtals-ID] = " & id & ";"

        Dim iddatum As String = Now
        Dim iddatum2 As String = ""
        Dim justnu As Boolean = True

        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        While rs.EOF = False


            ' gammaltID starts at 0, so the first record enters this branch for any non-zero
            ' contract id. Later records of the same contract fall through to the ElseIf.
            If gammaltID <> rs.Fields("Avtals-ID").Value Then
                gammaltID = rs.Fields("Avtals-ID").Value
                ' Resetting the row id means the first record's row is added at the end of this
                ' branch and is not repeated by the ElseIf.
                avtalsradid = 0
                avt = New cl_skapa.avtal
                ' Optional parts start as Nothing and stay that way when their table has no row.
                ' Callers must null-check index, kommandeindex, hyresfri, borgen, andrahand,
                ' forskott, procuppr and verksamhet.
                avt.index = Nothing
                avt.avireferens = ""
                avt.kommandeindex = Nothing
                avt.hyresfri = Nothing
                avt.borgen = Nothing

                avt.andrahand = Nothing
                avt.forskott = Nothing
                avt.procuppr = Nothing
                avt.adressförtillägg = 0
                avt.verksamhet = Nothing

                avt.bgcinvoice_adress_namn = ""
                avt.bgcinvoice_adress_ref = ""
                avt.bgcinvoice_adress_gata = ""
                avt.bgcinvoice_adress_postnr = ""
                avt.bgcinvoice_adress_ort = ""

                ' Each e-invoice address part is copied only when non-null; otherwise it stays an
                ' empty string.
                If Not rs.Fields("bgcinvoice_adress_namn").Value Is System.DBNull.Value Then
                    avt.bgcinvoice_adress_namn = rs.Fields("bgcinvoice_adress_namn").Value
                End If
                If Not rs.Fields("bgcinvoice_adress_ref").Value Is System.DBNull.Value Then
                    avt.bgcinvoice_adress_ref = rs.Fields("bgcinvoice_adress_ref").Value
                End If
                If Not rs.Fields("bgcinvoice_adress_gata").Value Is System.DBNull.Value Then
                    avt.bgcinvoice_adress_gata = rs.Fields("bgcinvoice_adress_gata").Value
                End If
                If Not rs.Fields("bgcinvoice_adress_postnr").Value Is System.DBNull.Value Then
                    avt.bgcinvoice_adress_postnr = rs.Fields("bgcinvoice_adress_postnr").Value
                End If
                If Not rs.Fields("bgcinvoice_adress_ort").Value Is System.DBNull.Value Then
                    avt.bgcinvoice_adress_ort = rs.Fields("bgcinvoice_adress_ort").Value
                End If

                ' The business unit is loaded only for a positive id. Null, zero or a missing
                ' Verksamhet row leave verksamhet as Nothing.
                If Not rs.Fields("Verksamhet-ID").Value Is System.DBNull.Value Then
                    If rs.Fields("Verksamhet-ID").Value > 0 Then
                        sql = "SELECT * FROM Verksamhet WHERE [Verksamhet-ID] = " & rs.Fields("Verksamhet-ID").Value & ";"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, API_connobj, 2, 3)
                        If rs3.EOF = False Then
                            avt.verksamhet = New cl_skapa.verksamhet
                            avt.verksamhet.id = rs3.Fields("Verksamhet-ID").Value
                            avt.verksamhet.namn = rs3.Fields("Namn").Value
                        End If
                        rs3.Close()
                        rs3 = Nothing
                    End If
                End If

                ' adressförtillägg, the advance payment and the percentage uplift are loaded only
                ' when stegversion is above 1; otherwise they keep 0 and Nothing.
                If API_progsetting.stegversion > 1 Then 'Stegversion
                    avt.adressförtillägg = rs.Fields("adressförtillägg").Value
                    'Versionsberoende fält
                    sql = "SELECT * FROM Förskott WHERE [Avtals-ID]=" & gammaltID & " AND Belopp > 0;"
                    ' Only advance payments with a positive remaining Belopp count, and only the
                    ' first such row is kept.
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, API_connobj, 2, 3)
                    If rs2.EOF = False Then
                        avt.forskott = New cl_skapa.forskott
                        avt.forskott.belopp = rs2.Fields("Belopp").Value
                        avt.forskott.ursprungsbelopp = rs2.Fields("Ursprungsbelopp").Value
                        avt.forskott.datum = rs2.Fields("Datum").Value
                        avt.forskott.avt = avt
                        avt.forskott.ID = rs2.Fields("Forskott-ID").Value
                        avt.forskott.konto = rs2.Fields("Konto").Value
                        avt.forskott.skapadav = 0
                        ' skapadav stays 0 unless the stored creator id is positive.
                        If rs2.Fields("SkapadAv").Value > 0 Then
                            avt.forskott.skapadav = rs2.Fields("SkapadAv").Value
                        End If
                        avt.forskott.Skapadnär = rs2.Fields("SkapadNär").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing

                    sql = "SELECT * FROM Procentuppräkning WHERE [Avtals-ID]=" & gammaltID & ";"
                    ' At most one uplift row is used, and procuppr stays Nothing when there is
                    ' none.
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, API_connobj, 2, 3)
                    If rs2.EOF = False Then
                        avt.procuppr = New cl_skapa.procuppräkning
                        avt.procuppr.procent = rs2.Fields("Procent").Value
                        avt.procuppr.basdatum = rs2.Fields("Basår").Value
                        avt.procuppr.bashyra = rs2.Fields("Bashyra").Value
                        avt.procuppr.höjdatum = rs2.Fields("Datum").Value
                        avt.procuppr.tom = rs2.Fields("Tom").Value
                        avt.procuppr.avtal = avt
                        avt.procuppr.ID = rs2.Fields("Proc-ID").Value
                        avt.procuppr.skapadav = 0
                        If rs2.Fields("SkapadAv").Value > 0 Then
                            avt.procuppr.skapadav = rs2.Fields("SkapadAv").Value
                        End If
                        avt.procuppr.skapadnär = rs2.Fields("SkapadNär").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing
                End If

                ' Rent-free periods are collected in a local collection and assigned further down
                ' only when it is non-empty. A contract without such periods therefore keeps
                ' hyresfri as Nothing rather than an empty collection.
                Dim hyrfreecoll As New Collection
                Dim hyrfree As hyresfri
                'Hämta alla hyresfria
                sql = "SELECT * FROM Hyresfritt WHERE [Avtals-ID] = " & gammaltID & " ORDER By [From];"
                ' Ordered by From, so the periods appear in chronological order.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                While rs2.EOF = False
                    hyrfree = New hyresfri
                    hyrfree.avtal = avt
                    hyrfree.återkommande = rs2.Fields("Återkommande").Value
                    hyrfree.period = rs2.Fields("Period").Value
                    hyrfree.gratis = rs2.Fields("Gratis").Value
                    hyrfree.tom = rs2.Fields("Tom").Value
                    hyrfree.from = rs2.Fields("From").Value
                    hyrfreecoll.Add(hyrfree)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                sql = "SELECT * FROM Borgen WHERE [Avtals-ID] = " & gammaltID & ";"
                ' Only the first guarantee row is used. A null Kommentar becomes empty text and a
                ' null Tom becomes the open-ended marker.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                If rs2.EOF = False Then
                    Dim borg As New cl_skapa.borgen
                    borg.kommentar = ""
                    borg.tom = "____-__-__"
                    If Not rs2.Fields("Kommentar").Value Is System.DBNull.Value Then
                        borg.kommentar = rs2.Fields("Kommentar").Value
                    End If
                    If Not rs2.Fields("Tom").Value Is System.DBNull.Value Then
                        borg.tom = rs2.Fields("Tom").Value
                    End If

                    borg.borgensman1 = Nothing
                    borg.borgensman2 = Nothing
                    borg.avtal = avt
                    ' Any exception while loading either guarantor throws away the whole
                    ' guarantee, so avt.borgen ends up Nothing rather than half-filled.
                    Try
                        sql = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & rs2.Fields("Borgensman1-ID").Value & ";"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, API_connobj, 2, 3)
                        If rs3.EOF = False Then
                            ' Guarantors are held as hyresgäst objects filled from Borgensmän
                            ' columns. Adress stays Nothing when the stored address text is empty.
                            Dim b1 As New cl_skapa.hyresgäst(rs3.Fields("Namn").Value)
                            b1.HyresgästID = rs3.Fields("Borgensman-ID").Value
                            b1.Personnummer = rs3.Fields("Personnummer").Value
                            b1.Hemtelefon = rs3.Fields("Telefon").Value
                            b1.Mobil = rs3.Fields("Mobil").Value
                            b1.epost = rs3.Fields("epost").Value
                            b1.Adress = Nothing
                            If rs3.Fields("Adress").Value <> "" Then
                                Dim hgadr As New cl_skapa.HG_Adress(rs3.Fields("Adress").Value, rs3.Fields("Postnr").Value, rs3.Fields("Ort").Value, b1)
                                b1.Adress = hgadr
                            End If

                            borg.borgensman1 = b1
                        End If

                        ' The second guarantor is optional and is looked up only for a positive
                        ' id.
                        If rs2.Fields("Borgensman2-ID").Value > 0 Then
                            sql = "SELECT * FROM Borgensmän WHERE [Borgensman-ID] = " & rs2.Fields("Borgensman2-ID").Value & ";"
                            rs3 = New ADODB.Recordset
                            rs3.Open(sql, API_connobj, 2, 3)
                            If rs3.EOF = False Then
                                Dim b1 As New cl_skapa.hyresgäst(rs3.Fields("Namn").Value)
                                b1.HyresgästID = rs3.Fields("Borgensman-ID").Value
                                b1.Personnummer = rs3.Fields("Personnummer").Value
                                b1.Hemtelefon = rs3.Fields("Telefon").Value
                                b1.Mobil = rs3.Fields("Mobil").Value
                                b1.epost = rs3.Fields("epost").Value
                                b1.Adress = Nothing
                                If rs3.Fields("Adress").Value <> "" Then
                                    Dim hgadr As New cl_skapa.HG_Adress(rs3.Fields("Adress").Value, rs3.Fields("Postnr").Value, rs3.Fields("Ort").Value, b1)
                                    b1.Adress = hgadr
                                End If

                                borg.borgensman2 = b1
                            End If
                            rs3.Close()
                            rs3 = Nothing
                        End If
                    Catch ex As Exception
                        borg = Nothing
                    End Try
                    avt.borgen = borg
                End If
                rs2.Close()
                rs2 = Nothing

                'andrahandsuthyrning
                sql = "SELECT * FROM Andrahand WHERE [Avtals-ID] = " & gammaltID & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                If rs2.EOF = False Then
                    Dim andr As New cl_skapa.Andrahandsuthyrning
                    ' The subtenant goes through the full tenant loader, so it comes with its own
                    ' bank, support and autogiro data and a placeholder address.
                    andr.andrahandhyresgäst = API_Hyresgäst_GetObjektFromID(rs2.Fields("Andrahandshyresgäst-ID").Value)
                    andr.anteckning = rs2.Fields("Kommentar").Value
                    andr.from = rs2.Fields("From").Value
                    andr.tom = rs2.Fields("Tom").Value
                    andr.avtal = avt
                    avt.andrahand = andr
                End If
                rs2.Close()
                rs2 = Nothing

                avt.betalamedefaktura = False
                If Not rs.Fields("betalamedefaktura").Value Is System.DBNull.Value Then
                    avt.betalamedefaktura = rs.Fields("betalamedefaktura").Value
                End If

                If Not rs.Fields("Referens").Value Is System.DBNull.Value Then
                    avt.avireferens = rs.Fields("Referens").Value
                End If
                If hyrfreecoll.Count > 0 Then 'Om nån post ligger där!
                    avt.hyresfri = hyrfreecoll
                End If
                ' Månader defaults to 12 and is capped at 12: a stored 18 becomes 12, while a
                ' smaller value such as 3 passes through unchanged.
                avt.månader = 12
                If Not rs.Fields("Månader").Value Is System.DBNull.Value Then
                    avt.månader = rs.Fields("Månader").Value
                End If
                If avt.månader > 12 Then avt.månader = 12
                avt.Aviserafrom = "____-__-__"
                If Not rs.Fields("Aviserafrom").Value Is System.DBNull.Value Then
                    avt.Aviserafrom = rs.Fields("Aviserafrom").Value
                End If

                ' A null or 0 in EGHG or SOLRANIA means no separate e-invoice or autogiro tenant.
                avt.efhg = Nothing
                ' EGHG and SOLRANIA are loaded through the full tenant loader, which runs its own
                ' three extra queries for each.
                If Not rs.Fields("EGHG").Value Is System.DBNull.Value Then
                    If Not rs.Fields("EGHG").Value = 0 Then
                        avt.efhg = API_Hyresgäst_GetObjektFromID(rs.Fields("EGHG").Value)
                    End If
                End If
                avt.solrania = Nothing
                If Not rs.Fields("SOLRANIA").Value Is System.DBNull.Value Then
                    If Not rs.Fields("SOLRANIA").Value = 0 Then
                        avt.solrania = API_Hyresgäst_GetObjektFromID(rs.Fields("SOLRANIA").Value)
                    End If
                End If
                ' Only indexations still in force (ending today or later, or open-ended) are read,
                ' ordered by From. The first row becomes index and the second becomes
                ' kommandeindex; any further rows are read and then dropped. Example: rows A, B
                ' and C in From order give index=A and kommandeindex=B, and C is ignored.
                sql = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & gammaltID & " AND (Tom >= '" & Now.ToShortDateString & "' OR Tom = '____-__-__') ORDER BY [From];"
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                While rs2.EOF = False
                    Dim ind As New cl_skapa.indexuppräkning
                    ind.bashyra = rs2.Fields("Bashyra").Value
                    ind.Typ = rs2.Fields("Typ").Value
                    ind.basår = rs2.Fields("Basår").Value
                    ind.basmånad = rs2.Fields("Basmånad").Value
                    ind.skillnad = rs2.Fields("Skillnad").Value
                    ind.procent = rs2.Fields("Procent").Value
                    ind.avrunda = rs2.Fields("Avrunda").Value
                    ind.fårsänkas = True
                    If Not rs2.Fields("fårsänkas").Value Is System.DBNull.Value Then
                        ind.fårsänkas = rs2.Fields("fårsänkas").Value
                    End If
                    ind.avtal = avt
                    ind.tillår = ""
                    ind.from = rs2.Fields("From").Value
                    ind.tom = "____-__-__"
                    If Not rs2.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                        ind.tillår = rs2.Fields("Tillårochmånad").Value
                    End If
                    If Not rs2.Fields("Tom").Value Is System.DBNull.Value Then
                        ind.tom = rs2.Fields("Tom").Value
                    End If
                    If avt.index Is Nothing Then
                        avt.index = ind
                    ElseIf Not avt.index Is Nothing And avt.kommandeindex Is Nothing Then
                        avt.kommandeindex = ind
                    End If

                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing
                ' The core fields come from the current record; the contract columns repeat on
                ' every joined row, so the first one is enough.
                avt.ID = rs.Fields("Avtals-ID").Value
                avt.Nr = rs.Fields("Avtalsnr").Value
                avt.föromförhandling = rs.Fields("Omförhandling").Value
                ' Maps the billing interval text to its length in months: Månadsvis 1, Kvartalsvis
                ' 3, Halvårsvis 6. Any other value, including unexpected text, becomes Årsvis with
                ' 12.
                If rs.Fields("Avisätt").Value = "Månadsvis" Then
                    avt.Avisätt = New cl_skapa.Avisätt("Månadsvis", 1)
                ElseIf rs.Fields("Avisätt").Value = "Kvartalsvis" Then
                    avt.Avisätt = New cl_skapa.Avisätt("Kvartalsvis", 3)
                ElseIf rs.Fields("Avisätt").Value = "Halvårsvis" Then
                    avt.Avisätt = New cl_skapa.Avisätt("Halvårsvis", 6)
                Else
                    avt.Avisätt = New cl_skapa.Avisätt("Årsvis", 12)
                End If
                ' Tillägg is created empty here and filled by the supplement query further down.
                avt.Tillägg = New cl_skapa.TilläggCollection

                avt.Betsätt = rs.Fields("bgpg").Value

                avt.From = rs.Fields("Fromdatum").Value
                avt.Tom = rs.Fields("Tomdatum").Value
                avt.Förl = New cl_skapa.Förl(rs.Fields("Förlnamn").Value, rs.Fields("Förlmån").Value, rs.Fields("FörlängningsTid-ID").Value)
                avt.Upps = New cl_skapa.Upps(rs.Fields("Uppsnamn").Value, rs.Fields("Uppsmån").Value, rs.Fields("UppsägningsTid-ID").Value)
                ' Loads a fresh rental object for this contract. The classification below adds the
                ' contract only to this instance, not to any other copy of the same object.
                avt.Hyresobjekt = API_Hyresobjekt_GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                ' Classifies the contract against today's date as text. Ended means Tom is before
                ' today and is not the open-ended marker; such contracts go to tidigareavtal. In
                ' force means From is on or before today and Tom is today or later or open; such a
                ' contract becomes nuvarandeavtal. A From after today goes to kommandeavtal.
                ' Example: a From later than today with an open-ended Tom fails the first two
                ' tests and is treated as coming.
                If avt.Tom < Date.Now.ToShortDateString.ToString And avt.Tom <> "____-__-__" Then
                    If avt.Hyresobjekt.tidigareavtal Is Nothing Then avt.Hyresobjekt.tidigareavtal = New cl_skapa.AvtalCollection
                    avt.Hyresobjekt.tidigareavtal.Add(avt)

                ElseIf avt.From <= Date.Now.ToShortDateString.ToString And (avt.Tom >= Date.Now.ToShortDateString.ToString Or avt.Tom = "____-__-__") Then
                    If avt.Hyresobjekt.nuvarandeavtal Is Nothing Then avt.Hyresobjekt.nuvarandeavtal = New cl_skapa.avtal
                    avt.Hyresobjekt.nuvarandeavtal = avt
                ElseIf avt.From > Date.Now.ToShortDateString.ToString Then
                    If avt.Hyresobjekt.kommandeavtal Is Nothing Then avt.Hyresobjekt.kommandeavtal = New cl_skapa.AvtalCollection
                    avt.Hyresobjekt.kommandeavtal.Add(avt)
                Else

                End If


                ' harpåm becomes True only when at least one notice of this contract has a
                ' reminder.
                avt.harpåm = False
                'Kolla om avtalet har en påminnelse utställd!
                sql = "SELECT Avier.[Avtals-ID], Count(Påminnelser.[Påminnelse-ID]) AS [AntalförPåminnelse-ID]"
                sql = sql & " FROM Avier LEFT JOIN Påminnelser ON Avier.[Avi-ID] = Påminnelser.[Avi-ID]"
                sql = sql & " GROUP BY Avier.[Avtals-ID]"
                sql = sql & " HAVING (((Avier.[Avtals-ID])=" & avt.ID & "));"
                ' The LEFT JOIN keeps notices without reminders so the count can be zero, and
                ' HAVING limits the grouped result to this contract. A contract with no notices
                ' returns no row and keeps False.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                If rs2.EOF = False Then
                    If rs2.Fields("AntalförPåminnelse-ID").Value > 0 Then
                        avt.harpåm = True
                    End If
                End If
                rs2.Close()
                rs2 = Nothing

                avt.harkrav = False
                'Kolla om avtalet har ett krav utställt
                sql = "SELECT Avier.[Avtals-ID], Count(Krav.[Krav-ID]) AS [AntalförKrav-ID]"
                sql = sql & " FROM Avier LEFT JOIN Krav ON Avier.[Avi-ID] = Krav.[Avi-ID]"
                sql = sql & " GROUP BY Avier.[Avtals-ID]"
                sql = sql & " HAVING (((Avier.[Avtals-ID])=" & avt.ID & "));"
                ' Same counting pattern as for reminders, applied to the Krav table; harkrav stays
                ' False when there are no notices or no demands.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                If rs2.EOF = False Then
                    If rs2.Fields("AntalförKrav-ID").Value > 0 Then
                        avt.harkrav = True
                    End If
                End If
                rs2.Close()
                rs2 = Nothing

                hgar = New cl_skapa.HGCollection

                'Medboende
                sql = "SELECT * FROM Medboende WHERE [Avtals-ID] = " & avt.ID & " ORDER BY Huvudperson DESC;"
                ' Co-residents are ordered with Huvudperson descending, so the main person comes
                ' first in avt.Hyresgäster. Each one goes through the tenant loader and gets its
                ' Procent as andelsprocent. Ids with no tenant row are skipped.
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                Dim hgt As cl_skapa.hyresgäst
                If rs2.EOF = False Then
                    While rs2.EOF = False
                        hgt = API_Hyresgäst_GetObjektFromID(rs2.Fields("Hyresgäst-ID").Value)
                        If Not hgt Is Nothing Then
                            hgt.andelsprocent = rs2.Fields("Procent").Value
                            hgar.Add(hgt)
                        End If
                        rs2.MoveNext()
                    End While
                Else 'Om ingen fanns i medboende lägg in huvudhyresgästen
                    ' Without co-residents, the contract's own tenant is the only entry, and its
                    ' empty placeholder address is filled from the rental object's address.
                    hgar.Add(API_Hyresgäst_GetObjektFromID(rs.Fields("Hyresgäst-ID").Value))
                    hgar(0).Adress.Adress = avt.Hyresobjekt.Adress.Adress
                    hgar(0).Adress.Postnr = avt.Hyresobjekt.Adress.Postnr
                    hgar(0).Adress.Ort = avt.Hyresobjekt.Adress.Ort

                End If
                rs2.Close()
                rs2 = Nothing
                avt.Hyresgäster = hgar

                avt.Aviadress = ""
                ' For two configured company names, the notice address and reference come from the
                ' Avtalaviadresser row flagged -1. This overrides the Referens read earlier and
                ' falls back to empty strings when no row is found. Every other installation takes
                ' Aviadress from the contract row.
                If API_progsetting.company = "ObriMex" Or API_progsetting.company = "Företaget AB" Then
                    avt.Aviadress = ""
                    avt.avireferens = ""
                    sql = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & avt.ID & " AND aviadress = -1;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, API_connobj, 2, 3)
                    If rs2.EOF = False Then
                        avt.Aviadress = rs2.Fields("Adress").Value
                        avt.avireferens = rs2.Fields("Referens").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing
                Else
                    If Not rs.Fields("Aviadress").Value Is System.DBNull.Value Then
                        avt.Aviadress = rs.Fields("Aviadress").Value
                    End If
                End If

                ' Supplements are read in Ordningstal order, each with the name and account from
                ' its Tilläggskoder row. The inner join drops any supplement whose code has no
                ' row.
                sql = "SELECT Tillägg.*, Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto FROM Tillägg INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID] WHERE (((Tillägg.[Avtals-ID])=" & avt.ID & ")) ORDER BY Tillägg.Ordningstal;"
                rs2 = New ADODB.Recordset
                rs2.Open(sql, API_connobj, 2, 3)
                While rs2.EOF = False
                    ' Fromdatum, Tomdatum, Belopp, Momssats, period and Text are copied without
                    ' null checks; only dmrtext, Textpåavi and årmånad have defaults.
                    til = New cl_skapa.tillägg(New cl_skapa.Koder(rs2.Fields("Namn").Value, rs2.Fields("Kodkonto").Value), rs2.Fields("Fromdatum").Value, rs2.Fields("Tomdatum").Value, rs2.Fields("Belopp").Value, rs2.Fields("Momssats").Value, "")
                    til.AvtalsID = avt.ID
                    til.Kod.KodID = rs2.Fields("Kod-ID").Value
                    til.TillID = rs2.Fields("Tilläggs-ID").Value
                    til.period = rs2.Fields("period").Value
                    til.årmånad = 0

                    til.Text = rs2.Fields("Text").Value
                    til.dmrtext = ""
                    If Not rs2.Fields("dmrtext").Value Is System.DBNull.Value Then
                        til.dmrtext = rs2.Fields("dmrtext").Value
                    End If
                    til.avitext = ""
                    If Not rs2.Fields("Textpåavi").Value Is System.DBNull.Value Then
                        til.avitext = rs2.Fields("Textpåavi").Value
                    End If

                    If Not rs2.Fields("årmånad").Value Is System.DBNull.Value Then
                        til.årmånad = rs2.Fields("årmånad").Value
                    End If
                    ' engång is -1 only when Engångsbelopp is exactly -1; null or any other value
                    ' gives 0.
                    til.engång = 0
                    If Not rs2.Fields("Engångsbelopp").Value Is System.DBNull.Value Then
                        If rs2.Fields("Engångsbelopp").Value = -1 Then
                            til.engång = -1
                        End If
                    End If

                    ' Indexation per supplement is loaded only for one configured company name. It
                    ' uses the same first-index, next-index rule as the contract, but ind.avtal is
                    ' Nothing and ind.tillägg links back to the supplement.
                    If API_progsetting.company = "Företaget AB" Then
                        'Index
                        sql = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & til.TillID & " AND (Tom >= '" & Now.ToShortDateString & "' OR Tom = '____-__-__') ORDER BY [From];"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, API_connobj, 2, 3)
                        While rs3.EOF = False
                            Dim ind As New cl_skapa.indexuppräkning
                            ind.bashyra = rs3.Fields("Bashyra").Value
                            ind.Typ = rs3.Fields("Typ").Value
                            ind.basår = rs3.Fields("Basår").Value
                            ind.basmånad = rs3.Fields("Basmånad").Value
                            ind.skillnad = rs3.Fields("Skillnad").Value
                            ind.procent = rs3.Fields("Procent").Value
                            ind.avrunda = rs3.Fields("Avrunda").Value
                            ind.fårsänkas = True
                            If Not rs3.Fields("fårsänkas").Value Is System.DBNull.Value Then
                                ind.fårsänkas = rs3.Fields("fårsänkas").Value
                            End If
                            ind.avtal = Nothing
                            ind.tillägg = til
                            ind.tillår = ""
                            ind.from = rs3.Fields("From").Value
                            ind.tom = "____-__-__"
                            If Not rs3.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                                ind.tillår = rs3.Fields("Tillårochmånad").Value
                            End If
                            If Not rs3.Fields("Tom").Value Is System.DBNull.Value Then
                                ind.tom = rs3.Fields("Tom").Value
                            End If

                            If til.index Is Nothing Then
                                til.index = ind
                            ElseIf Not til.index Is Nothing And til.kommandeindex Is Nothing Then
                                til.kommandeindex = ind
                            End If
                            rs3.MoveNext()
                        End While
                        rs3.Close()
                        rs3 = Nothing

                    End If
                    avt.Tillägg.Add(til)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing

                ' Rader is created only in this first-record branch; the ElseIf below appends to
                ' it and relies on this having run first.
                avt.Rader = New cl_skapa.AvtradCollection
                ' Uppsagt and the row columns are copied without null checks, so they must hold
                ' values in every joined record.
                avt.Uppsagt = rs.Fields("Uppsagt").Value
                arad = New cl_skapa.avtalsrad
                avtalsradid = rs.Fields("Avtalsrad-ID").Value
                arad.ID = avtalsradid
                arad.avtal = avt
                arad.avitext = ""
                If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then arad.avitext = rs.Fields("Textpåavi").Value
                arad.Belopp = rs.Fields("Radbelopp").Value
                arad.From = rs.Fields("Radfrom").Value
                arad.Tom = rs.Fields("Radtom").Value
                arad.Moms = rs.Fields("Radmoms").Value
                arad.Momssats = rs.Fields("Radmomssats").Value
                arad.Nyttid = rs.Fields("Nytt-ID").Value
                avt.Rader.Add(arad)
            ElseIf gammaltID = rs.Fields("Avtals-ID").Value And avtalsradid <> rs.Fields("Avtalsrad-ID").Value Then ' Avtalet finns, men det är inte samma rad som förra
                ' A row is added only when Avtalsrad-ID differs from the previous record's, so a
                ' repeated id on consecutive records is ignored.
                arad = New cl_skapa.avtalsrad
                avtalsradid = rs.Fields("Avtalsrad-ID").Value
                arad.ID = avtalsradid
                arad.avtal = avt
                arad.avitext = ""
                If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then arad.avitext = rs.Fields("Textpåavi").Value
                arad.Belopp = rs.Fields("Radbelopp").Value
                arad.From = rs.Fields("Radfrom").Value
                arad.Tom = rs.Fields("Radtom").Value
                arad.Moms = rs.Fields("Radmoms").Value
                arad.Momssats = rs.Fields("Radmomssats").Value
                arad.Nyttid = rs.Fields("Nytt-ID").Value
                avt.Rader.Add(arad)
            End If
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        ' Returns Nothing when the join produced no record.
        Return avt
    End Function

    ''' <summary>
    ''' Loads one payment notice by id and resolves its contract, tenant and rental object through
    ''' the other loaders. Returns Nothing when no joined row exists, which also happens when the
    ''' contract, object or property row is missing, because all joins are inner. A notice co-billed
    ''' under another one loads that notice recursively. harsamaviseradavier records whether other
    ''' notices point at this one.
    ''' </summary>
    Function API_Avier_GetObjektFromID(ByVal id As Long) As Notice
        Dim avi As Notice = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""

        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresobjekt.Namn"
        sql = sql & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        sql = sql & " WHERE Avier.[Avi-ID] = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        ' The recordset is closed before the early return, so the no-match path releases it as
        ' well.
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If

        avi = New Notice
        ' The contract is loaded in full, including its own rental object and tenants. The tenant
        ' and object loaded below are separate instances from those inside avi.avtal.
        avi.avtal = API_Avtal_GetObjektFromID(rs.Fields("Avtals-ID").Value)
        avi.id = rs.Fields("Avi-ID").Value
        avi.hyresgäst = API_Hyresgäst_GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
        avi.hyresobjekt = API_Hyresobjekt_GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
        ' Replaces the tenant's empty placeholder address with the rental object's street, postal
        ' code and city.
        avi.hyresgäst.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
        avi.from = rs.Fields("From").Value
        avi.tom = rs.Fields("Tom").Value
        avi.depositionsavi = False
        If Not rs.Fields("depositionsavi").Value Is System.DBNull.Value Then
            avi.depositionsavi = rs.Fields("depositionsavi").Value
        End If
        ' Inkasso is copied without a null check, while inkassonär and inkassoskickat fall back to
        ' empty text.
        avi.inkasso = rs.Fields("Inkasso").Value
        avi.inkassonär = ""
        avi.inkassoskickat = ""
        If Not rs.Fields("inkassonär").Value Is System.DBNull.Value Then
            avi.inkassonär = rs.Fields("inkassonär").Value
        End If
        If Not rs.Fields("inkassoskickat").Value Is System.DBNull.Value Then
            avi.inkassoskickat = rs.Fields("inkassoskickat").Value
        End If

        ' The template falls back to the program default when the stored value is null or -1; any
        ' other value overrides it.
        avi.avimall = API_progsetting.avimall
        If Not rs.Fields("avimall").Value Is System.DBNull.Value Then
            If Not rs.Fields("avimall").Value = -1 Then
                avi.avimall = rs.Fields("avimall").Value
            End If
        End If
        avi.Tilläggsavi = False
        If Not rs.Fields("Tilläggsavi").Value Is System.DBNull.Value Then
            avi.Tilläggsavi = rs.Fields("Tilläggsavi").Value
        End If
        avi.batch = 0
        If Not rs.Fields("batch").Value Is System.DBNull.Value Then
            avi.batch = rs.Fields("batch").Value
        End If

        ' The payment method defaults to bg when the column is null.
        avi.Betsätt = "bg"
        If Not rs.Fields("betsätt").Value Is System.DBNull.Value Then
            avi.Betsätt = rs.Fields("betsätt").Value
        End If

        avi.fullbetald = ""
        ' IsDate rejects null and non-date values alike, so both leave fullbetald as an empty
        ' string.
        If IsDate(rs.Fields("Fullbetald").Value) Then ' Kan vara null
            avi.fullbetald = rs.Fields("Fullbetald").Value
        End If

        avi.fil = ""
        If Not rs.Fields("fil").Value Is System.DBNull.Value Then
            avi.fil = rs.Fields("fil").Value
        End If
        ' Belopp, Backad, Rest, Period and FFDatum are copied without null checks, so these
        ' columns must be filled.
        avi.belopp = rs.Fields("Belopp").Value
        avi.backad = rs.Fields("Backad").Value
        avi.rest = rs.Fields("Rest").Value
        avi.period = rs.Fields("Period").Value
        avi.ffdatum = rs.Fields("FFDatum").Value

        avi.anståndsdatum = ""
        If Not rs.Fields("anståndsdatum").Value Is System.DBNull.Value Then
            avi.anståndsdatum = rs.Fields("anståndsdatum").Value
        End If
        ' An empty or null deferral date falls back to the due date, so a notice without a
        ' deferral reports its FFDatum.
        If avi.anståndsdatum = "" Then
            avi.anståndsdatum = avi.ffdatum
        End If
        avi.nr = rs.Fields("Avinummer").Value
        avi.ocr = ""
        If Not rs.Fields("OCR").Value Is System.DBNull.Value Then
            avi.ocr = rs.Fields("OCR").Value
        End If
        avi.samaviseradmedavi = Nothing
        ' A non-zero Samaviseradmed loads the target notice recursively with every lookup
        ' repeated, so a chain of links loads each notice in turn.
        If rs.Fields("Samaviseradmed").Value <> 0 Then
            avi.samaviseradmedavi = API_Avier_GetObjektFromID(rs.Fields("Samaviseradmed").Value)
        End If
        avi.harsamaviseradavier = False
        avi.journal = rs.Fields("Journal").Value

        rs.Close()
        rs = Nothing

        ' Any notice pointing at this id marks this one as the head of a co-billed group;
        ' GetTotalRest sums over the same set of notices.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        If rs.EOF = False Then
            avi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing

        Return avi

    End Function

    ''' <summary>
    ''' Loads a notice the same way as API_Avier_GetObjektFromID, but selects it by OCR reference.
    ''' If several notices share the reference, the first returned row is used, and no match returns
    ''' Nothing.
    ''' </summary>
    Function API_Avier_GetObjektFromOCRNr(ByVal nr As String) As Notice
        Dim avi As Notice = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""

        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresobjekt.Namn"
        sql = sql & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        ' Single quotes in nr are doubled so the text stays inside the quoted SQL literal.
        sql = sql & " WHERE Avier.OCR = '" & Replace(nr, "'", "''") & "';"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If

        avi = New Notice
        ' The contract, tenant and object are resolved exactly as in the id lookup, with the same
        ' separate instances.
        avi.avtal = API_Avtal_GetObjektFromID(rs.Fields("Avtals-ID").Value)
        avi.id = rs.Fields("Avi-ID").Value
        avi.hyresgäst = API_Hyresgäst_GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
        avi.hyresobjekt = API_Hyresobjekt_GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
        avi.hyresgäst.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
        avi.from = rs.Fields("From").Value
        avi.tom = rs.Fields("Tom").Value
        avi.depositionsavi = False
        If Not rs.Fields("depositionsavi").Value Is System.DBNull.Value Then
            avi.depositionsavi = rs.Fields("depositionsavi").Value
        End If
        avi.inkasso = rs.Fields("Inkasso").Value
        avi.inkassonär = ""
        avi.inkassoskickat = ""
        If Not rs.Fields("inkassonär").Value Is System.DBNull.Value Then
            avi.inkassonär = rs.Fields("inkassonär").Value
        End If
        If Not rs.Fields("inkassoskickat").Value Is System.DBNull.Value Then
            avi.inkassoskickat = rs.Fields("inkassoskickat").Value
        End If

        ' The template rule is the same as in the id lookup: null or -1 keeps the program default.
        avi.avimall = API_progsetting.avimall
        If Not rs.Fields("avimall").Value Is System.DBNull.Value Then
            If Not rs.Fields("avimall").Value = -1 Then
                avi.avimall = rs.Fields("avimall").Value
            End If
        End If
        avi.Tilläggsavi = False
        If Not rs.Fields("Tilläggsavi").Value Is System.DBNull.Value Then
            avi.Tilläggsavi = rs.Fields("Tilläggsavi").Value
        End If
        avi.batch = 0
        If Not rs.Fields("batch").Value Is System.DBNull.Value Then
            avi.batch = rs.Fields("batch").Value
        End If

        avi.Betsätt = "bg"
        If Not rs.Fields("betsätt").Value Is System.DBNull.Value Then
            avi.Betsätt = rs.Fields("betsätt").Value
        End If

        avi.fullbetald = ""
        If IsDate(rs.Fields("Fullbetald").Value) Then ' Kan vara null
            avi.fullbetald = rs.Fields("Fullbetald").Value
        End If

        avi.fil = ""
        If Not rs.Fields("fil").Value Is System.DBNull.Value Then
            avi.fil = rs.Fields("fil").Value
        End If
        ' These five columns are copied without null checks, as in the id lookup.
        avi.belopp = rs.Fields("Belopp").Value
        avi.backad = rs.Fields("Backad").Value
        avi.rest = rs.Fields("Rest").Value
        avi.period = rs.Fields("Period").Value
        avi.ffdatum = rs.Fields("FFDatum").Value

        avi.anståndsdatum = ""
        If Not rs.Fields("anståndsdatum").Value Is System.DBNull.Value Then
            avi.anståndsdatum = rs.Fields("anståndsdatum").Value
        End If
        If avi.anståndsdatum = "" Then
            avi.anståndsdatum = avi.ffdatum
        End If
        avi.nr = rs.Fields("Avinummer").Value
        avi.ocr = ""
        If Not rs.Fields("OCR").Value Is System.DBNull.Value Then
            avi.ocr = rs.Fields("OCR").Value
        End If
        avi.samaviseradmedavi = Nothing
        ' The co-billing link is followed through the id loader, so the linked notice is found by
        ' its key, not its OCR.
        If rs.Fields("Samaviseradmed").Value <> 0 Then
            avi.samaviseradmedavi = API_Avier_GetObjektFromID(rs.Fields("Samaviseradmed").Value)
        End If
        avi.harsamaviseradavier = False
        avi.journal = rs.Fields("Journal").Value

        rs.Close()
        rs = Nothing

        ' Uses avi.id read from the row, because nr here is an OCR string and not the notice id.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & avi.id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        If rs.EOF = False Then
            avi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing

        Return avi

    End Function

    ''' <summary>
    ''' Same loading as the OCR lookup, but matches on Avinummer; when several notices share the
    ''' number, the first row wins, and no match returns Nothing.
    ''' </summary>
    Function API_Avier_GetObjektFromNr(ByVal nr As String) As Notice
        Dim avi As Notice = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""

        sql = "SELECT Avier.*, Avtal.[Hyresgäst-ID], Avtal.[Hyresobjekt-ID], Avtal.bgpg, Hyresobjekt.Namn"
        sql = sql & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        ' The number is quoted as text, with single quotes doubled, so Avinummer is compared as a
        ' string.
        sql = sql & " WHERE Avier.Avinummer = '" & Replace(nr, "'", "''") & "';"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        If rs.EOF Then
            rs.Close()
            rs = Nothing
            Return Nothing
        End If

        avi = New Notice
        ' Dependent objects load exactly as in the other two notice lookups.
        avi.avtal = API_Avtal_GetObjektFromID(rs.Fields("Avtals-ID").Value)
        avi.id = rs.Fields("Avi-ID").Value
        avi.hyresgäst = API_Hyresgäst_GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)
        avi.hyresobjekt = API_Hyresobjekt_GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
        avi.hyresgäst.Adress = New cl_skapa.HG_Adress(avi.hyresobjekt.Adress.Adress, avi.hyresobjekt.Adress.Postnr, avi.hyresobjekt.Adress.Ort, avi.hyresgäst)
        avi.from = rs.Fields("From").Value
        avi.tom = rs.Fields("Tom").Value
        avi.depositionsavi = False
        If Not rs.Fields("depositionsavi").Value Is System.DBNull.Value Then
            avi.depositionsavi = rs.Fields("depositionsavi").Value
        End If
        avi.inkasso = rs.Fields("Inkasso").Value
        avi.inkassonär = ""
        avi.inkassoskickat = ""
        If Not rs.Fields("inkassonär").Value Is System.DBNull.Value Then
            avi.inkassonär = rs.Fields("inkassonär").Value
        End If
        If Not rs.Fields("inkassoskickat").Value Is System.DBNull.Value Then
            avi.inkassoskickat = rs.Fields("inkassoskickat").Value
        End If

        avi.avimall = API_progsetting.avimall
        If Not rs.Fields("avimall").Value Is System.DBNull.Value Then
            If Not rs.Fields("avimall").Value = -1 Then
                avi.avimall = rs.Fields("avimall").Value
            End If
        End If
        avi.Tilläggsavi = False
        If Not rs.Fields("Tilläggsavi").Value Is System.DBNull.Value Then
            avi.Tilläggsavi = rs.Fields("Tilläggsavi").Value
        End If
        avi.batch = 0
        If Not rs.Fields("batch").Value Is System.DBNull.Value Then
            avi.batch = rs.Fields("batch").Value
        End If

        avi.Betsätt = "bg"
        If Not rs.Fields("betsätt").Value Is System.DBNull.Value Then
            avi.Betsätt = rs.Fields("betsätt").Value
        End If

        avi.fullbetald = ""
        If IsDate(rs.Fields("Fullbetald").Value) Then ' Kan vara null
            avi.fullbetald = rs.Fields("Fullbetald").Value
        End If

        avi.fil = ""
        If Not rs.Fields("fil").Value Is System.DBNull.Value Then
            avi.fil = rs.Fields("fil").Value
        End If
        avi.belopp = rs.Fields("Belopp").Value
        avi.backad = rs.Fields("Backad").Value
        avi.rest = rs.Fields("Rest").Value
        avi.period = rs.Fields("Period").Value
        avi.ffdatum = rs.Fields("FFDatum").Value

        avi.anståndsdatum = ""
        If Not rs.Fields("anståndsdatum").Value Is System.DBNull.Value Then
            avi.anståndsdatum = rs.Fields("anståndsdatum").Value
        End If
        ' The deferral date falls back to FFDatum when empty, as in the other notice lookups.
        If avi.anståndsdatum = "" Then
            avi.anståndsdatum = avi.ffdatum
        End If
        avi.nr = rs.Fields("Avinummer").Value
        avi.ocr = ""
        If Not rs.Fields("OCR").Value Is System.DBNull.Value Then
            avi.ocr = rs.Fields("OCR").Value
        End If
        avi.samaviseradmedavi = Nothing
        ' A non-zero link is followed through the id loader, which repeats every lookup for the
        ' target notice.
        If rs.Fields("Samaviseradmed").Value <> 0 Then
            avi.samaviseradmedavi = API_Avier_GetObjektFromID(rs.Fields("Samaviseradmed").Value)
        End If
        avi.harsamaviseradavier = False
        avi.journal = rs.Fields("Journal").Value

        rs.Close()
        rs = Nothing

        ' Queries by the loaded avi.id, since nr is the notice number rather than the key that
        ' Samaviseradmed references.
        sql = "SELECT [Avi-ID], Samaviseradmed FROM Avier WHERE Samaviseradmed = " & avi.id & ";"
        rs = New ADODB.Recordset
        rs.Open(sql, API_connobj, 2, 3)
        If rs.EOF = False Then
            avi.harsamaviseradavier = True
        End If
        rs.Close()
        rs = Nothing

        Return avi

    End Function


End Module
