' Moves the application's in-memory rental data into a SQL Server database and shows the user a
' message box when the move succeeds or fails. Kopieradata drives everything over one ADO
' connection and transaction. It reads the shared collections on DalrorioMDI and writes new
' database IDs back onto those same objects, so each later step depends on the steps before it
' having run. SqlTal turns numbers into SQL literals for the statements that are built as text.
' Each failure path ends in a rollback and a message box, and the connection is closed on every
' path.
Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Copies every in-memory collection from DalrorioMDI into the SQL Server database inside one
    ''' ADO transaction. The steps run in dependency order. Types and periods come first, then
    ''' tenants, then owners with their accounts, codes and categories, then properties and units,
    ''' and contracts last. Later steps find earlier rows by name, or read the IDs stored back on
    ''' the objects. Nothing is kept unless CommitTrans is reached.
    ''' </summary>
    Private Sub Kopieradata()
        Dim sql As String = ""
        Dim rs, rs2 As ADODB.Recordset
        Dim kat As cl_skapa.Kategori
        Dim rs3 As ADODB.Recordset
        Dim CRLF As String = vbCrLf
        Dim infosträng As String = ""
        Dim HGnamn As String = ""
        Dim Objektnamn As String
        Dim runConnection As String = ""
        Dim cn As ADODB.Connection
        ' Integrated Security logs in with the current Windows account. One connection serves
        ' several recordsets open at the same time (rs with rs2 and rs3), and every statement
        ' below joins the one transaction begun next.
        runConnection = "Provider=SQLOLEDB;Data Source=dbserver.example\MSSQL2012;Integrated Security=SSPI;MultipleActiveResultSets=True;Initial Catalog=df_demo"
        cn = New ADODB.Connection
        cn.ConnectionString = runConnection
        cn.Open()
        '' Begin a transaction. '''''
        cn.BeginTrans()

        Dim hg As cl_skapa.hyresgäst
        Dim f As cl_skapa.Fastighet
        Dim ä As cl_skapa.Fastägare
        Dim obj As cl_skapa.hyresobjekt
        Dim avt As cl_skapa.avtal

        ' objID ends up holding the newest contract's ID after each contract insert. hgID is
        ' reused across the tenant lookups, and its value can carry over from one lookup to the
        ' next.
        Dim hgID As Long
        Dim objID As Long
        Dim avtID As Long

        Dim typ As cl_skapa.Typ
        Dim u As cl_skapa.Upps
        Dim ut As cl_skapa.Förl
        Dim kt As cl_skapa.kt
        Dim k As cl_skapa.konto
        Dim ko As cl_skapa.Koder
        Dim adr As cl_skapa.Fastighetsadress
        Dim pb As cl_brf.pantbrev

        Dim indexstr As String

        Dim ar As cl_skapa.avtalsrad
        Dim t As cl_skapa.tillägg

        Try
            ''' importera hyresobjekttyper
            For Each typ In DalrorioMDI.Database_typer
                ' Every name lookup doubles single quotes before they go into the SQL text, so
                ' O'Hara is searched as O''Hara and the literal stays closed.
                sql = "SELECT * FROM HyresobjektTyper WHERE TypNamn = '" & Replace(typ.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                ' ADO values 2 and 3 open a dynamic, optimistically locked cursor. That makes the
                ' recordset updatable, so AddNew and Update work on it. Every recordset in this
                ' method is opened this way.
                rs.Open(sql, cn, 2, 3)
                ' EOF right after opening means no row has this name. Only then is a type added,
                ' so running the import again does not duplicate types.
                If rs.EOF Then
                    rs.Close()
                    ' The table is reopened without a filter just to get an updatable recordset to
                    ' add the new row to.
                    sql = "SELECT * FROM HyresobjektTyper;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    rs.AddNew()
                    rs.Fields("TypNamn").Value = typ.Namn
                    rs.Update()
                    rs.Close()
                Else
                    rs.Close()
                End If
            Next
            ''' Importera uppsägningstider
            For Each u In DalrorioMDI.Database_upps
                sql = "SELECT * FROM Uppsägning WHERE Namn = '" & Replace(u.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                If rs.EOF Then
                    rs.Close()
                    sql = "SELECT * FROM Uppsägning;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    rs.AddNew()
                    rs.Fields("Namn").Value = u.Namn
                    rs.Fields("Månader").Value = u.Månader
                    rs.Update()
                    ' The new row's ID is read as the connection's last identity.
                    ' The period ID is kept on the object. Contracts still look their period up
                    ' again by name further down.
                    u.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                    rs.Close()
                Else
                    rs.Close()
                End If
            Next
            ''' Importera förlängningstider
            For Each ut In DalrorioMDI.Database_förl
                sql = "SELECT * FROM Förlängning WHERE Namn = '" & Replace(ut.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                If rs.EOF Then
                    rs.Close()
                    sql = "SELECT * FROM Förlängning;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    rs.AddNew()
                    rs.Fields("Namn").Value = ut.Namn
                    rs.Fields("Månader").Value = ut.Månader
                    rs.Update()
                    ' As with termination periods, the extension ID stored here is replaced later
                    ' when a contract looks the period up by name.
                    ut.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                    rs.Close()
                Else
                    rs.Close()
                End If
            Next
            '' Importera BRF-överlåtelser

            Try
            ' Each ownership transfer is joined to its transaction and left-joined to the buying
            ' and selling contracts, ordered by unit. A seller's BRFÄgare row must already be
            ' written by an earlier row before the seller-closing update can find it.
            sql = "SELECT BrfTransaktioner.[Hyresobjekt-ID], BrfTransaktioner.UpplåtelseDatum, BrfÖverlåtelser.[Säljare-ID], BrfÖverlåtelser.[Köpare-ID], "
            sql += " BrfÖverlåtelser.Andel, BrfÖverlåtelser.KöpeSumma, BrfÖverlåtelser.ÖverlåtelseAvgift, BrfTransaktioner.GåvaArv, BrfTransaktioner.SkapadNär, "
            sql += " Avtal_1.Tom, Avtal.[From] FROM BrfTransaktioner INNER JOIN BrfÖverlåtelser ON BrfTransaktioner.[BrfTransaktion-ID] = BrfÖverlåtelser.[BrfTransaktion-ID] LEFT OUTER JOIN"
            sql += " Avtal ON BrfTransaktioner.[KöpAvtal-ID] = Avtal.[Avtals-ID] LEFT OUTER JOIN Avtal AS Avtal_1 ON BrfTransaktioner.[SäljAvtal-ID] = Avtal_1.[Avtals-ID] ORDER BY BrfTransaktioner.[Hyresobjekt-ID]"
            rs = New ADODB.Recordset
            rs.Open(sql, cn, 2, 3)
            Do While rs.EOF = False
                ' Only rows with a positive unit ID are copied. Every ID written below is negated,
                ' so the copies are told apart by their negative IDs.
                If rs.Fields("Hyresobjekt-ID").Value > 0 Then
                    ' Both branches insert the same transaction row and the same new-owner row.
                    ' The Else branch also closes the seller's ownership. For example, unit 7 sold
                    ' by 3 to 5 gives rows with -7, -3 and -5, and then closes the -7/-3 owner
                    ' row.
                    If rs.Fields("Säljare-ID").Value = 0 Then
                        ' Dates and timestamps go in as quoted text. Share, price and fee go
                        ' through SqlTal so a comma decimal separator cannot split the VALUES
                        ' list.
                        cn.Execute("INSERT INTO BRFTransaktioner ([Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], [Datum], [Andel], [Belopp], [Upplavgift], [Arv], [SkapadNär]) VALUES (" & rs.Fields("HyresObjekt-ID").Value * -1 & ", " & rs.Fields("Säljare-ID").Value * -1 & ", " & rs.Fields("Köpare-ID").Value * -1 & ", '" & rs.Fields("Upplåtelsedatum").Value & "', " & SqlTal(rs.Fields("Andel").Value) & ", " & SqlTal(rs.Fields("Köpesumma").Value) & ", " & SqlTal(rs.Fields("ÖverlåtelseAvgift").Value) & ", " & rs.Fields("GåvaArv").Value & ", '" & rs.Fields("SkapadNär").Value & "')")
                        ' The new owner's share is open-ended. Its Tom is the blank-date
                        ' placeholder that is also used for contract rows without an end.
                        cn.Execute("INSERT INTO BRFÄgare ([Hyresobjekt-ID], [Hyresgäst-ID], [Andel], [From], [Tom], [SkapadNär]) VALUES (" & rs.Fields("HyresObjekt-ID").Value * -1 & ", " & rs.Fields("Köpare-ID").Value * -1 & ", " & SqlTal(rs.Fields("Andel").Value) & ", '" & rs.Fields("Upplåtelsedatum").Value & "', '____-__-__', '" & rs.Fields("SkapadNär").Value & "')")
                    Else
                        cn.Execute("INSERT INTO BRFTransaktioner ([Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], [Datum], [Andel], [Belopp], [Upplavgift], [Arv], [SkapadNär]) VALUES (" & rs.Fields("HyresObjekt-ID").Value * -1 & ", " & rs.Fields("Säljare-ID").Value * -1 & ", " & rs.Fields("Köpare-ID").Value * -1 & ", '" & rs.Fields("Upplåtelsedatum").Value & "', " & SqlTal(rs.Fields("Andel").Value) & ", " & SqlTal(rs.Fields("Köpesumma").Value) & ", " & SqlTal(rs.Fields("ÖverlåtelseAvgift").Value) & ", " & rs.Fields("GåvaArv").Value & ", '" & rs.Fields("SkapadNär").Value & "')")
                        cn.Execute("INSERT INTO BRFÄgare ([Hyresobjekt-ID], [Hyresgäst-ID], [Andel], [From], [Tom], [SkapadNär]) VALUES (" & rs.Fields("HyresObjekt-ID").Value * -1 & ", " & rs.Fields("Köpare-ID").Value * -1 & ", " & SqlTal(rs.Fields("Andel").Value) & ", '" & rs.Fields("Upplåtelsedatum").Value & "', '____-__-__', '" & rs.Fields("SkapadNär").Value & "')")
                        ' The minus sign is written into the text, so seller 3 on unit 7 matches
                        ' [Hyresobjekt-ID]=-7 AND [Hyresgäst-ID]=-3. Sorting by From descending
                        ' puts the seller's latest ownership first.
                        sql = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID]=-" & rs.Fields("Hyresobjekt-ID").Value & " AND [Hyresgäst-ID]=-" & rs.Fields("Säljare-ID").Value & " ORDER BY BRFÄgare.[From] DESC;"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, cn, 2, 3)
                        If rs3.EOF = False Then
                            ' The seller's ownership ends on the day before the buyer's start
                            ' date. The date is written as short-date text in the current culture.
                            rs3.Fields("Tom").Value = CDate(rs.Fields("Upplåtelsedatum").Value).AddDays(-1).ToShortDateString
                            rs3.Update()
                        End If
                        rs3.Close()
                        rs3 = Nothing
                    End If
                End If
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            Catch ex As Exception
                MsgBox("Fel BRFTransaktioner", MsgBoxStyle.Critical, "Fel")
                ' The error is thrown again after the message, so the outer Catch rolls back
                ' everything written so far.
                Throw
            End Try

            ' One recordset on the whole table takes every tenant insert. Tenants are not checked
            ' against existing rows, so each one gets a new row.
            sql = "SELECT * FROM Hyresgäster;"
            rs = New ADODB.Recordset
            rs.Open(sql, cn, 2, 3)
            For Each hg In DalrorioMDI.Database_hgcoll
                ' Tenants named exactly "xxx" are skipped and get no row.
                If hg.Namn <> "xxx" Then
                    rs.AddNew()
                    HGnamn = hg.Namn
                    rs.Fields("Namn").Value = hg.Namn
                    rs.Fields("Personnummer").Value = hg.Personnummer
                    rs.Fields("Företag").Value = hg.Företag
                    rs.Fields("Attention").Value = ""
                    rs.Fields("Telefon_hem").Value = hg.Hemtelefon
                    rs.Fields("Telefon_arbete").Value = hg.Arbetstelefon
                    rs.Fields("Mobil").Value = hg.Mobil
                    rs.Fields("epost").Value = hg.epost
                    rs.Fields("Telefax").Value = hg.fax
                    rs.Fields("Anteckningar").Value = hg.anteckning
                    rs.Update()
                    ' The new row's Hyresgäst-ID, the connection's last identity, is read below as
                    ' the direct-debit tenant.
                    If hg.autogiro IsNot Nothing Then
                        sql = "SELECT * FROM Autogiro;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        rs2.AddNew()
                        rs2.Fields("Hyresgäst-ID").Value = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        ' A clearing number longer than four characters is split. The first four
                        ' stay as clearing and the rest goes in front of the account. For example,
                        ' clearing "12345" with account "678" becomes clearing "1234" and account
                        ' "5678". The in-memory autogiro object is changed in the same way.
                        If hg.autogiro.clearingnr.Length > 4 Then
                            rs2.Fields("clearing").Value = hg.autogiro.clearingnr.Substring(0, 4)
                            hg.autogiro.konto = hg.autogiro.clearingnr.Substring(4, hg.autogiro.clearingnr.Length - 4) & hg.autogiro.konto
                            hg.autogiro.clearingnr = hg.autogiro.clearingnr.Substring(0, 4)
                            rs2.Fields("konto").Value = hg.autogiro.konto
                        Else
                            rs2.Fields("clearing").Value = hg.autogiro.clearingnr
                            rs2.Fields("konto").Value = hg.autogiro.konto
                        End If
                        rs2.Fields("Betaldag").Value = hg.autogiro.betdag
                        rs2.Fields("betnr").Value = hg.autogiro.betnr
                        rs2.Fields("sekel").Value = hg.autogiro.sekel
                        ' Both sending dates start out as the blank-date placeholder.
                        rs2.Fields("Medgivandeskickat").Value = "____-__-__"
                        rs2.Fields("Makuleringskickat").Value = "____-__-__"
                        rs2.Update()
                        rs2.Close()
                        rs2 = Nothing
                    End If
                End If
            Next
            rs.Close()
            rs = Nothing
            ''''''''''Skapa fastighetsägare'''''''
            For Each ä In DalrorioMDI.Database_ägarecoll
                sql = "SELECT * FROM Fastighetsägare WHERE Namn = '" & Replace(ä.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                If rs.EOF = True Then
                    rs.AddNew()
                    rs.Fields("Orgnummer").Value = ä.Orgnummer
                    rs.Fields("Namn").Value = ä.Namn
                    rs.Fields("Adress").Value = ä.Adress
                    rs.Fields("Postnr").Value = ä.Postnr
                    rs.Fields("Ort").Value = ä.Ort
                    rs.Fields("Telefon").Value = ä.Telefon
                    rs.Fields("Telefax").Value = ä.Telefax
                    rs.Fields("Plusgiro").Value = ä.Plusgiro
                    rs.Fields("Bankgiro").Value = ä.Bankgiro
                    rs.Fields("epost").Value = ä.Epost
                    rs.Fields("Mobil").Value = ä.Mobil
                    rs.Fields("Momsreg").Value = ä.Momsreg
                    rs.Update()
                    ' After Update, MoveLast moves to the last row in the recordset's order, and
                    ' that row's ID is taken as the new owner's ID.
                    rs.MoveLast()
                    ä.ID = rs.Fields("Fastighetsägare-ID").Value
                    sql = "SELECT * FROM Användare;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    Do While rs2.EOF = False
                        rs2.MoveNext()
                    Loop
                    rs2.Close()
                    rs2 = Nothing
                Else
                    ä.ID = rs.Fields("Fastighetsägare-ID").Value
                End If
                rs.Close()
                ' Capital contributions are added for every owner that carries a list, including
                ' owners whose row already existed.
                If ä.kapitaltillskott IsNot Nothing Then
                    sql = "SELECT * FROM Kapitaltillskott;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    For Each kt In ä.kapitaltillskott
                        rs2.AddNew()
                        rs2.Fields("Fastighetsägare-ID").Value = ä.ID
                        rs2.Fields("Belopp").Value = kt.belopp
                        rs2.Fields("Datum").Value = kt.datum
                        rs2.Fields("SkapadNär").Value = kt.skapadnär
                        rs2.Update()
                    Next
                    rs2.Close()
                    rs2 = Nothing
                End If
            Next
            rs = Nothing
            ' Accounts, codes and categories are copied once per owner. With 2 owners and 3
            ' accounts that is up to 6 Kontoplan rows, and k.id keeps the ID from the last owner
            ' that needed an insert.
            For Each ä In DalrorioMDI.Database_ägarecoll
                For Each k In DalrorioMDI.Database_kontoplan
                    ' An account counts as present only when both the account number and the owner
                    ' match.
                    sql = "SELECT * FROM Kontoplan WHERE Konto = '" & Replace(k.konto, "'", "''") & "' AND [Fastighetsägare-ID] = " & ä.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    If rs.EOF = True Then
                        rs.AddNew()
                        rs.Fields("Text").Value = k.text
                        rs.Fields("Konto").Value = k.konto
                        rs.Fields("kst").Value = k.kst
                        rs.Fields("Fastighetsägare-ID").Value = ä.ID
                        rs.Update()
                        rs.MoveLast()
                        k.id = rs.Fields("Konto-ID").Value
                    End If
                    rs.Close()
                Next

                For Each ko In DalrorioMDI.Database_koder
                    ' Codes are matched by name within one owner. The contract step later finds
                    ' them again the same way.
                    sql = "SELECT * FROM Tilläggskoder WHERE Namn = '" & Replace(ko.Namn, "'", "''") & "' AND [Fastighetsägare-ID] = " & ä.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    If rs.EOF = True Then
                        rs.AddNew()
                        rs.Fields("Namn").Value = ko.Namn
                        rs.Fields("Konto").Value = ko.konto
                        rs.Fields("Fastighetsägare-ID").Value = ä.ID
                        rs.Update()
                        rs.MoveLast()
                        ko.KodID = rs.Fields("Kod-ID").Value
                    End If
                    rs.Close()
                Next
                For Each kat In DalrorioMDI.Database_kategorier
                    ' A category counts as present only for this owner. The reopen below filters
                    ' by name alone, but the new row is still stamped with the current owner's ID.
                    sql = "SELECT * FROM Kategorier WHERE Kategorinamn = '" & Replace(kat.Namn, "'", "''") & "' AND [Fastighetsägare-ID] = " & ä.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(sql, cn, 2, 3)
                    If rs.EOF = True Then
                        rs.Close()
                        sql = "SELECT * FROM Kategorier WHERE Kategorinamn = '" & Replace(kat.Namn, "'", "''") & "';"
                        rs = New ADODB.Recordset
                        rs.Open(sql, cn, 2, 3)
                        rs.AddNew()
                        rs.Fields("KategoriNamn").Value = kat.Namn
                        rs.Fields("Konto").Value = kat.Konto
                        rs.Fields("Brf").Value = kat.brf
                        rs.Fields("Fastighetsägare-ID").Value = ä.ID
                        rs.Update()
                        rs.Close()
                    Else
                        rs.Close()
                    End If
                Next
            Next
            ''''för varje fastighet
            For Each f In DalrorioMDI.Database_fastcoll
                ' Properties are matched by name. f.Ägare.ID must already be set by the owner
                ' step, because it is copied into the new row.
                sql = "SELECT * FROM Fastigheter WHERE Fastighetsnamn = '" & Replace(f.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                If rs.EOF = True Then
                    rs.AddNew()
                    rs.Fields("Fastighetsnummer").Value = f.Nr
                    rs.Fields("Fastighetsnamn").Value = f.Namn
                    rs.Fields("Fastighetsägare-ID").Value = f.Ägare.ID
                    rs.Fields("Kst").Value = f.Kst
                    rs.Fields("Bankgiro").Value = f.Ägare.Bankgiro
                    rs.Fields("Plusgiro").Value = f.Ägare.Plusgiro
                    rs.Fields("Anteckningar").Value = f.anteckning
                    rs.Update()
                    rs.MoveLast()
                    f.ID = rs.Fields("Fastighets-ID").Value
                    sql = "SELECT * FROM FastighetsAdresser;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    For Each adr In f.adresser
                        ' Blank street addresses are not stored, and their AdressID on the object
                        ' stays as it was.
                        If adr.Adress.Trim <> "" Then
                            rs2.AddNew()
                            rs2.Fields("Fastighets-ID").Value = f.ID
                            rs2.Fields("Gata").Value = adr.Adress
                            rs2.Fields("Postnr").Value = adr.Postnr
                            rs2.Fields("Ort").Value = adr.Ort
                            rs2.Fields("Kommun").Value = adr.Kommun
                            rs2.Update()
                            adr.AdressID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        End If
                    Next
                    rs2.Close()
                    rs2 = Nothing
                Else
                    ' An existing property keeps its database ID, and its addresses are not
                    ' inserted again.
                    f.ID = rs.Fields("Fastighets-ID").Value
                End If
                rs.Close()
                rs = Nothing

            Next
            ' adrID is reset for each unit and stays 0 when no address row matches.
            Dim adrID As Long

            ' Each unit needs its property's ID from the property step and its owner's ID from the
            ' owner step.
            For Each obj In DalrorioMDI.Database_hocoll
                sql = "SELECT * FROM Hyresobjekt WHERE Namn = '" & Replace(obj.Namn, "'", "''") & "';"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                If rs.EOF = True Or rs.EOF = False Then
                    rs.AddNew()
                    rs.Fields("Fastighets-ID").Value = obj.Fastighet.ID
                    rs.Fields("Namn").Value = obj.Namn
                    rs.Fields("Lghnr").Value = obj.Lghnr
                    adrID = 0
                    ' The unit's address is found by street text within its property. This is how
                    ' a unit gets linked to the rows written in the property step.
                    sql = "SELECT * FROM FastighetsAdresser WHERE Gata = '" & Replace(obj.Adress.Adress, "'", "''") & "' AND [Fastighets-ID] = " & obj.Fastighet.ID & ";"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    If rs2.EOF = False Then
                        adrID = rs2.Fields("Adress-ID").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing
                    rs.Fields("Adress-ID").Value = adrID
                    ' The category is looked up by name under the property's owner. If none
                    ' matches, Kategori-ID is not set on the new unit.
                    sql = "SELECT * FROM Kategorier WHERE Kategorinamn = '" & Replace(obj.Kategori.Namn, "'", "''") & "' AND [Fastighetsägare-ID] = " & obj.Fastighet.Ägare.ID & ";"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    If rs2.EOF = False Then
                        rs.Fields("Kategori-ID").Value = rs2.Fields("Kategori-ID").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing
                    ' The type is normally found, because the first loop already copied all types.
                    ' A missing type is added here, and its ID is kept on the shared type object.
                    sql = "SELECT * FROM HyresobjektTyper WHERE TypNamn = '" & Replace(obj.Typ.Namn, "'", "''") & "';"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    If rs2.EOF = False Then
                        rs.Fields("HyresobjektTyp-ID").Value = rs2.Fields("HyresobjektTyp-ID").Value
                        obj.Typ.TypID = rs2.Fields("HyresobjektTyp-ID").Value
                        rs2.Close()
                    Else
                        rs2.Close()
                        sql = "SELECT * FROM HyresobjektTyper;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        rs2.AddNew()
                        rs2.Fields("TypNamn").Value = obj.Typ.Namn
                        rs2.Update()
                        ' The type row is inserted before the unit's Update. This order lets the
                        ' @@IDENTITY read after the unit's Update below return the unit's ID, not
                        ' the type's.
                        obj.Typ.TypID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        rs.Fields("HyresobjektTyp-ID").Value = obj.Typ.TypID
                        rs2.Close()
                    End If
                    If obj.Typ.TypID = 0 Then

                    End If
                    rs.Fields("Anteckningar").Value = obj.anteckning
                    rs.Fields("insats").Value = obj.insats
                    rs.Fields("Våning").Value = obj.Våning
                    rs.Fields("Storlek").Value = obj.Storlek
                    rs.Fields("Hyra").Value = obj.Hyra
                    rs.Fields("From").Value = obj.From
                    rs.Fields("Tom").Value = obj.tom
                    If obj.pantbrev IsNot Nothing Then
                        For Each pb In obj.pantbrev
                        Next
                    End If
                    rs.Update()
                    If obj.Kategori.brf = True Then
                        indexstr = obj.andelstal
                        indexstr = indexstr.Replace(",", ".")

                    End If
                    ' The unit's ID is stored on the object. Contracts read it back through
                    ' avt.Hyresobjekt.HyresobjektID.
                    obj.HyresobjektID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                Else
                    obj.HyresobjektID = rs.Fields("Hyresobjekt-ID").Value
                End If
                rs.Close()
            Next
            rs = Nothing

            ''' Skapa avtal, avtalsrader, tillägg, borgensmän

            hgID = 0
            objID = 0
            avtID = 0
            Try
                ' One recordset on Avtal takes all contract inserts. Every child row is written
                ' right after its contract, using the contract's new ID.
                sql = "SELECT * FROM Avtal;"
                rs = New ADODB.Recordset
                rs.Open(sql, cn, 2, 3)
                For Each avt In DalrorioMDI.Database_avtalcoll
                    ' Tenant and unit names are reset to "xx" for each contract. An error message
                    ' then shows the first tenant and unit of the failing contract, or "xx" if the
                    ' failure happens before they are reached.
                    HGnamn = "xx"
                    Objektnamn = "xx"
                    avtID = avt.ID
                    rs.AddNew()
                    rs.Fields("Avtalsnr").Value = avt.Nr
                    ' The first tenant is found by name and personal number together.
                    ' Hyresgäster(0) must exist, so a contract without tenants raises an error
                    ' here and the import is rolled back.
                    sql = "SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = '" & Replace(avt.Hyresgäster(0).Namn, "'", "''") & "' AND Personnummer = '" & Replace(avt.Hyresgäster(0).Personnummer, "'", "''") & "';"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    hgID = 0
                    If rs2.EOF = False Then
                        hgID = rs2.Fields("Hyresgäst-ID").Value
                    End If
                    rs2.Close()
                    rs2 = Nothing
                    ' When the lookup finds nothing, hgID is 0.
                    rs.Fields("Hyresgäst-ID").Value = hgID
                    HGnamn = avt.Hyresgäster(0).Namn
                    rs.Fields("Hyresobjekt-ID").Value = avt.Hyresobjekt.HyresobjektID

                    Objektnamn = avt.Hyresobjekt.Namn
                    ' The notice method is stored as its name text, not as an ID.
                    rs.Fields("Avisätt").Value = avt.Avisätt.Namn
                    rs.Fields("Text").Value = avt.Hyresobjekt.Kategori.Namn
                    rs.Fields("Fromdatum").Value = avt.From
                    rs.Fields("Tomdatum").Value = avt.Tom
                    rs.Fields("Belopp").Value = avt.Hyra
                    rs.Fields("Moms").Value = 0
                    rs.Fields("Momssats").Value = 0
                    rs.Fields("Anteckningar").Value = avt.anteckningar
                    rs.Fields("UppsägningsTid-ID").Value = 0
                    ' The termination period must be present on every contract, because its name
                    ' is read without a Nothing check. When no period matches, UppsägningsTid-ID
                    ' stays 0.
                    sql = "SELECT * FROM Uppsägning WHERE Namn = '" & Replace(avt.Upps.Namn, "'", "''") & "';"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    If rs2.EOF = False Then
                        avt.Upps.ID = rs2.Fields("Uppsägnings-ID").Value
                        rs.Fields("UppsägningsTid-ID").Value = avt.Upps.ID
                    End If
                    rs2.Close()
                    ' 0 is the value when there is no extension period or no period matches its
                    ' name.
                    rs.Fields("FörlängningsTid-ID").Value = 0
                    If avt.Förl IsNot Nothing Then
                        sql = "SELECT * FROM Förlängning WHERE Namn = '" & Replace(avt.Förl.Namn, "'", "''") & "';"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        If rs2.EOF = False Then
                            avt.Förl.ID = rs2.Fields("Förlängnings-ID").Value
                            rs.Fields("FörlängningsTid-ID").Value = avt.Förl.ID
                        End If
                        rs2.Close()
                        rs2 = Nothing
                    End If
                    rs.Fields("Uppsagt").Value = avt.Uppsagt
                    rs.Fields("UppsagtDatum").Value = "____-__-__"
                    rs.Fields("bgpg").Value = avt.Betsätt
                    ' For direct-debit contracts, SOLRANIA holds the HyresgästID of the first tenant
                    ' object.
                    If avt.Betsätt = "ag" Then
                        rs.Fields("bgpg").Value = "ag"
                        rs.Fields("SOLRANIA").Value = avt.Hyresgäster(0).HyresgästID
                    End If
                    rs.Fields("SkapadAv").Value = 0
                    ' SkapadAv and SenastÄndradAv stay 0 when no user is logged in.
                    If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                    ' The creation and change stamps are both the current date and time as
                    ' culture-formatted text.
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("SenastÄndradAv").Value = 0
                    If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then rs.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                    rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("Aviadress").Value = avt.Aviadress
                    rs.Update()
                    objID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                    ' The contract's old in-memory ID is replaced by the new database ID. Rows,
                    ' supplements, subletting, indexation, co-tenants and guarantees below all use
                    ' the new ID.
                    avt.ID = objID
                    sql = "SELECT * FROM Avtalsrader;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    For Each ar In avt.Rader
                        rs2.AddNew()
                        rs2.Fields("Avtals-ID").Value = avt.ID
                        If avt.index IsNot Nothing Then
                            ' For an indexed contract, a row whose end date compares as text at or
                            ' after today's short date, or is still the blank placeholder, takes
                            ' the index base rent. Rows that have already ended keep their own
                            ' amount.
                            If ar.Tom >= Date.Now.ToShortDateString.ToString Or ar.Tom = "____-__-__" Then
                                rs2.Fields("Belopp").Value = avt.index.bashyra ' omindeksera rader si 1.3
                            Else
                                rs2.Fields("Belopp").Value = ar.Belopp
                            End If
                        Else
                            rs2.Fields("Belopp").Value = ar.Belopp
                        End If
                        rs2.Fields("Fromdatum").Value = ar.From
                        rs2.Fields("Tomdatum").Value = ar.Tom
                        rs2.Fields("Moms").Value = ar.Moms
                        rs2.Fields("Momssats").Value = ar.Momssats
                        rs2.Fields("Nytt-ID").Value = 0
                        rs2.Update()
                    Next
                    rs2.Close()
                    rs2 = Nothing

                    sql = "SELECT * FROM Tillägg;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, cn, 2, 3)
                    For Each t In avt.Tillägg
                        rs2.AddNew()
                        rs2.Fields("Avtals-ID").Value = avt.ID
                        ' The supplement code is looked up by name under the owner of the
                        ' contract's property. If none matches, Kod-ID is left unset.
                        sql = "SELECT * FROM Tilläggskoder WHERE Namn = '" & Replace(t.Kod.Namn, "'", "''") & "' AND [Fastighetsägare-ID] = " & avt.Hyresobjekt.Fastighet.Ägare.ID & ";"
                        rs3 = New ADODB.Recordset
                        rs3.Open(sql, cn, 2, 3)
                        If rs3.EOF = False Then
                            rs2.Fields("Kod-ID").Value = rs3.Fields("Kod-ID").Value
                        End If
                        rs3.Close()
                        rs3 = Nothing
                        rs2.Fields("Text").Value = t.Kod.Namn
                        rs2.Fields("Konto").Value = t.Konto
                        rs2.Fields("Belopp").Value = t.Belopp
                        rs2.Fields("Fromdatum").Value = t.From
                        rs2.Fields("Tomdatum").Value = t.Tom
                        rs2.Fields("Momssats").Value = t.Procent
                        rs2.Fields("Ordningstal").Value = t.Procent
                        rs2.Fields("Nytt-ID").Value = 0
                        rs2.Fields("Engångsbelopp").Value = t.engång
                        rs2.Update()
                    Next
                    rs2.Close()
                    rs2 = Nothing
                    If avt.andrahand IsNot Nothing Then
                        ' hgID is not reset before this lookup, so without a match it still holds
                        ' the first tenant's ID set above.
                        sql = "SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = '" & Replace(avt.andrahand.andrahandhyresgäst.Namn, "'", "''") & "' AND Personnummer = '" & Replace(avt.andrahand.andrahandhyresgäst.Personnummer, "'", "''") & "';"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        If rs2.EOF = False Then
                            hgID = rs2.Fields("Hyresgäst-ID").Value
                        End If
                        rs2.Close()
                        rs2 = Nothing
                        sql = "SELECT * FROM Andrahand;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        rs2.AddNew()
                        rs2.Fields("Andrahandshyresgäst-ID").Value = hgID
                        rs2.Fields("Avtals-ID").Value = avt.ID
                        rs2.Fields("From").Value = avt.andrahand.from
                        rs2.Fields("Tom").Value = avt.andrahand.tom
                        rs2.Fields("Kommentar").Value = ""
                        rs2.Update()
                        rs2.Close()
                        rs2 = Nothing
                    End If
                    If avt.index IsNot Nothing Then
                        sql = "SELECT * FROM Indexuppräkning;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        rs2.AddNew()
                        rs2.Fields("Typ").Value = avt.index.Typ
                        rs2.Fields("Avtals-ID").Value = avt.ID
                        rs2.Fields("From").Value = avt.index.from
                        rs2.Fields("Tom").Value = avt.index.tom
                        rs2.Fields("Skillnad").Value = avt.index.skillnad
                        rs2.Fields("Bashyra").Value = avt.index.bashyra
                        rs2.Fields("Basår").Value = avt.index.basår
                        rs2.Fields("Basmånad").Value = avt.index.basmånad
                        rs2.Fields("Tillårochmånad").Value = avt.index.tillår
                        rs2.Fields("Procent").Value = avt.index.procent
                        rs2.Update()
                        rs2.Close()
                        rs2 = Nothing
                    End If
                    ' With several tenants, each gets one Medboende row. A tenant who already has
                    ' a row for this contract is skipped and not counted. The first row inserted
                    ' becomes the main person and is on the invoice. Later rows are on the invoice
                    ' only when that tenant has direct debit. For example, three tenants where
                    ' only the second has direct debit gives PåAvi 1, 1, 0 and Huvudperson 1, 0,
                    ' 0.
                    If avt.Hyresgäster.Count > 1 Then
                        Dim sammaboende As Integer = 0
                        For Each hg In avt.Hyresgäster
                            sql = "SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = '" & Replace(hg.Namn, "'", "''") & "' AND Personnummer = '" & Replace(hg.Personnummer, "'", "''") & "';"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, cn, 2, 3)
                            If rs2.EOF = False Then
                                hgID = rs2.Fields("Hyresgäst-ID").Value
                            End If
                            rs2.Close()
                            rs2 = Nothing
                            sql = "SELECT * FROM Medboende WHERE [Avtals-ID]=" & avt.ID & " AND [Hyresgäst-ID]=" & hgID & ";"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, cn, 2, 3)
                            If rs2.EOF = True Then
                                sammaboende += 1
                                rs2.AddNew()
                                rs2.Fields("Avtals-ID").Value = avt.ID
                                rs2.Fields("Hyresgäst-ID").Value = hgID
                                rs2.Fields("Huvudperson").Value = 0
                                If sammaboende = 1 Then ' första gången
                                    rs2.Fields("Huvudperson").Value = 1
                                    rs2.Fields("PåAvi").Value = 1
                                ElseIf sammaboende > 1 And hg.autogiro IsNot Nothing Then

                                    rs2.Fields("PåAvi").Value = 1
                                Else
                                    rs2.Fields("PåAvi").Value = 0
                                End If
                                rs2.Update()

                            End If
                            rs2.Close()
                        Next

                    ElseIf avt.Hyresgäster.Count = 1 Then
                        ' A single tenant always becomes the main person and is on the invoice,
                        ' with no check for an existing row.
                        sql = "SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = '" & Replace(avt.Hyresgäster(0).Namn, "'", "''") & "' AND Personnummer = '" & Replace(avt.Hyresgäster(0).Personnummer, "'", "''") & "';"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        If rs2.EOF = False Then
                            hgID = rs2.Fields("Hyresgäst-ID").Value
                        End If
                        rs2.Close()
                        rs2 = Nothing
                        sql = "SELECT * FROM Medboende;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        rs2.AddNew()
                        rs2.Fields("Avtals-ID").Value = avt.ID
                        rs2.Fields("Hyresgäst-ID").Value = hgID
                        rs2.Fields("Huvudperson").Value = 1
                        rs2.Fields("PåAvi").Value = 1
                        rs2.Update()
                        rs2.Close()
                        rs2 = Nothing
                    Else
                        MsgBox("inga hg")
                    End If
                    ' Each guarantor present gets a Borgensmän row, and its ID is read right after
                    ' its insert. A Borgen row is written only when the first guarantor exists. A
                    ' missing second guarantor leaves Borgensman2-ID at 0.
                    If avt.borgen IsNot Nothing Then
                        Dim bm1ID As Long = 0
                        Dim bm2ID As Long = 0
                        sql = "SELECT * FROM Borgensmän;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, cn, 2, 3)
                        If avt.borgen.borgensman1 IsNot Nothing Then
                            rs2.AddNew()
                            rs2.Fields("Namn").Value = avt.borgen.borgensman1.Namn
                            rs2.Fields("Personnummer").Value = avt.borgen.borgensman1.Personnummer
                            rs2.Fields("Adress").Value = avt.borgen.borgensman1.Adress.Adress
                            rs2.Fields("Postnr").Value = avt.borgen.borgensman1.Adress.Postnr
                            rs2.Fields("Ort").Value = avt.borgen.borgensman1.Adress.Ort
                            rs2.Fields("Telefon").Value = avt.borgen.borgensman1.Hemtelefon
                            rs2.Update()
                            bm1ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        End If
                        If avt.borgen.borgensman2 IsNot Nothing Then
                            rs2.AddNew()
                            rs2.Fields("Namn").Value = avt.borgen.borgensman2.Namn
                            rs2.Fields("Personnummer").Value = avt.borgen.borgensman2.Personnummer
                            rs2.Fields("Adress").Value = avt.borgen.borgensman2.Adress.Adress
                            rs2.Fields("Postnr").Value = avt.borgen.borgensman2.Adress.Postnr
                            rs2.Fields("Ort").Value = avt.borgen.borgensman2.Adress.Ort
                            rs2.Fields("Telefon").Value = avt.borgen.borgensman2.Hemtelefon
                            rs2.Update()
                            bm2ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        End If
                        rs2.Close()
                        rs2 = Nothing
                        If bm1ID > 0 Then
                            sql = "SELECT * FROM Borgen;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, cn, 2, 3)
                            rs2.AddNew()
                            rs2.Fields("Avtals-ID").Value = avt.ID
                            rs2.Fields("Borgensman1-ID").Value = bm1ID
                            rs2.Fields("Borgensman2-ID").Value = bm2ID
                            rs2.Fields("Tom").Value = avt.borgen.tom
                            rs2.Update()
                            rs2.Close()
                            rs2 = Nothing
                        End If
                    End If
                Next
                rs.Close()
            Catch ex As Exception
                ' A failure in the contract step is handled here. The first message names the
                ' contract's tenant and unit, everything since BeginTrans is rolled back, and Exit
                ' Sub skips the commit, while Finally still closes the connection.
                MsgBox(HGnamn & " " & Objektnamn)
                cn.RollbackTrans()

                MsgBox("Följande fel uppstod vid importen av databasen." & CRLF & CRLF & ex.Message & CRLF & CRLF & "HG: " & HGnamn & ", OBJ: " & Objektnamn, MsgBoxStyle.Critical, "Fel " & infosträng)
                Exit Sub
            End Try
            ' The commit is reached only when every step, contracts included, has finished without
            ' an error.
            cn.CommitTrans()
            MsgBox("Importen av databasen är nu klar.", MsgBoxStyle.Information, "Klart")
        Catch ex As Exception
            ' This catches failures outside the contract block, a BRF failure included, and rolls
            ' back the whole transaction.
            cn.RollbackTrans()
            MsgBox("Följande fel uppstod vid importen av databasen." & CRLF & CRLF & ex.Message & CRLF & CRLF & "HG: " & HGnamn & ", OBJ: " & Objektnamn, MsgBoxStyle.Critical, "Fel " & infosträng)
        Finally
            ' Finally closes the connection on every path: after commit, after either rollback,
            ' and after the Exit Sub in the contract handler.
            cn.Close()
        End Try

    End Sub

    ''' <summary>A number as SQL text, with a decimal point whatever the culture.</summary>
    Private Function SqlTal(ByVal värde As Object) As String
        ' Formatting with the invariant culture always uses a decimal point. For example, 1234.5
        ' gives "1234.5" and not "1234,5", which would add an extra value to the INSERT list.
        Return Convert.ToString(värde, System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
