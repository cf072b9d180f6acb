' Opens dialogs that create or edit records and writes the results to the database through ADO
' recordsets. Add_Fel fills a fault-report form from a rental unit, a property or both, and from
' the class's user, contact and setting collections. On OK or Yes it inserts or updates the
' Felanmälningar row, links its images and may publish it online. On any other result it deletes a
' report that already has an ID, together with its image and measure rows. KollaNyaFelanmälningar
' lets the user tick which of a given set of reports to keep, while Add_Utrustning and Add_Rum
' each add one named row and return it with the identity the database assigned. Reports and
' measures go through Conn, while the image tables go through connobj.
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports GrapeCity.ActiveReports
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Export.Pdf
Imports DevComponents.DotNetBar
Imports System.Xml.XPath
Imports System.Windows.Forms

Partial Public Class Class1



    ''' <summary>
    ''' Returns the saved report on OK or Yes and Nothing otherwise. Yes also sets skrivut to True,
    ''' and extmail receives the state of CheckBox3. The report handed to the form starts with empty
    ''' image and measure collections.
    ''' </summary>
    Public Function Add_Fel(ByVal ho As cl_skapa.hyresobjekt, ByVal fa As cl_skapa.Fastighet, ByVal kc As cl_skapa.KoderCollection, ByRef extmail As Boolean, ByVal avt As cl_skapa.avtal, ByRef skrivut As Boolean) As fel
        Dim f As New frmFel

        Dim returfel As New fel

        Dim myhyresgast As cl_skapa.hyresgäst


        Dim s As String = ""
        Dim rs As ADODB.Recordset
        Dim classdb As New cl_skapa.Class1
        returfel.bilder = New BildCollection
        returfel.åtgärder = New ÅtgColl

        f.Text = "Skapa felanmälan"

        f.KoderColl = kc

        f.fel = returfel


        f.fel.fast = fa    'vald fastighet från huvudformen (men ej samma ansvarig eller ägare etc som i andra formen)
        f.ho = ho


        f.avt = avt
        ' When no contract is passed, the unit's current contract is used instead. With neither a
        ' contract nor a unit, avt stays Nothing.
        If f.avt Is Nothing And Not ho Is Nothing Then
            f.avt = ho.nuvarandeavtal
        End If
        f.progsetting = progsetting

        f.utrustning = utrustning
        f.rumsdelar = rumsdelar

        f.myanvändare = myanvändare
        f.myexterna = myexterna
        f.myintervaller = intervallcoll
        f.myplanåtgkodcoll = planåtgkodcoll

        f.Conn = Conn
        f.ComboBox1.Visible = False

        ' With both a unit and a property, ComboBox1 lets the user pick which one the report
        ' concerns, defaulting to the unit. The property line is built from the unit's own
        ' property, not from fa.
        If Not ho Is Nothing And Not fa Is Nothing Then
            f.ComboBox1.Items.Add("Hyresobjekt: " + ho.Namn + " " + ho.Kategori.Namn + ", " & ho.Typ.Namn)
            f.ComboBox1.Items.Add("Fastighet: " & ho.Fastighet.Nr & ", " & ho.Fastighet.Namn)
            f.ComboBox1.SelectedIndex = 0
            f.ComboBox1.Visible = True


        ElseIf Not ho Is Nothing Then
            f.Label1.Text = "Felanmälan avser: Hyresobjekt " + ho.Namn + " " + ho.Typ.Namn
        ElseIf Not fa Is Nothing Then
            Dim nyadress As cl_skapa.Fastighetsadress
            nyadress = Nothing
            f.Label1.Text = "Felanmälan avser: Fastighet " + fa.Nr + ", " + fa.Namn
            f.Label12.Enabled = True
            f.ComboBox3.Enabled = True
            'läs in adresser
            s = "SELECT FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
            ' The property ID is concatenated as a number. Each address is stored as a
            ' Fastighetsadress carrying its Adress-ID, so the save step can read the ID back from
            ' the selected item.
            s = s + " FROM FastighetsAdresser WHERE (((FastighetsAdresser.[Fastighets-ID])=" & fa.ID & "))"
            s += " ORDER BY FastighetsAdresser.Gata;"
            rs = New ADODB.Recordset
            rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                nyadress = New cl_skapa.Fastighetsadress(rs.Fields("Gata").Value, rs.Fields("Postnr").Value, rs.Fields("Ort").Value, "", False)
                nyadress.AdressID = rs.Fields("Adress-ID").Value
                f.ComboBox3.Items.Add(nyadress)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            ' With no addresses on file, nothing is selected, and Adress-ID 0 is stored on save.
            If f.ComboBox3.Items.Count > 0 Then
                f.ComboBox3.SelectedIndex = 0
            End If


        End If

        ' This is only a display label; the stored creation date comes from f.fel.skapad.
        f.Label7.Text = "Skapad: " + Date.Now.ToLongDateString

        If Not ho Is Nothing Then
            'lägg in hyresgäster (='från kontrakt'), samt i separat användare
            If Not ho.nuvarandeavtal Is Nothing Then
                If Not ho.nuvarandeavtal.Hyresgäster Is Nothing Then
                    ' A placeholder tenant with ID 0 heads the contract tenants in ComboBoxEx1,
                    ' and a second one with ID -1 heads the subtenant. IDs 0 and -1 therefore mark
                    ' header rows rather than real tenants.
                    myhyresgast = New cl_skapa.hyresgäst("[Hyresgäster]")
                    myhyresgast.HyresgästID = 0
                    f.ComboBoxEx1.Items.Add(myhyresgast)
                    Try
                        For Each myhyresgast In ho.nuvarandeavtal.Hyresgäster
                            'sätt in från avtalet, om förekommer i 'hyresgästobjekt'.
                            f.ComboBoxEx1.Items.Add(myhyresgast)
                        Next
                        If f.ComboBoxEx1.Items.Count > 0 Then
                            ' Index 1 selects the first real tenant after the header. Any
                            ' exception from filling or selecting is swallowed, so the dialog
                            ' still opens.
                            f.ComboBoxEx1.SelectedIndex = 1
                        End If
                    Catch ex As Exception

                    End Try

                End If
                If Not ho.nuvarandeavtal.andrahand Is Nothing Then
                    myhyresgast = New cl_skapa.hyresgäst("[Andrahands hyresgäst]")
                    myhyresgast.HyresgästID = -1
                    f.ComboBoxEx1.Items.Add(myhyresgast)
                    f.ComboBoxEx1.Items.Add(ho.nuvarandeavtal.andrahand.andrahandhyresgäst)
                End If
            End If


        End If

        f.ComboBox2.Visible = True

        Dim myans As ansvarig
        myans = Nothing
        If Not myanvändare Is Nothing Then
            '=lägg in användare
            If myanvändare.Count > 0 Then
                ' Header entries have both användare and extern set to Nothing, which makes the
                ' responsible-matching loops below pass over them. Each real entry sets only one
                ' of the two.
                myans = New ansvarig
                myans.användare = Nothing
                myans.extern = Nothing
                myans.namn = "[Användare]"
                f.ComboBox2.Items.Add(myans)
                For Each myuser As cl_skapa.user In myanvändare
                    myans = New ansvarig
                    myans.användare = myuser
                    f.ComboBox2.Items.Add(myans)
                Next
            End If
        End If
        If Not myexterna Is Nothing Then
            '=lägg in externa kontakter
            If myexterna.Count > 0 Then
                myans = New ansvarig
                myans.användare = Nothing
                myans.extern = Nothing
                myans.namn = "[Externa kontakter]"
                f.ComboBox2.Items.Add(myans)
                For Each myextkontakt As cl_skapa.extkontakt In myexterna
                    myans = New ansvarig
                    myans.extern = myextkontakt
                    f.ComboBox2.Items.Add(myans)
                Next
            End If

        End If

        f.ComboBox2.Enabled = True
        ' With no users and no external contacts, the responsible picker is disabled.
        If f.ComboBox2.Items.Count = 0 Then
            f.ComboBox2.Enabled = False
        Else
            ' The default responsible comes from the unit's property only when no property was
            ' passed; whenever fa is given, fa's values decide. A user ID is tried first, and an
            ' external ID only when the user ID is not positive. If no item matches, nothing is
            ' preselected. Example: fa.ansvarig = 0 and fa.ansvarigextern = 12 selects the
            ' external contact with ID 12.
            If Not ho Is Nothing And fa Is Nothing Then
                If ho.Fastighet.ansvarig > 0 Then
                    'ansvarig är användare
                    For Each myans In f.ComboBox2.Items
                        If Not myans.användare Is Nothing Then
                            If myans.användare.ID = ho.Fastighet.ansvarig Then
                                'ansvarig funnen
                                f.ComboBox2.SelectedItem = myans
                                Exit For
                            End If
                        End If
                    Next
                ElseIf ho.Fastighet.ansvarigextern > 0 Then
                    For Each myans In f.ComboBox2.Items
                        If Not myans.extern Is Nothing Then
                            If myans.extern.ID = ho.Fastighet.ansvarigextern Then
                                'ansvarig funnen
                                f.ComboBox2.SelectedItem = myans
                                Exit For
                            End If
                        End If
                    Next
                End If
            ElseIf Not fa Is Nothing Then
                If fa.ansvarig > 0 Then
                    'ansvarig är användare
                    For Each myans In f.ComboBox2.Items
                        If Not myans.användare Is Nothing Then
                            If myans.användare.ID = fa.ansvarig Then
                                'ansvarig funnen
                                f.ComboBox2.SelectedItem = myans
                                Exit For
                            End If
                        End If
                    Next
                ElseIf fa.ansvarigextern > 0 Then
                    For Each myans In f.ComboBox2.Items
                        If Not myans.extern Is Nothing Then
                            If myans.extern.ID = fa.ansvarigextern Then
                                'ansvarig funnen
                                f.ComboBox2.SelectedItem = myans
                                Exit For
                            End If
                        End If
                    Next
                End If

            End If

        End If


        ' The extra checkbox is shown only when the web setting enables it. Its caption comes from
        ' the setting, and that caption is what gets saved when the box is ticked.
        f.CheckBox4.Visible = False
        f.CheckBox4.Checked = False
        If progsetting.webfel_extracheckbox = True Then

            f.CheckBox4.Visible = True
            f.CheckBox4.Text = progsetting.webfel_extracheckboxtext

        End If

        f.CheckBox5.Visible = False

        ' The publish checkbox appears only when mobile devices are in use and starts from the
        ' publish-always setting. The publish step below also requires this setting.
        If progsetting.harmobilaenheter = True Then
            f.CheckBox5.Visible = True
            f.CheckBox5.Checked = progsetting.publiceraalltid
        End If

        ' OK and Yes both save, and Yes also asks the caller to print. Any other result goes to
        ' the delete branch.
        Dim svar As Windows.Forms.DialogResult = f.ShowDialog

        If svar = Windows.Forms.DialogResult.OK Or svar = Windows.Forms.DialogResult.Yes Then

            If svar = Windows.Forms.DialogResult.Yes Then
                skrivut = True
            End If

            extmail = f.CheckBox3.Checked

            ' A positive felid means the row already exists, so it is updated in place. Skapad,
            ' Skapadav, Löpnr and the unit or property link keep their stored values.
            If f.fel.felid > 0 Then
                'gamla fel
                s = "SELECT * FROM Felanmälningar WHERE [Fel-ID]=" & f.fel.felid & ";"
                rs = New ADODB.Recordset
                rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    ' The address is rewritten only when the picker was enabled, that is, for a
                    ' property-only report. With no selection the cast yields Nothing and reading
                    ' AdressID throws, so the catch stores 0.
                    If f.ComboBox3.Enabled = True Then
                        Try
                            rs.Fields("Adress-ID").Value = CType(f.ComboBox3.SelectedItem, cl_skapa.Fastighetsadress).AdressID


                        Catch ex As Exception
                            rs.Fields("Adress-ID").Value = 0

                        End Try

                    End If

                    rs.Fields("Beskrivning").Value = f.fel.beskrivning
                    rs.Fields("Namn").Value = f.fel.namn
                    rs.Fields("Telefon").Value = f.fel.telefon
                    rs.Fields("Mobil").Value = f.fel.mobil
                    rs.Fields("epost").Value = f.fel.epost

                    rs.Fields("Användnyckel").Value = f.fel.användnyckel
                    rs.Fields("Avslutad").Value = f.fel.avslutad
                    rs.Fields("Utförd").Value = f.fel.utförd
                    ' Saving always clears Låstav to 0.
                    rs.Fields("Låstav").Value = 0

                    ' The chosen responsible column gets the ID and the other is cleared. An
                    ' external contact wins when both are set.
                    If Not f.fel.Ansvarig_Extern Is Nothing Then
                        rs.Fields("Ansvarig_Extern").Value = f.fel.Ansvarig_Extern.ID
                        rs.Fields("Ansvarig_Användare").Value = 0
                    ElseIf Not f.fel.Ansvarig_User Is Nothing Then
                        rs.Fields("Ansvarig_Användare").Value = f.fel.Ansvarig_User.ID
                        rs.Fields("Ansvarig_Extern").Value = 0

                    End If
                    ' Both extra-checkbox columns are reset first, so unticking the box on edit
                    ' clears the stored value. They are filled only when the setting is on and the
                    ' box is ticked.
                    rs.Fields("extracheckboxtext").Value = ""
                    rs.Fields("extracheckbox").Value = 0
                    If progsetting.webfel_extracheckbox = True Then
                        returfel.extracheckboxtext = ""
                        returfel.extracheckbox = False
                        If f.CheckBox4.Checked = True Then
                            returfel.extracheckboxtext = f.CheckBox4.Text
                            returfel.extracheckbox = True
                            rs.Fields("extracheckboxtext").Value = f.CheckBox4.Text
                            rs.Fields("extracheckbox").Value = True
                        End If
                    End If

                    rs.Update()
                    rs.Close()
                    rs = Nothing


                Else
                    ' If the row is no longer found, nothing is written and the report is still
                    ' returned with its existing ID.
                    rs.Close()
                    rs = Nothing
                End If


            Else
                'nytt fel
                s = "SELECT * FROM Felanmälningar;"
                ' The unfiltered open only provides an updatable recordset for AddNew.
                rs = New ADODB.Recordset
                rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()

                ' Unit reports store Adress-ID 0. Property reports take it from the picker, or
                ' store 0 when no address is selected.
                If Not f.fel.hyresobjekt Is Nothing Then
                    rs.Fields("Hyresobjekt-ID").Value = f.fel.hyresobjekt.HyresobjektID
                    rs.Fields("Adress-ID").Value = 0

                ElseIf Not f.fel.fast Is Nothing Then
                    rs.Fields("Fastighets-ID").Value = f.fel.fast.ID
                    If Not f.ComboBox3.SelectedItem Is Nothing Then
                        rs.Fields("Adress-ID").Value = CType(f.ComboBox3.SelectedItem, cl_skapa.Fastighetsadress).AdressID
                    Else
                        rs.Fields("Adress-ID").Value = 0
                    End If

                End If

                rs.Fields("Beskrivning").Value = f.fel.beskrivning
                ' Skapad, Skapadav and Löpnr are written only for new reports.
                rs.Fields("Skapad").Value = f.fel.skapad
                rs.Fields("Namn").Value = f.fel.namn
                rs.Fields("Telefon").Value = f.fel.telefon
                rs.Fields("Mobil").Value = f.fel.mobil
                rs.Fields("epost").Value = f.fel.epost

                rs.Fields("Användnyckel").Value = f.fel.användnyckel
                rs.Fields("Avslutad").Value = f.fel.avslutad
                rs.Fields("Utförd").Value = f.fel.utförd
                rs.Fields("Låstav").Value = 0
                ' Skapadav falls back to 0 when no current user is set.
                If Not progsetting.CurrentUser Is Nothing Then
                    rs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                Else
                    rs.Fields("Skapadav").Value = 0
                End If
                ' Both responsible columns start at 0, so at most one of them holds an ID.
                rs.Fields("Ansvarig_Extern").Value = 0
                rs.Fields("Ansvarig_Användare").Value = 0

                rs.Fields("Extracheckboxtext").Value = ""
                rs.Fields("Extracheckbox").Value = 0

                If Not f.fel.Ansvarig_Extern Is Nothing Then
                    rs.Fields("Ansvarig_Extern").Value = f.fel.Ansvarig_Extern.ID
                ElseIf Not f.fel.Ansvarig_User Is Nothing Then
                    rs.Fields("Ansvarig_Användare").Value = f.fel.Ansvarig_User.ID

                End If

                rs.Update()

                ' The new Fel-ID is only readable after Update. It is taken from the newly added
                ' row, which stays current after Update.
                f.fel.felid = rs.Fields("Fel-ID").Value
                ' Löpnr copies the new ID, so Fel-ID 57 gives Löpnr 57. Writing it needs a second
                ' Update, because the ID did not exist before the first one.
                f.fel.löpnr = f.fel.felid

                rs.Fields("Löpnr").Value = f.fel.löpnr


                rs.Update()
                rs.Close()
                rs = Nothing

            End If

            ' Each image in the report becomes a new Felbilder row pointing at f.fel.felid, which
            ' both branches above have set by this point.
            If f.fel.bilder.Count > 0 Then
                s = "SELECT * FROM Felbilder;"
                rs = New ADODB.Recordset
                rs.Open(s, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                For Each bil As bild In f.fel.bilder
                    rs.AddNew()
                    rs.Fields("Fel-ID").Value = f.fel.felid
                    ' An image with id 0 has no Bilder row yet, so one is inserted first. Its ID
                    ' is read with @@IDENTITY on connobj, the connection that did the insert,
                    ' because that value is the last identity generated on that connection. The
                    ' new ID is stored back on the image object.
                    If bil.id = 0 Then
                        '=ny bild
                        s = "SELECT * FROM Bilder;"
                        Dim rs2 As New ADODB.Recordset
                        rs2.Open(s, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rs2.AddNew()
                        rs2.Fields("Namn").Value = bil.namn
                        rs2.Fields("Beskrivning").Value = bil.Beskrivning
                        rs2.Fields("Bild").Value = bil.bildnamn
                        rs2.Fields("Skapad").Value = Date.Now.ToShortDateString
                        rs2.Fields("Skapadav").Value = 0
                        rs2.Update()
                        bil.id = connobj.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        rs2.Close()
                        rs2 = Nothing
                    End If
                    ' visaimobil is stored as -1 for true, the value VB and Access use for True,
                    ' and as 0 otherwise.
                    rs.Fields("visaimobil").Value = 0
                    If bil.visaimobil = True Then
                        rs.Fields("visaimobil").Value = -1
                    End If
                    rs.Fields("Bild-ID").Value = bil.id
                    rs.Update()
                Next
                rs.Close()
            End If

            ' Publishing happens only with mobile devices enabled and the publish box ticked.
            ' Afterwards, an utförd value of "0" on returfel is replaced by an empty string.
            If progsetting.harmobilaenheter = True And f.CheckBox5.Checked = True Then
                If PubliceraFelOnline(f.fel) = False Then
                End If

                If returfel.utförd = "0" Then
                    returfel.utförd = ""
                End If
            End If


            'returnera fel


            Return f.fel


        Else
            'ta bort
            If f.fel.felid > 0 Then
                ' Cancelling with an existing ID removes the report row, then its Felbilder links
                ' through connobj, then each measure together with its Åtgbilder links. Only link
                ' rows are removed; the Bilder rows themselves stay.
                s = "SELECT * FROM Felanmälningar WHERE [Fel-ID]=" & f.fel.felid & ";"
                rs = New ADODB.Recordset
                rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    rs.Delete()
                End If
                rs.Close()
                rs = Nothing
                'ta bort alla bilder
                s = "SELECT * FROM Felbilder WHERE [Fel-ID] = " & f.fel.felid & ";"
                rs = New ADODB.Recordset
                rs.Open(s, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Each Delete is followed by MoveNext to reach the next matching row.
                Do While rs.EOF = False
                    'ta bort bild-koppling
                    rs.Delete()
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing

                'ta bort alla åtgärder för fel
                s = "SELECT * FROM Åtgärder WHERE [Fel-ID]=" & f.fel.felid & ";"
                rs = New ADODB.Recordset
                rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    'ta bort åtgärders bildkopplingar
                    s = "SELECT * FROM Åtgbilder WHERE [Åtg-ID]=" & rs.Fields("Åtg-ID").Value & ";"
                    Dim rs2 As New ADODB.Recordset
                    rs2.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do While rs2.EOF = False
                        rs2.Delete()
                        rs2.MoveNext()
                    Loop
                    rs2.Close()
                    rs2 = Nothing

                    rs.Delete()
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing


            End If


        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Each report is listed pre-checked, showing its property in preference to its unit when both
    ''' are set, and the fel object is kept in the item's Tag. On OK the checked items' Tags are
    ''' returned as a new collection. Cancelling, or leaving nothing checked, returns Nothing.
    ''' </summary>
    Public Function KollaNyaFelanmälningar(ByVal felcoll As FelCollection) As FelCollection

        Dim f As New frmCheckNyafel
        Dim myitem As ListViewItem = Nothing

        f.BackColor = progsetting.col1
        f.Panel1.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2

        Dim myfel As fel
        For Each myfel In felcoll

            If Not myfel.fast Is Nothing Then
                myitem = f.ListView1.Items.Add("Fastighet")
                myitem.SubItems.Add(myfel.fast.Nr + ", " + myfel.fast.Namn)


            ElseIf Not myfel.hyresobjekt Is Nothing Then
                myitem = f.ListView1.Items.Add("Hyresobjekt")
                myitem.SubItems.Add(myfel.hyresobjekt.Namn + ", " + myfel.hyresobjekt.Typ.Namn)

            End If
            myitem.SubItems.Add(myfel.skapad)
            myitem.SubItems.Add(myfel.beskrivning)
            myitem.SubItems.Add(myfel.namn)
            myitem.SubItems.Add(myfel.telefon)
            myitem.SubItems.Add(myfel.mobil)
            myitem.SubItems.Add(myfel.epost)
            myitem.Tag = myfel
            myitem.Checked = True

        Next

        If f.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim mylist As New FelCollection
            ' Tag holds the fel set while the list was filled, so checked rows map straight back
            ' to report objects.
            For Each myitem_u As ListViewItem In f.ListView1.CheckedItems
                mylist.Add(myitem_u.Tag)
            Next

            If mylist.Count > 0 Then
                Return mylist
            Else
                Return Nothing

            End If
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the new equipment, or Nothing on cancel or when the trimmed name already exists; in
    ''' the latter case the user is warned.
    ''' </summary>
    Public Function Add_Utrustning() As utrustning
        Dim f As New frmAddUtr
        Dim s As String = ""
        f.Text = "Lägg till utrustning"
        f.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2
        f.Conn = Conn
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            'kolla först om annat namn.
            s = "SELECT * FROM Utrustning WHERE Namn = '" & f.MaxBox1.Text.Trim.Replace("'", "''") & "';"
            Dim rs As New ADODB.Recordset
            rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = True Then
                rs.Close()
                s = "SELECT * FROM Utrustning;"
                rs = New ADODB.Recordset
                rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Namn").Value = f.MaxBox1.Text.Trim
                rs.Fields("Beskrivning").Value = f.MaxBox2.Text.Trim
                rs.Update()

                ' The new Utrustning-ID is read as the connection's last identity after Update.
                Dim myu As New utrustning
                ' Name and description are read back from the saved row rather than from the form.
                myu.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                myu.Namn = rs.Fields("Namn").Value
                myu.beskrivning = rs.Fields("Beskrivning").Value
                rs.Close()
                rs = Nothing
                f = Nothing
                Return myu
            Else
                rs.Close()
                rs = Nothing
                MsgBox("Det finns redan en utrustning med detta namn.", MsgBoxStyle.Exclamation, "Utrustning finns redan")
                f = Nothing
                Return Nothing
            End If
        Else
            f = Nothing
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Adds a room named by the trimmed text, with no duplicate check, and returns it with its new
    ''' ID, or Nothing on cancel.
    ''' </summary>
    Public Function Add_Rum() As rum
        Dim f As New frmAddRum

        Dim s As String = ""

        f.BackColor = progsetting.col1
        f.Button1.BackColor = progsetting.col2
        f.Button2.BackColor = progsetting.col2

        f.Text = "Lägg till rum"
        f.Conn = Conn


        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            s = "SELECT * FROM Rum;"
            Dim rs As New ADODB.Recordset
            rs.Open(s, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Namn").Value = f.MaxBox1.Text.Trim
            rs.Update()

            ' The Rum-ID is read as the connection's last identity after Update.
            Dim myu As New rum
            myu.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
            ' The name is read back from the saved row, after the identity has been taken from
            ' Conn.
            myu.Namn = rs.Fields("Namn").Value

            rs.Close()
            rs = Nothing


            Return myu
        Else
            Return Nothing
        End If


    End Function

End Class
