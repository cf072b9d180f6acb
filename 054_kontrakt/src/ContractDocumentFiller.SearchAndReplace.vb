' Fills a Word contract template in place: SearchAndReplace opens the .docx at the given path,
' reads the main document part's XML into one string and runs it through a long chain of
' Ersätttext calls, each given a token such as _HGNamn_ and a value, with its result becoming the
' new text. Values come from the tenant, rental object, property, owner and agreement passed in,
' and missing arguments are first derived from the agreement or the object. Much of the data is
' re-read through ADODB recordsets opened on progsetting or Conn. Sections run in a fixed order:
' date and time, tenant, rental object with its joined property and owner, property, owner with
' housing-cooperative extras, then the agreement's amounts, billing address, guarantors and
' deposit. The rewritten XML is written back to the same part before the package closes, and the
' user may then be asked whether to open the file.
Imports adodb
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports System.IO


Partial Public Class ContractDocumentFiller

    ''' <summary>
    ''' Takes the template path and any mix of agreement, tenant, object, property and owner, any of
    ''' which may be Nothing; a section whose source stays Nothing is skipped and its tokens are
    ''' left in the text. Errors inside the Try blocks are swallowed, but errors from opening the
    ''' package or from the recordset opens outside a Try reach the caller; a run that reaches the
    ''' end returns True.
    ''' </summary>
    Function SearchAndReplace(document As String, avt As cl_skapa.avtal, hg As cl_skapa.hyresgäst, ho As cl_skapa.hyresobjekt, fa As cl_skapa.Fastighet, äg As cl_skapa.Fastägare, Optional öppna As Boolean = True) As Boolean

        'Om inget avtal är angivet så ska ett flertal info tas in direkt.


        Dim vbTab As String = "\v"
        Dim fast_anteckning As String = ""


        Dim sql As String = ""
        Dim r As ADODB.Recordset = Nothing

        ' Only the first tenant of the agreement is used when no tenant is passed, so the
        ' agreement must hold at least one tenant here.
        If Not avt Is Nothing And hg Is Nothing Then
            hg = avt.Hyresgäster.Item(0)
        End If
        If Not avt Is Nothing And ho Is Nothing Then
            ho = avt.Hyresobjekt
        End If
        ' The property is taken from the object only when the caller did not pass one, so an
        ' explicit fa wins over ho.Fastighet.
        If fa Is Nothing And Not ho Is Nothing Then
            fa = ho.Fastighet
        End If
        ' When an object is present, its property's owner is chosen even if a different fa was
        ' passed; fa.Ägare is used only when there is no object.
        If äg Is Nothing And Not ho Is Nothing Then
            äg = ho.Fastighet.Ägare
        ElseIf äg Is Nothing And Not fa Is Nothing Then
            äg = fa.Ägare
        End If


        ' The package is opened for editing (second argument True) because the filled XML is
        ' written back into the same file rather than a copy.
        Using wordDocument As WordprocessingDocument = WordprocessingDocument.Open(document, True)


            'Store the contents (OOXML) of the document
            Dim docText As String = Nothing
            ' The whole main part is read as raw XML, so a token is found only if it appears as
            ' one contiguous string in the markup, for example when it sits inside a single run.
            Using sr As New StreamReader(wordDocument.MainDocumentPart.GetStream())
                docText = sr.ReadToEnd()
            End Using




            ''Replace datum
            Try
                ' Date and time are filled first and from the local clock, so their format follows
                ' the current culture's short date and time patterns.
                docText = Ersätttext(docText, "_Datum_", Now.ToShortDateString)
                docText = Ersätttext(docText, "_Klockslag_", Now.ToShortTimeString)
            Catch ex As Exception
                'Gör inget
            End Try
            ' Tenant tokens prefer the stored database row; the in-memory hg values are used only
            ' when no row with that ID exists.
            If Not hg Is Nothing Then
                Try


                    ' hg.HyresgästID is concatenated straight into the WHERE clause, so it must be
                    ' a numeric ID for the statement to parse.
                    sql = "SELECT Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Hyresgäster.Personnummer, Hyresgäster.Attention, Hyresgäster.Telefon_hem, Hyresgäster.Telefon_arbete, Hyresgäster.Mobil, Hyresgäster.epost, Hyresgäster.Anteckningar, Hyresgäster.Telefax, Hyresgäster.bgcinvoice_efakturaidentitet, Hyresgäster.skyddadidentitet, Hyresgäster.Skickaavipåepost, hgportal_användarnamn, hgportal_lösenord"
                    sql += " FROM Hyresgäster WHERE (((Hyresgäster.[Hyresgäst-ID])=" & hg.HyresgästID & "));"

                    r = New ADODB.Recordset
                    r.Open(sql, progsetting, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not r.EOF Then
                        docText = Ersätttext(docText, "_HGNamn_", r.Fields("Namn").Value)
                        docText = Ersätttext(docText, "_HGAttention_", r.Fields("Attention").Value)
                        docText = Ersätttext(docText, "_HGPersonnummer_", r.Fields("Personnummer").Value)
                        docText = Ersätttext(docText, "_HGArbtelefon_", r.Fields("Telefon_arbete").Value)
                        docText = Ersätttext(docText, "_HGEpost_", r.Fields("epost").Value)
                        docText = Ersätttext(docText, "_HGFax_", r.Fields("Telefax").Value)
                        docText = Ersätttext(docText, "_HGHemtelefon_", r.Fields("Telefon_hem").Value)
                        docText = Ersätttext(docText, "_HGMobil_", r.Fields("Mobil").Value)
                        docText = Ersätttext(docText, "_HGPortal_Användarnamn_", r.Fields("hgportal_användarnamn").Value)
                        docText = Ersätttext(docText, "_HGPortal_Lösenord_", r.Fields("hgportal_lösenord").Value)
                        docText = Ersätttext(docText, "_HGbgcinvoice_efakturaidentitet_", r.Fields("bgcinvoice_efakturaidentitet").Value)
                    Else
                        ' Fallback mirrors the database branch token for token, so a template gets
                        ' the same set of _HG..._ tokens filled whichever branch runs.
                        docText = Ersätttext(docText, "_HGNamn_", hg.Namn)
                        docText = Ersätttext(docText, "_HGAttention_", hg.attention)
                        docText = Ersätttext(docText, "_HGPersonnummer_", hg.Personnummer)
                        docText = Ersätttext(docText, "_HGArbtelefon_", hg.Arbetstelefon)
                        docText = Ersätttext(docText, "_HGEpost_", hg.epost)
                        docText = Ersätttext(docText, "_HGFax_", hg.fax)
                        docText = Ersätttext(docText, "_HGHemtelefon_", hg.Hemtelefon)
                        docText = Ersätttext(docText, "_HGMobil_", hg.Mobil)
                        docText = Ersätttext(docText, "_HGPortal_Användarnamn_", hg.hgportal_användarnamn)
                        docText = Ersätttext(docText, "_HGPortal_Lösenord_", hg.hgportal_lösenord)
                        docText = Ersätttext(docText, "_HGbgcinvoice_efakturaidentitet_", hg.bgcinvoice_efakturaidentitet)
                    End If
                    ' The close sits inside the Try, so a failure during the replacements above
                    ' skips it and leaves r open until it is reassigned below.
                    r.Close()
                    r = Nothing
                Catch ex As Exception
                    'Do nothing
                End Try

            End If

            ' One joined query supplies object, address, type, category, property and owner
            ' columns; with INNER JOINs the row exists only if every linked row exists, otherwise
            ' EOF is hit and only the later fa and äg sections fill these tokens.
            If Not ho Is Nothing Then
                '###########################  Hyresobjekt  #####################################

                sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Hyresobjekt.Våning, Hyresobjekt.Storlek, Hyresobjekt.Hyra, Hyresobjekt.extra, Hyresobjekt.Anteckningar, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, FastighetsAdresser.hiss, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.Kst, Fastigheter.Anteckningar, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_lokaler, Fastigheter.taxvärde_övrigt, Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr AS ÄGPostnr, Fastighetsägare.Ort AS ÄGOrt, Fastighetsägare.Telefon, Fastighetsägare.Telefax, Fastighetsägare.epost, Fastighetsägare.Plusgiro AS ÄGPlusgiro, Fastighetsägare.Bankgiro AS ÄGBankgiro, Fastighetsägare.Anteckningar AS ÄGAnteckningar, Fastighetsägare.Mobil, Fastighetsägare.Momsreg, Fastighetsägare.Bolag, Fastighetsägare.KundnrAG, Fastighetsägare.www"
                ' Owner columns that share a name with property columns are aliased (ÄGNamn,
                ' ÄGPostnr, ÄGOrt, ÄGPlusgiro, ÄGBankgiro, ÄGAnteckningar) so the reads below can
                ' tell the two tables apart by field name.
                sql += " FROM ((((Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sql += " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ho.HyresobjektID & "));"

                r = New ADODB.Recordset
                r.Open(sql, progsetting, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' This block runs before the fa and äg blocks, so the database values get the
                ' first turn at the _Fast..._ and _ÄG..._ tokens that those blocks also target.
                If Not r.EOF Then

                    ' Each group of tokens has its own Try, so a failing value stops only the rest
                    ' of its own group and the following groups still run.
                    Try

                        docText = Ersätttext(docText, "_HONamn_", r.Fields("Namn").Value)
                        docText = Ersätttext(docText, "_HOArea_", r.Fields("Storlek").Value)
                        docText = Ersätttext(docText, "_HOVåning_", r.Fields("Våning").Value)
                        docText = Ersätttext(docText, "_HOHyra_", r.Fields("Hyra").Value)

                        docText = Ersätttext(docText, "_HOLghnr_", r.Fields("Lghnr").Value)
                        docText = Ersätttext(docText, "_HOTyp_", r.Fields("TypNamn").Value)
                        docText = Ersätttext(docText, "_HOKategori_", r.Fields("KategoriNamn").Value)

                    Catch ex As Exception

                    End Try

                    fast_anteckning = ho.anteckning
                    Try
                        docText = Ersätttext(docText, "_HOAnteckning_", r.Fields("Anteckningar").Value)
                    Catch ex As Exception

                    End Try
                    Try
                        ' Street, postcode and town are written twice under two token names
                        ' (_HOGata_ and _HOAdressGata_ and so on), so templates may use either
                        ' spelling.
                        docText = Ersätttext(docText, "_HOGata_", r.Fields("Gata").Value)
                        docText = Ersätttext(docText, "_HOExtra_", r.Fields("extra").Value)
                        docText = Ersätttext(docText, "_HOPostnr_", r.Fields("Postnr").Value)
                        docText = Ersätttext(docText, "_HOOrt_", r.Fields("Ort").Value)


                        docText = Ersätttext(docText, "_HOAdressGata_", r.Fields("Gata").Value)
                        docText = Ersätttext(docText, "_HOAdressPostnr_", r.Fields("Postnr").Value)
                        docText = Ersätttext(docText, "_HOAdressOrt_", r.Fields("Ort").Value)
                    Catch ex As Exception

                    End Try

                    '###########################  Fastighet  ########################


                    Try

                        docText = Ersätttext(docText, "_FastNr_", r.Fields("Fastighetsnummer").Value)
                        docText = Ersätttext(docText, "_FastNamn_", r.Fields("Fastighetsnamn").Value)
                        docText = Ersätttext(docText, "_FastKst_", r.Fields("Kst").Value)


                        ' Nested Try so that a failure reading this one field does not skip the
                        ' Bankgiro and Plusgiro tokens that follow in the outer block.
                        Try
                            docText = Ersätttext(docText, "_FastAnteckning_", r.Fields("FAAnteckningar").Value)
                        Catch ex As Exception

                        End Try


                        docText = Ersätttext(docText, "_FastBg_", r.Fields("Bankgiro").Value)
                        docText = Ersätttext(docText, "_FastPg_", r.Fields("Plusgiro").Value)

                    Catch ex As Exception

                    End Try

                    '######################################   Fastighetsägare  ############################################

                    Try

                        ' ÄGNamn, ÄGOrt and ÄGPostnr must be read by their aliases; the plain
                        ' Namn, Ort and Postnr fields belong to the object and address tables in
                        ' this row.
                        docText = Ersätttext(docText, "_ÄGNamn_", r.Fields("ÄGNamn").Value)
                        docText = Ersätttext(docText, "_ÄGOrgnr_", r.Fields("Orgnummer").Value)
                        docText = Ersätttext(docText, "_ÄGEpost_", r.Fields("epost").Value)
                        docText = Ersätttext(docText, "_ÄGAdress_", r.Fields("Adress").Value)
                        docText = Ersätttext(docText, "_ÄGOrt_", r.Fields("ÄGOrt").Value)
                        docText = Ersätttext(docText, "_ÄGPostnr_", r.Fields("ÄGPostnr").Value)
                        docText = Ersätttext(docText, "_ÄGTelefax_", r.Fields("Telefax").Value)
                        docText = Ersätttext(docText, "_ÄGTelefon_", r.Fields("Telefon").Value)
                        docText = Ersätttext(docText, "_ÄGMobil_", r.Fields("Mobil").Value)
                        docText = Ersätttext(docText, "_ÄGPg_", r.Fields("ÄGPlusgiro").Value)
                        docText = Ersätttext(docText, "_ÄGBg_", r.Fields("ÄGBankgiro").Value)
                        docText = Ersätttext(docText, "_ÄGAnteckningar_", r.Fields("ÄGAnteckningar").Value)
                        docText = Ersätttext(docText, "_ÄGBolag_", r.Fields("bolag").Value)
                        docText = Ersätttext(docText, "_ÄGWww_", r.Fields("www").Value)

                    Catch ex As Exception

                    End Try

                End If
                ' The recordset is closed whether or not a row was found, because it is opened
                ' before the EOF test.
                r.Close()
                r = Nothing
            End If

            ' Property tokens come from the in-memory fa object here; when the joined query above
            ' already filled the same tokens, these calls run second.
            If Not fa Is Nothing Then

                '###########################  Fastighet  ########################


                Try

                    docText = Ersätttext(docText, "_FastNr_", fa.Nr)
                    docText = Ersätttext(docText, "_FastNamn_", fa.Namn)
                    docText = Ersätttext(docText, "_FastKst_", fa.Kst)


                    Try
                        docText = Ersätttext(docText, "_FastAnteckning_", fa.anteckning)
                    Catch ex As Exception

                    End Try


                    docText = Ersätttext(docText, "_FastBg_", fa.bankgiro)
                    docText = Ersätttext(docText, "_FastPg_", fa.plusgiro)

                Catch ex As Exception

                End Try


            End If

            ' Owner tokens from the in-memory äg object, covering the same names as the database
            ' block minus _ÄGAnteckningar_, which only the query fills.
            If Not äg Is Nothing Then


                Try

                    docText = Ersätttext(docText, "_ÄGNamn_", äg.Namn)
                    docText = Ersätttext(docText, "_ÄGOrgnr_", äg.Orgnummer)
                    docText = Ersätttext(docText, "_ÄGEpost_", äg.Epost)
                    docText = Ersätttext(docText, "_ÄGAdress_", äg.Adress)
                    docText = Ersätttext(docText, "_ÄGOrt_", äg.Ort)
                    docText = Ersätttext(docText, "_ÄGPostnr_", äg.Postnr)
                    docText = Ersätttext(docText, "_ÄGTelefax_", äg.Telefax)
                    docText = Ersätttext(docText, "_ÄGTelefon_", äg.Telefon)
                    docText = Ersätttext(docText, "_ÄGMobil_", äg.Mobil)
                    docText = Ersätttext(docText, "_ÄGPg_", äg.Plusgiro)
                    docText = Ersätttext(docText, "_ÄGBg_", äg.Bankgiro)
                    docText = Ersätttext(docText, "_ÄGBolag_", äg.bolag)
                    docText = Ersätttext(docText, "_ÄGWww_", äg.www)

                Catch ex As Exception

                End Try

                ' Cooperative-specific tokens are filled only when both the owner and the program
                ' settings carry the brf flag; otherwise _Brf_ and _Sty_ tokens stay in the text.
                If äg.brf = True And progsetting.brf = True Then
                    Try
                        docText = Ersätttext(docText, "_Brf_bildades_", äg.föreningskapad)
                        docText = Ersätttext(docText, "_Brf_ekplan_", äg.ekonomiskplan)
                        ' Each manager block is guarded on its own, so an owner may have an
                        ' economic manager, a technical one, both or neither.
                        If Not äg.ekförvaltare Is Nothing Then
                            docText = Ersätttext(docText, "_Brf_ekförvnamn_", äg.ekförvaltare.namn)
                            docText = Ersätttext(docText, "_Brf_ekförvadress_", äg.ekförvaltare.adress)
                            docText = Ersätttext(docText, "_Brf_ekförvpostnr_", äg.ekförvaltare.postnr)
                            docText = Ersätttext(docText, "_Brf_ekförvort_", äg.ekförvaltare.ort)
                            docText = Ersätttext(docText, "_Brf_ekförvorgnr_", äg.ekförvaltare.orgnummer)
                            docText = Ersätttext(docText, "_Brf_ekförvtelefonvx_", äg.ekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_ekförvtelefondirekt_", äg.ekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_ekförvfaxt_", äg.ekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_ekförvepost_", äg.ekförvaltare.epost)
                        End If

                        If Not äg.tekförvaltare Is Nothing Then
                            docText = Ersätttext(docText, "_Brf_tekförvnamn_", äg.tekförvaltare.namn)
                            docText = Ersätttext(docText, "_Brf_tekförvadress_", äg.tekförvaltare.adress)
                            docText = Ersätttext(docText, "_Brf_tekförvpostnr_", äg.tekförvaltare.postnr)
                            docText = Ersätttext(docText, "_Brf_tekförvort_", äg.tekförvaltare.ort)
                            docText = Ersätttext(docText, "_Brf_tekförvorgnr_", äg.tekförvaltare.orgnummer)
                            docText = Ersätttext(docText, "_Brf_tekförvtelefonvx_", äg.tekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_tekförvtelefondirekt_", äg.tekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_tekförvfaxt_", äg.tekförvaltare.telefonvx)
                            docText = Ersätttext(docText, "_Brf_tekförvepost_", äg.tekförvaltare.epost)
                        End If

                        ' The _Sty_ tokens are filled from the tenant hg, not from the styrelse
                        ' object, which only decides whether they are filled; hg.Adress must be
                        ' set or the Try ends here.
                        If Not äg.styrelse Is Nothing Then
                            If Not hg Is Nothing Then
                                docText = Ersätttext(docText, "_Sty_namn_", hg.namn)
                                docText = Ersätttext(docText, "_Sty_adress_", hg.Adress.Adress)
                                docText = Ersätttext(docText, "_Sty_postnr_", hg.Adress.Postnr)
                                docText = Ersätttext(docText, "_Sty_ort_", hg.Adress.Ort)
                                docText = Ersätttext(docText, "_Sty_epost_", hg.epost)
                                docText = Ersätttext(docText, "_Sty_uppgift_", hg.uppgift)
                                docText = Ersätttext(docText, "_Sty_telefon_", hg.Hemtelefon)
                            End If
                        End If
                    Catch ex As Exception

                    End Try


                End If
            End If

            ' Agreement section: needs avt.ID for the queries, and its address fallback reads
            ' avt.Hyresgäster and avt.Hyresobjekt outside any Try.
            If Not avt Is Nothing Then


                Dim visapersplitsad As Boolean = True
                Dim fort As Integer = 1

                '####################################################
                '###########################  Avtal  ################
                '####################################################
                Dim årsbelopp As Double = 0

                Dim adress1 As String = ""
                Dim adress2 As String = ""
                Dim adress3 As String = ""
                Dim adress4 As String = ""


                ' Picks the amount row that started most recently on or before today: with rows
                ' dated in January and July and today in September, DESC ordering puts July first
                ' and only that first row is read. The date comparison is done as text against
                ' ToShortDateString.
                sql = "SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avt.ID & " AND Fromdatum <= '" & Now.ToShortDateString & "' ORDER BY Fromdatum DESC;"
                Try
                    r = New ADODB.Recordset
                    r.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not r.EOF Then
                        årsbelopp = r.Fields("Belopp").Value
                    End If
                    r.Close()
                    r = Nothing
                Catch ex As Exception

                End Try

                ' Written even when no row was found, so the template then shows 0 for the annual
                ' amount.
                docText = Ersätttext(docText, "_AvtÅrsBelopp_", CStr(årsbelopp))
                ' Monthly amount is the annual amount divided by avt.månader, rounded half up by
                ' adding 0.5 before Fix: 10000 / 12 = 833.33, plus 0.5 gives 833.83, Fix gives
                ' 833; 10006 / 12 = 833.83, plus 0.5 gives 834.33, giving 834. With an annual
                ' amount of 0 or less the token is left untouched.
                If årsbelopp > 0 Then
                    docText = Ersätttext(docText, "_AvtMånadsBelopp_", CStr(Fix((årsbelopp / avt.månader) + 0.5)))
                End If


                ' First choice is the row labelled Aviseringsadress that is valid today: started
                ' on or before today and either ending today or later, or holding the literal
                ' pattern '____-__-__' as its end date.
                sql = "SELECT * FROM Aviseringsadresser WHERE [Avtals-ID] = " & avt.ID & " AND Benämning = 'Aviseringsadress' AND fromdatum <='" & Now.ToShortDateString & "' AND (tomdatum >='" & Now.ToShortDateString & "' OR tomdatum = '____-__-__');"


                r = New ADODB.Recordset
                r.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If Not r.EOF Then


                    Try

                        ' Each column is checked against DBNull before use, so a missing column
                        ' value leaves its token in place instead of failing the whole group.
                        If Not r.Fields("Namn").Value Is System.DBNull.Value Then
                            adress1 = r.Fields("Namn").Value
                            ' CChar of the two-character vbCrLf yields only the carriage return,
                            ' so the name is cut at the first CR: "Anna Svensson" followed by CR
                            ' LF and a c/o line becomes "Anna Svensson". A CR at position 0 fails
                            ' the > 0 test and the full value is used.
                            If adress1.IndexOf(CChar(vbCrLf)) > 0 Then
                                adress1 = adress1.Substring(0, adress1.IndexOf(CChar(vbCrLf)))
                                docText = Ersätttext(docText, "_AvtAviadressNamn_", adress1)
                            Else
                                docText = Ersätttext(docText, "_AvtAviadressNamn_", r.Fields("Namn").Value)
                            End If
                        End If
                        If Not r.Fields("Gata").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressGata_", r.Fields("Gata").Value)
                        End If
                        If Not r.Fields("co").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressCO_", r.Fields("co").Value)
                        End If

                        If Not r.Fields("Postnr").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressPostnr_", r.Fields("Postnr").Value)
                        End If
                        If Not r.Fields("Ort").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressOrt_", r.Fields("Ort").Value)
                        End If
                        If Not r.Fields("Adress2").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressAdress2_", r.Fields("Adress2").Value)
                        End If
                        If Not r.Fields("Adress3").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressAdress3_", r.Fields("Adress3").Value)
                        End If
                        If Not r.Fields("fromdatum").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressFrom_", r.Fields("fromdatum").Value)
                        End If
                        If Not r.Fields("tomdatum").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressTom_", r.Fields("tomdatum").Value)
                        End If
                    Catch ex As Exception

                    End Try

                Else
                    ' The first recordset is closed before r is reused, so the single Close after
                    ' this If handles whichever recordset is open at that point.
                    r.Close()
                    r = Nothing

                    ' Second choice: any address row for the agreement valid today, whatever its
                    ' Benämning; the first row returned is used.
                    sql = "SELECT * FROM Aviseringsadresser WHERE [Avtals-ID] = " & avt.ID & " AND fromdatum <='" & Now.ToShortDateString & "' AND (tomdatum >='" & Now.ToShortDateString & "' OR tomdatum = '____-__-__');"


                    r = New ADODB.Recordset
                    r.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    If Not r.EOF Then


                        If Not r.Fields("Namn").Value Is System.DBNull.Value Then
                            adress1 = r.Fields("Namn").Value
                            If adress1.IndexOf(CChar(vbCrLf)) > 0 Then
                                adress1 = adress1.Substring(0, adress1.IndexOf(CChar(vbCrLf)))
                                docText = Ersätttext(docText, "_AvtAviadressNamn_", adress1)
                            Else
                                docText = Ersätttext(docText, "_AvtAviadressNamn_", r.Fields("Namn").Value)
                            End If
                        End If
                        If Not r.Fields("Gata").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressGata_", r.Fields("Gata").Value)
                        End If
                        If Not r.Fields("co").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressCO_", r.Fields("co").Value)
                        End If

                        If Not r.Fields("Postnr").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressPostnr_", r.Fields("Postnr").Value)
                        End If
                        If Not r.Fields("Ort").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressOrt_", r.Fields("Ort").Value)
                        End If
                        If Not r.Fields("Adress2").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressAdress2_", r.Fields("Adress2").Value)
                        End If
                        If Not r.Fields("Adress3").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressAdress3_", r.Fields("Adress3").Value)
                        End If
                        If Not r.Fields("fromdatum").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressFrom_", r.Fields("fromdatum").Value)
                        End If
                        If Not r.Fields("tomdatum").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtAviadressTom_", r.Fields("tomdatum").Value)
                        End If
                    Else
                        ' Last fallback when no address row is valid today: the first tenant's
                        ' name and the rental object's address, with Adress2 and Adress3 emptied
                        ' so no token text remains. The c/o and date tokens are not touched here.
                        docText = Ersätttext(docText, "_AvtAviadressNamn_", avt.Hyresgäster.Item(0).Namn)
                        docText = Ersätttext(docText, "_AvtAviadressGata_", avt.Hyresobjekt.Adress.Adress)
                        docText = Ersätttext(docText, "_AvtAviadressPostnr_", avt.Hyresobjekt.Adress.Postnr)
                        docText = Ersätttext(docText, "_AvtAviadressOrt_", avt.Hyresobjekt.Adress.Ort)
                        docText = Ersätttext(docText, "_AvtAviadressAdress2_", "")
                        docText = Ersätttext(docText, "_AvtAviadressAdress3_", "")
                    End If

                End If
                r.Close()
                r = Nothing

                Try
                    ' Each guarantor is optional; contact tokens are filled only when that
                    ' guarantor has an Adress, so phone, mobile and e-mail are skipped along with
                    ' a missing address.
                    If Not avt.borgen Is Nothing Then
                        If Not avt.borgen.borgensman1 Is Nothing Then
                            docText = Ersätttext(docText, "_AvtBorgensman1_", avt.borgen.borgensman1.namn)
                            If Not avt.borgen.borgensman1.Adress Is Nothing Then
                                docText = Ersätttext(docText, "_AvtBorgensman1Adress_", avt.borgen.borgensman1.Adress.Adress)
                                docText = Ersätttext(docText, "_AvtBorgensman1Postnr_", avt.borgen.borgensman1.Adress.Postnr)
                                docText = Ersätttext(docText, "_AvtBorgensman1Ort_", avt.borgen.borgensman1.Adress.Ort)
                                docText = Ersätttext(docText, "_AvtBorgensman1Telefon_", avt.borgen.borgensman1.Hemtelefon)
                                docText = Ersätttext(docText, "_AvtBorgensman1Mobil_", avt.borgen.borgensman1.Mobil)
                                docText = Ersätttext(docText, "_AvtBorgensman1Epost_", avt.borgen.borgensman1.epost)
                            End If
                        End If
                        If Not avt.borgen.borgensman2 Is Nothing Then
                            docText = Ersätttext(docText, "_AvtBorgensman2_", avt.borgen.borgensman2.namn)

                            If Not avt.borgen.borgensman2.Adress Is Nothing Then
                                docText = Ersätttext(docText, "_AvtBorgensman2Adress_", avt.borgen.borgensman2.Adress.Adress)
                                docText = Ersätttext(docText, "_AvtBorgensman2Postnr_", avt.borgen.borgensman2.Adress.Postnr)
                                docText = Ersätttext(docText, "_AvtBorgensman2Ort_", avt.borgen.borgensman2.Adress.Ort)
                                docText = Ersätttext(docText, "_AvtBorgensman2Telefon_", avt.borgen.borgensman2.Hemtelefon)
                                docText = Ersätttext(docText, "_AvtBorgensman2Mobil_", avt.borgen.borgensman2.Mobil)
                                docText = Ersätttext(docText, "_AvtBorgensman2Epost_", avt.borgen.borgensman2.epost)
                            End If
                        End If
                    End If

                Catch ex As Exception

                End Try

                Try

                    ' All general agreement tokens share one Try, so a Nothing in Upps, Förl or
                    ' Avisätt stops the remaining tokens in this group, including _Avt_Uppsagt_.
                    docText = Ersätttext(docText, "_AvtHGnamn_", avt.Hyresgäster.Item(0).Namn)
                    docText = Ersätttext(docText, "_AvtUppstid_", avt.Upps.Namn)
                    docText = Ersätttext(docText, "_AvtFörltid_", avt.Förl.Namn)
                    docText = Ersätttext(docText, "_AvtTom_", avt.Tom)
                    docText = Ersätttext(docText, "_AvtFrom_", avt.From)
                    docText = Ersätttext(docText, "_AvtAvisätt_", avt.Avisätt.Namn)
                    docText = Ersätttext(docText, "_AvtBetsätt_", avt.Betsätt)
                    docText = Ersätttext(docText, "_AvtNr_", avt.Nr)
                    ' The boolean is rendered as the Swedish words Ja or Nej rather than True or
                    ' False.
                    If avt.Uppsagt = True Then
                        docText = Ersätttext(docText, "_Avt_Uppsagt_", "Ja")
                    Else
                        docText = Ersätttext(docText, "_Avt_Uppsagt_", "Nej")
                    End If
                Catch ex As Exception

                End Try

                ' Only the first deposit row for the agreement is used, if several exist.
                sql = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avt.ID & ";"

                r = New ADODB.Recordset
                r.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If Not r.EOF Then
                    Try
                        If Not r.Fields("OrgBelopp").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtDepositionUrsprBelopp_", r.Fields("OrgBelopp").Value)
                        End If
                        docText = Ersätttext(docText, "_AvtDepositionBelopp_", r.Fields("Belopp").Value)
                        ' AndAlso makes the DBNull test run first, so the string comparisons never
                        ' see a DBNull; a null or either of the two blank-date patterns prints "Ej
                        ' Inbetald" instead of a date.
                        If Not r.Fields("Inbetald").Value Is System.DBNull.Value AndAlso r.Fields("Inbetald").Value <> "____-__-__" AndAlso r.Fields("Inbetald").Value <> "    -  -" Then
                            docText = Ersätttext(docText, "_AvtDepositionInbetald_", r.Fields("Inbetald").Value)
                        Else
                            docText = Ersätttext(docText, "_AvtDepositionInbetald_", "Ej Inbetald")
                        End If
                        ' Same rule as the paid date: null or a blank-date pattern prints "Ej
                        ' återbetald".
                        If Not r.Fields("återbetaldnär").Value Is System.DBNull.Value AndAlso r.Fields("återbetaldnär").Value <> "____-__-__" AndAlso r.Fields("återbetaldnär").Value <> "    -  -" Then
                            docText = Ersätttext(docText, "_AvtDepositionÅterbetald_", r.Fields("återbetaldnär").Value)
                        Else
                            docText = Ersätttext(docText, "_AvtDepositionÅterbetald_", "Ej återbetald")
                        End If
                        If Not r.Fields("Notering").Value Is System.DBNull.Value Then
                            docText = Ersätttext(docText, "_AvtDepositionNotering_", r.Fields("Notering").Value)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' Without a deposit row the deposit tokens are emptied so the template shows
                    ' blanks rather than the raw token names.
                    docText = Ersätttext(docText, "_AvtDepositionUrsprBelopp_", "")
                    docText = Ersätttext(docText, "_AvtDepositionBelopp_", "")
                    docText = Ersätttext(docText, "_AvtDepositionInbetald_", "")
                    docText = Ersätttext(docText, "_AvtDepositionÅterbetald_", "")
                    docText = Ersätttext(docText, "_AvtDepositionNotering_", "")

                End If
                r.Close()
                r = Nothing


                Try
                    ' Refund account details come from the in-memory deposition object, not from
                    ' the Deposition row read above; _AvtDepositionRänta_ takes åter_belopp.
                    ' Without the object these tokens are emptied.
                    If Not avt.deposition Is Nothing Then
                        docText = Ersätttext(docText, "_AvtDepositionRänta_", avt.deposition.åter_belopp)
                        docText = Ersätttext(docText, "_AvtDepositionKontoinnehavare_", avt.deposition.åter_innehavare)
                        docText = Ersätttext(docText, "_AvtDepositionBank_", avt.deposition.åter_bank)
                        docText = Ersätttext(docText, "_AvtDepositionClearing_", avt.deposition.åter_clearing)
                        docText = Ersätttext(docText, "_AvtDepositionKonto_", avt.deposition.åter_konto)

                    Else
                        docText = Ersätttext(docText, "_AvtDepositionRänta_", "")
                        docText = Ersätttext(docText, "_AvtDepositionKontoinnehavare_", "")
                        docText = Ersätttext(docText, "_AvtDepositionBank_", "")
                        docText = Ersätttext(docText, "_AvtDepositionClearing_", "")
                        docText = Ersätttext(docText, "_AvtDepositionKonto_", "")
                    End If
                Catch ex As Exception

                End Try

            End If

            ' Write the text to the document.
            Dim sw As New StreamWriter(wordDocument.MainDocumentPart.GetStream(FileMode.Create))
            Using sw
                sw.Write(docText)
            End Using
            sw.Close()
            sw = Nothing


        End Using

        ' The prompt runs only after the Using block has saved and closed the package, so the file
        ' that is opened already holds the filled text.
        If öppna = True Then
            If MsgBox("Vill Ni öppna dokumentet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Öppna") = MsgBoxResult.Yes Then
                ' Process.Start with a file path hands the document to whatever program the system
                ' associates with its extension.
                Process.Start(document)
            End If
        End If

        ' Reached on every path that did not throw, whether or not the user chose to open the
        ' file.
        Return True

    End Function


End Class
