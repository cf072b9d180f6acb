' Adds a new entry to whichever register this form is showing, choosing the branch by the form's
' caption. Each branch calls a creator object from cl_skapa, cl_teknik, cl_brf or cyvovel, and
' acts only when that creator returns an object or True. The result then reaches DalrorioMDI's
' shared in-memory collections in one of three ways: a name-ordered insert, a plain Add, or a full
' reload from the database. The matching list is then redrawn. curräg decides whether owner-bound
' data or program-wide data is changed. The Pantsättning branch needs pantho and avtalsid to be
' set before the button is clicked.
Option Strict Off
Imports cl_skapa
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Property object that receives each pantbrev the Pantsättning branch creates; it is also
    ''' passed to Add_Pantbrev and Visapanter.
    ''' </summary>
    Public pantho As cl_skapa.hyresobjekt
    ''' <summary>
    ''' Contract ID the Pantsättning branch looks up in Database_avtalcoll; a fee row is written
    ''' only when it is greater than 0.
    ''' </summary>
    Public avtalsid As Long
    ''' <summary>
    ''' Owner scope for categories, accounts and charge codes: when set, new items go to this
    ''' owner's own lists; when Nothing, they go to the program-wide collections.
    ''' </summary>
    Private curräg As cl_skapa.Fastägare
    ''' <summary>
    ''' Handles the add button for every register; a caption that matches no branch does nothing
    ''' beyond setting up skap.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' skap is built for every caption, and the caption's branch uses it only if it needs a
        ' cl_skapa creator.
        Dim skap As New cl_skapa.Class1
        Dim strsql As String = ""
        skap.Conn = DalrorioMDI.connobj
        skap.ägcol = DalrorioMDI.Database_ägarecoll
        skap.progsetting = DalrorioMDI.progsetting
        ' Without an owner-specific chart of accounts, the creator is given the shared chart and
        ' owner list through its settings object.
        If DalrorioMDI.progsetting.egenkontoplan = False Then
            skap.progsetting.kontoplan = DalrorioMDI.Database_kontoplan
            skap.progsetting.ägcoll = DalrorioMDI.Database_ägarecoll
        End If
        If Me.Text = "Kategorier" Then
            Dim boo As Boolean = False
            Dim kat As cl_skapa.Kategori
            ' Passing curräg lets the creator tie the category to that owner; Nothing makes it a
            ' program-wide category.
            kat = skap.Add_Kategori(curräg)
            If Not kat Is Nothing Then
                If Not curräg Is Nothing Then
                    ' Name-ordered insert: the new item goes before the first existing item whose
                    ' name compares greater, e.g. existing Bostad, Lokal, Parkering plus new
                    ' Förråd lands at Lokal's index 1; the list stays sorted only if it already
                    ' was.
                    For Each katt As Kategori In curräg.kategorier
                        If katt.Namn > kat.Namn Then
                            boo = True
                            curräg.kategorier.Insert(curräg.kategorier.IndexOf(katt), kat)
                            ' Exit For is needed because the list has just been changed while it
                            ' is being enumerated.
                            Exit For
                        End If
                    Next
                    If boo = False Then
                        ' No existing name compared greater, so the new category belongs at the
                        ' end.
                        curräg.kategorier.Add(kat)
                    End If
                    'Läs fastighetsägarens kontoplan
                    curräg.kontoplan = If(curräg.kontoplan, New KontoColl).Läsomkontoplan(DalrorioMDI.connobj, curräg.ID)
                Else
                    ' Same ordered insert, this time into the program-wide category list.
                    For Each katt As Kategori In DalrorioMDI.Database_kategorier
                        If katt.Namn > kat.Namn Then
                            boo = True
                            DalrorioMDI.Database_kategorier.Insert(DalrorioMDI.Database_kategorier.IndexOf(katt), kat)
                            Exit For
                        End If
                    Next
                    If boo = False Then
                        DalrorioMDI.Database_kategorier.Add(kat)
                    End If
                    'Läs om kontoplanen
                    DalrorioMDI.LäsKontoplan()
                End If
                ' The category list is redrawn in both scopes once the in-memory list holds the
                ' new item.
                visakat()
            End If
        ElseIf Me.Text = "E-faktura bank" Then
            Dim bank As cl_skapa.efakturabank = Nothing
            ' AddBank only returns the bank object; this branch does the duplicate check and the
            ' row insert itself.
            bank = skap.AddBank
            If Not bank Is Nothing Then
                ' Parameterised lookup by name; a non-empty result means the name is already
                ' taken.
                strsql = "SELECT * FROM EBanker WHERE Namn = ?;"
                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = DalrorioMDI.connobj
                cmd.CommandText = strsql
                ' If(bank.Namn, "") keeps a Nothing name from reaching the parameter as a null.
                cmd.Parameters.Append(cmd.CreateParameter("Namn", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(bank.Namn, "")))
                Dim rs As New ADODB.Recordset
                rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' A duplicate name shows a warning and writes nothing.
                If Not rs.EOF Then
                    MsgBox("Det finns redan en Bank med detta namn.", MsgBoxStyle.Exclamation, "Lägg till E-fakturabank")
                    rs.Close()
                    rs = Nothing
                Else
                    rs.Close()
                    rs = Nothing
                    ' A failed insert reports the error and leaves the sub, so neither the list
                    ' nor the shared bank collection is touched.
                    Try
                        Dim cmdIns As New ADODB.Command
                        cmdIns.ActiveConnection = DalrorioMDI.connobj
                        cmdIns.CommandText = "INSERT INTO EBanker (Namn, Kod, ID) VALUES (?, ?, ?)"
                        cmdIns.Parameters.Append(cmdIns.CreateParameter("Namn", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(bank.Namn, "")))
                        cmdIns.Parameters.Append(cmdIns.CreateParameter("Kod", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(bank.kod, "")))
                        ' The bank's id is written as text into the ID column.
                        cmdIns.Parameters.Append(cmdIns.CreateParameter("ID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, CStr(bank.id)))
                        cmdIns.Execute()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Lägg till E-fakturabank")
                        Exit Sub
                    End Try
                    visaBanker()
                    ' The shared bank collection is replaced by an empty one and rebuilt from
                    ' every row in name order.
                    DalrorioMDI.Database_efakturabanker = New cl_skapa.Efakturabanker
                    strsql = "SELECT * FROM EBanker ORDER BY Namn;"
                    rs = New ADODB.Recordset
                    rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rs.EOF = False
                        Dim banken As New cl_skapa.efakturabank
                        banken.Namn = rs.Fields("Namn").Value
                        banken.kod = rs.Fields("Kod").Value
                        ' The reload maps the ID column to identitet and the Bank-ID column to id.
                        banken.identitet = rs.Fields("ID").Value
                        banken.id = rs.Fields("Bank-ID").Value
                        DalrorioMDI.Database_efakturabanker.Add(banken)
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                End If
            End If
        ElseIf Me.Text = "Serviceavtal" Then
            ' Service contracts are created by cl_teknik, which gets the shared owner, property,
            ' notice, extension and contact collections.
            Dim tk As New cl_teknik.Class1
            tk.Conn = DalrorioMDI.connobj
            tk.progsetting = DalrorioMDI.progsetting
            ' A True result only triggers a redraw; the shared collections are not changed here.
            If tk.AddServiceavtal(Nothing, DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_fastcoll, DalrorioMDI.Database_upps, DalrorioMDI.Database_förl, DalrorioMDI.Database_extkontcoll) = True Then
                VisaServiceavtal(Nothing)
            End If
        ElseIf Me.Text = "Hyresomkostnader" Then
            ' The creator gets the contract collection so the new operating cost can be related to
            ' existing contracts.
            skap.avtcoll = DalrorioMDI.Database_avtalcoll
            If skap.Add_Hyresomkostnad() = True Then
                ' Redraw with 0 before the user is told the costs will be recalculated.
                visaHyresomkostnader(0)
                MsgBox("Nu kommer hyresomkostnaderna räknas om.", MsgBoxStyle.Information, "Hyresomkostnad")
                ' The charge code named as the register (the first customer's database held it as ID 7; a
                ' database the program makes holds it only when the user has made it) is handed to the
                ' redistribution. Its result is not acted on.
                Dim kod As cl_skapa.Koder = DalrorioMDI.Database_koder.Cast(Of cl_skapa.Koder).FirstOrDefault(Function(k) k.Namn = Me.Text)
                ' No charge code with a name equal to the caption means no redistribution is
                ' attempted.
                If kod Is Nothing Then
                    MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
                ElseIf skap.Ralvidex_FördelavidnyHyresomkostnad(kod) = True Then
                End If
            End If
        ElseIf Me.Text = "Gemensamma ytor" Then
            skap.avtcoll = DalrorioMDI.Database_avtalcoll
            ' Common-area cost follows the same pattern: add, redraw, then redistribute by the
            ' matching charge code.
            If skap.Add_Gemensammaytor = True Then
                visaGemensammaytor(0)
                MsgBox("Nu kommer gemensamma ytor räknas om.", MsgBoxStyle.Information, "Gemensamma ytor")
                ' Same as for Hyresomkostnader, with the charge code named Gemensamma ytor (ID 6 there).
                Dim kod As cl_skapa.Koder = DalrorioMDI.Database_koder.Cast(Of cl_skapa.Koder).FirstOrDefault(Function(k) k.Namn = Me.Text)
                ' As above, a missing code stops the redistribution with a message.
                If kod Is Nothing Then
                    MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
                ElseIf skap.Ralvidex_FördelavidnyGemensamyta(kod) = True Then
                End If
            End If
        ElseIf Me.Text = "Stadsdelsförvaltningar" Then
            ' The new district is not added to any shared collection here; only the list is
            ' redrawn with its id selected.
            Dim stadsdelsförvaltning As cl_skapa.stadsdel = skap.Add_Stadsdel
            If Not stadsdelsförvaltning Is Nothing Then
                visastadsdel(stadsdelsförvaltning.id)
            End If
        ElseIf Me.Text = "Verksamhetsinriktning" Then
            Dim verksam As cl_skapa.verksamhet = skap.Add_Verksamhet
            If Not verksam Is Nothing Then
                ' Business types go to the end of the shared list without ordering, and the new
                ' one is shown selected.
                DalrorioMDI.database_verksamhetcoll.Add(verksam)
                visaVerksamhet(verksam.id)
            End If
        ElseIf Me.Text = "Fastighetsägare" Then
            ' Owners are created through the Skapa wizard, opened modally on the owner panel both
            ' as start and current panel.
            Dim skapa2 As New Skapa()

            skapa2.HelpProvider1.HelpNamespace = DalrorioMDI.HelpFileName
            skapa2.CurrentPanel = skapa2.Panel_Owner
            skapa2.StartPanel = skapa2.Panel_Owner
            ' Timer1 runs only while the dialog is open and is switched off again after ShowDialog
            ' returns.
            skapa2.Timer1.Enabled = True


            skapa2.ShowDialog()
            skapa2.Timer1.Enabled = False
            skapa2.Dispose()
            skapa2 = Nothing

            ' The owner list is redrawn whatever the wizard's outcome, since no result is checked.
            visafastäg()
        ElseIf Me.Text = "Fastigheter" Then
            ' Same wizard flow as owners, starting on the property panel.
            Dim skapa2 As New Skapa()

            skapa2.HelpProvider1.HelpNamespace = DalrorioMDI.HelpFileName
            skapa2.CurrentPanel = skapa2.Panel_Fast
            skapa2.StartPanel = skapa2.Panel_Fast
            skapa2.Timer1.Enabled = True


            skapa2.ShowDialog()
            skapa2.Dispose()
            skapa2 = Nothing

            ' The cursor is reset after the modal wizard before the property list is redrawn.
            Cursor = Cursors.Default
            visafast()
        ElseIf Me.Text = "Kontakter" Then
            Dim extkontakten As cl_skapa.extkontakt
            ' A new external contact is appended to the shared contact list and shown selected.
            extkontakten = skap.SkapaExternkontakt
            If Not extkontakten Is Nothing Then
                DalrorioMDI.Database_extkontcoll.Add(extkontakten)
                VisaExternakontakter(extkontakten)
            End If
        ElseIf Me.Text = "Område" Then
            Dim område As cl_skapa.område
            Dim markområde As cl_skapa.område = Nothing
            Dim boo As Boolean = False
            ' A selected top-level tree node supplies its tagged område as the parent area for the
            ' new one; a child node or no selection passes Nothing. The tag must hold an område or
            ' DirectCast throws.
            If Not selnod Is Nothing Then
                If selnod.Parent Is Nothing Then
                    markområde = DirectCast(selnod.Tag, cl_skapa.område)
                End If
            End If
            område = skap.Add_Område(markområde)
            If Not område Is Nothing Then
                DalrorioMDI.Database_Områdescoll.Add(område)
                visaomr()
            End If
        ElseIf Me.Text = "Nyckeltyper" Then
            Dim telj As New cl_teknik.Class1
            Dim boo As Boolean = False

            Dim nt As cl_teknik.nyckeltyp
            telj.Conn = DalrorioMDI.connobj
            ' This branch and the KPI branch take the form's progsettings property. The other
            ' branches take DalrorioMDI.progsetting.
            telj.progsetting = progsettings
            ' Key types are inserted into the shared key-type list in name order, using the same
            ' ordered insert as categories.
            nt = telj.Add_Nyckeltyp
            If Not nt Is Nothing Then
                For Each nyckeltyp As cl_teknik.nyckeltyp In DalrorioMDI.Database_nyckeltypcoll
                    If nyckeltyp.namn > nt.namn Then
                        boo = True
                        DalrorioMDI.Database_nyckeltypcoll.Insert(DalrorioMDI.Database_nyckeltypcoll.IndexOf(nyckeltyp), nt)
                        Exit For
                    End If
                Next
                If boo = False Then
                    DalrorioMDI.Database_nyckeltypcoll.Add(nt)
                End If
                visanyckeltyper(nt)
            End If
        ElseIf Me.Text = "Konsumentprisindex" Then
            ' KPI years are built by cyvovel, which sees the existing KPI collection before
            ' returning a new year.
            Dim dKpi As New cyvovel.Class1
            dKpi.progsettings = progsettings
            Dim kapitalet As cl_skapa.kpital = dKpi.Skapakpital(DalrorioMDI.Database_Kpi)
            If Not kapitalet Is Nothing Then
                ' The whole KPI table is opened with an updatable cursor only to add one row
                ' through AddNew.
                strsql = "SELECT * FROM KPI;"
                Dim rs As New ADODB.Recordset
                rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                ' One row holds the year and its twelve index values, Index1 to Index12.
                rs.Fields("År").Value = kapitalet.år
                rs.Fields("Index1").Value = kapitalet.index1
                rs.Fields("Index2").Value = kapitalet.index2
                rs.Fields("Index3").Value = kapitalet.index3
                rs.Fields("Index4").Value = kapitalet.index4
                rs.Fields("Index5").Value = kapitalet.index5
                rs.Fields("Index6").Value = kapitalet.index6
                rs.Fields("Index7").Value = kapitalet.index7
                rs.Fields("Index8").Value = kapitalet.index8
                rs.Fields("Index9").Value = kapitalet.index9
                rs.Fields("Index10").Value = kapitalet.index10
                rs.Fields("Index11").Value = kapitalet.index11
                rs.Fields("Index12").Value = kapitalet.index12
                rs.Update()
                rs.Close()
                rs = Nothing
                ' The shared KPI data is reloaded from the database instead of being added to in
                ' memory, then the new year is shown.
                DalrorioMDI.LäsKPI()
                Visakpi(kapitalet)
            End If
        ElseIf Me.Text = "Utrustning" Then
            Dim util As New cl_teknik.Class1
            util.Conn = DalrorioMDI.connobj
            util.progsetting = DalrorioMDI.progsetting
            Dim nyutrusning As cl_teknik.utrustning
            ' Equipment and room types are not added in memory; a non-Nothing result triggers a
            ' full reload of that shared list.
            nyutrusning = util.Add_Utrustning
            If Not nyutrusning Is Nothing Then
                DalrorioMDI.Läsutrustning()
                ' Nothing is passed, so the list is redrawn without a chosen item.
                visautrustning(Nothing)
            End If
        ElseIf Me.Text = "Rumstyper" Then
            Dim teknik As New cl_teknik.Class1
            Dim boo As Boolean = False
            teknik.Conn = DalrorioMDI.connobj
            teknik.progsetting = DalrorioMDI.progsetting
            Dim typenA As cl_teknik.rum = teknik.Add_Rum
            If Not typenA Is Nothing Then
                DalrorioMDI.Läsrumstyper()
                visarumstyper(Nothing)
            End If
        ElseIf Me.Text = "Avimeddelande" Then
            skap.Conn = DalrorioMDI.connobj
            Dim avimedd As cl_skapa.påmtext
            ' Notice texts are reloaded from the database after creation and the new text is
            ' shown.
            avimedd = skap.Add_Avitext
            If Not avimedd Is Nothing Then
                DalrorioMDI.Läspåmtexter()
                visapåmtexter(avimedd)
            End If
        ElseIf Me.Text = "Avimeddelande/Påminnelsetexter" Then
            skap.Conn = DalrorioMDI.connobj
            Dim avimedd As cl_skapa.påmtext
            ' This caption runs the same steps as Avimeddelande.
            avimedd = skap.Add_Avitext
            If Not avimedd Is Nothing Then
                DalrorioMDI.Läspåmtexter()
                visapåmtexter(avimedd)
            End If
        ElseIf Me.Text = "Hyresgäster" Then
            ' Tenants use the Skapa wizard on the tenant panel alone: Button1 is shown and the
            ' Next/Back buttons are hidden, so the user never leaves that panel.
            Dim skapa2 As New Skapa()
            skapa2.CurrentPanel = skapa2.Panel_HG
            skapa2.oldpanel = skapa2.Panel_HG
            skapa2.StartPanel = skapa2.Panel_HG
            skapa2.Button1.Visible = True
            skapa2.Button_Nästa.Visible = False
            skapa2.Button_Tillbaka.Visible = False
            skapa2.Timer1.Enabled = True


            skapa2.ShowDialog()


            ' The created tenant is read from the wizard before it is disposed and passed to the
            ' list redraw, whatever its value.
            visahg(skapa2.SkapadHyresgäst)

            skapa2.Dispose()
            skapa2 = Nothing

        ElseIf Me.Text = "Typer" Then
            skap.Conn = DalrorioMDI.connobj
            ' Types get the same name-ordered insert as categories.
            Dim typen As cl_skapa.Typ = skap.Add_Typ
            If Not typen Is Nothing Then
                Dim boo As Boolean = False
                For Each typ As cl_skapa.Typ In DalrorioMDI.Database_typer
                    If typ.Namn > typen.Namn Then
                        boo = True
                        DalrorioMDI.Database_typer.Insert(DalrorioMDI.Database_typer.IndexOf(typ), typen)
                        Exit For
                    End If
                Next
                If boo = False Then
                    DalrorioMDI.Database_typer.Add(typen)
                End If
                visatyper()
            End If
        ElseIf Me.Text = "Motpart" Then
            skap.Conn = DalrorioMDI.connobj
            ' Counterparties are appended without ordering and the list is redrawn.
            Dim motpart As cl_skapa.motpart = skap.Add_motpart
            If Not motpart Is Nothing Then
                DalrorioMDI.Database_motpartcoll.Add(motpart)
                visamotpart()
            End If
        ElseIf Me.Text = "Dokumenttyper" Then
            skap.Conn = DalrorioMDI.connobj
            ' Document types are inserted in name order and the new one is shown selected.
            Dim dokt As cl_skapa.dokumenttyp = skap.Add_Dokumenttyp()
            If Not dokt Is Nothing Then
                Dim boo As Boolean = False
                For Each dok As cl_skapa.dokumenttyp In DalrorioMDI.Database_Dokumenttypcoll
                    If dok.namn > dokt.namn Then
                        boo = True
                        DalrorioMDI.Database_Dokumenttypcoll.Insert(DalrorioMDI.Database_Dokumenttypcoll.IndexOf(dok), dokt)
                        Exit For
                    End If
                Next
                If boo = False Then
                    DalrorioMDI.Database_Dokumenttypcoll.Add(dokt)
                End If
                Visadt(dokt)
            End If
        ElseIf Me.Text = "Kontoplan" Then
            Dim kontot As cl_skapa.konto

            ' The creator gets curräg so the account can be owner-bound; Nothing means the
            ' program-wide chart.
            kontot = skap.Add_Konto(curräg)
            If Not kontot Is Nothing Then
                ' An account returned with the text VISMA is not written as a row here; the
                ' owner's or the program-wide chart is reread and shown instead.
                If kontot.text = "VISMA" Then
                    If Not curräg Is Nothing Then
                        curräg.kontoplan = If(curräg.kontoplan, New KontoColl).Läsomkontoplan(DalrorioMDI.connobj, curräg.ID)
                        Visakontoplan(Nothing)
                    Else
                        DalrorioMDI.LäsKontoplan()
                        Visakontoplan(kontot)
                    End If
                Else
                    If Not curräg Is Nothing Then
                        kontot.ägid = curräg.ID
                        ' An owner with no chart loaded yields an empty KontoColl, so the
                        ' duplicate check finds nothing.
                        For Each konto As cl_skapa.konto In If(curräg.kontoplan, New KontoColl)
                            ' A matching account number stops the add with a warning before any
                            ' row is written.
                            If konto.konto = kontot.konto Then
                                MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.Exclamation, "Lägg till konto")
                                Exit Sub
                            End If
                        Next
                        strsql = "SELECT * FROM Kontoplan;"
                        Dim rs As New ADODB.Recordset
                        rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rs.AddNew()
                        rs.Fields("Konto").Value = kontot.konto
                        rs.Fields("Text").Value = kontot.text
                        ' Owner accounts are stored with that owner's ID in Fastighetsägare-ID.
                        rs.Fields("Fastighetsägare-ID").Value = curräg.ID
                        rs.Fields("kst").Value = kontot.kst
                        rs.Update()
                        ' The new konto-ID is read as the connection's last identity after the
                        ' Update.
                        kontot.id = DalrorioMDI.connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                        rs.Close()
                        'Läs fastighetsägarens kontoplan
                        curräg.kontoplan = If(curräg.kontoplan, New KontoColl).Läsomkontoplan(DalrorioMDI.connobj, curräg.ID)
                        'Läs om kontoplanen
                        DalrorioMDI.LäsKontoplan()
                    Else
                        ' Program-wide accounts are checked for duplicates against the shared
                        ' chart only.
                        For Each konto As cl_skapa.konto In DalrorioMDI.Database_kontoplan
                            If konto.konto = kontot.konto Then
                                MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.Exclamation, "Lägg till konto")
                                Exit Sub
                            End If
                        Next
                        strsql = "SELECT * FROM Kontoplan;"
                        Dim rs As New ADODB.Recordset
                        rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rs.AddNew()
                        rs.Fields("Konto").Value = kontot.konto
                        rs.Fields("Text").Value = kontot.text
                        ' Fastighetsägare-ID 0 marks the account as program-wide.
                        rs.Fields("Fastighetsägare-ID").Value = 0
                        rs.Fields("kst").Value = kontot.kst
                        rs.Update()
                        kontot.id = DalrorioMDI.connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                        rs.Close()
                        'Läs om kontoplanen
                        DalrorioMDI.LäsKontoplan()
                    End If
                    ' Every path except VISMA ends here and shows the new account selected.
                    Visakontoplan(kontot)
                End If
            End If
        ElseIf Me.Text = "Uppsägningstider" Then
            skap.Conn = DalrorioMDI.connobj
            ' Notice periods are reloaded from the database after creation and not added in
            ' memory.
            Dim uppstid As cl_skapa.Upps = skap.AddUppstid
            If Not uppstid Is Nothing Then
                DalrorioMDI.LäsUppsägning()
                visaupps()
            End If
        ElseIf Me.Text = "Förlängningstider" Then
            skap.Conn = DalrorioMDI.connobj
            ' Extension periods follow the same reload-and-redraw pattern as notice periods.
            Dim förltid As cl_skapa.Förl = skap.AddFörltid
            If Not förltid Is Nothing Then
                DalrorioMDI.LäsFörlängning()
                visaförl()
            End If
        ElseIf Me.Text = "Tilläggskoder" Then
            skap.Conn = DalrorioMDI.connobj
            ' Charge codes go to the owner's own code list when curräg is set, otherwise to the
            ' shared code list.
            Dim kod As cl_skapa.Koder = skap.Add_Kod(curräg)
            If Not kod Is Nothing Then
                If Not curräg Is Nothing Then
                    curräg.tilläggskoder.Add(kod)
                Else
                    DalrorioMDI.Database_koder.Add(kod)
                End If
                visakoder(kod, curräg)
            End If
        ElseIf Me.Text = "Pantsättning" Then
            Dim brf As New cl_brf.Class1
            Dim testavi As String = ""
            ' The contract is found by avtalsid in the shared contract collection.
            Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtalsid)
            brf.progsettings = DalrorioMDI.progsetting
            brf.conn = DalrorioMDI.connobj
            ' The contract's billing dates from GetBRFAviDatum are passed to the pledge creator.
            Dim myGlobalDate As cl_skapa.Avtalsdatum = brf.GetBRFAviDatum(avt)
            Dim pantbrev As cl_brf.pantbrev = brf.Add_Pantbrev(pantho, DalrorioMDI.Database_extkontcoll, DalrorioMDI.Database_koder, myGlobalDate)

            If Not pantbrev Is Nothing Then
                ' A fee row is added only when the pledge asks for a fee and a contract ID greater
                ' than 0 was given.
                If pantbrev.addavgift = True And avtalsid > 0 Then
                    Dim positionll As Integer = 0
                    Dim aviavgift As cl_skapa.tillägg = Nothing
                    If Not myGlobalDate Is Nothing Then
                        ' The fee starts at avifrom and ends one month later minus one day, e.g. a
                        ' start on the 1st ends on the last day of that month, a start on the 15th
                        ' ends on the 14th of the next.
                        aviavgift = New cl_skapa.tillägg(pantbrev.avgiftskod, pantbrev.avifrom, CDate(pantbrev.avifrom).AddMonths(1).AddDays(-1).ToShortDateString(), pantbrev.avgift, 0, pantbrev.avgiftskod.konto)
                        aviavgift.Text = pantbrev.avgiftskod.Namn
                        aviavgift.avitext = pantbrev.avitext
                        ' engång -1 marks the fee as a one-time amount and årmånad 1 sets its
                        ' period flag; both are written to the row below.
                        aviavgift.engång = -1
                        aviavgift.årmånad = 1
                        aviavgift.Belopp = aviavgift.Belopp

                    End If
                    positionll = 0
                    ' Reading this contract's rows in descending Ordningstal gives its highest
                    ' position first; with positions 1, 2 and 5 the new fee gets 6, and with none
                    ' it gets 1.
                    strsql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avt.ID & " ORDER BY Ordningstal DESC;"
                    Dim rs As New ADODB.Recordset
                    rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        positionll = rs.Fields("Ordningstal").Value
                    End If
                    rs.Close()
                    rs = Nothing
                    strsql = "SELECT * FROM Tillägg;"
                    rs = New ADODB.Recordset
                    rs.Open(strsql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    rs.AddNew()
                    rs.Fields("Avtals-ID").Value = avt.ID
                    aviavgift.AvtalsID = avt.ID
                    rs.Fields("Text").Value = aviavgift.Text
                    rs.Fields("Textpåavi").Value = aviavgift.avitext
                    rs.Fields("Kod-ID").Value = aviavgift.Kod.KodID
                    rs.Fields("Konto").Value = aviavgift.Kod.konto
                    rs.Fields("Belopp").Value = aviavgift.Belopp
                    rs.Fields("Fromdatum").Value = aviavgift.From
                    ' The open-ended end-date value is stored as the underscore date mask instead.
                    If aviavgift.Tom = "9998-12-31" Then
                        aviavgift.Tom = "____-__-__"
                    End If
                    rs.Fields("Tomdatum").Value = aviavgift.Tom
                    rs.Fields("Momssats").Value = aviavgift.Procent
                    ' The fee's period column takes the contract's month count.
                    rs.Fields("Period").Value = avt.månader
                    rs.Fields("årmånad").Value = aviavgift.årmånad
                    rs.Fields("Ordningstal").Value = positionll + 1
                    rs.Fields("Engångsbelopp").Value = aviavgift.engång
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                    ' SkapadAv defaults to 0 and is overwritten with the current user's ID when
                    ' one is logged in.
                    rs.Fields("SkapadAv").Value = 0
                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                        rs.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                    End If
                    rs.Update()
                    ' The row's Tilläggs-ID is read back as the connection's last identity. It is
                    ' copied to the in-memory fee before that fee joins avt.Tillägg, so both carry
                    ' the same ID.
                    aviavgift.TillID = DalrorioMDI.connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                    rs.Close()
                    rs = Nothing
                    ' The fee joins the contract's in-memory additions so the contract matches the
                    ' database without a reload.
                    avt.Tillägg.Add(aviavgift)
                End If
                ' The pledge is added to the property's pledge list whether or not a fee row was
                ' written, then the pledge list is redrawn.
                pantho.pantbrev.Add(pantbrev)
                Visapanter(pantho)
            End If
        End If
    End Sub
End Class
