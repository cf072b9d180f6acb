' Exports the owners checked in ListView3 to the residents' portal database. After the manager
' number and password in TextBox25/TextBox26 are checked against Boendeportal_Förvaltare, each
' checked owner with a positive customer id gets a portal customer, report entries, contracts,
' co-tenants, consumption, open invoices with their rows, and finally a dialog for choosing its
' portal admins. Local data is read through the ADODB connection DalrorioMDI.connobj, and portal
' data is written through the one SqlConnection gensql, which the outer Finally disposes.
' Portal-generated ids (AvtalID, AviID) are read back after each insert so that the rows that
' follow can reference them. LäggTillTextparameter passes every text value as a string parameter.
Imports ADODB

Imports System.Data.SqlClient

Imports Avisering

Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    Private Sub Exportertillboendeportal()

        Dim gensql As SqlConnection
        Dim gensqlreader As SqlDataReader = Nothing

        ' gensqlused becomes True when connecting or logging in fails. The export block further
        ' down runs only while it stays False.
        Dim gensqlused As Boolean = False
        Dim gensqlstr As String = ""
        Dim gensqlid As Long = 0
        Dim gensqlidarray() As Long

        Dim rapparray As New ArrayList
        Dim rpw As rappclass

        Try
            If gensql Is Nothing Then
                gensql = New SqlConnection
                ' The connection string comes from the application's registry settings. An empty
                ' or unreachable value makes Open throw, which lands in the Catch below.
                gensql.ConnectionString = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "") ' the residents' portal (Boendeportal database)
                gensql.Open()
            End If
        Catch ex As Exception
            ' This path leaves before the outer Try is entered, so its Finally never runs here.
            ' That is why the connection is disposed in this Catch instead.
            Cursor = Cursors.Default
            gensqlused = True
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
            gensql.Dispose()
            Exit Sub
        End Try

        ' The outer Try has only a Finally. An exception not caught by an inner Try ends the
        ' method with the connection disposed and then reaches the caller.
        Try
        Try
            ' The manager number and password are sent as SQL parameters. The number is trimmed;
            ' the password is sent exactly as typed.
            gensqlstr = "SELECT * FROM Boendeportal_Förvaltare WHERE [Förvaltarenummer] = @forvnr AND Lösenord = @losen;"
            Dim loginkmd As SqlCommand = gensql.CreateCommand
            loginkmd.CommandText = gensqlstr
            loginkmd.Parameters.AddWithValue("@forvnr", TextBox25.Text.Trim)
            loginkmd.Parameters.AddWithValue("@losen", TextBox26.Text)
            gensqlreader = loginkmd.ExecuteReader()
            ' No matching row means a wrong manager number or password, or a manager not set up
            ' yet. gensqlused blocks the export and gensqlid stays 0.
            If gensqlreader.HasRows = False Then
                gensqlused = True
                MsgBox("Kundnumret/lösenord fungerade inte." & vbNewLine & vbNewLine & "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
            Else
                gensqlreader.Read()
                ' FörvID identifies the logged-in manager. It is stored on every new portal
                ' customer and is part of the lookup for existing ones.
                gensqlid = gensqlreader("FörvID")
            End If
            gensqlreader.Close()
            gensqlreader.Dispose()
        Catch ex As Exception
            ' Any exception during login, such as a lost connection or an absent column, is
            ' handled exactly like a rejected login.
            gensqlused = True
            MsgBox("Kundnumret/lösenord fungerade inte." & vbNewLine & vbNewLine & "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
        End Try

        ' After a failed login nothing is exported, but the outer Finally still disposes the
        ' connection.
        If gensqlused = False Then

            Dim ors3 As ADODB.Recordset = Nothing
            Dim ors4 As ADODB.Recordset = Nothing
            Dim ors5 As ADODB.Recordset = Nothing

            Dim gensoktill As Boolean = False
            Dim gensqlkundid As Long = 0
            Dim gensqlcmd As SqlCommand
            Dim i As Integer = 0

            ' Leaving here, or on No below, still runs the outer Finally, so the portal connection
            ' is always disposed.
            If ListView3.CheckedItems.Count = 0 Then
                MsgBox("Ni har inte valt några som skall exporteras.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
                Exit Sub
            Else
                ' The count shown is the number of checked owners. Only the No button stops the
                ' export.
                Dim ha As Integer = MsgBox("Ni vill exportera " & ListView3.CheckedItems.Count & " ägare till boendeportalen?" & vbNewLine & vbNewLine & "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exportera")
                If ha = MsgBoxResult.No Then Exit Sub
            End If

            'här fyller jag i rapportnamnen för de rapporter som ska med vid export
            rpw = New rappclass
            ' rapparray lists the reports offered in the portal. brf selects owners through the
            ' test further down: 1 only for owners whose brf flag is set, 0 only for owners
            ' without it, 2 for every owner. boendeval is stored as given in both databases.
            rpw.namn = "Mäklarbild"
            rpw.brf = 1
            rpw.boendeval = -1
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Lägenhetsförteckning"
            rpw.brf = 1
            rpw.boendeval = 0
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Obetalda avier"
            rpw.brf = 2
            rpw.boendeval = 0
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Medlemsförteckning"
            rpw.brf = 1
            rpw.boendeval = 0
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Röstlängd"
            rpw.brf = 1
            rpw.boendeval = 0
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Hyresgästlista"
            rpw.brf = 0
            rpw.boendeval = 0
            rapparray.Add(rpw)

            rpw = New rappclass
            rpw.namn = "Utdrag ur lägenhetsregister"
            rpw.brf = 1
            rpw.boendeval = -1
            rapparray.Add(rpw)

            ' Each checked item holds the local Fastighetsägare-ID in Tag. Its subitems hold the
            ' fault-report choice (2), the existing portal customer id (5) and url, e-mail and
            ' telephone (6 to 8).
            For Each lvi As ListViewItem In ListView3.CheckedItems

                ' An empty subitem 5 marks an owner with no portal customer yet, who gets a new
                ' id. Otherwise that text is reused as the Kund-ID and converted to Long
                ' implicitly, so non-numeric text throws and ends the export.
                If lvi.SubItems(5).Text = "" Then
                    'ny ägare till boendeportal

                    gensqlstr = "SELECT [Kund-ID] FROM Boendeportal_Kunder ORDER BY [Kund-ID] DESC;"
                    ' A new id is the highest Kund-ID in the portal plus one; for example, 1042
                    ' gives 1043. When Boendeportal_Kunder is empty the first id is 1000.
                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                    If gensqlreader.HasRows = False Then
                        gensqlkundid = 1000
                    Else
                        gensqlreader.Read()
                        gensqlkundid = gensqlreader("Kund-ID")
                        gensqlkundid += 1
                    End If
                    gensqlreader.Close()
                    gensqlreader.Dispose()
                Else
                    'befintlig ägare i boendeportal
                    gensqlkundid = lvi.SubItems(5).Text
                End If

                Dim gensqlvisafelanmälan As Integer = 0

                If lvi.SubItems(2).Text = "Ja" Then
                    ' Assigning True to an Integer stores -1, so "Ja" gives -1 and anything else
                    ' gives 0. This number is written straight into the SQL text of both
                    ' databases.
                    gensqlvisafelanmälan = True
                End If

                ' A customer id of 0 or below skips the owner entirely, including the admin dialog
                ' at the end.
                If gensqlkundid > 0 Then

                    ' The owner is loaded from the local database by the id in Tag. Its brf flag
                    ' chooses the reports below, and its ID is stored with each local report row.
                    Dim gensqlägare As New cl_skapa.Fastägare(lvi.Tag, "")
                    gensqlägare.Refresh(DalrorioMDI.connobj)

                    'uppdaterar ägarens boendeportal-uppgifter
                    Try
                        ' Marks the local owner as a portal user, with the customer id as user
                        ' name and a password derived from that id. The same derived value is
                        ' written as the portal customer's password on insert, so the two match. A
                        ' failure is only reported, and this owner's export continues.
                        DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET har_boendeportal = -1, boendeportal_användarnamn = '" & gensqlkundid & "', boendeportal_lösenord = '" & gensqlkundid * 99 & "', boendeportal_visafelanmälan = " & gensqlvisafelanmälan & " WHERE [Fastighetsägare-ID] = " & lvi.Tag)
                    Catch ex As Exception
                        MsgBox("Det gick inte spara uppgifterna för " & lvi.Text & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                               "Fel")
                    End Try

                    ' gensoktill gates the data export below. Both branches of the lookup set it
                    ' True.
                    gensoktill = False

                    ' An existing portal customer is found only when both Kund-ID and this
                    ' manager's FörvID match. Otherwise a new customer row and its
                    ' LandlordSettings row are inserted.
                    gensqlstr = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = " & gensqlkundid & " AND FörvID = " & gensqlid & ";"
                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                    If gensqlreader.HasRows = False Then 'lägg till kund
                        gensqlcmd = gensql.CreateCommand
                        ' Kund-ID, password, FörvID and the fault-report flag are built into the
                        ' SQL text. The name and the contact subitems go in as string parameters.
                        gensqlcmd.CommandText = "INSERT INTO Boendeportal_Kunder ([Kund-ID], Namn, password, FörvID, url, epost, telefon, visafelanmälan) VALUES (" & gensqlkundid & ", @namn, '" & gensqlkundid * 99 & "', " & gensqlid & ", @url, @epost, @telefon, " & gensqlvisafelanmälan & ")"
                        LäggTillTextparameter(gensqlcmd, "@namn", lvi.Text)
                        LäggTillTextparameter(gensqlcmd, "@url", lvi.SubItems(6).Text)
                        LäggTillTextparameter(gensqlcmd, "@epost", lvi.SubItems(7).Text)
                        LäggTillTextparameter(gensqlcmd, "@telefon", lvi.SubItems(8).Text)
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        ' Every new customer also gets a LandlordSettings row: Slug is the
                        ' customer id as text, and Logo, CSS, Contact and Welcome start empty.
                        gensqlcmd.CommandText = "INSERT INTO LandlordSettings (LandlordId, Slug, Logo, CSS, Contact, Welcome) VALUES (" & gensqlkundid & ", '" & gensqlkundid & "', '', '', '', '')"
                        i = gensqlcmd.ExecuteNonQuery()

                        gensoktill = True
                    Else 'uppdaterar befintlig
                        gensqlcmd = gensql.CreateCommand
                        ' For a customer already in the portal, only the fault-report flag is
                        ' refreshed. Name, url, e-mail and telephone keep their portal values.
                        gensqlcmd.CommandText = "UPDATE Boendeportal_Kunder SET visafelanmälan = " & gensqlvisafelanmälan & " WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensoktill = True
                    End If

                    gensqlreader.Close()
                    gensqlreader.Dispose()

                    If gensoktill = True Then

                        ' apid receives the portal's AvtalID for the contract inserted on the
                        ' current row. While it is 0, no invoices are exported for that row.
                        Dim apid As Long = 0
                        Dim hid As Long = 0
                        Dim alyrf As String = Now.AddYears(-1).ToShortDateString
                        Dim bgpgnr As String = "" 'bg-/pg-/fa-nummer
                        ' hoid holds the Avtals-ID of the previously exported row and starts at 0
                        ' for each owner. The first exported row therefore always starts a new
                        ' contract.
                        Dim hoid As Long = 0

                        'tömmer gamla uppgifter först
                        gensqlcmd = gensql.CreateCommand
                        ' This customer's rows in the contract, consumption, invoice, invoice-row
                        ' and co-tenant tables are removed first, so they are rebuilt rather than
                        ' duplicated. Boendeportal_Hyresgäster and Boendeportal_Bestunderlag are
                        ' not cleared, so residents and reports carry over between exports.
                        gensqlcmd.CommandText = "DELETE Boendeportal_Avtal WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "DELETE Boendeportal_Förbrukning WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "DELETE Boendeportal_Avier WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "DELETE Boendeportal_Avirader WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "DELETE Boendeportal_Medboende WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        'mäklarbilden
                        gensqlcmd = gensql.CreateCommand
                        ' The post-it rows and their images are cleared for this customer, and
                        ' nothing in this method writes them back.
                        gensqlcmd.CommandText = "DELETE Boendeportal_Postit WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "DELETE Boendeportal_Postitbilder WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()


                        'lägger till rapporter (för åtkomst från boendeportal)

                        'måste göra flera på nytt
                        For Each rp As rappclass In rapparray

                            ' A report already registered for this customer is left as it is, so a
                            ' repeated export only adds reports not yet registered. rp.namn is
                            ' built into the SQL as quoted text.
                            gensqlstr = "SELECT * FROM Boendeportal_Bestunderlag WHERE [Kund-ID] = " & gensqlkundid & " AND Rapportnamn = '" & rp.namn & "';"
                            gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                            If gensqlreader.HasRows = False Then

                                ' And binds tighter than Or, so this reads as (brf 1 or 2 and the
                                ' owner's brf flag set) or (brf 0 or 2 and the flag not set). For
                                ' an owner without the flag, Hyresgästlista (0) and Obetalda avier
                                ' (2) pass and the other five reports do not.
                                If (rp.brf = 1 Or rp.brf = 2) And gensqlägare.brf = True Or (rp.brf = 0 Or rp.brf = 2) And gensqlägare.brf = False Then
                                    Try
                                        gensqlcmd = gensql.CreateCommand
                                        ' The report is registered in the portal first and then in
                                        ' the local Boendeportal_rapporter table. If the portal
                                        ' insert throws, the local insert is skipped; either
                                        ' failure only shows a message.
                                        gensqlcmd.CommandText = "INSERT INTO Boendeportal_Bestunderlag ([Kund-ID], Rapportnamn, Brf, Boendeval) VALUES (" & gensqlkundid & ", '" & rp.namn & "', " & rp.brf & ", " & rp.boendeval & ")"
                                        i = gensqlcmd.ExecuteNonQuery()

                                        DalrorioMDI.connobj.Execute("INSERT INTO Boendeportal_rapporter ([Fastighetsägare-ID], Rapportnamn, Brf, Boendeval, [Kund-ID]) VALUES (" & gensqlägare.ID & ", '" & rp.namn & "', " & rp.brf & ", " & rp.boendeval & ", " & gensqlkundid & ")")
                                    Catch ex As Exception
                                        MsgBox("Kunde inte lägga till rapport " & rp.namn & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                    End Try
                                End If
                            End If
                            gensqlreader.Close()
                            gensqlreader.Dispose()
                        Next

                        'lägger till medboende och innehåll i andra tabeller

                        Dim gensqlvs As Integer = 0
                        ' gensqlhgpersonnr is not assigned anywhere in this method, so the
                        ' Personnummer column of every resident inserted below is written as an
                        ' empty string.
                        Dim gensqlhgpersonnr As String = ""

                        ' Returns one row per co-tenant per contract, because Medboende links
                        ' tenants to contracts. The joins add the rental object with its category
                        ' (including its Brf value), type, termination and extension names, and
                        ' the property and owner.
                        gensqlstr = "SELECT Avtal.[Avtals-ID], Avtal.Avtalsnr, Avtal.[Hyresobjekt-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.skyddadidentitet, Hyresgäster.Namn AS HGNamn, Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Hyresgäster.Attention, Hyresgäster.Telefon_hem, Hyresgäster.Telefon_arbete, Hyresgäster.Mobil, Hyresgäster.epost, Hyresgäster.Telefax, Hyresobjekt.Namn AS HONamn, Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Avtal.Fromdatum, Avtal.Tomdatum, Uppsägning.Namn AS UppsNamn, Förlängning.Namn AS FörlNamn, Avtal.Uppsagt, Avtal.UppsagtDatum, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID], Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn"
                        gensqlstr = gensqlstr & " FROM (((((((Hyresgäster INNER JOIN Medboende ON Hyresgäster.[Hyresgäst-ID] = Medboende.[Hyresgäst-ID]) INNER JOIN (Avtal INNER JOIN Hyresobjekt On Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) ON Medboende.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Förlängning ON Avtal.[FörlängningsTid-ID] = Förlängning.[Förlängnings-ID]) INNER JOIN Uppsägning ON Avtal.[UppsägningsTid-ID] = Uppsägning.[Uppsägnings-ID]) INNER JOIN Fastigheter ON (Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) And (Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID])) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        ' Takes only this owner's contracts whose end date is today or later,
                        ' compared as text with today's short date, or equals the placeholder
                        ' '____-__-__'. The hoid check below treats only consecutive rows with one
                        ' Avtals-ID as a single contract, so it relies on this ordering keeping a
                        ' contract's rows together.
                        gensqlstr = gensqlstr & " WHERE (Fastighetsägare.[Fastighetsägare-ID] = " & lvi.Tag & " AND (Avtal.Tomdatum >= '" & Now.ToShortDateString & "' OR Avtal.Tomdatum = '____-__-__')) ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn"

                        ors3 = New ADODB.Recordset
                        ' Cursor type 2 and lock type 3 are ADO's dynamic cursor and optimistic
                        ' locking. Here the recordset is only read and moved through.
                        ors3.Open(gensqlstr, DalrorioMDI.connobj, 2, 3)

                        Do While ors3.EOF = False

                            ' apid is reset for every row, so invoices are exported only from the
                            ' row on which the contract itself was inserted.
                            apid = 0

                            '... för alla avtal
                            If ors3.Fields("skyddadidentitet").Value = -1 And gensqlvs = 0 Then
                                ' Asked at most once per owner, at the first resident whose
                                ' skyddadidentitet is -1. No stores 1 and Yes stores -1; gensqlvs
                                ' is declared with 0 inside the owner loop, so the next owner is
                                ' asked again.
                                Dim iOk3 As DialogResult = MsgBox("Skall boende med skyddad identitet exporteras?" & API.API_NL & "(Pers.nr exporteras inte. Bara namn, telefon och e-post)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exportera")
                                If iOk3 = Windows.Forms.DialogResult.No Then
                                    gensqlvs = 1
                                ElseIf iOk3 = Windows.Forms.DialogResult.Yes Then
                                    ' With the stored answer, the test that follows always passes
                                    ' residents whose skyddadidentitet is 0. Protected residents
                                    ' pass only after Yes (-1). After No (1), a protected row is
                                    ' skipped entirely and hoid is not updated, so the next row of
                                    ' that contract inserts the contract instead.
                                    gensqlvs = -1
                                End If
                            End If

                            'alla boende som ej är skyddade
                            If gensqlvs = 0 Or ors3.Fields("skyddadidentitet").Value = 0 Or gensqlvs = -1 Or (ors3.Fields("skyddadidentitet").Value = -1 And gensqlvs = -1) Then

                                'första gången avtalet loopas
                                If hoid <> ors3.Fields("Avtals-ID").Value Then

                                    ' A row whose Avtals-ID differs from the previous exported row
                                    ' starts a new contract: the contract, its consumption and its
                                    ' tenant are written. Further rows of the same contract take
                                    ' the Else branch and only add their tenant.
                                    gensqlcmd = gensql.CreateCommand
                                    ' Avtals-ID, Hyresgäst-ID, Uppsagt and Brf are put into the
                                    ' text as read. Names and dates go in as string parameters.
                                    ' The tenant-change columns start as 0 and empty text.
                                    gensqlcmd.CommandText = "INSERT INTO Boendeportal_Avtal ([Kund-ID], [Avtals-ID], Avtalsnr, [Hyresgäst-ID], HONamn, Kategori, Typ, [From], Tom, UppsTid, FörlTid, UppsagtAvHG, UppsagdAvHGNär, UppdateratAvHG, UppdateradAvHGNär, Brf) VALUES (" & gensqlkundid & ", " & ors3.Fields("Avtals-ID").Value & ", @avtalsnr, " & ors3.Fields("Hyresgäst-ID").Value & ", @honamn, @kategori, @typ, @from, @tom, @uppstid, @forltid, " & ors3.Fields("Uppsagt").Value & ", @uppsagtdatum, 0, '', " & ors3.Fields("Brf").Value & ")"
                                    LäggTillTextparameter(gensqlcmd, "@avtalsnr", ors3.Fields("Avtalsnr").Value)
                                    LäggTillTextparameter(gensqlcmd, "@honamn", ors3.Fields("HONamn").Value)
                                    LäggTillTextparameter(gensqlcmd, "@kategori", ors3.Fields("KategoriNamn").Value)
                                    LäggTillTextparameter(gensqlcmd, "@typ", ors3.Fields("TypNamn").Value)
                                    LäggTillTextparameter(gensqlcmd, "@from", ors3.Fields("Fromdatum").Value)
                                    LäggTillTextparameter(gensqlcmd, "@tom", ors3.Fields("Tomdatum").Value)
                                    LäggTillTextparameter(gensqlcmd, "@uppstid", ors3.Fields("UppsNamn").Value)
                                    LäggTillTextparameter(gensqlcmd, "@forltid", ors3.Fields("FörlNamn").Value)
                                    LäggTillTextparameter(gensqlcmd, "@uppsagtdatum", ors3.Fields("UppsagtDatum").Value)
                                    i = gensqlcmd.ExecuteNonQuery()

                                    'hämtar avtalets id
                                    gensqlstr = "SELECT * FROM Boendeportal_Avtal WHERE [Kund-ID] = " & gensqlkundid & " AND [Avtals-ID] = " & ors3.Fields("Avtals-ID").Value & ";"
                                    ' The portal assigns its own AvtalID, so it is read back by
                                    ' customer and Avtals-ID; the invoices below must reference
                                    ' it. If no row comes back, apid stays 0.
                                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                                    If gensqlreader.HasRows = True Then
                                        gensqlreader.Read()
                                        apid = gensqlreader("AvtalID")
                                    End If
                                    gensqlreader.Close()
                                    gensqlreader.Dispose()


                                    'förbrukning
                                    Try
                                        ' Consumption readings are looked up by rental object,
                                        ' oldest first, and stored under this contract. An error
                                        ' stops this contract's remaining readings and is
                                        ' reported, and the export continues with the tenant.
                                        gensqlstr = "SELECT * FROM Förbrukning WHERE [Hyresobjekt-ID] = " & ors3.Fields("Hyresobjekt-ID").Value & " ORDER BY Fromdatum;"
                                        ors4 = New ADODB.Recordset
                                        ors4.Open(gensqlstr, DalrorioMDI.connobj, 2, 3)

                                        Do While ors4.EOF = False

                                            gensqlcmd = gensql.CreateCommand
                                            ' Numbers are formatted with InvariantCulture so the
                                            ' SQL text gets a decimal point; for example, 12,5
                                            ' read under Swedish formatting becomes 12.5. Names,
                                            ' dates and unit go in as parameters.
                                            gensqlcmd.CommandText = "INSERT INTO Boendeportal_Förbrukning ([Kund-ID], [Avtals-ID], HONamn, fromdatum, tomdatum, fromvärde, tomvärde, förbrukning, apris, Pris, enhet, [Hyresobjekt-ID]) VALUES (" & gensqlkundid & ", " & ors3.Fields("Avtals-ID").Value & ", @honamn, @fromdatum, @tomdatum, " & Convert.ToString(ors4.Fields("fromvärde").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(ors4.Fields("tomvärde").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(ors4.Fields("förbrukning").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(ors4.Fields("apris").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(ors4.Fields("Pris").Value, System.Globalization.CultureInfo.InvariantCulture) & ", @enhet, " & ors3.Fields("Hyresobjekt-ID").Value & ")"
                                            LäggTillTextparameter(gensqlcmd, "@honamn", ors3.Fields("HONamn").Value)
                                            LäggTillTextparameter(gensqlcmd, "@fromdatum", ors4.Fields("Fromdatum").Value)
                                            LäggTillTextparameter(gensqlcmd, "@tomdatum", ors4.Fields("Tomdatum").Value)
                                            LäggTillTextparameter(gensqlcmd, "@enhet", ors4.Fields("enhet").Value)
                                            i = gensqlcmd.ExecuteNonQuery()

                                            ors4.MoveNext()
                                        Loop

                                        ors4.Close()
                                        ors4 = Nothing
                                    Catch ex As Exception
                                        MsgBox("Kunde inte exportera förbrukning." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                    End Try


                                    Dim HGTPH As String = ""
                                    Dim HGTPA As String = ""
                                    Dim HGMOB As String = ""
                                    Dim HGEP As String = ""
                                    Dim HGTFX As String = ""
                                    Dim HGATT As String = ""
                                    Dim HGNamn As String = ""

                                    ' Each contact field defaults to empty text and is copied only
                                    ' when it is not DBNull, since assigning DBNull to a String
                                    ' throws.
                                    If Not ors3.Fields("telefon_hem").Value Is DBNull.Value Then
                                        HGTPH = ors3.Fields("telefon_hem").Value
                                    End If
                                    If Not ors3.Fields("Attention").Value Is DBNull.Value Then
                                        HGATT = ors3.Fields("Attention").Value
                                    End If
                                    If Not ors3.Fields("Telefon_arbete").Value Is DBNull.Value Then
                                        HGTPA = ors3.Fields("Telefon_arbete").Value
                                    End If
                                    If Not ors3.Fields("Mobil").Value Is DBNull.Value Then
                                        HGMOB = ors3.Fields("Mobil").Value
                                    End If
                                    If Not ors3.Fields("epost").Value Is DBNull.Value Then
                                        HGEP = ors3.Fields("epost").Value
                                    End If
                                    If Not ors3.Fields("Telefax").Value Is DBNull.Value Then
                                        HGTFX = ors3.Fields("Telefax").Value
                                    End If

                                    ' Apostrophes and acute accents are removed from the name
                                    ' before it is stored; for example, a'b becomes ab.
                                    HGNamn = ors3.Fields("HGNamn").Value
                                    HGNamn = HGNamn.Replace("'", "")
                                    HGNamn = HGNamn.Replace("´", "")
                                    HGNamn = HGNamn.Replace("´", "")

                                    hid = ors3.Fields("Hyresgäst-ID").Value

                                    ' Residents are matched on customer and Hyresgäst-ID, because
                                    ' this table is not cleared before export. A tenant who
                                    ' appears on several of the owner's contracts is inserted once
                                    ' and then updated on each later row.
                                    gensqlstr = "SELECT * FROM Boendeportal_Hyresgäster WHERE [Kund-ID] = " & gensqlkundid & " AND [Hyresgäst-ID] = " & hid & ";"
                                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                                    If gensqlreader.HasRows = False Then 'lägg till boende

                                        Try
                                            gensqlcmd = gensql.CreateCommand
                                            ' A new resident starts with UppdateradAvHG 0 and an
                                            ' empty update time. Personnummer comes from
                                            ' gensqlhgpersonnr.
                                            gensqlcmd.CommandText = "INSERT INTO Boendeportal_Hyresgäster ([Kund-ID], [Hyresgäst-ID], Namn, Personnummer, Attention, telefon_hem, Telefon_arbete, Mobil, epost, Telefax, UppdateradAvHG, UppdateradAvHGNär) VALUES (" & gensqlkundid & ", " & hid & ", @namn, @personnummer, @attention, @telhem, @telarb, @mobil, @epost, @telefax, 0, '')"
                                            LäggTillTextparameter(gensqlcmd, "@namn", HGNamn)
                                            LäggTillTextparameter(gensqlcmd, "@personnummer", gensqlhgpersonnr)
                                            LäggTillTextparameter(gensqlcmd, "@attention", HGATT)
                                            LäggTillTextparameter(gensqlcmd, "@telhem", HGTPH)
                                            LäggTillTextparameter(gensqlcmd, "@telarb", HGTPA)
                                            LäggTillTextparameter(gensqlcmd, "@mobil", HGMOB)
                                            LäggTillTextparameter(gensqlcmd, "@epost", HGEP)
                                            LäggTillTextparameter(gensqlcmd, "@telefax", HGTFX)
                                            i = gensqlcmd.ExecuteNonQuery()
                                        Catch ex As Exception
                                            MsgBox("Kunde inte lägga till boende " & HGNamn & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                        End Try
                                    Else 'uppdatera boende

                                        Try
                                            gensqlcmd = gensql.CreateCommand
                                            ' The update rewrites only the name and the contact
                                            ' fields. Personnummer, the update markers and Admin
                                            ' keep their portal values.
                                            gensqlcmd.CommandText = "UPDATE Boendeportal_Hyresgäster SET Namn = @namn, Attention = @attention, telefon_hem = @telhem, Telefon_arbete = @telarb, Mobil = @mobil, epost = @epost, Telefax = @telefax WHERE [Kund-ID] = " & gensqlkundid & " AND [Hyresgäst-ID] = " & hid
                                            LäggTillTextparameter(gensqlcmd, "@namn", HGNamn)
                                            LäggTillTextparameter(gensqlcmd, "@attention", HGATT)
                                            LäggTillTextparameter(gensqlcmd, "@telhem", HGTPH)
                                            LäggTillTextparameter(gensqlcmd, "@telarb", HGTPA)
                                            LäggTillTextparameter(gensqlcmd, "@mobil", HGMOB)
                                            LäggTillTextparameter(gensqlcmd, "@epost", HGEP)
                                            LäggTillTextparameter(gensqlcmd, "@telefax", HGTFX)
                                            i = gensqlcmd.ExecuteNonQuery()
                                        Catch ex As Exception
                                            MsgBox("Kunde inte uppdatera boende " & HGNamn & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                        End Try
                                    End If
                                    gensqlreader.Close()
                                    gensqlreader.Dispose()

                                Else 'resterande lägenheter
                                    ' A further co-tenant of the contract just exported: the contract and its
                                    ' invoices are in the portal already, so only the tenant is added or updated.

                                    Dim HGTPH As String = ""
                                    ' Same field copying and insert-or-update as on a contract's
                                    ' first row, but the contract, its consumption and its
                                    ' invoices are not touched.
                                    Dim HGTPA As String = ""
                                    Dim HGMOB As String = ""
                                    Dim HGEP As String = ""
                                    Dim HGTFX As String = ""
                                    Dim HGATT As String = ""
                                    Dim HGNamn As String = ""

                                    If Not ors3.Fields("telefon_hem").Value Is DBNull.Value Then
                                        HGTPH = ors3.Fields("telefon_hem").Value
                                    End If
                                    If Not ors3.Fields("Attention").Value Is DBNull.Value Then
                                        HGATT = ors3.Fields("Attention").Value
                                    End If
                                    If Not ors3.Fields("Telefon_arbete").Value Is DBNull.Value Then
                                        HGTPA = ors3.Fields("Telefon_arbete").Value
                                    End If
                                    If Not ors3.Fields("Mobil").Value Is DBNull.Value Then
                                        HGMOB = ors3.Fields("Mobil").Value
                                    End If
                                    If Not ors3.Fields("epost").Value Is DBNull.Value Then
                                        HGEP = ors3.Fields("epost").Value
                                    End If
                                    If Not ors3.Fields("Telefax").Value Is DBNull.Value Then
                                        HGTFX = ors3.Fields("Telefax").Value
                                    End If

                                    hid = ors3.Fields("Hyresgäst-ID").Value

                                    HGNamn = ors3.Fields("HGNamn").Value
                                    HGNamn = HGNamn.Replace("'", "")
                                    HGNamn = HGNamn.Replace("´", "")
                                    HGNamn = HGNamn.Replace("´", "")

                                    gensqlstr = "SELECT * FROM Boendeportal_Hyresgäster WHERE [Kund-ID] = " & gensqlkundid & " AND [Hyresgäst-ID] = " & hid & ";"
                                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                                    If gensqlreader.HasRows = False Then 'lägg till boende

                                        Try
                                            gensqlcmd = gensql.CreateCommand
                                            gensqlcmd.CommandText = "INSERT INTO Boendeportal_Hyresgäster ([Kund-ID], [Hyresgäst-ID], Namn, Personnummer, Attention, telefon_hem, Telefon_arbete, Mobil, epost, Telefax, UppdateradAvHG, UppdateradAvHGNär) VALUES (" & gensqlkundid & ", " & hid & ", @namn, @personnummer, @attention, @telhem, @telarb, @mobil, @epost, @telefax, 0, '')"
                                            LäggTillTextparameter(gensqlcmd, "@namn", HGNamn)
                                            LäggTillTextparameter(gensqlcmd, "@personnummer", gensqlhgpersonnr)
                                            LäggTillTextparameter(gensqlcmd, "@attention", HGATT)
                                            LäggTillTextparameter(gensqlcmd, "@telhem", HGTPH)
                                            LäggTillTextparameter(gensqlcmd, "@telarb", HGTPA)
                                            LäggTillTextparameter(gensqlcmd, "@mobil", HGMOB)
                                            LäggTillTextparameter(gensqlcmd, "@epost", HGEP)
                                            LäggTillTextparameter(gensqlcmd, "@telefax", HGTFX)
                                            i = gensqlcmd.ExecuteNonQuery()
                                        Catch ex As Exception
                                            MsgBox("Kunde inte lägga till boende " & HGNamn & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                        End Try
                                    Else 'uppdatera boende
                                        Try
                                            gensqlcmd = gensql.CreateCommand
                                            gensqlcmd.CommandText = "UPDATE Boendeportal_Hyresgäster SET Namn = @namn, Attention = @attention, telefon_hem = @telhem, Telefon_arbete = @telarb, Mobil = @mobil, epost = @epost, Telefax = @telefax WHERE [Kund-ID] = " & gensqlkundid & " AND [Hyresgäst-ID] = " & hid
                                            LäggTillTextparameter(gensqlcmd, "@namn", HGNamn)
                                            LäggTillTextparameter(gensqlcmd, "@attention", HGATT)
                                            LäggTillTextparameter(gensqlcmd, "@telhem", HGTPH)
                                            LäggTillTextparameter(gensqlcmd, "@telarb", HGTPA)
                                            LäggTillTextparameter(gensqlcmd, "@mobil", HGMOB)
                                            LäggTillTextparameter(gensqlcmd, "@epost", HGEP)
                                            LäggTillTextparameter(gensqlcmd, "@telefax", HGTFX)
                                            i = gensqlcmd.ExecuteNonQuery()
                                        Catch ex As Exception
                                            MsgBox("Kunde inte uppdatera boende " & HGNamn & "." & API.API_NL & ex.Message.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                                        End Try
                                    End If
                                    gensqlreader.Close()
                                    gensqlreader.Dispose()
                                End If

                                'noterar avtalets id så att man inte dubbellägger om ägaren har flera avtal
                                hoid = ors3.Fields("Avtals-ID").Value

                                ' Before this test, hoid takes this row's Avtals-ID so the next
                                ' row of the same contract is recognised. Invoices follow only
                                ' when apid was read back on this row.
                                If apid > 0 Then

                                    'aviinfo
                                    Dim exporteraaviinfo As Boolean = True

                                    ' The two query texts differ only in null handling: ISNULL(x,
                                    ' 0) for SQL Server and IIF(ISNULL(x), 0, x) in Access syntax.
                                    ' DalrorioMDI.progsetting.SQL selects the one sent to the
                                    ' local database.
                                    If DalrorioMDI.progsetting.SQL = True Then
                                        'om man kör sql, kör som instruerat
                                        gensqlstr = "SELECT Avier.[Avtals-ID], Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Avier.Belopp + ISNULL(View_19.Expr1, 0) AS Belopp, Avier.Rest + ISNULL(View_19.Expr2, 0) AS Rest,"
                                        gensqlstr = gensqlstr & " Avier.FFDatum, Avier.Fullbetald, Avier.OCR, Avier.avimeddelande, Avier.betsätt, Fastigheter.Bankgiro AS fabg, Fastigheter.Plusgiro AS fapg, Fastighetsägare.Plusgiro AS ägpg, Fastighetsägare.Bankgiro AS ägbg"
                                        gensqlstr = gensqlstr & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN"
                                        gensqlstr = gensqlstr & " Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN (SELECT Samaviseradmed, [From], SUM(Belopp) AS Expr1, SUM(Rest) AS Expr2, Backad FROM Avier AS Avier_1"
                                        gensqlstr = gensqlstr & " GROUP BY Samaviseradmed, [From], Backad"
                                        gensqlstr = gensqlstr & " HAVING (Backad = 0)) AS View_19 ON Avier.[Avi-ID] = View_19.Samaviseradmed AND Avier.[From] = View_19.[From]"
                                        gensqlstr = gensqlstr & " WHERE (Avier.Samaviseradmed = 0) AND (Avier.[Avtals-ID] = " & ors3.Fields("Avtals-ID").Value & ") AND (Avier.Backad = 0) AND (Avier.Belopp + ISNULL(View_19.Expr1, 0) > 0) AND (Avier.Rest + ISNULL(View_19.Expr2, 0) > 0)"
                                    Else
                                        gensqlstr = "SELECT Avier.[Avtals-ID], Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Avier.Belopp + IIF(ISNULL(View_19.Expr1), 0, View_19.Expr1) AS Belopp, Avier.Rest + IIF(ISNULL(View_19.Expr2), 0, View_19.Expr2) AS Rest,"
                                        gensqlstr = gensqlstr & " Avier.FFDatum, Avier.Fullbetald, Avier.OCR, Avier.avimeddelande, Avier.betsätt, Fastigheter.Bankgiro AS fabg, Fastigheter.Plusgiro AS fapg, Fastighetsägare.Plusgiro AS ägpg, Fastighetsägare.Bankgiro AS ägbg"
                                        gensqlstr = gensqlstr & " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN"
                                        gensqlstr = gensqlstr & " Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN (SELECT Samaviseradmed, [From], SUM(Belopp) AS Expr1, SUM(Rest) AS Expr2, Backad FROM Avier AS Avier_1"
                                        gensqlstr = gensqlstr & " GROUP BY Samaviseradmed, [From], Backad"
                                        gensqlstr = gensqlstr & " HAVING (Backad = 0)) AS View_19 ON Avier.[Avi-ID] = View_19.Samaviseradmed AND Avier.[From] = View_19.[From]"
                                        gensqlstr = gensqlstr & " WHERE (Avier.Samaviseradmed = 0) AND (Avier.[Avtals-ID] = " & ors3.Fields("Avtals-ID").Value & ") AND (Avier.Backad = 0) AND (Avier.Belopp + IIF(ISNULL(View_19.Expr1), 0, View_19.Expr1) > 0) AND (Avier.Rest + IIF(ISNULL(View_19.Expr2), 0, View_19.Expr2) > 0)"
                                    End If


                                    'forts
                                    ors4 = New ADODB.Recordset
                                    ' For each open invoice, the payment text, giro number,
                                    ' invoice row and its line rows are written. bgpgnr is set in
                                    ' every branch below, so no value carries over between
                                    ' invoices.
                                    ors4.Open(gensqlstr, DalrorioMDI.connobj, 2, 3)

                                    Do While ors4.EOF = False
                                        Dim gensqlaviref As String = ""
                                        Dim gensqlaviinf As String = ""


                                        'aviinfo
                                        If ors4.Fields("betsätt").Value = "ag" Then
                                            ' Autogiro, Bankgiro and Bankgiro OCR use the
                                            ' property's bankgiro and fall back to the owner's
                                            ' when it reads as empty. Each read is wrapped in Try
                                            ' because assigning a DBNull field to the String
                                            ' throws, which is treated here as an empty number.
                                            gensqlaviinf = "Autogiro"
                                            Try
                                                bgpgnr = ors4.Fields("fabg").Value
                                            Catch ex As Exception
                                                bgpgnr = ""
                                            End Try
                                            If bgpgnr = "" Then
                                                Try
                                                    bgpgnr = ors4.Fields("ägbg").Value
                                                Catch ex As Exception
                                                    bgpgnr = ""
                                                End Try
                                            End If
                                        ElseIf ors4.Fields("betsätt").Value = "bg" Then
                                            gensqlaviinf = "Bankgiro"
                                            Try
                                                bgpgnr = ors4.Fields("fabg").Value
                                            Catch ex As Exception
                                                bgpgnr = ""
                                            End Try
                                            If bgpgnr = "" Then
                                                Try
                                                    bgpgnr = ors4.Fields("ägbg").Value
                                                Catch ex As Exception
                                                    bgpgnr = ""
                                                End Try
                                            End If
                                        ElseIf ors4.Fields("betsätt").Value = "bgocr" Then
                                            gensqlaviinf = "Bankgiro OCR"
                                            Try
                                                bgpgnr = ors4.Fields("fabg").Value
                                            Catch ex As Exception
                                                bgpgnr = ""
                                            End Try

                                            If bgpgnr = "" Then
                                                Try
                                                    bgpgnr = ors4.Fields("ägbg").Value
                                                Catch ex As Exception
                                                    bgpgnr = ""
                                                End Try
                                            End If

                                        ElseIf ors4.Fields("betsätt").Value = "pg" Then
                                            ' Plusgiro and Plusgiro OCR use the plusgiro numbers
                                            ' the same way: the property's first, the owner's as
                                            ' fallback.
                                            gensqlaviinf = "Plusgiro"
                                            Try
                                                bgpgnr = ors4.Fields("fapg").Value
                                            Catch ex As Exception
                                                bgpgnr = ""
                                            End Try

                                            If bgpgnr = "" Then
                                                Try
                                                    bgpgnr = ors4.Fields("ägpg").Value
                                                Catch ex As Exception
                                                    bgpgnr = ""
                                                End Try
                                            End If
                                        ElseIf ors4.Fields("betsätt").Value = "pgocr" Then
                                            gensqlaviinf = "Plusgiro OCR"
                                            Try
                                                bgpgnr = ors4.Fields("fapg").Value
                                            Catch ex As Exception
                                                bgpgnr = ""
                                            End Try

                                            If bgpgnr = "" Then
                                                Try
                                                    bgpgnr = ors4.Fields("ägpg").Value
                                                Catch ex As Exception
                                                    bgpgnr = ""
                                                End Try
                                            End If

                                        Else
                                            ' Any other betsätt value exports an empty payment
                                            ' text and an empty giro number.
                                            gensqlaviinf = ""
                                            bgpgnr = ""
                                        End If

                                        ' The invoice message is exported as empty text unless
                                        ' avimeddelande holds a value.
                                        If Not ors4.Fields("avimeddelande").Value Is DBNull.Value Then
                                            gensqlaviref = ors4.Fields("avimeddelande").Value
                                        End If


                                        'skriver in aviinfo som standardtext
                                        gensqlcmd = gensql.CreateCommand
                                        ' Belopp and Rest use InvariantCulture for a decimal
                                        ' point. AvtalID is the portal contract id read back
                                        ' earlier, which links the invoice to its contract. The
                                        ' payment text and giro number go in as bgpg and bgpgnr.
                                        gensqlcmd.CommandText = "INSERT INTO Boendeportal_Avier ([Kund-ID], [Avi-ID], Avinummer, Period, [From], Tom, Belopp, Rest, FFDatum, Fullbetald, OCR, avimeddelande, AvtalID, bgpg, bgpgnr) VALUES (" & gensqlkundid & ", " & ors4.Fields("Avi-ID").Value & ", @avinummer, @period, @from, @tom, " & Convert.ToString(ors4.Fields("Belopp").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & Convert.ToString(ors4.Fields("Rest").Value, System.Globalization.CultureInfo.InvariantCulture) & ", @ffdatum, @fullbetald, @ocr, @avimeddelande, " & apid & ", @bgpg, @bgpgnr)"
                                        LäggTillTextparameter(gensqlcmd, "@avinummer", ors4.Fields("Avinummer").Value)
                                        LäggTillTextparameter(gensqlcmd, "@period", ors4.Fields("Period").Value)
                                        LäggTillTextparameter(gensqlcmd, "@from", ors4.Fields("From").Value)
                                        LäggTillTextparameter(gensqlcmd, "@tom", ors4.Fields("Tom").Value)
                                        LäggTillTextparameter(gensqlcmd, "@ffdatum", ors4.Fields("FFDatum").Value)
                                        LäggTillTextparameter(gensqlcmd, "@fullbetald", ors4.Fields("Fullbetald").Value)
                                        LäggTillTextparameter(gensqlcmd, "@ocr", ors4.Fields("OCR").Value)
                                        LäggTillTextparameter(gensqlcmd, "@avimeddelande", gensqlaviref)
                                        LäggTillTextparameter(gensqlcmd, "@bgpg", gensqlaviinf)
                                        LäggTillTextparameter(gensqlcmd, "@bgpgnr", bgpgnr)
                                        i = gensqlcmd.ExecuteNonQuery()

                                        Dim gensqlavoid As Long = 0

                                        ' The portal's AviID for the invoice just inserted is read
                                        ' back. While it stays 0, no line rows are exported for
                                        ' the invoice.
                                        gensqlstr = "SELECT * FROM Boendeportal_Avier WHERE [Kund-ID] = " & gensqlkundid & " AND [Avi-ID] = " & ors4.Fields("Avi-ID").Value & ";"
                                        gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)
                                        If gensqlreader.HasRows = True Then
                                            gensqlreader.Read()
                                            gensqlavoid = gensqlreader("AviID")
                                        End If
                                        gensqlreader.Close()
                                        gensqlreader.Dispose()


                                        If gensqlavoid > 0 Then

                                            ' The flag is True at the start of every invoice. The
                                            ' loop below therefore writes nothing for the first
                                            ' matching row and inserts every later one; with rows
                                            ' A, B and C, only B and C are written.
                                            exporteraaviinfo = True

                                            Try
                                                gensqlstr = "SELECT radtext, Belopp2"
                                                ' Text rows of this invoice dated on its From date,
                                                ' excluding payments, credits, undone rows and
                                                ' refunded rows, in Avirad-ID order. Belopp2 is the
                                                ' amount exported for each.
                                                gensqlstr = gensqlstr & " FROM Avirader WHERE [Avi-ID] = " & ors4.Fields("Avi-ID").Value & " AND NOT radtext IS NULL AND betalning = 0 AND kreditering = 0 AND ångrad = 0 AND återbetald = 0 AND Datum = '" & ors4.Fields("From").Value & "' ORDER BY [Avirad-ID];"
                                                ors5 = New ADODB.Recordset
                                                ors5.Open(gensqlstr, DalrorioMDI.connobj, 2, 3)

                                                Do While ors5.EOF = False

                                                    If Not exporteraaviinfo Then
                                                        gensqlcmd = gensql.CreateCommand
                                                        gensqlcmd.CommandText = "INSERT INTO Boendeportal_Avirader (AviID, Text, Belopp, [Kund-ID]) VALUES (" & gensqlavoid & ", @text, " & Convert.ToString(ors5.Fields("Belopp2").Value, System.Globalization.CultureInfo.InvariantCulture) & ", " & gensqlkundid & ")"
                                                        LäggTillTextparameter(gensqlcmd, "@text", ors5.Fields("radtext").Value)
                                                        i = gensqlcmd.ExecuteNonQuery()
                                                    End If

                                                    exporteraaviinfo = False

                                                    ors5.MoveNext()
                                                Loop

                                                ors5.Close()
                                                ors5 = Nothing
                                            Catch ex As Exception
                                                'tömmer gamla
                                                gensqlcmd = gensql.CreateCommand
                                                ' Any error while reading or writing these rows
                                                ' switches to recomputing the invoice. The rows
                                                ' already written for this AviID are deleted first,
                                                ' so the recomputed rows replace them rather than
                                                ' add to them.
                                                gensqlcmd.CommandText = "DELETE Boendeportal_Avirader WHERE AviID = " & gensqlavoid & " AND [Kund-ID] = " & gensqlkundid
                                                i = gensqlcmd.ExecuteNonQuery()

                                                ' API.BeräknaAvi recomputes the invoice by its local
                                                ' Avi-ID. Only the computed invoice whose from
                                                ' equals this invoice's From supplies rows, with
                                                ' amounts in InvariantCulture, and Exit For stops
                                                ' after that first match. An error in this Catch is
                                                ' not caught again and ends the export through the
                                                ' outer Finally.
                                                MyAviBatch = API.BeräknaAvi(ors4.Fields("Avi-ID").Value, False)
                                                For Each ebört As Avisering.avi In MyAviBatch.avier
                                                    If ebört.from = ors4.Fields("From").Value Then
                                                        For Each enrad As Avisering.avirad In ebört.avirader

                                                            gensqlcmd = gensql.CreateCommand
                                                            gensqlcmd.CommandText = "INSERT INTO Boendeportal_Avirader (AviID, Text, Belopp, [Kund-ID]) VALUES (" & gensqlavoid & ", @text, " & enrad.belopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & gensqlkundid & ")"
                                                            LäggTillTextparameter(gensqlcmd, "@text", enrad.text)
                                                            i = gensqlcmd.ExecuteNonQuery()

                                                        Next
                                                        Exit For
                                                    End If
                                                Next
                                            End Try
                                        End If


                                        ors4.MoveNext()
                                    Loop

                                    ors4.Close()
                                    ors4 = Nothing
                                End If
                            End If
                            ors3.MoveNext()
                        Loop

                        ors3.Close()
                        ors3 = Nothing

                    End If

                    '======================================================================================================================

                    'lägg till default-admin
                    Dim gensqladm As New frmVäljBoendeportaladmin
                    ' gensqladmlvi ends up as the last item added, so the label below shows the
                    ' name sorted last. When the customer has no residents, the label is left
                    ' unchanged.
                    Dim gensqladmlvi As ListViewItem = Nothing

                    gensqladm.ListView1.Columns.Add("e-post")

                    ' Lists every portal resident of this customer, including residents kept from
                    ' earlier exports. HGID, the portal's row id, goes into each item's Tag.
                    gensqlstr = "SELECT HGID, [Hyresgäst-ID], Namn, Personnummer, epost, Admin FROM Boendeportal_Hyresgäster WHERE [Kund-ID] = " & gensqlkundid & " ORDER BY Namn;"
                    gensqlreader = DalrorioMDI.ÖppnaSQLTabell(gensql, gensqlstr)

                    Do While gensqlreader.Read

                        gensqladmlvi = gensqladm.ListView1.Items.Add(gensqlreader("Namn"))
                        gensqladmlvi.Tag = gensqlreader("HGID")
                        ' The second column shows the fixed mask xxxxxx-xxxx, so no personal
                        ' number is displayed. E-mail is converted with ToString, so a DBNull
                        ' value shows as empty text.
                        gensqladmlvi.SubItems.Add("xxxxxx-xxxx")
                        gensqladmlvi.SubItems.Add(gensqlreader("epost").ToString())

                        ' Residents already flagged Admin = -1 start checked, so confirming
                        ' without changes keeps the current admins.
                        If gensqlreader("Admin") = -1 Then
                            gensqladmlvi.Checked = True
                        End If

                    Loop
                    gensqlreader.Close()
                    gensqlreader.Dispose()

                    If Not gensqladmlvi Is Nothing Then gensqladm.Label1.Text = gensqladmlvi.Text
                    gensqladm.Button1.Visible = True

                    ' Cancelling leaves every Admin flag as it was. OK first clears all of this
                    ' customer's flags, then sets -1 for each checked item.
                    If gensqladm.ShowDialog = DialogResult.OK Then

                        gensqlcmd = gensql.CreateCommand
                        gensqlcmd.CommandText = "UPDATE Boendeportal_Hyresgäster SET Admin = 0 WHERE [Kund-ID] = " & gensqlkundid
                        i = gensqlcmd.ExecuteNonQuery()

                        For Each gensqllv As ListViewItem In gensqladm.ListView1.CheckedItems

                            Dim hgtag As Long = 0
                            Dim hgidtag As Long = 0
                            Dim hyresgäst As cl_skapa.hyresgäst = Nothing

                            Try

                                ' Tag holds a Long HGID for a listed resident, or a
                                ' cl_skapa.hyresgäst object for a contact added in the dialog.
                                ' Each cast is tried on its own, and a failed cast gives Nothing
                                ' or 0, which tells the two cases apart.
                                hyresgäst = gensqllv.Tag
                            Catch ex As Exception
                                hyresgäst = Nothing
                            End Try

                            Try
                                hgidtag = gensqllv.Tag
                            Catch ex As Exception
                                hgidtag = 0
                            End Try

                            If hgidtag > 0 Then

                                gensqlcmd = gensql.CreateCommand
                                gensqlcmd.CommandText = "UPDATE Boendeportal_Hyresgäster SET Admin = -1 WHERE [Kund-ID] = " & gensqlkundid & " AND HGID = " & gensqllv.Tag
                                i = gensqlcmd.ExecuteNonQuery()

                            ElseIf Not hyresgäst Is Nothing Then 'hgid = 0 = ny kontakt

                                ' A new contact is saved to the local database first. Only when
                                ' Save returns True is it inserted in the portal as an admin, with
                                ' its HyresgästID, name, home telephone and e-mail; the other text
                                ' fields are empty.
                                If hyresgäst.Save(DalrorioMDI.connobj) = True Then

                                    gensqlcmd = gensql.CreateCommand
                                    gensqlcmd.CommandText = "INSERT INTO Boendeportal_Hyresgäster ([Kund-ID], [Hyresgäst-ID], Namn, Personnummer, Attention, telefon_hem, Telefon_arbete, Mobil, epost, Telefax, UppdateradAvHG, UppdateradAvHGNär, Admin) VALUES (" & gensqlkundid & ", " & hyresgäst.HyresgästID & ", @namn, '', '', @telhem, '', '', @epost, '', 0, '', -1)"
                                    LäggTillTextparameter(gensqlcmd, "@namn", hyresgäst.Namn)
                                    LäggTillTextparameter(gensqlcmd, "@telhem", hyresgäst.Hemtelefon)
                                    LäggTillTextparameter(gensqlcmd, "@epost", hyresgäst.epost)
                                    i = gensqlcmd.ExecuteNonQuery()

                                End If
                            End If
                        Next
                    End If

                    ' A fresh dialog is created for each owner, so each one is disposed here,
                    ' inside the owner loop.
                    gensqladm.Dispose()
                    gensqladm = Nothing
                End If
            Next

            ' Shown once after all checked owners, even when single steps reported errors along
            ' the way.
            MsgBox("Export till boendeportal klar", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Klart")
        End If
        Finally
            ' Runs on every exit from the outer Try, including the early Exit Sub calls and
            ' uncaught exceptions, so the portal connection is released.
            gensql.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a parameter whose value is always a String. Nothing and DBNull become empty text;
    ''' anything else goes through CStr, so dates and numbers arrive as text in the current
    ''' culture's format and a Boolean True arrives as "True". For example, a DBNull UppsagtDatum is
    ''' stored as ''.
    ''' </summary>
    Private Shared Sub LäggTillTextparameter(kmd As SqlCommand, namn As String, värde As Object)
        If värde Is Nothing OrElse TypeOf värde Is DBNull Then
            kmd.Parameters.AddWithValue(namn, "")
        Else
            kmd.Parameters.AddWithValue(namn, CStr(värde))
        End If
    End Sub
End Class
