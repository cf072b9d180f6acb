' Copies the in-memory owners, properties, addresses, rental units and their contracts into a SQL
' Server database over a single ADODB connection. Control moves top-down: each owner is saved,
' then every property whose owner name matches, then that property's addresses and units, and for
' each unit its current contract and its list of coming contracts. Shared lookup rows (Kategorier,
' HyresobjektTyper, Förlängning, Uppsägning, Tilläggskoder) are reused when a match exists and
' inserted otherwise. New keys are read back with SELECT @@IDENTITY so that child rows can carry
' them. The order matters: tenants and lookups are written before a contract is saved, and the
' contract is saved before its Medboende, Avtalsrader and Tillägg rows, which all take its ID.
#Region "Imports"
Imports Dalrorio.ModuleMenu
Imports Dalrorio.ModuleGlob
Imports ADODB
#End Region

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole copy in one pass on the UI thread and returns nothing. Each object's ID field
    ''' is set to 0 right before its Save call. Objects written directly through recordsets get
    ''' their generated ID read back afterwards. All recordsets are opened on cn with cursor type 2
    ''' and lock type 3, the ADODB values for a dynamic cursor and optimistic locking, so AddNew and
    ''' Update can append rows.
    ''' </summary>
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Holds the connection string. It is only assigned to cn and never changed.
        Dim FMDBPATH As String
        Dim SQL As String = ""
        Dim Rs_Global As Recordset = Nothing
        Dim rs_global2 As Recordset = Nothing
        ' SQL Server OLE DB provider with Windows integrated security and MultipleActiveResultSets
        ' set. The Tillägg loops keep two recordsets open on cn at the same time.
        FMDBPATH = "Provider=SQLOLEDB;Data Source=dbserver.example\MSSQL2012;Integrated Security=SSPI;MultipleActiveResultSets=True;Initial Catalog=fastighetsdb"
        Dim cn As New Connection
        cn.ConnectionString = FMDBPATH
        ' cn is opened before the Try. If Open throws, the Finally block is never entered and
        ' Close is not called on an unopened connection.
        cn.Open()
        ' There is no Catch. Any exception from a Save, Open or Update leaves the handler after
        ' the Finally has closed cn.
        Try

        ' One pass per owner in Database_ägarecoll. The owner is saved before any of its
        ' properties.
        For Each ÄRA As cl_skapa.Fastägare In Database_ägarecoll
            ÄRA.ID = 0
            ÄRA.Save(cn, False, Nothing)
            ' Every property in Database_fastcoll is scanned for every owner, so the work is
            ' owners times properties. A property is copied once for each owner whose Namn equals
            ' its Ägare.Namn. For example, two owners both named "X" cause each of their matching
            ' properties to be saved twice. A property whose owner name matches no owner is never
            ' copied.
            For Each FAST As cl_skapa.Fastighet In Database_fastcoll
                ' Properties are tied to owners only by equal Namn strings, not by ID. The
                ' comparison uses VB's default string comparison.
                If FAST.Ägare.Namn = ÄRA.Namn Then
                    ' The property is saved before its addresses and units are written.
                    FAST.ID = 0
                    FAST.Save(cn, False, Nothing)
                    ' Every address of the property gets AdressID 0 and its own Save, with no
                    ' lookup for an existing row.
                    For Each FASTAD As cl_skapa.Fastighetsadress In FAST.adresser
                        FASTAD.AdressID = 0
                        FASTAD.Save(cn)
                    Next
                    ' Each rental unit first resolves its Kategori and Typ IDs. Then the unit is
                    ' saved, and after that its contracts.
                    For Each HOCK As cl_skapa.hyresobjekt In FAST.hocoll
                        HOCK.HyresobjektID = 0
                        ' Looks up the category by exact name. Single quotes are doubled so the
                        ' literal stays closed, so O'Hara becomes 'O''Hara'.
                        SQL = "SELECT * FROM Kategorier WHERE kategoriNamn = '" & Replace(HOCK.Kategori.Namn, "'", "''") & "';"
                        Rs_Global = New Recordset
                        ' A dynamic, updatable recordset. Only the EOF check and the ID field are
                        ' read from it in the lookup case.
                        Rs_Global.Open(SQL, cn, 2, 3)
                        If Not Rs_Global.EOF Then
                            ' When several rows share the name, the ID comes from the first row
                            ' the recordset is positioned on.
                            HOCK.Kategori.KategoriID = Rs_Global.Fields("Kategori-ID").Value
                        Else
                            ' The lookup recordset is closed before a second one is opened on the
                            ' whole table for appending.
                            Rs_Global.Close()
                            Rs_Global = Nothing
                            ' The whole Kategorier table is opened only so that AddNew can append
                            ' one row to it.
                            SQL = "SELECT * FROM Kategorier;"
                            Rs_Global = New Recordset
                            Rs_Global.Open(SQL, cn, 2, 3)
                            Rs_Global.AddNew()
                            Rs_Global.Fields("KategoriNamn").Value = HOCK.Kategori.Namn
                            ' Konto is stored when a category is created. It plays no part in the
                            ' lookup, so an existing category with the same name but another Konto
                            ' is reused unchanged.
                            Rs_Global.Fields("Konto").Value = HOCK.Kategori.Konto
                            Rs_Global.Update()
                            ' After Update, the generated ID is read as the connection's last
                            ' identity. A later unit with the same category name then finds this
                            ' row through the lookup instead of adding another.
                            HOCK.Kategori.KategoriID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        End If
                        ' Reached in both branches. It closes either the lookup recordset or the
                        ' one used for AddNew.
                        Rs_Global.Close()
                        Rs_Global = Nothing

                        ' The unit type follows the same lookup-or-insert pattern as the category.
                        ' Only TypNamn is matched and stored.
                        SQL = "SELECT * FROM HyresobjektTyper WHERE TypNamn = '" & Replace(HOCK.Typ.Namn, "'", "''") & "';"
                        Rs_Global = New Recordset
                        Rs_Global.Open(SQL, cn, 2, 3)
                        If Not Rs_Global.EOF Then
                            ' The existing type row's ID is copied into the in-memory Typ, so
                            ' every unit sharing that Typ object sees it.
                            HOCK.Typ.TypID = Rs_Global.Fields("HyresobjektTyp-ID").Value
                        Else
                            Rs_Global.Close()
                            Rs_Global = Nothing
                            SQL = "SELECT * FROM HyresobjektTyper;"
                            Rs_Global = New Recordset
                            Rs_Global.Open(SQL, cn, 2, 3)
                            Rs_Global.AddNew()
                            Rs_Global.Fields("TypNamn").Value = HOCK.Typ.Namn
                            ' A new type row carries only TypNamn. Its key is read just below
                            ' through @@IDENTITY.
                            Rs_Global.Update()
                            HOCK.Typ.TypID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                        End If
                        Rs_Global.Close()
                        Rs_Global = Nothing


                        ' HOCK.Save comes only after KategoriID and TypID have been set on its
                        ' Kategori and Typ objects.
                        HOCK.Save(cn, False, Nothing)
                        ' Declared once per unit. It is reset to True before each Medboende pass,
                        ' current or coming.
                        Dim hapna As Boolean
                        ' A unit without a current contract skips straight to its coming
                        ' contracts.
                        If Not HOCK.nuvarandeavtal Is Nothing Then
                            ' Förlängning rows are matched on Månader alone, with the number
                            ' concatenated into the SQL. Månader 3 gives "WHERE Månader = 3;".
                            ' Namn is written only when a new row is added.
                            SQL = "SELECT * FROM Förlängning WHERE Månader = " & HOCK.nuvarandeavtal.Förl.Månader & ";"
                            Rs_Global = New Recordset
                            Rs_Global.Open(SQL, cn, 2, 3)
                            If Not Rs_Global.EOF Then
                                ' A match reuses the existing row's ID even if its Namn differs
                                ' from Förl.Namn.
                                HOCK.nuvarandeavtal.Förl.ID = Rs_Global.Fields("Förlängnings-ID").Value
                            Else
                                Rs_Global.Close()
                                Rs_Global = Nothing
                                SQL = "SELECT * FROM Förlängning;"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                Rs_Global.AddNew()
                                ' A new Förlängning row stores both Namn and Månader. Later
                                ' contracts with the same Månader then find it through the lookup
                                ' above.
                                Rs_Global.Fields("Namn").Value = HOCK.nuvarandeavtal.Förl.Namn
                                Rs_Global.Fields("Månader").Value = HOCK.nuvarandeavtal.Förl.Månader
                                Rs_Global.Update()
                                HOCK.nuvarandeavtal.Förl.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                            End If
                            Rs_Global.Close()
                            Rs_Global = Nothing

                            ' Uppsägning uses the same Månader-only lookup-or-insert as
                            ' Förlängning.
                            SQL = "SELECT * FROM Uppsägning WHERE Månader = " & HOCK.nuvarandeavtal.Upps.Månader & ";"
                            Rs_Global = New Recordset
                            Rs_Global.Open(SQL, cn, 2, 3)
                            If Not Rs_Global.EOF Then
                                HOCK.nuvarandeavtal.Upps.ID = Rs_Global.Fields("Uppsägnings-ID").Value
                            Else
                                Rs_Global.Close()
                                Rs_Global = Nothing
                                SQL = "SELECT * FROM Uppsägning;"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                Rs_Global.AddNew()
                                Rs_Global.Fields("Namn").Value = HOCK.nuvarandeavtal.Upps.Namn
                                Rs_Global.Fields("Månader").Value = HOCK.nuvarandeavtal.Upps.Månader
                                Rs_Global.Update()
                                HOCK.nuvarandeavtal.Upps.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                            End If
                            Rs_Global.Close()
                            Rs_Global = Nothing

                            ' Tenants are saved before the contract. Their IDs are then used for
                            ' the Autogiro and Medboende rows.
                            For Each HGHG As cl_skapa.hyresgäst In HOCK.nuvarandeavtal.Hyresgäster
                                ' A tenant is always written as a new row. There is no lookup by
                                ' name or Personnummer, unlike solrania below.
                                HGHG.HyresgästID = 0
                                HGHG.Save(cn)
                                ' An Autogiro row is added only for tenants whose autogiro object
                                ' is set. It takes HyresgästID as it stands after HGHG.Save.
                                If Not HGHG.autogiro Is Nothing Then
                                    ' The whole Autogiro table is opened just to append one row,
                                    ' and it is closed again for each tenant.
                                    SQL = "SELECT * FROM Autogiro;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Hyresgäst-ID").Value = HGHG.HyresgästID
                                    Rs_Global.Fields("clearing").Value = HGHG.autogiro.clearingnr
                                    Rs_Global.Fields("Konto").Value = HGHG.autogiro.konto
                                    Rs_Global.Fields("Betaldag").Value = HGHG.autogiro.betdag
                                    Rs_Global.Fields("Betnr").Value = HGHG.autogiro.betnr
                                    Rs_Global.Fields("Sekel").Value = HGHG.autogiro.sekel
                                    ' Aktion is always written as 0, whatever the in-memory
                                    ' autogiro holds.
                                    Rs_Global.Fields("Aktion").Value = 0
                                    Rs_Global.Fields("Medgivandeskickat").Value = HGHG.autogiro.medgivandeskickat
                                    Rs_Global.Fields("Makuleringskickat").Value = HGHG.autogiro.makuleringskickad
                                    Rs_Global.Fields("nästamånad").Value = HGHG.autogiro.nästamånad
                                    Rs_Global.Update()
                                    ' Closed inside the If, so a recordset is only opened and
                                    ' closed for tenants that have autogiro.
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                End If
                            Next
                            ' Solrania is written only when no Hyresgäster row has both the same Namn
                            ' and the same Personnummer. When a match exists, nothing is written
                            ' and solrania.HyresgästID keeps its current value.
                            If Not HOCK.nuvarandeavtal.solrania Is Nothing Then
                                ' Both Namn and Personnummer must match for solrania to count as
                                ' present. Quotes in each are doubled the same way as in the
                                ' category lookup.
                                SQL = "SELECT * FROM Hyresgäster WHERE Namn = '" & Replace(HOCK.nuvarandeavtal.solrania.Namn, "'", "''") & "' AND Personnummer = '" & Replace(HOCK.nuvarandeavtal.solrania.Personnummer, "'", "''") & "';"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                ' Only an empty result leads to Save and an Autogiro row. A found
                                ' row is neither read nor updated.
                                If Rs_Global.EOF Then
                                    ' Here solrania.autogiro must not be Nothing, because its fields
                                    ' are read without a check.
                                    HOCK.nuvarandeavtal.solrania.Save(cn)
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                    SQL = "SELECT * FROM Autogiro;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Hyresgäst-ID").Value = HOCK.nuvarandeavtal.solrania.HyresgästID
                                    Rs_Global.Fields("clearing").Value = HOCK.nuvarandeavtal.solrania.autogiro.clearingnr
                                    Rs_Global.Fields("Konto").Value = HOCK.nuvarandeavtal.solrania.autogiro.konto
                                    Rs_Global.Fields("Betaldag").Value = HOCK.nuvarandeavtal.solrania.autogiro.betdag
                                    Rs_Global.Fields("Betnr").Value = HOCK.nuvarandeavtal.solrania.autogiro.betnr
                                    Rs_Global.Fields("Sekel").Value = HOCK.nuvarandeavtal.solrania.autogiro.sekel
                                    Rs_Global.Fields("Aktion").Value = 0
                                    Rs_Global.Fields("Medgivandeskickat").Value = HOCK.nuvarandeavtal.solrania.autogiro.medgivandeskickat
                                    Rs_Global.Fields("Makuleringskickat").Value = HOCK.nuvarandeavtal.solrania.autogiro.makuleringskickad
                                    Rs_Global.Fields("nästamånad").Value = HOCK.nuvarandeavtal.solrania.autogiro.nästamånad
                                    Rs_Global.Update()
                                End If
                                ' Whichever recordset is still open gets closed here: the lookup
                                ' when solrania was found, or the Autogiro recordset when it was
                                ' added.
                                Rs_Global.Close()
                                Rs_Global = Nothing
                            End If


                            ' The contract is saved only after its tenants, Förl and Upps IDs and
                            ' solrania have been handled.
                            HOCK.nuvarandeavtal.ID = 0
                            ' The contract ID set by this Save is used by every Medboende,
                            ' Avtalsrader and Tillägg row that follows.
                            HOCK.nuvarandeavtal.Save(cn)

                            ' The first tenant in Hyresgäster order becomes Huvudperson and Påavi.
                            ' With three tenants, the rows get 1/1, 0/0, 0/0. Solrania is not in
                            ' this loop and gets no Medboende row.
                            hapna = True
                            ' One recordset serves all Medboende rows of this contract, with one
                            ' AddNew and Update per tenant. An empty Hyresgäster list opens and
                            ' closes it with no rows.
                            SQL = "SELECT * FROM Medboende;"
                            Rs_Global = New Recordset
                            Rs_Global.Open(SQL, cn, 2, 3)
                            ' The same Hyresgäster list and order as the save loop above, so each
                            ' HyresgästID has already been set.
                            For Each HGHG As cl_skapa.hyresgäst In HOCK.nuvarandeavtal.Hyresgäster
                                Rs_Global.AddNew()
                                Rs_Global.Fields("Avtals-ID").Value = HOCK.nuvarandeavtal.ID
                                Rs_Global.Fields("Hyresgäst-ID").Value = HGHG.HyresgästID
                                ' Only the first iteration sees True, because hapna is cleared at
                                ' the end of every pass.
                                If hapna Then
                                    Rs_Global.Fields("Huvudperson").Value = 1
                                    Rs_Global.Fields("Påavi").Value = 1
                                Else
                                    Rs_Global.Fields("Huvudperson").Value = 0
                                    Rs_Global.Fields("Påavi").Value = 0
                                End If
                                ' Cleared after the first tenant so that each later one is written
                                ' with 0 in both flags.
                                hapna = False
                                Rs_Global.Update()
                            Next
                            Rs_Global.Close()
                            Rs_Global = Nothing

                            ' Every contract line is inserted as a new Avtalsrader row, each
                            ' through its own recordset.
                            For Each ARARA As cl_skapa.avtalsrad In HOCK.nuvarandeavtal.Rader
                                ARARA.ID = 0
                                ' Only updates the in-memory link on the line. The row itself
                                ' takes the contract ID directly from HOCK.nuvarandeavtal.ID.
                                ARARA.avtal.ID = HOCK.nuvarandeavtal.ID

                                SQL = "SELECT * FROM Avtalsrader;"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                Rs_Global.AddNew()
                                ' The contract's new ID, not any previous one, because Save ran
                                ' just above.
                                Rs_Global.Fields("Avtals-ID").Value = HOCK.nuvarandeavtal.ID
                                Rs_Global.Fields("Fromdatum").Value = ARARA.From
                                Rs_Global.Fields("Tomdatum").Value = ARARA.Tom
                                Rs_Global.Fields("Belopp").Value = ARARA.Belopp
                                Rs_Global.Fields("Moms").Value = ARARA.Moms
                                Rs_Global.Fields("Momssats").Value = ARARA.Momssats
                                ' Nytt-ID is always written as 0.
                                Rs_Global.Fields("Nytt-ID").Value = 0
                                Rs_Global.Fields("Textpåavi").Value = ARARA.avitext
                                Rs_Global.Update()
                                ' The generated Avtalsrad-ID is read as the connection's last
                                ' identity after Update and stored back on ARARA.
                                ARARA.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                Rs_Global.Close()
                                Rs_Global = Nothing
                            Next

                            ' The Tillägg row is started with AddNew, left pending while
                            ' rs_global2 resolves the code, and only finished and updated after
                            ' KodID is known.
                            For Each TILLLL As cl_skapa.tillägg In HOCK.nuvarandeavtal.Tillägg
                                ' Reset before the insert. It is overwritten by the generated key
                                ' after Update.
                                TILLLL.TillID = 0
                                SQL = "SELECT * FROM Tillägg;"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                Rs_Global.AddNew()
                                Rs_Global.Fields("Avtals-ID").Value = HOCK.nuvarandeavtal.ID
                                ' A code matches only when both Namn and Konto are equal. The same
                                ' Namn with another Konto leads to a new Tilläggskoder row.
                                SQL = "SELECT * FROM Tilläggskoder WHERE Namn = '" & Replace(TILLLL.Kod.Namn, "'", "''") & "' AND Konto = '" & Replace(TILLLL.Kod.konto, "'", "''") & "';"
                                rs_global2 = New Recordset
                                rs_global2.Open(SQL, cn, 2, 3)
                                ' When several codes share Namn and Konto, the ID comes from the
                                ' row rs_global2 is positioned on first.
                                If Not rs_global2.EOF Then
                                    TILLLL.Kod.KodID = rs_global2.Fields("Kod-ID").Value
                                Else
                                    rs_global2.Close()
                                    rs_global2 = Nothing
                                    SQL = "SELECT * FROM Tilläggskoder;"
                                    rs_global2 = New Recordset
                                    ' Appending opens the whole Tilläggskoder table, while
                                    ' Rs_Global is still mid-AddNew.
                                    rs_global2.Open(SQL, cn, 2, 3)
                                    rs_global2.AddNew()
                                    rs_global2.Fields("Namn").Value = TILLLL.Kod.Namn
                                    rs_global2.Fields("Konto").Value = TILLLL.Kod.konto
                                    rs_global2.Update()
                                    TILLLL.Kod.KodID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                End If
                                rs_global2.Close()
                                rs_global2 = Nothing
                                ' Written only after rs_global2 is closed, so the pending Tillägg
                                ' row carries the resolved or newly created Kod-ID.
                                Rs_Global.Fields("Kod-ID").Value = TILLLL.Kod.KodID
                                Rs_Global.Fields("Text").Value = TILLLL.Text
                                Rs_Global.Fields("Konto").Value = TILLLL.Konto
                                Rs_Global.Fields("Fromdatum").Value = TILLLL.From
                                Rs_Global.Fields("Tomdatum").Value = TILLLL.Tom
                                Rs_Global.Fields("Belopp").Value = TILLLL.Belopp
                                ' Momssats 25, Ordningstal 0, Månad 0 and period 12 are fixed
                                ' values, whatever the tillägg object holds.
                                Rs_Global.Fields("Momssats").Value = 25
                                Rs_Global.Fields("Ordningstal").Value = 0
                                Rs_Global.Fields("Engångsbelopp").Value = TILLLL.engång
                                Rs_Global.Fields("Månad").Value = 0
                                Rs_Global.Fields("Textpåavi").Value = TILLLL.avitext
                                ' årmånad and Engångsbelopp are copied unchanged from the tillägg
                                ' object.
                                Rs_Global.Fields("årmånad").Value = TILLLL.årmånad
                                Rs_Global.Fields("period").Value = 12
                                Rs_Global.Update()
                                ' The generated Tilläggs-ID is read as the connection's last
                                ' identity after Update.
                                TILLLL.TillID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                ' Each Tillägg recordset is closed before the next item opens its
                                ' own.
                                Rs_Global.Close()
                                Rs_Global = Nothing
                            Next
                        End If
                        ' Coming contracts are handled even when the unit has no current contract.
                        ' Each one goes through the same steps as the current contract.
                        If Not HOCK.kommandeavtal Is Nothing Then
                            ' Each contract repeats the Förlängning and Uppsägning lookups. A row
                            ' added for an earlier contract is found by later ones with the same
                            ' Månader.
                            For Each AVTAL As cl_skapa.avtal In HOCK.kommandeavtal
                                ' The same Månader-only match as for the current contract, using
                                ' this contract's own Förl.
                                SQL = "SELECT * FROM Förlängning WHERE Månader = " & AVTAL.Förl.Månader & ";"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                If Not Rs_Global.EOF Then
                                    AVTAL.Förl.ID = Rs_Global.Fields("Förlängnings-ID").Value
                                Else
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                    SQL = "SELECT * FROM Förlängning;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Namn").Value = AVTAL.Förl.Namn
                                    Rs_Global.Fields("Månader").Value = AVTAL.Förl.Månader
                                    Rs_Global.Update()
                                    AVTAL.Förl.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                End If
                                Rs_Global.Close()
                                Rs_Global = Nothing

                                ' The same Månader-only Uppsägning lookup, applied to this
                                ' contract's Upps.
                                SQL = "SELECT * FROM Uppsägning WHERE Månader = " & AVTAL.Upps.Månader & ";"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                If Not Rs_Global.EOF Then
                                    AVTAL.Upps.ID = Rs_Global.Fields("Uppsägnings-ID").Value
                                Else
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                    SQL = "SELECT * FROM Uppsägning;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Namn").Value = AVTAL.Upps.Namn
                                    Rs_Global.Fields("Månader").Value = AVTAL.Upps.Månader
                                    Rs_Global.Update()
                                    AVTAL.Upps.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                End If
                                Rs_Global.Close()
                                Rs_Global = Nothing

                                ' Tenants of each coming contract are again saved as new rows,
                                ' even if the same people appear on another contract.
                                For Each HGHG As cl_skapa.hyresgäst In AVTAL.Hyresgäster
                                    HGHG.HyresgästID = 0
                                    HGHG.Save(cn)
                                    If Not HGHG.autogiro Is Nothing Then
                                        SQL = "SELECT * FROM Autogiro;"
                                        Rs_Global = New Recordset
                                        Rs_Global.Open(SQL, cn, 2, 3)
                                        Rs_Global.AddNew()
                                        Rs_Global.Fields("Hyresgäst-ID").Value = HGHG.HyresgästID
                                        Rs_Global.Fields("clearing").Value = HGHG.autogiro.clearingnr
                                        Rs_Global.Fields("Konto").Value = HGHG.autogiro.konto
                                        Rs_Global.Fields("Betaldag").Value = HGHG.autogiro.betdag
                                        Rs_Global.Fields("Betnr").Value = HGHG.autogiro.betnr
                                        Rs_Global.Fields("Sekel").Value = HGHG.autogiro.sekel
                                        Rs_Global.Fields("Aktion").Value = 0
                                        Rs_Global.Fields("Medgivandeskickat").Value = HGHG.autogiro.medgivandeskickat
                                        Rs_Global.Fields("Makuleringskickat").Value = HGHG.autogiro.makuleringskickad
                                        Rs_Global.Fields("nästamånad").Value = HGHG.autogiro.nästamånad
                                        Rs_Global.Update()
                                        Rs_Global.Close()
                                        Rs_Global = Nothing
                                    End If
                                Next
                                ' Solrania is written only when no tenant with the same Namn and
                                ' Personnummer exists. In that case solrania.autogiro must not be
                                ' Nothing.
                                If Not AVTAL.solrania Is Nothing Then
                                    ' Solrania of a coming contract is checked by Namn and
                                    ' Personnummer, so one written for the current contract is
                                    ' found here and not written again.
                                    SQL = "SELECT * FROM Hyresgäster WHERE Namn = '" & Replace(AVTAL.solrania.Namn, "'", "''") & "' AND Personnummer = '" & Replace(AVTAL.solrania.Personnummer, "'", "''") & "';"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    If Rs_Global.EOF Then
                                        AVTAL.solrania.Save(cn)
                                        Rs_Global.Close()
                                        Rs_Global = Nothing
                                        SQL = "SELECT * FROM Autogiro;"
                                        Rs_Global = New Recordset
                                        Rs_Global.Open(SQL, cn, 2, 3)
                                        Rs_Global.AddNew()
                                        Rs_Global.Fields("Hyresgäst-ID").Value = AVTAL.solrania.HyresgästID
                                        Rs_Global.Fields("clearing").Value = AVTAL.solrania.autogiro.clearingnr
                                        Rs_Global.Fields("Konto").Value = AVTAL.solrania.autogiro.konto
                                        Rs_Global.Fields("Betaldag").Value = AVTAL.solrania.autogiro.betdag
                                        Rs_Global.Fields("Betnr").Value = AVTAL.solrania.autogiro.betnr
                                        Rs_Global.Fields("Sekel").Value = AVTAL.solrania.autogiro.sekel
                                        Rs_Global.Fields("Aktion").Value = 0
                                        Rs_Global.Fields("Medgivandeskickat").Value = AVTAL.solrania.autogiro.medgivandeskickat
                                        Rs_Global.Fields("Makuleringskickat").Value = AVTAL.solrania.autogiro.makuleringskickad
                                        Rs_Global.Fields("nästamånad").Value = AVTAL.solrania.autogiro.nästamånad
                                        Rs_Global.Update()
                                    End If
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                End If


                                ' Reset and saved only after this contract's tenants and lookup
                                ' IDs are set.
                                AVTAL.ID = 0
                                AVTAL.Save(cn)

                                ' Restarted for each coming contract, so every contract's first
                                ' tenant gets Huvudperson and Påavi set to 1.
                                hapna = True
                                SQL = "SELECT * FROM Medboende;"
                                Rs_Global = New Recordset
                                Rs_Global.Open(SQL, cn, 2, 3)
                                ' The rows take AVTAL.ID as set by the Save just above.
                                For Each HGHG As cl_skapa.hyresgäst In AVTAL.Hyresgäster
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Avtals-ID").Value = AVTAL.ID
                                    Rs_Global.Fields("Hyresgäst-ID").Value = HGHG.HyresgästID
                                    If hapna Then
                                        Rs_Global.Fields("Huvudperson").Value = 1
                                        Rs_Global.Fields("Påavi").Value = 1
                                    Else
                                        Rs_Global.Fields("Huvudperson").Value = 0
                                        Rs_Global.Fields("Påavi").Value = 0
                                    End If
                                    hapna = False
                                    Rs_Global.Update()
                                Next
                                Rs_Global.Close()
                                Rs_Global = Nothing

                                ' The lines of this coming contract are linked to AVTAL.ID, not to
                                ' the current contract.
                                For Each ARARA As cl_skapa.avtalsrad In AVTAL.Rader
                                    ARARA.ID = 0
                                    ' Only the in-memory link changes here. The Avtals-ID column
                                    ' is written from AVTAL.ID.
                                    ARARA.avtal.ID = AVTAL.ID

                                    SQL = "SELECT * FROM Avtalsrader;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    Rs_Global.Fields("Avtals-ID").Value = AVTAL.ID
                                    Rs_Global.Fields("Fromdatum").Value = ARARA.From
                                    Rs_Global.Fields("Tomdatum").Value = ARARA.Tom
                                    Rs_Global.Fields("Belopp").Value = ARARA.Belopp
                                    Rs_Global.Fields("Moms").Value = ARARA.Moms
                                    Rs_Global.Fields("Momssats").Value = ARARA.Momssats
                                    Rs_Global.Fields("Nytt-ID").Value = 0
                                    Rs_Global.Fields("Textpåavi").Value = ARARA.avitext
                                    Rs_Global.Update()
                                    ARARA.ID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                Next

                                ' The Tillägg handling matches the current contract's: a pending
                                ' AddNew, then a code lookup-or-insert, then Update and a
                                ' read-back of the key.
                                For Each TILLLL As cl_skapa.tillägg In AVTAL.Tillägg
                                    TILLLL.TillID = 0
                                    SQL = "SELECT * FROM Tillägg;"
                                    Rs_Global = New Recordset
                                    Rs_Global.Open(SQL, cn, 2, 3)
                                    Rs_Global.AddNew()
                                    ' The new row is tied to this coming contract's ID.
                                    Rs_Global.Fields("Avtals-ID").Value = AVTAL.ID
                                    SQL = "SELECT * FROM Tilläggskoder WHERE Namn = '" & Replace(TILLLL.Kod.Namn, "'", "''") & "' AND Konto = '" & Replace(TILLLL.Kod.konto, "'", "''") & "';"
                                    rs_global2 = New Recordset
                                    rs_global2.Open(SQL, cn, 2, 3)
                                    If Not rs_global2.EOF Then
                                        TILLLL.Kod.KodID = rs_global2.Fields("Kod-ID").Value
                                    Else
                                        rs_global2.Close()
                                        rs_global2 = Nothing
                                        SQL = "SELECT * FROM Tilläggskoder;"
                                        rs_global2 = New Recordset
                                        rs_global2.Open(SQL, cn, 2, 3)
                                        rs_global2.AddNew()
                                        rs_global2.Fields("Namn").Value = TILLLL.Kod.Namn
                                        rs_global2.Fields("Konto").Value = TILLLL.Kod.konto
                                        rs_global2.Update()
                                        TILLLL.Kod.KodID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                    End If
                                    rs_global2.Close()
                                    rs_global2 = Nothing
                                    ' Filled in only after the code is resolved and rs_global2 is
                                    ' closed.
                                    Rs_Global.Fields("Kod-ID").Value = TILLLL.Kod.KodID
                                    Rs_Global.Fields("Text").Value = TILLLL.Text
                                    Rs_Global.Fields("Konto").Value = TILLLL.Konto
                                    Rs_Global.Fields("Fromdatum").Value = TILLLL.From
                                    Rs_Global.Fields("Tomdatum").Value = TILLLL.Tom
                                    Rs_Global.Fields("Belopp").Value = TILLLL.Belopp
                                    ' The same fixed Momssats, Ordningstal, Månad and period
                                    ' values as for the current contract.
                                    Rs_Global.Fields("Momssats").Value = 25
                                    Rs_Global.Fields("Ordningstal").Value = 0
                                    Rs_Global.Fields("Engångsbelopp").Value = TILLLL.engång
                                    Rs_Global.Fields("Månad").Value = 0
                                    Rs_Global.Fields("Textpåavi").Value = TILLLL.avitext
                                    Rs_Global.Fields("årmånad").Value = TILLLL.årmånad
                                    Rs_Global.Fields("period").Value = 12
                                    Rs_Global.Update()
                                    TILLLL.TillID = cn.Execute("SELECT @@IDENTITY").Fields(0).Value
                                    Rs_Global.Close()
                                    Rs_Global = Nothing
                                Next
                            Next
                        End If
                    Next
                End If
            Next
        Next
        Finally
            ' Closes the connection whether the copy finished or an exception ended it.
            cn.Close()
        End Try
    End Sub


End Class
