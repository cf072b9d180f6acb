' Adds a user to the program when Button9 is pressed. A creator object from cl_skapa collects the
' new user's details, and the name is checked against the users already loaded into
' Database_Usercol. The user row is then written to Användare through conn, and the new row's
' identity is read back from that connection. That ID keys a fixed set of default MOFält rows
' written through connobj. When no users existed before, the new user is made admin, logged in and
' set as the current user. The user list is then reread and shown.
Imports ADODB
Imports cl_skapa.Class1
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is written to any table until both the creation dialog and the uniqueness check have
    ''' passed, so a cancel or a duplicate name leaves the database unchanged.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim skapa As New cl_skapa.Class1
        ' The creator gets the program settings before AddUser is called, so the dialog runs with
        ' the current settings object.
        skapa.progsetting = DalrorioMDI.progsetting
        Dim objAdr As cl_skapa.user = skapa.AddUser
        ' A Nothing result from AddUser ends the handler with nothing stored.
        If objAdr Is Nothing Then Exit Sub
        ' The flag carries the outcome of the loop out past Exit For, so the duplicate case can
        ' leave the handler after the message is shown.
        Dim flyttning As Boolean = False
        For Each adr As cl_skapa.user In Database_Usercol
            ' The match is on user name only, not on Namn or any other field.
            If adr.Usernamn = objAdr.Usernamn Then
                MsgBox("Det finns redan en användare med detta användarnamn." & nl & "Välj ett annat.", MsgBoxStyle.Information, "Fel")
                flyttning = True
                Exit For
            End If
        Next
        If flyttning = True Then Exit Sub
        ' The query opens the whole Användare table with an updatable dynamic cursor only so that
        ' AddNew can append one row to it.
        Dim strSQL As String
        strSQL = "SELECT * FROM Användare;"
        Dim rst As New ADODB.Recordset
        rst.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rst.AddNew()
        rst.Fields("Namn").Value = objAdr.Namn
        rst.Fields("User").Value = objAdr.Usernamn
        rst.Fields("Password").Value = objAdr.password
        rst.Fields("epost").Value = objAdr.epost
        ' Database_Usercol is not reloaded until the end of the handler, so an empty count here
        ' means this is the first user ever created. That user becomes admin and is marked logged
        ' in; every later user gets False for both fields.
        If Database_Usercol.Count = 0 Then
            rst.Fields("Admin").Value = True
            rst.Fields("Inloggad").Value = True
        Else
            rst.Fields("Admin").Value = False
            rst.Fields("Inloggad").Value = False
        End If
        rst.Fields("Meddelande").Value = objAdr.Meddelande
        rst.Fields("Meddelandefrån").Value = objAdr.Meddelandefrån
        rst.Fields("utloggningstid").Value = objAdr.utloggningstid
        ' Update must run before the identity query, because the key does not exist until the row
        ' is stored.
        rst.Update()
        ' @@IDENTITY is read on the same conn that did the insert and before any other insert on
        ' that connection, so it returns this user's new key. Every MOFält row below depends on
        ' this ID.
        objAdr.ID = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
        rst.Close()
        rst = Nothing

        'Nytt 20071029. Skapar automatiskt MO-fält för användaren
        'namn, beskrivning, sortering, typ, summera, visa

        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Hyresobjekt', '', 1, 'Text', 0)")
        ' Each default MOFält row holds the user ID, Visa (-1 shows the column, 0 hides it), the
        ' name, a description, a Sortering position, Typ ('Text' or 'Tal') and Summera 0. The ID
        ' is a number read from the database and is placed in the SQL unquoted.
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Nuv. hyresgäst', '', 2, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Telefon', 'Nuv. hyresgäst telefon', 3, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Telefax', 'Nuv. hyresgäst telefax', 4, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Mobil', 'Nuv. hyresgäst mobil', 5, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'e-post', 'Nuv. hyresgäst epost', 6, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Lghnr', '', 7, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Adress', '', 8, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Postnr', '', 9, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Ort', '', 10, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Kommun', '', 10, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Område', '', 10, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Kategori', '', 11, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Typ', '', 12, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Storlek', '', 13, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Andelstal', '', 13, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Våning', '', 14, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Hiss', '', 15, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Balkong', '', 16, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Altan', '', 17, 'Text', 0)")
        ' From Bashyra onward most rows are 'Tal' fields for rent, index and VAT amounts, and the
        ' Beskrivning text is filled in where the name alone is short.
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Bashyra', 'Hyresobjektets bashyra. Ej avtalad', 18, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Hyra/år', 'Avtalets hyra per år', 19, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 19, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Hyra/månad', 'Avtalets hyra per månad', 20, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Tillägg/månad', 'Tillägg för nuv. månad', 21, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Index/månad', 'Indextillägg för nuv. månad', 22, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Index/år', 'Indextillägg för nuv. år', 23, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Moms/månad', 'Moms för nuv. månad', 24, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Moms/år', 'Moms per år', 25, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Tot. hyra år', 'Avtalets totala hyra per år.', 26, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Tot. hyra månad', 'Avtalets totala hyra per månad.', 27, 'Tal', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Tot. hyra år/m²', 'Avtalets totala hyra per år och storlek.', 28, 'Tal', 0)")
        ' The date fields Fr.o.m. and T.o.m. are stored with Typ 'Text', not as numbers.
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Fr.o.m.', 'Avtalets fr.o.m. datum', 29, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'T.o.m.', 'Avtalets t.o.m. datum', 30, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Uppsägningstid', '', 31, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Förlängningstid', '', 32, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Uppsagt', 'Är avtalet uppsagt', 33, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", -1, 'Förfallna avier', 'Summan av förfallna avier', 34, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Komm. hyresgäst', '', 35, 'Text', 0)")
        connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                     "VALUES (" & objAdr.ID & ", 0, 'Komm. inflyttning', 'Inflyttningsdatum för kommande hyresgäst.', 36, 'Text', 0)")

        ' Three extra rows are added only when progsetting.company equals this exact string. Their
        ' Sortering values of 32 to 34 fall among the standard rows' values.
        If DalrorioMDI.progsetting.company = "ObriMex" Then
            connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                            "VALUES (" & objAdr.ID & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
            connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                                      "VALUES (" & objAdr.ID & ", 0, 'Stödboende adress', 'Stödboende adress', 33, 'Text', 0)")
            connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) " & _
                                                "VALUES (" & objAdr.ID & ", 0, 'Referensboende adress', 'Referensboende adress', 34, 'Text', 0)")
        End If

        ' This is the same first-user test as above and still holds, because the collection has
        ' not been reread yet. Moving LäsUsers above this line would break it.
        If Database_Usercol.Count = 0 Then
            ' The new first user becomes the session's current user at once, without a separate
            ' login.
            DalrorioMDI.progsetting.CurrentUser = objAdr
            ' The welcome label is updated only when the main objects form exists.
            If Not frmMinaObjekt Is Nothing Then
                frmMinaObjekt.Label4.Text = "Ni är inloggad som " & DalrorioMDI.progsetting.CurrentUser.Namn
                frmMinaObjekt.Label4.Visible = True
                ' The label is right-aligned 10 pixels from the form's edge. For example, a form
                ' 800 wide with a label 150 wide puts Left at 800 − 150 − 10 = 640.
                frmMinaObjekt.Label4.Left = frmMinaObjekt.Width - frmMinaObjekt.Label4.Width - 10
            End If
        End If
        ' The users are reread only after every insert, so the refreshed list includes the new row
        ' together with its stored ID.
        LäsUsers()
        Visaanvändare()
    End Sub
End Class
