' Builds the reminder tree on this form. Each call clears TreeView1 and then adds top-level
' headings, one per check that applies, with child nodes for the rows that need attention. Most
' checks open an ADODB recordset on the shared connection, walk it, and turn each qualifying row
' into a TreeNode. The node's Tag carries either a prefixed ID string or a domain object fetched
' through the Database_* collections or the API helpers. Settings in progsetting decide which
' checks run, which company-specific query variant is used, and how many days ahead (glömejdagar)
' a reminder starts to show. In most checks, icon index 1 marks a heading with something to act on
' and 0 one without, and a count in parentheses is appended once the rows are walked.
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class frmGlömej
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reuses the open connection in connobj for nearly every query. Before it runs, progsetting
    ''' must hold the flags, the company name, CurrentUser and glömejdagar. The Database_*
    ''' collections must also be loaded, because rows are turned into objects only through their
    ''' GetObjektFromID lookups or by walking those collections. The method overwrites the
    ''' form-level fields conn and newsnode and touches form controls, so it belongs on the UI
    ''' thread. Each section runs independently, in a fixed order that sets the order of the
    ''' headings in the tree.
    ''' </summary>
    Public Sub Visa()
        ' One SQL text variable is shared by every section. Each block overwrites it completely
        ' before opening its recordset, so no text carries over between sections.
        Dim sqlmedd As String = ""

        ' This method never sets Label2 back to hidden. Once the setting has shown it, it stays
        ' visible on later rebuilds of the same form instance.
        If progsetting.visakomihågperanvändare = True Then
            Label2.Visible = True
        End If

        ' rs holds the main recordset of whichever section is running and is reopened for each
        ' query. rs2 is used only for nested lookups that run while rs is still positioned on a
        ' row, such as per-property access checks and per-invoice row sums. The two must therefore
        ' not share one variable.
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim datumstr As String
        Dim aobj As cl_skapa.avtal
        Dim hobj As cl_skapa.hyresobjekt
        Dim dobj As cl_skapa.dokument
        Dim kontrolldatum As Date
        Dim borgenobj As cl_skapa.borgen
        Dim ahobj As cl_skapa.Andrahandsuthyrning
        Dim beskrivning As String
        ' visapunkt decides whether an Åtgärder or Komihåg row becomes a node at all. bakgrund
        ' switches its icon from 2 to 3 when the item's date is within the fixed 14-day window or
        ' already past.
        Dim visapunkt, bakgrund As Boolean
        Dim åtgobj As cl_teknik.Åtg
        Dim postitobj As cl_skapa.postitlapp
        Dim pobj As cl_skapa.planåtg
        ' datum and datumstr are scratch values that later sections reassign before each use. Here
        ' they hold today's date, and the reminder sections later replace them with computed
        ' reminder dates.
        Dim datum As Date = DateTime.Now
        datumstr = datum.ToShortDateString

        ' From here on, conn and connobj refer to the same connection object. Later sections open
        ' recordsets through either name interchangeably.
        conn = connobj

        ' Clearing first makes each call rebuild the whole tree from scratch, so calling Visa
        ' again after data changes does not duplicate headings.
        TreeView1.Nodes.Clear()
        ' The wait cursor stays on through all sections. The normal end of the method restores it,
        ' and so does the portal connection-error path before its message box.
        Me.Cursor = Cursors.WaitCursor

        'Nyheter
        Dim testnode As TreeNode
        ' Both counters are locals, so they start at zero on each call. antnyheter counts every
        ' listed news item and antolästa the ones still marked unread.
        Dim antnyheter, antolästa As Integer
        ' The web news check (setting "check for news") stores new items in Nyheter first.
        If progsetting.checkfornew_nyheter Then Checkfornyheter()
        ' The news heading is built when the visanyheter setting is on, or when the company name
        ' equals the one tested here, even with the setting off.
        If progsetting.visanyheter = True Or progsetting.company = "Företaget ABB" Then
            newsnode = New TreeNode("Nyheter")
            newsnode.ImageIndex = 0
            newsnode.SelectedImageIndex = 0
            Dim newstr As String = ""
            ' With a logged-in user, only that user's unread news rows are fetched. Without one,
            ' unread news for every user is listed.
            If progsetting.CurrentUser IsNot Nothing Then
                newstr = "SELECT * FROM Nyheter WHERE Läst = 0 AND [Användar-ID] = " & progsetting.CurrentUser.ID & " ORDER BY Datum;"
            Else
                newstr = "SELECT * FROM Nyheter WHERE Läst = 0 ORDER BY Datum;"
            End If
            rs = New ADODB.Recordset
            rs.Open(newstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False

                ' Each news row becomes a child node. Its Tag is the text "Nyhet" followed by the
                ' row ID, so ID 17 gives "Nyhet17", letting one string carry both the kind and the
                ' key.
                testnode = New TreeNode(rs.Fields("Rubrik").Value)
                testnode.Tag = "Nyhet" & rs.Fields("Nyheter-ID").Value
                newsnode.Nodes.Add(testnode)
                antnyheter = antnyheter + 1

                ' Each item first gets the read icon 12, which the unread check replaces with 11.
                ' The query already keeps only rows with Läst = 0, so every fetched row passes
                ' that check, and antolästa ends equal to antnyheter.
                testnode.ImageIndex = 12
                testnode.SelectedImageIndex = 12

                If rs.Fields("Läst").Value = 0 Then
                    antolästa = antolästa + 1
                    testnode.ImageIndex = 11
                    testnode.SelectedImageIndex = 11

                End If

                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing

            ' The heading text grows in steps. With 3 fetched items it becomes "Nyheter (3 st
            ' varav 3 olästa)". The Else branch closes the parenthesis alone when no unread item
            ' was counted.
            If antnyheter > 0 Then
                newsnode.ImageIndex = 1
                newsnode.SelectedImageIndex = 1
                newsnode.Text = newsnode.Text & " (" & antnyheter & " st"
                If antolästa > 0 Then
                    newsnode.Text = newsnode.Text & " varav " & antolästa & " olästa)"
                Else
                    newsnode.Text = newsnode.Text & ")"
                End If
                ' The news heading joins the tree only when at least one item was found. With no
                ' news the field newsnode still holds the unattached node, but nothing is shown.
                TreeView1.Nodes.Add(newsnode)
            End If
        End If

        'Kontroll om det finns delad utrustning kopplad till Fastighetsnivå då inte kan hantera Utrustningsansvar korrekt
        Dim uppsnode As TreeNode
        Dim antal As Integer
        ' Both buttons are disabled at the start of every rebuild, and nothing in this method
        ' enables them again.
        Button3.Enabled = False
        Button4.Enabled = False

        ' This check looks for equipment rows that are linked to a rental object but have Rum-ID 0
        ' while Utrustning-ID is above 0, that is, equipment placed on an object without a room.
        ' Only the existence of such a row matters. The resulting heading has no children and no
        ' count.
        If progsetting.hartf = True Then
            'Utrustning delas på fastigheter av en viss ägare
            If progsetting.CurrentUser IsNot Nothing Then
                ' With a user, the join through AnvÅtkomst on Fastighetsägare-ID keeps only
                ' objects whose owner the user may reach with Åtkomst -1. GROUP BY collapses the
                ' duplicate rows that the joins can produce, and HAVING applies the room and user
                ' filters after grouping.
                sqlmedd = "SELECT Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM ((Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((Hyresobjekt.[HyresObjekt-ID]) Is Not Null))"
                sqlmedd = sqlmedd & " GROUP BY Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " HAVING (((Hyresobjektsutrustning.[Utrustning-ID])>0) AND ((Hyresobjektsutrustning.[Rum-ID])=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"

            Else
                sqlmedd = "SELECT Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID]"
                sqlmedd = sqlmedd & " FROM Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sqlmedd = sqlmedd & " WHERE (((Hyresobjekt.[HyresObjekt-ID]) Is Not Null))"
                sqlmedd = sqlmedd & " GROUP BY Hyresobjektsutrustning.[Utrustning-ID], Hyresobjektsutrustning.[Rum-ID]"
                sqlmedd = sqlmedd & " HAVING (((Hyresobjektsutrustning.[Utrustning-ID])>0) AND ((Hyresobjektsutrustning.[Rum-ID])=0));"

            End If
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' One returned row is enough to add the warning heading. Icon 4 is used only by this
            ' heading in this method.
            If rs.EOF = False Then
                uppsnode = New TreeNode("Det finns OKOPPLAD utrustning på ett eller flera objekt")
                uppsnode.ImageIndex = 4
                uppsnode.SelectedImageIndex = 4

                TreeView1.Nodes.Add(uppsnode)

            End If
            rs.Close()
            rs = Nothing

        End If

        'Skapa xml-fil för export
        If progsetting.company = "Exempelbyggen HB" Or progsetting.company = "Företaget AB" Then
            uppsnode = New TreeNode("Skapa xml-fil för export")
            uppsnode.ImageIndex = 1
            uppsnode.SelectedImageIndex = 1
            TreeView1.Nodes.Add(uppsnode)

        End If

        'Bokföringsfil till Agresso
        If progsetting.company = "Norsjölägenheter AB" Then
            ' This company always sees the accounting-file heading. Its icon switches to 1 only
            ' when NorLgh has at least one row with Bokförd = 0, meaning rows not yet booked.
            uppsnode = New TreeNode("Skapa bokföringsfil till Agresso")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            sqlmedd = "SELECT * FROM NorLgh WHERE Bokförd = 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If

            rs.Close()
            rs = Nothing
        End If

        'Skapa inkassofil
        If progsetting.company = "SEM-System AB" Or progsetting.company = "Företaget AB" Then
            uppsnode = New TreeNode("Skapa inkassofil till Resultat Finans på obetalda avier")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)

            ' A qualifying invoice is marked for collection (Inkasso = 1), has no send mark (empty
            ' or NULL inkassoskickat) and still has an amount left (Rest > 0). One such row turns
            ' the heading icon to 1.
            sqlmedd = "SELECT * FROM Avier WHERE Inkasso = 1 AND (inkassoskickat = '' OR inkassoskickat is null) AND Rest > 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            rs.Close()
            rs = Nothing
            sqlmedd = "SELECT * FROM Avier WHERE Inkasso = 1 AND inkassoskickat <> '' AND Rest <= 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
            End If

            rs.Close()
            rs = Nothing

        Else
            uppsnode = New TreeNode("Skapa inkassofil på obetalda avier")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)

            ' The generic collection heading uses the same three conditions as the
            ' company-specific branch above, so both labels react to the same invoices.
            sqlmedd = "SELECT * FROM Avier WHERE Inkasso = 1 AND (inkassoskickat = '' OR inkassoskickat is null) AND Rest > 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            rs.Close()
            rs = Nothing
        End If

        ' A further collection heading for two company names. One of them also matches the earlier
        ' company test, so that company sees two collection headings, both driven by the same
        ' unsent-invoice query.
        If progsetting.company = "Nordic Life Förvaltning AB" Or progsetting.company = "Företaget AB" Then

            uppsnode = New TreeNode("Skapa inkassofil till Colligent på obetalda avier")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)

            sqlmedd = "SELECT * FROM Avier WHERE Inkasso = 1 AND (inkassoskickat = '' OR inkassoskickat is null) AND Rest > 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            rs.Close()
            rs = Nothing
            sqlmedd = "SELECT * FROM Avier WHERE Inkasso = 1 AND inkassoskickat <> '' AND Rest <= 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
            End If
            rs.Close()
            rs = Nothing
        End If

        'Boendeportal
        If progsetting.boendeportal = True And progsetting.boendeportal_användarnamn <> "" Then
            ' The connection variable is declared outside the Try so that the Finally block can
            ' dispose whatever was opened, even when a later query throws.
            Dim myConn As SqlConnection = Nothing
            Try
                Dim myRdr As SqlDataReader = Nothing
                Dim fel As Boolean = False
                Dim fastid As Int64 = 0
                Dim information As String = ""

                ' This inner Try catches only failures to open the connection. It resets the
                ' cursor, sets fel and shows a message, so the credential and tenant queries are
                ' skipped while the rest of Visa goes on.
                Try
                    If myConn Is Nothing Then
                        myConn = New SqlConnection()
                        ' The server name comes from Värd with the key shown here, and the
                        ' database name is fixed. The connection opens only when myConn is still
                        ' Nothing, which holds on each call because it is a fresh local.
                        myConn.ConnectionString = "server=" & Värd("DALRORIO_DATAHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=<användare>;pwd=<lösenord>;database=Boendeportal"
                        myConn.Open()
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    fel = True
                    MsgBox("Kommunikationen fungerade inte med boendeportalen.", MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal, "Fel")
                    'End Kontrol inloggning boendeportal
                End Try


                ' The stored manager number and password are passed as SqlCommand parameters
                ' rather than joined into the SQL text, and both must match one row in
                ' Boendeportal_Förvaltare.
                If fel = False And progsetting.boendeportal_användarnamn <> "" Then

                    sqlmedd = "SELECT * FROM Boendeportal_Förvaltare WHERE [Förvaltarenummer] = @förvaltarenummer AND Lösenord = @lösenord;"

                    Dim kontrollcmd As New SqlCommand(sqlmedd, myConn)
                    kontrollcmd.Parameters.AddWithValue("@förvaltarenummer", progsetting.boendeportal_användarnamn)
                    kontrollcmd.Parameters.AddWithValue("@lösenord", progsetting.boendeportal_lösenord)
                    myRdr = kontrollcmd.ExecuteReader()

                    ' No matching row means the number or password is wrong, or the manager is not
                    ' registered in the portal. fel is set so the tenant query below is skipped.
                    If myRdr.HasRows = False Then

                        fel = True
                        MsgBox("Kundnumret/lösenord fungerade inte med boendeportalen." & API.API_NL & API.API_NL & "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal, "Fel")

                    Else
                        ' The first matching row's FörvID becomes fastid, which filters the tenant
                        ' query below. The reader is closed and disposed before a new reader is
                        ' opened on the same connection.
                        myRdr.Read()
                        fastid = myRdr("FörvID")

                    End If

                    myRdr.Close()
                    myRdr.Dispose()

                    If fel = False Then

                        ' This query lists tenants of this manager who changed their own details
                        ' in the portal. AND binds tighter than OR, so the WHERE reads as (FörvID
                        ' = fastid AND UppdateradAvHG = -1) OR (FörvID = fastid AND UppdateradAvHG
                        ' = 1).
                        sqlmedd = "SELECT dbo.Boendeportal_Kunder.FörvID, dbo.Boendeportal_Hyresgäster.UppdateradAvHG, dbo.Boendeportal_Hyresgäster.UppdateradAvHGNär, dbo.Boendeportal_Hyresgäster.[Hyresgäst-ID], dbo.Boendeportal_Hyresgäster.Namn, dbo.Boendeportal_Hyresgäster.Personnummer, dbo.Boendeportal_Hyresgäster.Attention, dbo.Boendeportal_Hyresgäster.Telefon_hem, dbo.Boendeportal_Hyresgäster.Telefon_arbete, dbo.Boendeportal_Hyresgäster.Mobil, dbo.Boendeportal_Hyresgäster.epost, dbo.Boendeportal_Hyresgäster.Telefax"
                        sqlmedd = sqlmedd & " FROM dbo.Boendeportal_Kunder INNER JOIN dbo.Boendeportal_Hyresgäster ON dbo.Boendeportal_Kunder.[Kund-ID] = dbo.Boendeportal_Hyresgäster.[Kund-ID]"
                        sqlmedd = sqlmedd & " WHERE (dbo.Boendeportal_Kunder.FörvID = " & fastid & ") AND (dbo.Boendeportal_Hyresgäster.UppdateradAvHG = -1) OR (dbo.Boendeportal_Kunder.FörvID = " & fastid & ") AND (dbo.Boendeportal_Hyresgäster.UppdateradAvHG = 1)"

                        ' Only HasRows is read from this reader, and no rows are turned into child
                        ' nodes.
                        myRdr = ÖppnaSQLTabell(myConn, sqlmedd)

                        ' Here a heading with updated tenant rows gets icon 0 and one without gets
                        ' icon 1. The text is the same in both cases. The shared field newsnode is
                        ' reused, so after this point it no longer refers to the news heading.
                        If myRdr.HasRows = True Then
                            newsnode = New TreeNode("Uppdaterade uppgifter från boende")
                            newsnode.ImageIndex = 0
                            newsnode.SelectedImageIndex = 0
                        Else
                            newsnode = New TreeNode("Uppdaterade uppgifter från boende")
                            newsnode.ImageIndex = 1
                            newsnode.SelectedImageIndex = 1

                        End If
                        myRdr.Close()
                        myRdr.Dispose()
                        TreeView1.Nodes.Add(newsnode)

                    End If

                End If
            Catch exvb As Exception

                ' Any other failure in the portal block, such as a query error, ends up here as a
                ' critical message with the exception text. The Finally block still disposes the
                ' connection.
                MsgBox("Fel när boendeportal skulle kontroleras." & API.API_NL & API.API_NL & exvb.Message.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, "Fel")

            Finally
                If myConn IsNot Nothing Then
                    myConn.Dispose()
                End If
            End Try
        End If

        'Mobila enheter
        If progsetting.harmobilaenheter = True Then
            ' Kollaåtgärder returns a sentence, and a heading is added only when that sentence
            ' equals this exact text. Any other returned text adds nothing, so rewording the
            ' message there must be mirrored here.
            Dim åtgärdsrad As String = Kollaåtgärder()
            If åtgärdsrad = "Det finns nya eller uppdaterade åtgärder som inte är hämtade." Then
                uppsnode = New TreeNode(åtgärdsrad)
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                TreeView1.Nodes.Add(uppsnode)

            End If
        End If

        'Kontroll om det finns nya attester för visning
        If progsetting.harförvaltarportal = True Then
            ' Kollaattester returns a Collection of strings. The first string becomes a top-level
            ' heading and each later string becomes a child of it. For three strings that gives
            ' one heading with two children, and an empty collection adds nothing.
            Dim attestcoll As Collection = Kollaattester()
            Dim first As Boolean = True
            Dim subnode As TreeNode

            For Each attest As String In attestcoll
                If first = True Then
                    first = False
                    uppsnode = New TreeNode(attest)
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                    TreeView1.Nodes.Add(uppsnode)
                Else
                    subnode = New TreeNode(attest)
                    subnode.ImageIndex = 1
                    subnode.SelectedImageIndex = 1
                    uppsnode.Nodes.Add(subnode)
                End If

            Next

        End If

        ' kategori and kategorinod track the category group currently being filled while the
        ' contract rows are walked in category order.
        Dim kategori As String = ""
        Dim kategorinod As TreeNode = Nothing

        'Sammanställning
        uppsnode = New TreeNode("Avtal som skall sägas upp/förlängas")
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        ' For this company, access is checked per property through AnvÅtkomstFastighet on
        ' Fastighets-ID. Other companies check per owner through AnvÅtkomst on Fastighetsägare-ID.
        ' The same split recurs in most later sections. This branch reads CurrentUser.ID without
        ' the Nothing check used in the other branch, so it needs a logged-in user.
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa
            sqlmedd = "SELECT Avtal.*, AnvÅtkomstFastighet.[Användar-ID], Kategorier.KategoriNamn, AnvÅtkomstFastighet.Åtkomst"
            sqlmedd = sqlmedd & " FROM (((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            ' Only contracts with a real end date are fetched, since the placeholder value marks
            ' an open-ended contract. Rows are sorted by category name first, which the grouping
            ' loop below depends on.
            sqlmedd = sqlmedd & " WHERE (((Avtal.Tomdatum)<>'____-__-__')) AND (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1)) ORDER BY Kategorier.KategoriNamn, Avtal.Tomdatum;"

        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT Avtal.*, AnvÅtkomst.[Användar-ID], Kategorier.KategoriNamn, AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM (((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.Tomdatum)<>'____-__-__')) AND (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Kategorier.KategoriNamn, Avtal.Tomdatum;"
            Else
                ' Without a current user there is no access join, so contracts under every owner
                ' are listed.
                sqlmedd = "SELECT Avtal.*, Kategorier.KategoriNamn"
                sqlmedd = sqlmedd & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.Tomdatum)<>'____-__-__')) ORDER BY Kategorier.KategoriNamn, Avtal.Tomdatum;"
            End If
        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While rs.EOF = False
            ' A new category name closes the previous group. Its node is attached only if it
            ' received children, and a fresh node is then created. For rows in categories A, A, B,
            ' the A node is attached when the first B row arrives, provided an A contract
            ' qualified. Groups with no qualifying contracts are dropped.
            If rs.Fields("KategoriNamn").Value <> kategori Then

                If kategori <> "" Then
                    If kategorinod IsNot Nothing Then
                        If kategorinod.Nodes.Count > 0 Then
                            uppsnode.Nodes.Add(kategorinod)
                        End If
                    End If

                End If

                kategorinod = New TreeNode(rs.Fields("KategoriNamn").Value)
            End If
            kategori = rs.Fields("KategoriNamn").Value

            'Studerar PK:N  OBS: Studerar datum för uppsägning ej utflyttning
            If rs.Fields("Tomdatum").Value > DateTime.Now.ToShortDateString Then
                datum = rs.Fields("Tomdatum").Value
                ' The reminder date is the end date minus the notice period in months, looked up
                ' through UppsägningsTid-ID, minus glömejdagar days. For example, an end date 4
                ' months ahead with 3 months' notice and glömejdagar 30 gives a date 1 month ahead
                ' minus 30 days, so the contract starts showing at about today.
                datum = datum.AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("UppsägningsTid-ID").Value).Månader)
                datum = datum.AddDays(-1 * progsetting.glömejdagar)


                datumstr = datum.ToShortDateString.ToString
                ' Both sides are short-date strings, so the contract is listed once its reminder
                ' date is today or earlier, up to the end date itself.
                If datumstr <= DateTime.Now.ToShortDateString.ToString Then

                    'Avtalet gäller eller har gällt
                    'Avtalet är uppsagt
                    If rs.Fields("Uppsagt").Value = -1 Then
                        testnode = New TreeNode(Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value).Namn & " är uppsagt fr.o.m " & rs.Fields("Tomdatum").Value & ", " & Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value).Namn)

                    Else

                        testnode = New TreeNode(Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value).Namn & " senaste uppsägning sker " & CDate(rs.Fields("Tomdatum").Value).AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("UppsägningsTid-ID").Value).Månader).ToShortDateString.ToString & ", " & Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value).Namn)

                    End If

                    ' The Tag is "a" followed by the contract ID, so ID 123 gives "a123". Other
                    ' contract sections use the same form, so the same prefix-and-ID format must
                    ' be kept when adding sections.
                    testnode.Tag = "a" & rs.Fields("Avtals-ID").Value
                    testnode.ImageIndex = 5
                    testnode.SelectedImageIndex = 5
                    ' The category node and the heading switch to icon 1 when the first qualifying
                    ' contract is added. They are not switched back for later rows.
                    kategorinod.ImageIndex = 1
                    kategorinod.SelectedImageIndex = 1
                    kategorinod.Nodes.Add(testnode)
                    antal = antal + 1
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1

                End If
            End If

            rs.MoveNext()
        End While
        rs.Close()
        ' After the loop the last category node is attached. As inside the loop, it is
        ' attached only when it has children. If the query returns no rows,
        ' kategorinod stays Nothing and nothing is added.
        If kategorinod IsNot Nothing AndAlso kategorinod.Nodes.Count > 0 Then
            uppsnode.Nodes.Add(kategorinod)
        End If
        ' The count covers qualifying contracts across all categories, giving for example "(5)".
        uppsnode.Text = uppsnode.Text & " (" & antal & ")"


        'Omförhandling
        If progsetting.stegversion > 1 Then
            ' Lists contracts marked both terminated (Uppsagt = -1) and for renegotiation
            ' (Omförhandling = -1) that have an end date. No date window is applied, so every such
            ' row is shown.
            uppsnode = New TreeNode("Avtal som skall omförhandlas")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa
                sqlmedd = "SELECT Avtal.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.Tomdatum)<>'____-__-__')) AND (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND Avtal.Uppsagt=-1 AND Avtal.Omförhandling=-1) ORDER BY Avtal.Tomdatum;"
            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT Avtal.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avtal.Tomdatum)<>'____-__-__')) AND (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND Avtal.Uppsagt=-1 AND Avtal.Omförhandling=-1) ORDER BY Avtal.Tomdatum;"
                Else
                    sqlmedd = "SELECT Avtal.* FROM Avtal WHERE (((Avtal.Tomdatum)<>'____-__-__') AND Avtal.Uppsagt=-1 AND Avtal.Omförhandling=-1) ORDER BY Avtal.Tomdatum;"
                End If
            End If

            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs.EOF = False

                'Studerar PK:N  OBS: Studerar datum för uppsägning ej utflyttning

                testnode = New TreeNode(Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value).Namn & " är uppsagt fr.o.m " & rs.Fields("Tomdatum").Value & ", " & Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value).Namn)

                testnode.Tag = "a" & rs.Fields("Avtals-ID").Value
                testnode.ImageIndex = 5
                testnode.SelectedImageIndex = 5
                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1

                rs.MoveNext()

            End While
            rs.Close()
            uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        End If
        'Avtal som börjat löpa men som kanske inte är i register

        datum = DateTime.Now
        ' datumstr is reset to today because earlier sections left it holding a reminder date. The
        ' queries below compare Fromdatum against it to find contracts starting after today.
        datumstr = datum.ToShortDateString
        uppsnode = New TreeNode("Avtal som börjar gälla")
        uppsnode.ImageIndex = 0
        ' Unlike the other headings, the selected icon starts at 1 while the normal icon starts at
        ' 0.
        uppsnode.SelectedImageIndex = 1
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa
            sqlmedd = "SELECT Avtal.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
            sqlmedd = sqlmedd & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((Avtal.Fromdatum)>'" & datumstr & "')) AND (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1)) ORDER BY Avtal.Fromdatum;"

        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT Avtal.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.Fromdatum)>'" & datumstr & "')) AND (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Avtal.Fromdatum;"
            Else
                sqlmedd = "SELECT Avtal.* FROM Avtal WHERE (((Avtal.Fromdatum)>'" & datumstr & "')) ORDER BY Avtal.Fromdatum;"
            End If
        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            ' testnode is reset to Nothing first. If the object or tenant lookup throws while the
            ' text is being built, the node never exists and the row is skipped. The "FEL - "
            ' prefix reaches only a node that was already built before the failure.
            Try
                testnode = Nothing
                testnode = New TreeNode(Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value).Namn & " fr.o.m " & rs.Fields("Fromdatum").Value & ", " & Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value).Namn)

                testnode.Tag = "a" & rs.Fields("Avtals-ID").Value
                testnode.ImageIndex = 5
                testnode.SelectedImageIndex = 5
                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            Catch ex As Exception
                If testnode IsNot Nothing Then testnode.Text = "FEL - " & testnode.Text
            End Try
            rs.MoveNext()
        Loop
        rs.Close()
        uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        ' With e-invoicing enabled, this counts EfakturaAvier rows that have no file name yet
        ' (empty or NULL). The count is walked row by row and appended only when above zero.
        If progsetting.efaktura = True Then
            uppsnode = New TreeNode("E-fakturor avier som EJ skickats")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            sqlmedd = "SELECT * FROM EfakturaAvier WHERE fil = '' OR fil IS NULL;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                antal = antal + 1
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            If antal > 0 Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"

            End If

        End If

        'Procentuppräkning
        If progsetting.stegversion > 1 Then

            ' This heading opens the long section that runs only when stegversion > 1. The same
            ' section also holds service contracts, deposits, collection, VAT, deferral,
            ' prepayment and journal checks.
            uppsnode = New TreeNode("Avtal som skall procentuppräknas")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)

            antal = 0

            datum = Now()
            ' The window end is today plus glömejdagar days. A Datum on or before it means the
            ' percentage increase falls within that many days or is already past. With glömejdagar
            ' 30, increases due in the next 30 days or overdue are listed.
            datum = datum.AddDays(progsetting.glömejdagar)

            datumstr = datum.ToShortDateString

            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then

                sqlmedd = "SELECT Procentuppräkning.Datum, Procentuppräkning.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM (((((Procentuppräkning INNER JOIN Avtal ON Procentuppräkning.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Procentuppräkning.Datum)<='" & datumstr & "') AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"
            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT Procentuppräkning.Datum, Procentuppräkning.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM (((((Procentuppräkning INNER JOIN Avtal ON Procentuppräkning.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Procentuppräkning.Datum)<='" & datumstr & "') AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                Else
                    sqlmedd = "SELECT Procentuppräkning.Datum, Procentuppräkning.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn"
                    sqlmedd = sqlmedd & " FROM (((Procentuppräkning INNER JOIN Avtal ON Procentuppräkning.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Procentuppräkning.Datum)<='" & datumstr & "'));"

                End If
            End If


            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False
                Try
                    testnode = Nothing
                    ' The contract is looked up in memory. Rows whose contract is not found are
                    ' skipped without a node.
                    aobj = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                    If aobj IsNot Nothing Then

                        testnode = New TreeNode(rs.Fields("Namn").Value & ", " & rs.Fields("TypNamn").Value & " skall räknas upp " & rs.Fields("Datum").Value)
                        ' The increase is listed only while the contract still runs: its end date
                        ' is today or later, or it holds the open-ended placeholder.
                        If aobj.Tom >= Now.ToShortDateString Or aobj.Tom = "____-__-__" Then
                            testnode.Tag = "a" & rs.Fields("Avtals-ID").Value
                            testnode.ImageIndex = 5
                            testnode.SelectedImageIndex = 5
                            uppsnode.Nodes.Add(testnode)
                            antal = antal + 1
                            uppsnode.ImageIndex = 1
                            uppsnode.SelectedImageIndex = 1
                        End If
                    End If
                Catch ex As Exception
                    If testnode IsNot Nothing Then testnode.Text = "FEL - " & testnode.Text
                End Try
                rs.MoveNext()
            Loop
            rs.Close()
            uppsnode.Text = uppsnode.Text & " (" & antal & ")"


            'Serviceavtal
            uppsnode = New TreeNode("Serviceavtal som skall sägas upp/förlängas")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            Dim addavtal As Boolean = False
            Dim fastigheter As String = ""
            antal = 0

            ' Only service contracts with a real end date are fetched, sorted by end date. The
            ' window check in the loop mirrors the rental contract section but reads
            ' Uppsägningstid-ID from this table.
            sqlmedd = "SELECT Serviceavtal.* FROM Serviceavtal WHERE (((Serviceavtal.Tomdatum)<>'____-__-__'))"
            sqlmedd = sqlmedd & " ORDER BY Serviceavtal.Tomdatum;"

            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False

                If rs.Fields("Tomdatum").Value > DateTime.Now.ToShortDateString Then

                    'Studerar PK:N  OBS: Studerar datum för uppsägning ej utflyttning
                    datum = rs.Fields("Tomdatum").Value
                    datum = datum.AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("Uppsägningstid-ID").Value).Månader)
                    datum = datum.AddDays(-1 * progsetting.glömejdagar)
                    datumstr = datum.ToShortDateString.ToString
                    If datumstr <= DateTime.Now.ToShortDateString.ToString Then
                        ' A contract with an empty Fastigheter field is never listed, whatever its
                        ' dates.
                        If rs.Fields("Fastigheter").Value <> "" Then
                            'Hantera att fastigheterna i avtal ligger som nummer i ett fält
                            Dim fastighetsarray() As String
                            ' Fastigheter holds property IDs separated by commas, for example
                            ' "12,15". Pieces that are not numbers, such as the empty piece
                            ' after a trailing comma, are dropped here. Each remaining piece is
                            ' converted to Int64 through the For Each loop variable.
                            fastighetsarray = Array.FindAll(rs.Fields("Fastigheter").Value.ToString.Split(","), Function(s) IsNumeric(s))
                            fastigheter = ""
                            ' Each property name is looked up in memory. A failing lookup is
                            ' silently ignored, so an unknown ID is simply missing from the joined
                            ' text.
                            For Each I As Int64 In fastighetsarray
                                Try
                                    fastigheter = fastigheter & Database_fastcoll.GetObjektFromID(I).Namn & ", "
                                Catch ex As Exception

                                End Try
                            Next

                            'Kappa de sista ", "
                            If fastigheter.Length > 0 Then
                                ' The trailing separator is cut off: "Alpha, Beta, " becomes
                                ' "Alpha, Beta". The length check keeps Substring from failing
                                ' when no names were found.
                                fastigheter = fastigheter.Substring(0, fastigheter.Length - 2)
                            End If


                            ' For each listed property a nested rs2 query checks whether the user
                            ' has access. The first accessible property adds the contract once and
                            ' Exit For stops the loop. A contract with no accessible property is
                            ' not listed.
                            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then

                                'Kontroll att denne användare har tillgång till dessa
                                For Each I As Int64 In fastighetsarray
                                    addavtal = False
                                    sqlmedd = "SELECT Fastigheter.[Fastighets-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                                    sqlmedd = sqlmedd & " FROM Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                                    sqlmedd = sqlmedd & " WHERE (((Fastigheter.[Fastighets-ID])=" & I & ") AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"

                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If rs2.EOF = False Then
                                        addavtal = True
                                    End If
                                    rs2.Close()
                                    rs2 = Nothing
                                    If addavtal = True Then
                                        'Avtalet gäller eller har gällt
                                        'Avtalet är uppsagt
                                        If rs.Fields("Uppsagt").Value = -1 Then
                                            testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " är uppsagt fr.o.m " & rs.Fields("Tomdatum").Value & " för fastigheter  " & fastigheter)
                                        Else

                                            testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " sker senaste uppsägning " & CDate(rs.Fields("Tomdatum").Value).AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("Uppsägningstid-ID").Value).Månader).ToShortDateString.ToString & " för fastigheter  " & fastigheter)

                                        End If
                                        ' The Tag uses the same "a" prefix as rental contracts but
                                        ' takes its number from Savtal-ID.
                                        testnode.Tag = "a" & rs.Fields("Savtal-ID").Value
                                        testnode.ImageIndex = 5
                                        testnode.SelectedImageIndex = 5
                                        uppsnode.Nodes.Add(testnode)
                                        antal = antal + 1
                                        uppsnode.ImageIndex = 1
                                        uppsnode.SelectedImageIndex = 1
                                        Exit For

                                    End If
                                Next
                            Else
                                ' Other companies check access through the property's owner in
                                ' AnvÅtkomst, with the same add-once-and-exit logic. Without a
                                ' current user, the contract is listed directly with no access
                                ' check.
                                If progsetting.CurrentUser IsNot Nothing Then
                                    For Each I As Int64 In fastighetsarray

                                        addavtal = False
                                        sqlmedd = "SELECT Fastigheter.[Fastighets-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                                        sqlmedd = sqlmedd & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                        sqlmedd = sqlmedd & " WHERE (((Fastigheter.[Fastighets-ID])=" & I & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"

                                        rs2 = New ADODB.Recordset
                                        rs2.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If rs2.EOF = False Then
                                            addavtal = True
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing

                                        If addavtal = True Then
                                            'Avtalet gäller eller har gällt
                                            'Avtalet är uppsagt
                                            If rs.Fields("Uppsagt").Value = -1 Then
                                                testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " är uppsagt fr.o.m " & rs.Fields("Tomdatum").Value & " för fastigheter  " & fastigheter)
                                            Else

                                                testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " sker senaste uppsägning " & CDate(rs.Fields("Tomdatum").Value).AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("Uppsägningstid-ID").Value).Månader).ToShortDateString.ToString & " för fastigheter  " & fastigheter)

                                            End If
                                            testnode.Tag = "a" & rs.Fields("Savtal-ID").Value
                                            testnode.ImageIndex = 5
                                            testnode.SelectedImageIndex = 5
                                            uppsnode.Nodes.Add(testnode)
                                            antal = antal + 1
                                            uppsnode.ImageIndex = 1
                                            uppsnode.SelectedImageIndex = 1
                                            Exit For

                                        End If
                                    Next
                                Else
                                    'Avtalet gäller eller har gällt
                                    'Avtalet är uppsagt
                                    If rs.Fields("Uppsagt").Value = -1 Then
                                        testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " är uppsagt fr.o.m " & rs.Fields("Tomdatum").Value & " för fastigheter  " & fastigheter)
                                    Else

                                        testnode = New TreeNode("Avtal om " & rs.Fields("Avtalstyp").Value & " sker senaste uppsägning " & CDate(rs.Fields("Tomdatum").Value).AddMonths(-1 * Database_upps.GetObjektFromID(rs.Fields("Uppsägningstid-ID").Value).Månader).ToShortDateString.ToString & " för fastigheter  " & fastigheter)

                                    End If
                                    testnode.Tag = "a" & rs.Fields("Savtal-ID").Value
                                    testnode.ImageIndex = 5
                                    testnode.SelectedImageIndex = 5
                                    uppsnode.Nodes.Add(testnode)
                                    antal = antal + 1
                                    uppsnode.ImageIndex = 1
                                    uppsnode.SelectedImageIndex = 1

                                End If

                            End If 'If progsetting.company = ...

                        End If 'If rs.Fields("Fastigheter").Value <> "" Then

                    End If 'If datumstr <= DateTime.Now.ToShortDateString.ToString Then

                End If

                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            uppsnode.Text = uppsnode.Text & " (" & antal & ")"


            'Kontroll av deposition

            If progsetting.stegversion > 1 Then

                ' Lists deposits that were invoiced but not paid, meaning Inbetald still holds the
                ' placeholder string used in the query. With a user, the owner-based access join
                ' limits the rows.
                uppsnode = New TreeNode("Aviserade Ej inbetalda depositioner")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)
                antal = 0

                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.Belopp, AnvÅtkomst.Åtkomst, AnvÅtkomst.[Användar-ID]"
                    sqlmedd = sqlmedd & " FROM ((((Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Deposition.Inbetald)='    -  -') AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & "))"
                    sqlmedd = sqlmedd & " ORDER BY Avtal.UppsagtDatum;"
                Else
                    sqlmedd = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.Belopp"
                    sqlmedd = sqlmedd & " FROM (Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                    sqlmedd = sqlmedd & " WHERE(((Deposition.Inbetald) = '    -  -'))"
                    sqlmedd = sqlmedd & " ORDER BY Avtal.UppsagtDatum;"
                End If


                rs = New ADODB.Recordset
                rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    antal = antal + 1
                    ' Format with "##,##0" drops decimals and groups thousands by the current
                    ' culture, so 12500 becomes "12 500" under a Swedish culture. The Tag is the
                    ' raw deposit ID, with no prefix.
                    testnode = New TreeNode(rs.Fields("Namn").Value & ", deposition " & Format(rs.Fields("Belopp").Value, "##,##0") & " kr")
                    testnode.Tag = rs.Fields("Deposition-ID").Value
                    testnode.ImageIndex = 9
                    testnode.SelectedImageIndex = 9
                    uppsnode.Nodes.Add(testnode)

                    rs.MoveNext()

                Loop

                rs.Close()
                rs = Nothing
                If antal > 0 Then
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                    uppsnode.Text = uppsnode.Text & " (" & antal & ")"
                End If

                ' The second deposit check lists terminated contracts (Uppsagt = -1) whose deposit
                ' has not been paid back, meaning återbetaldnär still holds the placeholder
                ' string.
                uppsnode = New TreeNode("Ej återbetalda depositioner på uppsagda avtal")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)
                antal = 0

                If progsetting.CurrentUser IsNot Nothing Then

                    sqlmedd = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.Belopp, AnvÅtkomst.Åtkomst, AnvÅtkomst.[Användar-ID]"
                    sqlmedd = sqlmedd & " FROM ((((Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avtal.Uppsagt)=-1) AND ((Deposition.återbetaldnär)='    -  -') AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & "))"
                    sqlmedd = sqlmedd & " ORDER BY Avtal.UppsagtDatum;"
                Else
                    sqlmedd = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.Belopp"
                    sqlmedd = sqlmedd & " FROM (Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                    sqlmedd = sqlmedd & " WHERE(((Avtal.Uppsagt) = -1) And ((Deposition.återbetaldnär) = '    -  -'))"
                    sqlmedd = sqlmedd & " ORDER BY Avtal.UppsagtDatum;"
                End If


                rs = New ADODB.Recordset
                rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    antal = antal + 1
                    testnode = New TreeNode(rs.Fields("Namn").Value & ", deposition " & Format(rs.Fields("Belopp").Value, "##,##0") & " kr")
                    testnode.Tag = rs.Fields("Deposition-ID").Value
                    testnode.ImageIndex = 9
                    testnode.SelectedImageIndex = 9
                    uppsnode.Nodes.Add(testnode)

                    rs.MoveNext()

                Loop

                rs.Close()
                rs = Nothing
                If antal > 0 Then
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                    uppsnode.Text = uppsnode.Text & " (" & antal & ")"
                End If

            End If

            'avier på inkasso
            uppsnode = New TreeNode("Avier på inkasso")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa

                sqlmedd = "SELECT Avier.Inkasso, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avier.Inkasso)=1) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
            Else
                If progsetting.CurrentUser IsNot Nothing Then

                    sqlmedd = "SELECT Avier.Inkasso, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avier.Inkasso)=1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                Else
                    sqlmedd = "SELECT Avier.Inkasso, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID]"
                    sqlmedd = sqlmedd & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                    sqlmedd = sqlmedd & " WHERE(((Avier.Inkasso) = 1))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                End If
            End If
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim aviobj As Avisering.avi
            Do While rs.EOF = False
                aviobj = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                If aviobj IsNot Nothing Then
                    antal = antal + 1
                    testnode = New TreeNode("Avinummer: " & aviobj.nr & ", " & aviobj.hyresgäst.Namn & ", " & aviobj.hyresobjekt.Namn & " " & aviobj.hyresobjekt.Typ.Namn)
                    testnode.Tag = aviobj
                    testnode.ImageIndex = 10
                    testnode.SelectedImageIndex = 10
                    uppsnode.Nodes.Add(testnode)
                End If

                rs.MoveNext()

            Loop

            rs.Close()
            rs = Nothing
            If antal > 0 Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            End If

            'Kontrollera om det finns felbokförda moms efter förskottsmomsbokförningar som inte momsberiknats.
            'Det är möjligt då Fortnox tror detta är en avbetalning
            If progsetting.company = "Företaget ABB" Then
                Dim sum, sumkonto, summomsattbelopp As Double
                ' MOI starts as the shared account number. When the company keeps its own chart of
                ' accounts (egenkontoplan), each invoice replaces it with its owner's MOI account,
                ' and an invoice whose account is empty is skipped.
                Dim MOI As String = Database_bokfkonton.MOI
                Dim kvot, summoksatt As Double
                Dim interimsmomsat As Avisering.interimsavi = Nothing
                Dim momscoll As New Collection
                Dim sumombokningsmoms As Double = 0

                uppsnode = New TreeNode("Ej ombokad moms på avier")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)

                sqlmedd = "SELECT Avirader.Konto2, Avier.[Avi-ID], Avier.Fullbetald, Avier.Belopp, Avier.Rest, Fastigheter.[Fastighetsägare-ID], Bokföringskonton.MOI"

                sqlmedd = sqlmedd & " FROM ((((Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) LEFT JOIN Bokföringskonton ON Fastigheter.[Fastighetsägare-ID] = Bokföringskonton.[Fastighetsägare-ID]"
                If progsetting.egenkontoplan = True Then
                    ' With an own chart of accounts, the filter compares each row's account with
                    ' the owner's MOI column from the LEFT JOIN. Otherwise it compares with the
                    ' one shared account number.
                    sqlmedd = sqlmedd & " WHERE (((Avirader.Konto2) = Bokföringskonton.MOI));"
                Else
                    sqlmedd = sqlmedd & " WHERE (((Avirader.Konto2)='" & Database_bokfkonton.MOI & "'));"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                Do While rs.EOF = False

                    aviobj = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                    If aviobj IsNot Nothing Then
                        If progsetting.egenkontoplan = True Then
                            MOI = aviobj.hyresobjekt.Fastighet.Ägare.bokföringskonton.MOI
                        End If
                        If MOI <> "" Then

                            ' The four accumulators are reset for every invoice, so amounts never
                            ' carry over from one invoice to the next.
                            sum = 0
                            sumkonto = 0
                            summomsattbelopp = 0
                            summoksatt = 0

                            ' Charge rows are the invoice rows that are not payments, credits,
                            ' reversals or refunds. sumkonto totals all their Belopp2 and
                            ' summomsattbelopp the part booked on the MOI account.
                            sqlmedd = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                            sqlmedd = sqlmedd & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & aviobj.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                            sqlmedd = sqlmedd & " ORDER BY Avirader.[Avirad-ID];"

                            rs2 = New ADODB.Recordset
                            rs2.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                            Do While rs2.EOF = False
                                'Om det fins interimsmoms att bokpost
                                sumkonto = sumkonto + rs2.Fields("Belopp2").Value
                                If rs2.Fields("Konto2").Value = MOI Then
                                    summomsattbelopp = summomsattbelopp + rs2.Fields("Belopp2").Value
                                End If
                                rs2.MoveNext()
                            Loop
                            rs2.Close()
                            rs2 = Nothing
                            ' Only invoices with a positive VAT part go on. The second query adds
                            ' Belopp1 of payment and credit rows dated up to today that are not
                            ' reversed and have no interimsmomsbelopp recorded yet.
                            If summomsattbelopp > 0 Then
                                sqlmedd = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.interimsmomsbelopp"
                                sqlmedd = sqlmedd & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & aviobj.id & ") AND Avirader.Datum <= '" & Now.ToShortDateString() & "') ORDER BY Avirader.Datum, Avirader.[Avirad-ID];"


                                rs2 = New ADODB.Recordset
                                rs2.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                Do While rs2.EOF = False
                                    If rs2.Fields("betalning").Value = 1 And rs2.Fields("ångrad").Value = 0 And rs2.Fields("interimsmomsbelopp").Value = 0 Then
                                        sum = sum + rs2.Fields("Belopp1").Value
                                    ElseIf rs2.Fields("Kreditering").Value = 1 And rs2.Fields("ångrad").Value = 0 And rs2.Fields("interimsmomsbelopp").Value = 0 Then
                                        sum = sum + rs2.Fields("Belopp1").Value
                                    End If

                                    rs2.MoveNext()
                                Loop
                                rs2.Close()
                                rs2 = Nothing
                                ' kvot is the VAT share of the charges, and summoksatt applies it
                                ' to those payments, rounded half up by adding 0.5 and truncating.
                                ' For charges of 8000 plus 2000 on MOI, kvot is 0.2. A payment sum
                                ' of 4998 gives 999.6, and 999.6 plus 0.5 truncates to 1000.
                                kvot = summomsattbelopp / sumkonto
                                summoksatt = Fix((sum * kvot) + 0.5)
                            End If
                            ' Each positive amount is recorded as an interimsavi in momscoll and
                            ' added to the total. Only the count and the total of momscoll are
                            ' used further on.
                            If summoksatt > 0 Then
                                sumombokningsmoms = sumombokningsmoms + summoksatt
                                interimsmomsat = New Avisering.interimsavi
                                interimsmomsat.avi = aviobj
                                interimsmomsat.inbetalt = sum
                                interimsmomsat.moms = summoksatt
                                interimsmomsat.ägare = aviobj.hyresobjekt.Fastighet.Ägare
                                momscoll.Add(interimsmomsat)
                            End If
                        End If

                    End If

                    rs.MoveNext()

                Loop

                rs.Close()
                rs = Nothing
                ' The heading always receives one child with the total, formatted like the other
                ' amounts. It gets icon 1 when any invoice contributed and reads "0 kr" with icon
                ' 0 otherwise.
                If momscoll.Count > 0 Then
                    testnode = New TreeNode("Ej ombokad moms på inbetalningar: " & Format(sumombokningsmoms, "##,##0") & " kr")
                    testnode.ImageIndex = 1
                    testnode.SelectedImageIndex = 1
                    uppsnode.Nodes.Add(testnode)
                Else
                    testnode = New TreeNode("Ej ombokad moms på inbetalningar: " & Format(0, "##,##0") & " kr")
                    testnode.ImageIndex = 0
                    testnode.SelectedImageIndex = 0
                    uppsnode.Nodes.Add(testnode)
                End If

                'Kundfordringar
                If progsetting.egenkontoplan = True Then
                    sqlmedd = "SELECT Avier.[Avi-ID], Avier.FFDatum, Avier.Fullbetald, Avier.Rest, Avier.Belopp, Avirader.Belopp2, Avirader.Konto2"
                    sqlmedd = sqlmedd & " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avier.FFDatum)<='" & Now.ToShortDateString & "') AND ((Avier.Fullbetald)='____-__-__') AND ((Avirader.Konto2)='" & Database_bokfkonton.MOI & "'));"
                Else
                    sqlmedd = "SELECT Avier.[Avi-ID], Avier.FFDatum, Avier.Fullbetald, Avier.Rest, Avier.Belopp, Avirader.Belopp2, Avirader.Konto2"
                    sqlmedd = sqlmedd & " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avier.FFDatum)<='" & Now.ToShortDateString & "') AND ((Avier.Fullbetald)='____-__-__') AND ((Avirader.Konto2)='" & Database_bokfkonton.MOI & "'));"
                End If

            End If

            'Avier med anstånd
            uppsnode = New TreeNode("Avier med anstånd")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa

                sqlmedd = "SELECT Avier.anståndsdatum, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE ((((Avier.anståndsdatum)<>Avier.FFDatum) AND ((Avier.anståndsdatum)>'" & Now.ToShortDateString & "')) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
            Else
                If progsetting.CurrentUser IsNot Nothing Then

                    sqlmedd = "SELECT Avier.anståndsdatum, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE ((((Avier.anståndsdatum)<>Avier.FFDatum) AND ((Avier.anståndsdatum)>'" & Now.ToShortDateString & "')) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                Else
                    sqlmedd = "SELECT Avier.anståndsdatum, Avier.Avinummer, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Avier.[Avi-ID]"
                    sqlmedd = sqlmedd & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avier.anståndsdatum)<>(Avier.FFDatum)) AND ((Avier.anståndsdatum)>'" & Now.ToShortDateString & "'))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                End If
            End If
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False
                aviobj = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                If aviobj IsNot Nothing Then
                    antal = antal + 1
                    testnode = New TreeNode("Avinummer: " & aviobj.nr & ", " & aviobj.hyresgäst.Namn & ", anstånd t.o.m. " & aviobj.anståndsdatum)
                    testnode.Tag = aviobj
                    testnode.ImageIndex = 13
                    testnode.SelectedImageIndex = 13
                    uppsnode.Nodes.Add(testnode)
                End If
                rs.MoveNext()

            Loop

            rs.Close()
            rs = Nothing
            If antal > 0 Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            End If

            'Förskottsinbetalningar

            uppsnode = New TreeNode("Förskottsinbetalningar")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                'Uppdelning på delförvaltningar. Dessa ska endast kunna ses av personer med access på dessa
                sqlmedd = "SELECT Förskott.[Forskott-ID], Förskott.Belopp, Förskott.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM (((((Förskott INNER JOIN Avtal ON Förskott.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Förskott.Belopp)>0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT Förskott.[Forskott-ID], Förskott.Belopp, Förskott.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM (((((Förskott INNER JOIN Avtal ON Förskott.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Förskott.Belopp)>0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                Else
                    sqlmedd = "SELECT Förskott.[Forskott-ID], Förskott.Belopp, Förskott.[Avtals-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn"
                    sqlmedd = sqlmedd & " FROM ((Förskott INNER JOIN Avtal ON Förskott.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                    sqlmedd = sqlmedd & " WHERE(((Förskott.Belopp) > 0))"
                    sqlmedd = sqlmedd & " ORDER BY Hyresobjekt.Namn;"
                End If
            End If
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim fobj As cl_skapa.forskott
            Do While rs.EOF = False
                aobj = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                If aobj IsNot Nothing Then
                    fobj = aobj.forskott
                    If fobj IsNot Nothing Then
                        antal = antal + 1
                        testnode = New TreeNode(Format(rs.Fields("Belopp").Value, "##,##0") & " kr på avtal gällande " & rs.Fields("Namn").Value & ", " & rs.Fields("TypNamn").Value)
                        testnode.Tag = fobj
                        testnode.ImageIndex = 9
                        testnode.SelectedImageIndex = 9
                        uppsnode.Nodes.Add(testnode)
                    End If
                End If

                rs.MoveNext()

            Loop

            rs.Close()
            rs = Nothing
            If antal > 0 Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            End If

            'kundreskontra reskontra
            If progsetting.stegversion > 1 And progsetting.skrivjournalerdirekt = False Then
                uppsnode = New TreeNode("EJ journalförd reskontra")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)
                antal = 0
                ' With bokaouthyrt on, the Outhyrt query runs inside the owner loop. Any row with
                ' Bokförd = 0 sets the flag.
                If progsetting.bokaouthyrt = True Then
                    For Each ägaremin As cl_skapa.Fastägare In Database_ägarecoll
                        sqlmedd = "SELECT * FROM Outhyrt WHERE Bokförd = 0;"
                        rs = New ADODB.Recordset
                        rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            antal = 1
                        End If
                        rs.Close()
                        rs = Nothing
                    Next
                End If
                If antal = 0 Then
                    ' Deposit ledger rows with Journal = 0 also count as unjournaled entries.
                    sqlmedd = "SELECT [Deprad-ID] AS Expr1 FROM Depositionsreskontra WHERE Journal = 0;"
                    rs = New ADODB.Recordset
                    rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        antal = 1
                    End If
                    rs.Close()
                    rs = Nothing

                End If
                If antal = 0 Then
                    If progsetting.CurrentUser IsNot Nothing Then

                        ' AJ2 rows with Journal = 0 count next. With a user, they are limited to
                        ' owners the user can access, through the joins from the invoice to the
                        ' property.
                        sqlmedd = "SELECT AJ2.[Avi-ID] AS Expr1"
                        sqlmedd = sqlmedd & " FROM AJ2 INNER JOIN ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON AJ2.[Avi-ID] = Avier.[Avi-ID]"
                        sqlmedd = sqlmedd & " WHERE (((AJ2.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                    Else
                        sqlmedd = "SELECT [Avi-ID] AS Expr1 FROM AJ2 WHERE (Journal = 0);"

                    End If
                    rs = New ADODB.Recordset
                    rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        antal = 1
                    End If
                    rs.Close()
                    rs = Nothing

                    If antal = 0 Then
                        'kontrollerar att inte det finns betalningar ännu inte journalförs....
                        If progsetting.CurrentUser IsNot Nothing Then
                            ' The last check covers payment, credit, reversal and refund rows that
                            ' are not journaled. The four OR branches each repeat the user and
                            ' access conditions. In the variant without a user, AND binds tighter
                            ' than OR, which pairs each flag with Journal = 0.
                            sqlmedd = "SELECT Avirader.[Avirad-ID] AS Expr1"
                            sqlmedd = sqlmedd & " FROM (Avirader INNER JOIN (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            sqlmedd = sqlmedd & " WHERE (((Avirader.betalning)=1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.kreditering)=1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.ångrad)=1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.återbetald)=1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0));"
                        Else
                            sqlmedd = "SELECT [Avi-ID] AS Expr1 FROM Avirader WHERE (Journal = 0) AND (betalning = 1) OR (Journal = 0) AND (kreditering = 1) OR"
                            sqlmedd = sqlmedd & " (ångrad = 1) AND (Journal = 0) OR (återbetald = 1) AND (Journal = 0);"
                        End If
                        ' Errors from this final query are swallowed, leaving the flag at 0, so
                        ' the heading then reads "(Saknas)".
                        Try

                            rs = New ADODB.Recordset
                            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs.EOF = False Then
                                antal = 1
                            End If
                            rs.Close()
                            rs = Nothing

                        Catch ex As Exception

                        End Try

                    End If
                End If
                ' This heading shows only whether unjournaled entries exist, "(Finns)" or
                ' "(Saknas)", never a count.
                If antal = 1 Then
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                    uppsnode.Text = uppsnode.Text & " (Finns)"
                Else
                    uppsnode.Text = uppsnode.Text & " (Saknas)"

                End If
            End If
        End If

        'E-postavisering
        uppsnode = New TreeNode("E-postavier som EJ skickats")
        ' This heading sits outside the stegversion section, so it is always added. Every
        ' EPostAvier row counts, and any row switches it to icon 1 with "(Finns)".
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        sqlmedd = "SELECT * FROM EPostAvier;"
        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            antal = antal + 1
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        If antal > 0 Then
            uppsnode.ImageIndex = 1
            uppsnode.SelectedImageIndex = 1
            uppsnode.Text = uppsnode.Text & " (Finns)"

        End If

        'Avtal med flera obetalda avier
        uppsnode = New TreeNode("Avtal med flera obetalda avier")
        ' Groups unpaid invoices per contract: those starting before today whose Fullbetald still
        ' holds the placeholder. HAVING keeps contracts with more than one. Expr1 is the invoice
        ' count and Expr2 the summed Rest.
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        antal = 0

        TreeView1.Nodes.Add(uppsnode)
        ' The whole section sits in a Try with an empty Catch. An error ends it quietly, and the
        ' heading keeps the nodes added so far but gets no count appended.
        Try
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                sqlmedd = "SELECT COUNT(Avier.[Avi-ID]) AS Expr1, Avier.[Avtals-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, SUM(Avier.Rest) AS Expr2"
                sqlmedd = sqlmedd & " FROM (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN"
                sqlmedd = sqlmedd & " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Hyresobjekt.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (Avier.[From] < '" & Now.ToShortDateString & "') AND (Avier.Fullbetald = '____-__-__') GROUP BY Avier.[Avtals-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " HAVING (AnvÅtkomstFastighet.[Användar-ID] = " & progsetting.CurrentUser.ID & ") AND (AnvÅtkomstFastighet.Åtkomst = - 1) AND COUNT(Avier.[Avi-ID])>1 ORDER BY Avier.[Avtals-ID]"
            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT COUNT(Avier.[Avi-ID]) AS Expr1, Avier.[Avtals-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, SUM(Avier.Rest) AS Expr2"
                    sqlmedd = sqlmedd & " FROM (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN"
                    sqlmedd = sqlmedd & " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (Avier.[From] < '" & Now.ToShortDateString & "') AND (Avier.Fullbetald = '____-__-__') GROUP BY Avier.[Avtals-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " HAVING (AnvÅtkomst.[Användar-ID] = " & progsetting.CurrentUser.ID & ") AND (AnvÅtkomst.Åtkomst = - 1) AND COUNT(Avier.[Avi-ID])>1 ORDER BY Avier.[Avtals-ID]"

                Else
                    sqlmedd = "SELECT COUNT(Avier.[Avi-ID]) AS Expr1, Avier.[Avtals-ID], SUM(Avier.Rest) AS Expr2"
                    sqlmedd = sqlmedd & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN"
                    sqlmedd = sqlmedd & " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Avier.From)<'" & Now.ToShortDateString & "') AND ((Avier.Fullbetald)='____-__-__'))"
                    sqlmedd = sqlmedd & " GROUP BY Avier.[Avtals-ID]"
                    sqlmedd = sqlmedd & " HAVING (((Count(Avier.[Avi-ID]))>1))"
                    sqlmedd = sqlmedd & " ORDER BY Avier.[Avtals-ID]"

                End If
            End If


            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False
                ' SUM returns DBNull when every Rest in the group is NULL, and such groups are
                ' skipped, as are groups whose sum is not positive. Three invoices summing 4500
                ' give "… 3 st med total summa 4 500 kr" under a Swedish culture.
                If Not rs.Fields("Expr2").Value Is System.DBNull.Value Then
                    If rs.Fields("Expr2").Value > 0 Then
                        aobj = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                        testnode = New TreeNode("Avtal för " & aobj.Hyresobjekt.Namn & ": " & rs.Fields("Expr1").Value & " st med total summa " & Format(rs.Fields("Expr2").Value, "##,##0") & " kr")
                        testnode.Tag = "a" & rs.Fields("Avtals-ID").Value
                        testnode.ImageIndex = 5
                        testnode.SelectedImageIndex = 5
                        uppsnode.Nodes.Add(testnode)
                        antal = antal + 1
                        uppsnode.ImageIndex = 1
                        uppsnode.SelectedImageIndex = 1
                    End If
                End If

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

            If antal > 0 Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            End If
        Catch ex As Exception

        End Try

        'Intresseportalen
        Dim antalwebintr As Integer

        If progsetting.intresseportal = True Then

            ' Checkforwebintresse returns -1 on a communication failure, 0 when there is nothing
            ' to fetch, or the number waiting. Only a positive number sets icon 1.
            antalwebintr = Checkforwebintresse()
            uppsnode = New TreeNode("Nya intresseanmälningar att hämta: ")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0

            If antalwebintr = -1 Then
                uppsnode.Text = uppsnode.Text & "[Kommunikationsfel]"
            ElseIf antalwebintr = 0 Then
                uppsnode.Text = uppsnode.Text & "0 st"
            Else
                uppsnode.Text = uppsnode.Text & antalwebintr & " st"
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            TreeView1.Nodes.Add(uppsnode)

        End If

        'Sökande och intresseanmälningar

        antal = 0

        ' Unlike most headings, this one is added to the tree only when at least one applicant
        ' qualifies. That happens after the loop, together with the count.
        uppsnode = New TreeNode("Sökande vars intresseanmälan förfaller.")
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0

        sqlmedd = "SELECT Sökande.[Sökande-ID], Hyresgäster.Namn, Sökande.Inlagd, Sökande.Tom, Hyresgäster.epost"
        sqlmedd = sqlmedd & " FROM Sökande INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
        sqlmedd = sqlmedd & " ORDER BY Sökande.Tom;"

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False


            ' Applications with the placeholder end date never expire and are skipped. Others are
            ' listed from glömejdagar days before their end date onward, including ones already
            ' past.
            If rs.Fields("Tom").Value <> "____-__-__" Then
                datum = rs.Fields("Tom").Value
                datum = datum.AddDays(-1 * progsetting.glömejdagar)
                datumstr = datum.ToShortDateString.ToString
                If datumstr <= DateTime.Now.ToShortDateString.ToString Then
                    testnode = New TreeNode(rs.Fields("Namn").Value & " förfaller den " & rs.Fields("Tom").Value)
                    testnode.Tag = rs.Fields("Sökande-ID").Value
                    testnode.ImageIndex = 8
                    testnode.SelectedImageIndex = 8
                    uppsnode.Nodes.Add(testnode)
                    antal = antal + 1
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1

                End If
            End If


            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing
        If antal > 0 Then
            uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            TreeView1.Nodes.Add(uppsnode)
        End If

        'Borgen
        uppsnode = New TreeNode("Borgen")
        ' Guarantees are checked for contracts still running, meaning no end date or an end date
        ' after today, where the guarantee has an end date set. The Borgen heading is always
        ' added.
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            sqlmedd = "SELECT AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, Borgen.*"
            sqlmedd = sqlmedd & " FROM (((Borgen INNER JOIN Avtal ON Borgen.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((Avtal.[Tomdatum])='____-__-__' OR (Avtal.[Tomdatum])>'" & Now.ToShortDateString & "') AND ((Borgen.[tom])<>'____-__-__' And (Borgen.[tom])<>'') AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
            sqlmedd = sqlmedd & " ORDER BY Borgen.tom DESC;"
        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Borgen.*"
                sqlmedd = sqlmedd & " FROM (((Borgen INNER JOIN Avtal ON Borgen.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.[Tomdatum])='____-__-__' OR (Avtal.[Tomdatum])>'" & Now.ToShortDateString & "') AND ((Borgen.[tom])<>'____-__-__' And (Borgen.[tom])<>'') AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY Borgen.tom DESC;"
            Else
                sqlmedd = "SELECT Borgen.* FROM Borgen INNER JOIN Avtal ON Borgen.[Avtals-ID] = Avtal.[Avtals-ID]"
                sqlmedd = sqlmedd & " WHERE (((Avtal.[Tomdatum])='____-__-__' OR (Avtal.[Tomdatum])>'" & Now.ToShortDateString & "') AND ((Borgen.[tom])<>'____-__-__' And (Borgen.[tom])<>''))"
            End If
        End If
        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Same window as the applicants: a guarantee is listed from glömejdagar days before
            ' its end date onward.
            datum = rs.Fields("tom").Value
            datum = datum.AddDays(-1 * progsetting.glömejdagar)
            datumstr = datum.ToShortDateString.ToString
            If datumstr <= DateTime.Now.ToShortDateString.ToString Then
                ' Only the end date and the contract are filled in on the borgen object used as
                ' Tag. A guarantee whose contract is not found is skipped, and its text names the
                ' contract's first tenant.
                borgenobj = New cl_skapa.borgen
                borgenobj.tom = rs.Fields("tom").Value
                aobj = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                borgenobj.avtal = aobj
                If aobj IsNot Nothing Then
                    testnode = New TreeNode("Borgen för hyresgäst " & aobj.Hyresgäster.Item(0).Namn & " förfaller den " & borgenobj.tom)
                    testnode.Tag = borgenobj
                    testnode.ImageIndex = 8
                    testnode.SelectedImageIndex = 8

                    uppsnode.Nodes.Add(testnode)
                    antal = antal + 1
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                End If

            End If

            rs.MoveNext()

        Loop
        rs.Close()

        uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        'Bostadsrätter
        If progsetting.brf Then
            ' The housing-cooperative checks run only with the brf setting. Each of them adds its
            ' heading whether or not anything is found.
            antal = 0
            uppsnode = New TreeNode("Skapa brev till panthavare för bostadsrätter med flera obetalda avier")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            ' Counts overdue invoices with money left per object and tenant, in categories flagged
            ' Brf = -1, and keeps pairs with more than one. Only the presence of such a pair
            ' switches the heading icon. No children or count are added.
            sqlmedd = "SELECT Hyresobjekt.[HyresObjekt-ID], Kategorier.Brf, Avtal.[Hyresgäst-ID], Count(Avier.[Avi-ID]) AS [AntalförAvi-ID]"
            sqlmedd = sqlmedd & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
            sqlmedd = sqlmedd & " WHERE (((Avier.FFDatum)<'" & Now.ToShortDateString & "') AND ((Avier.Rest)>0))"
            sqlmedd = sqlmedd & " GROUP BY Hyresobjekt.[HyresObjekt-ID], Kategorier.Brf, Avtal.[Hyresgäst-ID]"
            sqlmedd = sqlmedd & " HAVING (((Kategorier.Brf)=-1) AND ((Count(Avier.[Avi-ID]))>1));"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1

            End If
            rs.Close()
            rs = Nothing

            'Bostadsrätt med utmätning
            uppsnode = New TreeNode("Bostadsrätter under utmätning")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            ' Lists objects flagged utmätning = -1, each with its name and type, and uses the
            ' loaded object as Tag.
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                sqlmedd = "SELECT AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, *"
                sqlmedd = sqlmedd & " FROM ((Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((Hyresobjekt.[utmätning])=-1) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"

            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, *"
                    sqlmedd = sqlmedd & " FROM ((Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sqlmedd = sqlmedd & " WHERE (((Hyresobjekt.[utmätning])=-1) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                Else
                    sqlmedd = "SELECT * FROM Hyresobjekt WHERE utmätning=-1;"
                End If
            End If

            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                hobj = Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                testnode = New TreeNode(hobj.Namn & ", " & hobj.Typ.Namn)
                testnode.Tag = hobj
                testnode.ImageIndex = 8
                testnode.SelectedImageIndex = 8

                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1

                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing

            'Kolla om det finns kvar utestående redovisning inre fond
            sqlmedd = "SELECT * FROM Inrefond WHERE Journal<=0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode = New TreeNode("Inre fond - det finns ej journalfört bokföringsunderlag")
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                TreeView1.Nodes.Add(uppsnode)

            End If
            rs.Close()
            rs = Nothing

            'Kolla om det finns kvar utestående redovisning yttre fond
            sqlmedd = "SELECT * FROM Yttrefond WHERE Journal<=0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode = New TreeNode("Yttre fond - det finns ej journalfört bokföringunderlag")
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
                TreeView1.Nodes.Add(uppsnode)

            End If
            rs.Close()
            rs = Nothing
        End If

        'Kontraktsförslag
        uppsnode = New TreeNode("Kontraktförslag")
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0

        ' Contract proposals are stored as Dokument rows with the fixed type ID -99. Each row is
        ' mapped into a cl_skapa.dokument, and nullable columns default to an empty string.
        sqlmedd = "SELECT * FROM Dokument WHERE [Dokumenttyp-ID] = -99;"

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            dobj = New cl_skapa.dokument

            ' The WHERE clause already limits rows to type -99, so this always assigns the
            ' proposal type.
            If rs.Fields("Dokumenttyp-ID").Value = -99 Then
                dobj.typ = New cl_skapa.dokumenttyp("Kontraktförslag", -99)
            End If

            dobj.fil = rs.Fields("filnamn").Value
            dobj.path = rs.Fields("filpath").Value
            dobj.xmlid = ""
            dobj.xml = ""

            If rs.Fields("xml").Value IsNot System.DBNull.Value Then
                dobj.xml = rs.Fields("xml").Value

            End If
            If rs.Fields("xmlid").Value IsNot System.DBNull.Value Then
                dobj.xmlid = rs.Fields("xmlid").Value

            End If
            dobj.xmlmall = ""
            dobj.beskrivning = ""
            If rs.Fields("Beskrivning").Value IsNot System.DBNull.Value Then dobj.beskrivning = rs.Fields("Beskrivning").Value
            dobj.id = rs.Fields("Dokument-ID").Value
            dobj.ägare = Nothing
            dobj.fa = Nothing
            dobj.ho = Nothing
            dobj.hg = Nothing
            dobj.avtal = Nothing

            ' Object and tenant are looked up in memory. A document without a matching object is
            ' skipped. With a tenant, the text names who received the proposal, and without one it
            ' shows only the object.
            dobj.ho = Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
            dobj.hg = Database_hgcoll.GetObjektFromID(rs.Fields("Hyresgäst-ID").Value)

            If dobj.ho IsNot Nothing Then

                If dobj.hg IsNot Nothing Then
                    testnode = New TreeNode(dobj.hg.Namn & " har fått för hyresobjekt " & dobj.ho.Namn & ", " & dobj.ho.Typ.Namn)
                End If

                If dobj.hg Is Nothing Then
                    testnode = New TreeNode("för hyresobjekt " & dobj.ho.Namn & ", " & dobj.ho.Typ.Namn)
                End If
                testnode.Tag = dobj
                testnode.ImageIndex = 8
                testnode.SelectedImageIndex = 8

                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing

        uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        'Andrahandsuthyrning
        uppsnode = New TreeNode("Andrahandsuthyrning")
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)

        antal = 0
        ' Sublets are fetched when their end date is set and lies after today, most distant first.
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            sqlmedd = "SELECT Andrahand.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
            sqlmedd = sqlmedd & " FROM ((((Andrahand INNER JOIN Avtal ON Andrahand.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((Andrahand.[tom]) <> '____-__-__' And (Andrahand.[tom]) <> '' And (Andrahand.[tom]) > '" & Now.ToShortDateString & "') AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
            sqlmedd = sqlmedd & " ORDER BY Andrahand.tom DESC;"
        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT Andrahand.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM ((((Andrahand INNER JOIN Avtal ON Andrahand.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((Andrahand.[tom])<>'____-__-__' And (Andrahand.[tom])<>'' And (Andrahand.[tom]) > '" & Now.ToShortDateString & "') AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY Andrahand.tom DESC;"
            Else
                sqlmedd = "SELECT * FROM Andrahand WHERE (tom <> '____-__-__' AND tom <> '' And (Andrahand.[tom]) > '" & Now.ToShortDateString & "') ORDER BY tom DESC;"

            End If
        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            'Studerar TOM

            datum = rs.Fields("tom").Value
            datum = datum.AddDays(-1 * progsetting.glömejdagar)
            datumstr = datum.ToShortDateString.ToString

            If datumstr <= DateTime.Now.ToShortDateString.ToString Then
                ahobj = New cl_skapa.Andrahandsuthyrning
                ahobj.tom = rs.Fields("tom").Value
                aobj = Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                If aobj IsNot Nothing Then
                    ahobj.avtal = aobj
                    ' The second-hand tenant is looked up from Andrahandshyresgäst-ID, and that
                    ' person's name goes into the node text. Rows whose contract is not found are
                    ' skipped.
                    ahobj.andrahandhyresgäst = Database_hgcoll.GetObjektFromID(rs.Fields("Andrahandshyresgäst-ID").Value)
                    testnode = New TreeNode("Andrahandskontraktet för hyresgäst " & ahobj.andrahandhyresgäst.Namn & " förfaller den " & ahobj.tom)
                    testnode.Tag = ahobj
                    testnode.ImageIndex = 8
                    testnode.SelectedImageIndex = 8

                    uppsnode.Nodes.Add(testnode)
                    antal = antal + 1
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                End If

            End If

            rs.MoveNext()

        Loop
        rs.Close()

        uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        'Odisponibla objekt
        uppsnode = New TreeNode("Odisponibla objekt")
        uppsnode.ImageIndex = 0
        uppsnode.SelectedImageIndex = 0
        antal = 0
        ' Unavailable objects come from the in-memory object collection rather than a query. Their
        ' heading is added only when at least one object is flagged odisponibelt.
        For Each hobj In Database_hocoll

            If hobj.odisponibelt = True Then

                testnode = New TreeNode(hobj.Namn & ", " & hobj.Kategori.Namn & " " & hobj.Typ.Namn)
                testnode.Tag = hobj
                testnode.ImageIndex = 12
                testnode.SelectedImageIndex = 12
                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1

            End If
        Next
        If antal > 0 Then
            uppsnode.Text = uppsnode.Text & " (" & antal & ")"
            TreeView1.Nodes.Add(uppsnode)
        End If

        antal = 0
        beskrivning = ""

        'Felanmälan
        'Kolla om det finns nya felanmälningar
        Dim antalwebfel As Integer
        If progsetting.harwebfelanmälan = True Then
            ' Checkforwebfel uses the same return convention as the interest check: -1 for a
            ' communication failure, 0 for nothing waiting, otherwise the count.
            antalwebfel = Checkforwebfel()
            uppsnode = New TreeNode("Nya webfelanmälningar att hämta: ")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0

            If antalwebfel = -1 Then
                uppsnode.Text = uppsnode.Text & "[Kommunikationsfel]"
            ElseIf antalwebfel = 0 Then
                uppsnode.Text = uppsnode.Text & "0 st"
            Else
                uppsnode.Text = uppsnode.Text & antalwebfel & " st"
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            TreeView1.Nodes.Add(uppsnode)

        End If


        ' Fault reports are listed when technical management or web fault reporting is on. The
        ' UNION combines reports tied to a rental object with reports tied directly to a property.
        ' Without a user, every report is fetched, ordered by Skapad.
        If progsetting.hartf = True Or progsetting.harwebfelanmälan = True Then
            Dim felobj As cl_teknik.fel
            uppsnode = New TreeNode("Felanmälningar")
            uppsnode.ImageIndex = 0
            uppsnode.SelectedImageIndex = 0
            TreeView1.Nodes.Add(uppsnode)
            antal = 0
            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                sqlmedd = "SELECT Felanmälningar.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM (Felanmälningar INNER JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN (Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]) ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1)) UNION SELECT Felanmälningar.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                sqlmedd = sqlmedd & " FROM Felanmälningar INNER JOIN (Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]) ON Felanmälningar.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"

            Else
                If progsetting.CurrentUser IsNot Nothing Then
                    sqlmedd = "SELECT Felanmälningar.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM (Felanmälningar INNER JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN (Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) UNION SELECT Felanmälningar.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sqlmedd = sqlmedd & " FROM Felanmälningar INNER JOIN (Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Felanmälningar.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"

                Else
                    sqlmedd = "SELECT * FROM Felanmälningar ORDER BY Skapad;"
                End If
            End If

            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                felobj = Database_felcoll.GetObjektFromID(rs.Fields("Fel-ID").Value)
                If felobj IsNot Nothing Then
                    ' A report counts as open when utförd is empty or "0". The text uses the
                    ' object's name and address when the report has an object, and otherwise the
                    ' property number and name.
                    If felobj.utförd = "" Or felobj.utförd = "0" Then
                        If felobj.hyresobjekt IsNot Nothing Then
                            testnode = New TreeNode(felobj.hyresobjekt.Namn & ", " & felobj.hyresobjekt.Adress.Adress & ", " & felobj.hyresobjekt.Adress.Ort & ", " & felobj.beskrivning)
                        Else
                            testnode = New TreeNode(felobj.fast.Nr & ", " & felobj.fast.Namn & ", " & felobj.beskrivning)
                        End If

                        testnode.Tag = felobj
                        testnode.ImageIndex = 7
                        testnode.SelectedImageIndex = 7

                        uppsnode.Nodes.Add(testnode)
                        antal = antal + 1
                        uppsnode.ImageIndex = 1
                        uppsnode.SelectedImageIndex = 1
                    End If

                End If
                rs.MoveNext()

            Loop
            rs.Close()

            uppsnode.Text = uppsnode.Text & " (" & antal & ")"

            ' Inspections, rounds and warranty checks run only with technical management (hartf)
            ' on, even when web fault reporting alone opened the block above.
            If progsetting.hartf = True Then
                Dim bobj As cl_teknik.besiktning

                'Besiktningar
                uppsnode = New TreeNode("Besiktningar")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)
                antal = 0
                ' The GROUP BY collapses duplicates that several access rows could produce for one
                ' inspection. Each inspection is then loaded from Database_Besiktningar and listed
                ' only while not Utförd.
                If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then

                    sqlmedd = "SELECT AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, Besiktning.Datum, Besiktning.[Bes-ID]"
                    sqlmedd = sqlmedd & " FROM Besiktning INNER JOIN"
                    sqlmedd = sqlmedd & " Hyresobjekt ON Besiktning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID] INNER JOIN"
                    sqlmedd = sqlmedd & " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID] INNER JOIN"
                    sqlmedd = sqlmedd & " AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    sqlmedd = sqlmedd & " GROUP BY AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, Besiktning.[Datum], Besiktning.[Bes-ID]"
                    sqlmedd = sqlmedd & " HAVING (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                    sqlmedd = sqlmedd & " ORDER BY Besiktning.Datum;"


                Else
                    If progsetting.CurrentUser IsNot Nothing Then
                        sqlmedd = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Besiktning.[Datum], Besiktning.[Bes-ID]"
                        sqlmedd = sqlmedd & " FROM (Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) INNER JOIN ((Besiktning INNER JOIN Hyresobjekt ON Besiktning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]"
                        sqlmedd = sqlmedd & " GROUP BY AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Besiktning.[Datum], Besiktning.[Bes-ID]"
                        sqlmedd = sqlmedd & " HAVING (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sqlmedd = sqlmedd & " ORDER BY Besiktning.Datum;"

                    Else
                        sqlmedd = "SELECT * FROM Besiktning ORDER BY Datum;"
                    End If
                End If


                rs = New ADODB.Recordset
                rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    bobj = Database_Besiktningar.GetObjektFromID(rs.Fields("Bes-ID").Value)
                    If bobj IsNot Nothing Then
                        If bobj.Utförd = False Then
                            testnode = New TreeNode(bobj.datum & ", " & bobj.ho.Namn & ", " & bobj.ho.Adress.Adress)
                            testnode.Tag = bobj
                            testnode.ImageIndex = 7
                            testnode.SelectedImageIndex = 7

                            uppsnode.Nodes.Add(testnode)
                            antal = antal + 1
                            uppsnode.ImageIndex = 1
                            uppsnode.SelectedImageIndex = 1
                        End If
                    End If

                    rs.MoveNext()

                Loop
                rs.Close()
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"

                'Rondering
                uppsnode = New TreeNode("Rondering")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                TreeView1.Nodes.Add(uppsnode)
                antal = 0

                Dim rondhändelse As cl_teknik.rondhändelse

                ' Creating an empty collection when none is loaded lets the loop below run without
                ' a null check. In that case the heading simply shows "(0)".
                If Database_ronderingcoll Is Nothing Then
                    Database_ronderingcoll = New cl_teknik.ronderingcollection
                End If

                For Each ronderingmin As cl_teknik.rondering In Database_ronderingcoll

                    If ronderingmin.visapåminnelse = True Then
                        'Kontrolera om datumet löpt ut eller inte
                        kontrolldatum = ronderingmin.datum

                        ' AND binds tighter than OR. A round is shown while its date lies ahead
                        ' but within visapåminnelsenär weeks, or once its date has passed. With
                        ' visapåminnelsenär 2, it shows from 14 days before its date onward.
                        If kontrolldatum.ToShortDateString >= Now.ToShortDateString And kontrolldatum.AddDays(-7 * ronderingmin.visapåminnelsenär) <= Now.ToShortDateString Or kontrolldatum.ToShortDateString < Now.ToShortDateString Then

                            testnode = New TreeNode
                            rondhändelse = Nothing

                            If ronderingmin.rondhändelser IsNot Nothing Then
                                If ronderingmin.rondhändelser.Count > 0 Then
                                    ' The first event whose date equals the round's date decides
                                    ' the node. A planned date gives icon 11 with the event ID as
                                    ' Tag. No planned date gives "ej planerad", icon 12 and the
                                    ' round ID as Tag. Either way it is added only while the event
                                    ' is not done, and if no event date matches, nothing is added.
                                    For Each rondhändelsen As cl_teknik.rondhändelse In ronderingmin.rondhändelser
                                        If rondhändelsen.datum = ronderingmin.datum Then
                                            If rondhändelsen.planerad <> "____-__-__" Then
                                                testnode.Text = ronderingmin.händelse.namn & " skall utföras " & rondhändelsen.planerad & " i fastighet " & ronderingmin.fastighet.Namn
                                                testnode.Tag = rondhändelsen.id
                                                testnode.ImageIndex = 11
                                                testnode.SelectedImageIndex = 11
                                                If Not rondhändelsen.utförd Then
                                                    uppsnode.Nodes.Add(testnode)
                                                    antal = antal + 1
                                                End If
                                            Else
                                                testnode.Text = ronderingmin.händelse.namn & " (" & ronderingmin.datum & ", ej planerad) i fastighet " & ronderingmin.fastighet.Namn
                                                testnode.Tag = ronderingmin.id
                                                testnode.ImageIndex = 12
                                                testnode.SelectedImageIndex = 12
                                                If Not rondhändelsen.utförd Then
                                                    uppsnode.Nodes.Add(testnode)
                                                    antal = antal + 1
                                                End If
                                            End If
                                            'Avbryter loopen vid första matchning på datumet
                                            Exit For
                                        End If
                                    Next
                                Else
                                    ' A round with an empty event list, or with no list at all, is
                                    ' always listed as not planned.
                                    antal = antal + 1
                                    testnode.Text = ronderingmin.händelse.namn & " (" & ronderingmin.datum & ", ej planerad) i fastighet " & ronderingmin.fastighet.Namn
                                    testnode.Tag = ronderingmin.id
                                    testnode.ImageIndex = 12
                                    testnode.SelectedImageIndex = 12

                                    uppsnode.Nodes.Add(testnode)
                                End If

                            Else
                                antal = antal + 1
                                testnode.Text = ronderingmin.händelse.namn & " (" & ronderingmin.datum & ", ej planerad) i fastighet " & ronderingmin.fastighet.Namn
                                testnode.Tag = ronderingmin.id
                                testnode.ImageIndex = 12
                                testnode.SelectedImageIndex = 12

                                uppsnode.Nodes.Add(testnode)
                            End If


                        End If
                    End If
                Next

                ' The count is appended in every case, but icon 1 is set only after the loop, and
                ' only when at least one round was listed.
                uppsnode.Text = uppsnode.Text & " (" & antal & ")"

                If antal > 0 Then
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                End If


                'Kontroll av vilka utrustningar som hämtas datum
                uppsnode = New TreeNode("Garantitider på utrustning förfaller")
                uppsnode.ImageIndex = 0
                uppsnode.SelectedImageIndex = 0
                ' Warranties are listed when they expire between today and glömejdagar days ahead.
                ' The SQL applies the upper bound and the check in the loop the lower bound. The
                ' heading is added only when any are found.
                datum = Now()
                datum = datum.AddDays(progsetting.glömejdagar)
                datumstr = datum.ToShortDateString.ToString

                antal = 0
                sqlmedd = "SELECT Utrustning.Namn, Hyresobjektsutrustning.Garantiförfaller, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn, Hyresobjektsutrustning.[Hyresobjekt-ID], Hyresobjektsutrustning.[Utrustning-ID]"
                sqlmedd = sqlmedd & " FROM (((Hyresobjektsutrustning INNER JOIN Hyresobjekt ON Hyresobjektsutrustning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Utrustning ON Hyresobjektsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
                sqlmedd = sqlmedd & " WHERE (((Hyresobjektsutrustning.Garantiförfaller) Is Not Null And (Hyresobjektsutrustning.Garantiförfaller)<>'' And (Hyresobjektsutrustning.Garantiförfaller)<>'____-__-__' And (Hyresobjektsutrustning.Garantiförfaller)<='" & datumstr & "'))"
                sqlmedd = sqlmedd & " ORDER BY Hyresobjektsutrustning.Garantiförfaller;"

                rs = New ADODB.Recordset
                rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    If rs.Fields("Garantiförfaller").Value >= Now.ToShortDateString Then
                        hobj = Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                        If hobj IsNot Nothing Then
                            testnode = New TreeNode(rs.Fields("Namn").Value & " förfaller " & rs.Fields("Garantiförfaller").Value & ", avser " & hobj.Namn & ", " & hobj.Kategori.Namn)
                            ' The Tag joins the object ID and the equipment ID with a comma, so
                            ' object 15 with equipment 42 gives "15,42".
                            testnode.Tag = hobj.HyresobjektID & "," & rs.Fields("Utrustning-ID").Value
                            testnode.ImageIndex = 7
                            testnode.SelectedImageIndex = 7

                            uppsnode.Nodes.Add(testnode)
                            antal = antal + 1
                            uppsnode.ImageIndex = 1
                            uppsnode.SelectedImageIndex = 1

                        End If
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
                If antal > 0 Then
                    uppsnode.Text = uppsnode.Text & " (" & antal & ")"
                    TreeView1.Nodes.Add(uppsnode)
                End If
            End If 'If progsetting.hartf = True Then
        End If


        'Atgärdskontroll
        uppsnode = New TreeNode("Åtgärder")
        ' Only the selected icon is set here. The normal icon is given its value only when an
        ' action is added.
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            sqlmedd = "SELECT Åtgärder.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
            ' The UNION fetches open actions (Utförd = 0) tied either to a rental object (ho) or
            ' to a property (fa), both filtered by the user's access.
            sqlmedd = sqlmedd & " FROM Åtgärder INNER JOIN (Hyresobjekt INNER JOIN (Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]) ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Åtgärder.ho = Hyresobjekt.[HyresObjekt-ID]"
            sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND Åtgärder.Utförd = 0) UNION SELECT Åtgärder.*, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
            sqlmedd = sqlmedd & " FROM Åtgärder INNER JOIN (Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]) ON Åtgärder.fa = Fastigheter.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND Åtgärder.Utförd = 0);"

        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT Åtgärder.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM Åtgärder INNER JOIN (Hyresobjekt INNER JOIN (Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Åtgärder.ho = Hyresobjekt.[HyresObjekt-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND Åtgärder.Utförd = 0) UNION SELECT Åtgärder.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                sqlmedd = sqlmedd & " FROM Åtgärder INNER JOIN (Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Åtgärder.fa = Fastigheter.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND Åtgärder.Utförd = 0);"

            Else
                sqlmedd = "SELECT * FROM Åtgärder WHERE Utförd = 0;"
            End If

        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            åtgobj = Database_åtgärdscoll.GetObjektFromID(rs.Fields("Åtg-ID").Value)
            If åtgobj IsNot Nothing Then
                visapunkt = True
                bakgrund = False
                beskrivning = åtgobj.beskrivning

                'Kolla om den skall visas 2 veckor före  = Ja
                datum = åtgobj.datum
                ' This window is fixed at 14 days and does not use glömejdagar. An action due
                ' within 14 days, or overdue, is shown with icon 3. A later one is shown only when
                ' CheckBox1 is checked, with its date in brackets in front of the text and icon 2.
                datum = datum.AddDays(-14)
                If datum.ToShortDateString.ToString <= DateTime.Now.ToShortDateString.ToString Then
                    visapunkt = True
                    bakgrund = True
                Else
                    'Kontrollera Om visa datum är inom 2 veckor = Visa glömjsmå

                    If (CheckBox1.Checked = False) Then
                        'Kontorolera om datumet skall visas  Ja = Visa i kontrollistan som en påminnelse
                        visapunkt = False
                    Else
                        'Börja med att ändra text på alla punkter som skall visas om igenom i glömejlistan så att de innehåller datumet
                        beskrivning = "[" & åtgobj.datum & "] " & åtgobj.beskrivning
                    End If

                End If

                ' The in-memory action must also be marked not done, on top of the Utförd = 0
                ' filter in the query.
                If visapunkt = True And åtgobj.utförd = False Then

                    ' Long texts are cut to 60 characters: the first 57 characters plus "...". A
                    ' 75-character description becomes 57 characters followed by "...".
                    If beskrivning.Length > 60 Then
                        beskrivning = beskrivning.Substring(0, 57) & "..."
                    End If
                    testnode = New TreeNode(beskrivning)
                    testnode.Tag = åtgobj
                    If bakgrund = False Then
                        testnode.ImageIndex = 2
                        testnode.SelectedImageIndex = 2
                    Else
                        testnode.ImageIndex = 3
                        testnode.SelectedImageIndex = 3
                    End If

                    uppsnode.Nodes.Add(testnode)
                    antal = antal + 1
                    uppsnode.ImageIndex = 1
                    uppsnode.SelectedImageIndex = 1
                End If

            End If
            rs.MoveNext()

        Loop
        rs.Close()

        uppsnode.Text = uppsnode.Text & " (" & antal & ")"
        'Planerade åtgärder
        antal = 0
        ' Despite its name, valmånader holds a number of days, from DateDiff below.
        Dim valmånader As Integer = 0
        pobj = Nothing
        uppsnode = New TreeNode("Planerade åtgärder")
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)
        antal = 0
        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
            ' Rows from the first SELECT are tagged 'H' for rental objects and rows from the
            ' second 'F' for properties. In a UNION the column names come from the first SELECT,
            ' so for 'F' rows Namn holds Fastighetsnummer and KategoriNamn holds Fastighetsnamn.
            sqlmedd = "SELECT PlaneradeÅtgärder.[Planåtg-ID], PlaneradeÅtgärder.[Hyresobjekt-ID] AS ID, Hyresobjekt.Namn, Kategorier.KategoriNamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'H' AS Typ, PlaneradeÅtgärder.Senastutförd"
            sqlmedd = sqlmedd & " FROM ((((PlaneradeÅtgärder INNER JOIN Hyresobjekt ON PlaneradeÅtgärder.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN AnvÅtkomstFastighet ON Hyresobjekt.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
            sqlmedd = sqlmedd & " UNION SELECT PlaneradeÅtgärder.[Planåtg-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'F' AS Typ, PlaneradeÅtgärder.Senastutförd"
            sqlmedd = sqlmedd & " FROM (((PlaneradeÅtgärder INNER JOIN Fastigheter ON PlaneradeÅtgärder.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
            sqlmedd = sqlmedd & " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
            sqlmedd = sqlmedd & " ORDER BY PlaneradeÅtgärder.Senastutförd;"
        Else
            If progsetting.CurrentUser IsNot Nothing Then
                sqlmedd = "SELECT PlaneradeÅtgärder.[Planåtg-ID], PlaneradeÅtgärder.[Hyresobjekt-ID] AS ID, Hyresobjekt.Namn, Kategorier.KategoriNamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'H' AS Typ, PlaneradeÅtgärder.Senastutförd"
                sqlmedd = sqlmedd & " FROM ((((PlaneradeÅtgärder INNER JOIN Hyresobjekt ON PlaneradeÅtgärder.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN (Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " UNION SELECT PlaneradeÅtgärder.[Planåtg-ID], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'F' AS Typ, PlaneradeÅtgärder.Senastutförd"
                sqlmedd = sqlmedd & " FROM (((PlaneradeÅtgärder INNER JOIN Fastigheter ON PlaneradeÅtgärder.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                sqlmedd = sqlmedd & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                sqlmedd = sqlmedd & " ORDER BY PlaneradeÅtgärder.Senastutförd;"
            Else
                sqlmedd = "SELECT PlaneradeÅtgärder.[Planåtg-ID], PlaneradeÅtgärder.[Hyresobjekt-ID] AS ID, Hyresobjekt.Namn, Kategorier.KategoriNamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'H' AS Typ, PlaneradeÅtgärder.Senastutförd"
                sqlmedd = sqlmedd & " FROM (((PlaneradeÅtgärder INNER JOIN Hyresobjekt ON PlaneradeÅtgärder.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                sqlmedd = sqlmedd & " UNION SELECT PlaneradeÅtgärder.[Planåtg-ID], Fastigheter.[Fastighets-ID] AS ID, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Kodnamn, PlaneradeÅtgärder.[Intervall-ID], Intervall.Namn AS Intervallnamn, Intervall.månader, 'F' AS Typ, PlaneradeÅtgärder.Senastutförd"
                sqlmedd = sqlmedd & " FROM ((PlaneradeÅtgärder INNER JOIN Fastigheter ON PlaneradeÅtgärder.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]"
                sqlmedd = sqlmedd & " ORDER BY PlaneradeÅtgärder.Senastutförd;"
            End If

        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            pobj = Database_planåtgcoll.GetObjektFromID(rs.Fields("Planåtg-ID").Value)
            If pobj IsNot Nothing Then
                If rs.Fields("Typ").Value = "H" Then
                    beskrivning = rs.Fields("Kodnamn").Value & ", objekt " & rs.Fields("Namn").Value & ", " & rs.Fields("KategoriNamn").Value

                ElseIf rs.Fields("Typ").Value = "F" Then
                    beskrivning = rs.Fields("Kodnamn").Value & ", fastighet " & rs.Fields("Namn").Value & ", " & rs.Fields("KategoriNamn").Value

                End If
                ' A missing or invalid Senastutförd makes the date conversion throw. The Catch
                ' then skips that planned action without a node.
                Try

                    ' The next due date is Senastutförd plus the interval in months, and its
                    ' absolute distance from today in days must stay under glömejdagar. With
                    ' glömejdagar 30, due in 20 days or 20 days overdue is listed, while 45 days
                    ' overdue is not.
                    kontrolldatum = rs.Fields("Senastutförd").Value
                    kontrolldatum = kontrolldatum.AddMonths(rs.Fields("månader").Value)
                    valmånader = DateDiff(DateInterval.Day, Now(), kontrolldatum)
                    If valmånader < 0 Then
                        valmånader = valmånader * -1

                    End If
                    If valmånader < progsetting.glömejdagar Then
                        testnode = New TreeNode(beskrivning)
                        testnode.Tag = pobj
                        antal = antal + 1
                        uppsnode.Nodes.Add(testnode)
                        uppsnode.ImageIndex = 1
                        uppsnode.SelectedImageIndex = 1
                    End If
                Catch ex As Exception
                    'Verkar inte fullständigt insatt i databasutbrottet
                End Try
            End If
            rs.MoveNext()
        Loop
        rs.Close()


        uppsnode.Text = uppsnode.Text & " (" & antal & ")"

        'Kom ihåg-punkter
        uppsnode = New TreeNode("Kom ihåg!")
        uppsnode.SelectedImageIndex = 0
        TreeView1.Nodes.Add(uppsnode)

        antal = 0
        ' A logged-in user sees notes they created plus notes with skapadav 0. Without a user,
        ' every note is shown.
        If progsetting.CurrentUser IsNot Nothing Then
            sqlmedd = "SELECT *"
            sqlmedd = sqlmedd & " FROM Komihåg WHERE (((Komihåg.skapadav)=0 Or (Komihåg.skapadav)=" & progsetting.CurrentUser.ID & "));"
        Else
            sqlmedd = "SELECT * FROM Komihåg;"
        End If

        rs = New ADODB.Recordset
        rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False

            postitobj = New cl_skapa.postitlapp
            postitobj.id = rs.Fields("Komihåg-ID").Value
            postitobj.beskrivning = rs.Fields("Beskrivning").Value
            postitobj.datum = ""
            ' A NULL date leaves the note object's date empty. The note object becomes the node's
            ' Tag.
            If Not rs.Fields("Datum").Value Is System.DBNull.Value Then postitobj.datum = rs.Fields("Datum").Value
            visapunkt = True
            bakgrund = False
            beskrivning = rs.Fields("Beskrivning").Value

            ' Notes follow the same 14-day rule as actions. A note with no date, or with a value
            ' that is not a date, is always shown with icon 2.
            If Not rs.Fields("Datum").Value Is System.DBNull.Value Then
                If IsDate(rs.Fields("Datum").Value) = True Then
                    datum = rs.Fields("Datum").Value
                    datum = datum.AddDays(-14)
                    If datum.ToShortDateString.ToString <= DateTime.Now.ToShortDateString.ToString Then
                        'Kontrollera att datumet är idag eller framåt visa = ja
                        visapunkt = True
                        bakgrund = True
                    Else

                        'Kontorolera om datumet skall visas  Ja = Visa i kontrollistan som en påminnelse
                        If CheckBox1.Checked = False Then
                            visapunkt = False
                        Else
                            beskrivning = "[" & rs.Fields("Datum").Value & "] " & rs.Fields("Beskrivning").Value
                        End If
                    End If

                Else
                    visapunkt = True
                End If
            Else
                visapunkt = True
            End If
            If visapunkt = True Then
                If beskrivning.Length > 60 Then
                    beskrivning = beskrivning.Substring(0, 57) & "..."
                End If
                testnode = New TreeNode(beskrivning)
                testnode.Tag = postitobj
                If bakgrund = False Then
                    testnode.ImageIndex = 2
                    testnode.SelectedImageIndex = 2
                Else
                    testnode.ImageIndex = 3
                    testnode.SelectedImageIndex = 3
                End If

                uppsnode.Nodes.Add(testnode)
                antal = antal + 1
                uppsnode.ImageIndex = 1
                uppsnode.SelectedImageIndex = 1
            End If
            rs.MoveNext()

        Loop
        rs.Close()

        uppsnode.Text = uppsnode.Text & " (" & antal & ")"


        'SIE - poster som man inte överfört
        If progsetting.AnvändSIE = True Then
            ' The SIE heading gets icon 1 when any SIE row has not been transferred. The heading
            ' for whichever reconciliation integration is enabled copies that icon.
            uppsnode = New TreeNode("SIE - poster för överföring")
            uppsnode.SelectedImageIndex = 0
            uppsnode.ImageIndex = 0
            sqlmedd = "SELECT * FROM SIE WHERE Överförd = 0;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.SelectedImageIndex = 1
                uppsnode.ImageIndex = 1
            End If
            rs.Close()
            TreeView1.Nodes.Add(uppsnode)
            Dim reskontranode As TreeNode
            ' This heading runs no query of its own. It mirrors the SIE state, so it shows pending
            ' exactly when the SIE heading does.
            If progsetting.koppling_vismaadministration Then
                reskontranode = New TreeNode("Reskontraposter för överföring till Visma Administration")
                reskontranode.SelectedImageIndex = uppsnode.SelectedImageIndex
                reskontranode.ImageIndex = uppsnode.ImageIndex
                TreeView1.Nodes.Add(reskontranode)
            ElseIf progsetting.koppling_fortnox Then
                reskontranode = New TreeNode("Reskontraposter för överföring till Fortnox")
                reskontranode.SelectedImageIndex = uppsnode.SelectedImageIndex
                reskontranode.ImageIndex = uppsnode.ImageIndex
                TreeView1.Nodes.Add(reskontranode)
            End If
        ElseIf progsetting.koppling_fortnox Then
            uppsnode = New TreeNode("Reskontraposter för överföring till Fortnox")
            uppsnode.SelectedImageIndex = 0
            uppsnode.ImageIndex = 0
            ' Without SIE, this integration checks SIE rows not yet transferred whose owner has a
            ' non-empty integration token.
            sqlmedd = "SELECT Fastighetsägare.fortnoxtoken, SIE.Överförd From SIE INNER Join Fastighetsägare ON SIE.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sqlmedd = sqlmedd & " WHERE (Fastighetsägare.fortnoxtoken <> '') AND (SIE.Överförd = 0)"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                uppsnode.SelectedImageIndex = 1
                uppsnode.ImageIndex = 1
            End If
            rs.Close()
            TreeView1.Nodes.Add(uppsnode)
        ElseIf progsetting.koppling_vismaadministration Then
            ' This integration heading is added without any query, so its icons keep their default
            ' values.
            uppsnode = New TreeNode("Reskontraposter för överföring till Visma Administration")
            uppsnode.SelectedImageIndex = uppsnode.SelectedImageIndex
            uppsnode.ImageIndex = uppsnode.ImageIndex
            TreeView1.Nodes.Add(uppsnode)
        End If

        'dröjsmålsdebitering som finns i valda månader
        If progsetting.stegversion > 1 Then
            antal = 0
            uppsnode = New TreeNode("Dröjsmålsdebitering")
            uppsnode.SelectedImageIndex = 0
            uppsnode.ImageIndex = 0
            ' Every row in Dröjsmålsdebitering counts as a pending late-payment charge. Four rows
            ' give the child node "Det finns 4 dröjsmålsdebiteringar att utföra." With no rows,
            ' the heading is added with icon 0 and no children.
            sqlmedd = "SELECT * FROM Dröjsmålsdebitering;"
            rs = New ADODB.Recordset
            rs.Open(sqlmedd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False

                antal = antal + 1
                rs.MoveNext()
            Loop
            If antal > 0 Then
                uppsnode.SelectedImageIndex = 1
                uppsnode.ImageIndex = 1
                testnode = New TreeNode("Det finns " & antal & " dröjsmålsdebiteringar att utföra.")
                testnode.SelectedImageIndex = 1
                testnode.ImageIndex = 1
                uppsnode.Nodes.Add(testnode)
            End If
            rs.Close()


            TreeView1.Nodes.Add(uppsnode)
        End If

        ' The normal cursor returns only when every section has finished, after the whole tree is
        ' built.
        Me.Cursor = Cursors.Default

    End Sub

End Class
