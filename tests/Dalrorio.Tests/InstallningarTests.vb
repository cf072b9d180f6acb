' Drives the program's settings dialog through the real MDI window against a fresh Jet database,
' and checks that the changes reach the registry, the database or a written file. Each test calls
' Starta to seed the database, log in and open the MDI. It then clicks the Visa_Inställningar menu
' item with a StartDialogsvar built from handlers, one for each form or message box expected to
' appear. Steg handlers post their work with BeginInvoke, and any exception they raise goes into
' Kastat. Restart tests call Avsluta, then Stäng, then Starta again; because sökväg is kept, the
' second start reuses the same database. Dispose puts back every registry value listed in
' Registret, so tests in the collection do not see each other's settings.
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check, from the MDI's Inställningar: each page's changed setting is
''' there after a restart of the program; users are added, changed and deleted on the Users page; the
''' rights set in frmUserRights (opened from the Users page) are saved.
''' </summary>
<Collection("Dalrorio-start")>
Public Class InstallningarTests
    Implements IDisposable

    ''' <summary>
    ''' Section/key pairs under the "Dalrorio" registry application that these tests may write; the
    ''' constructor and Dispose walk this array by index.
    ''' </summary>
    Private Shared ReadOnly Registret As String()() = {New String() {"Databas", "databassökväg"}, New String() {"Kontrakt", "mallpath"}, New String() {"färger", "col1"},
        New String() {"färger", "col2"}, New String() {"färger", "col3"}, New String() {"Inkasso", "ComboBox20"}, New String() {"Inkasso", "ComboBox21"},
        New String() {"Inkasso", "CheckBox50"}, New String() {"Inkasso", "MaxBox15"}, New String() {"Bostadsrätt", "CheckBox11"}, New String() {"Bostadsrätt", "CheckBox12"},
        New String() {"Bostadsrätt", "TextBox4"}}
    ''' <summary>
    ''' Parallel to Registret: sparade(i) holds the value that Registret(i) had before the test, and
    ''' "" when the key was absent.
    ''' </summary>
    Private ReadOnly sparade As New List(Of String)
    ''' <summary>
    ''' Holds the test database, the contract-template folder used by the Kontrakt page and the
    ''' written mandate file.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    ''' <summary>
    ''' Stays Nothing until the first Starta, which creates the database; later calls in the same
    ''' test reuse it, and that reuse is what makes a restart see earlier saves.
    ''' </summary>
    Private sökväg As String
    Private mdi As DalrorioMDI

    ''' <summary>
    ''' xUnit builds a new instance for every test, so the snapshot is taken afresh before each one.
    ''' </summary>
    Public Sub New()
        For Each k In Registret
            sparade.Add(GetSetting("Dalrorio", k(0), k(1), ""))
        Next
    End Sub

    ''' <summary>
    ''' Closes the program first so it cannot write settings after they have been restored.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Stäng()
        ' A key that was not there is taken away again (an empty colour would break the dialogs of later tests).
        For i As Integer = 0 To Registret.Length - 1
            ' Any non-empty snapshot is written back even if the test did not change it; a key
            ' that was empty before is deleted only if it now has a value.
            If sparade(i) <> "" Then
                SaveSetting("Dalrorio", Registret(i)(0), Registret(i)(1), sparade(i))
            ElseIf GetSetting("Dalrorio", Registret(i)(0), Registret(i)(1), "") <> "" Then
                DeleteSetting("Dalrorio", Registret(i)(0), Registret(i)(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Called between the two starts of a restart test and again by Dispose, so it must work when
    ''' mdi or the connection is already gone.
    ''' </summary>
    Private Sub Stäng()
        If mdi IsNot Nothing Then mdi.Dispose()
        mdi = Nothing
        ' A failure to close, for example on an already closed connection, is swallowed so that
        ' the reference below is still cleared.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
    End Sub

    ''' <summary>The licence of a customer with every module the settings pages depend on, three users.</summary>
    Private Shared Sub Licens()
        ' Every module flag is set on the shared progsetting each time, because Starta may also
        ' set company on that same object.
        StartHelper.GiltigLicens(3)
        With DalrorioMDI.progsetting
            .brf = True : .hartf = True : .harmobilbesiktning = True : .koppling_fortnox = True : .boendeportal = True
            .harhomeq = True : .efaktura = True : .harförvaltarportal = True
        End With
    End Sub

    ''' <summary>The program started (behind the licence check) on the test database, admin logged in.</summary>
    Private Sub Starta(Optional ByVal företag As String = Nothing)
        Licens()
        If företag IsNot Nothing Then DalrorioMDI.progsetting.company = företag
        ' Only the first start builds and seeds the database. Its connection is closed again here,
        ' and the later queries use the connection the program has open after StartHelper.Starta.
        If sökväg Is Nothing Then
            sökväg = StartHelper.NyDatabas(mapp)
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
            ' This is the only user the database starts with. The Logga answer below logs in with
            ' the same "admin"/"pw" pair.
            StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Admin", "User", "admin", "Password", "pw", "Admin", -1)
            StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Dröjsmålsränta", "Konto", "3590")
            ' Every account row gets the same DP value, so no account is left without one when the
            ' program reads them.
            DalrorioMDI.connobj.Execute("UPDATE Bokföringskonton SET DP = '2890'")
            ' A database in use has its Settings row (the dialog's first save on an empty table turns the portal and HomeQ pages off).
            DalrorioMDI.connobj.Execute("INSERT INTO Settings (glömejdgr) VALUES (30)")
            DalrorioMDI.connobj.Close()
        End If
        ' Written on every start, so a restart points the program at the same file. Dispose later
        ' restores the earlier path.
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        ' If the start fails, the assertion message lists every dialog that was shown, joined with
        ' "|".
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("admin", "pw"))
            Assert.True(StartHelper.Starta(mdi), String.Join("|", svar.Visade))
        End Using
    End Sub

    ''' <summary>What a step's action threw (the dialog is closed then, so nothing is saved).</summary>
    Private Shared ReadOnly Kastat As New List(Of String)

    ''' <summary>
    ''' Only forwards to StartHelper.Medlem. Every lookup of a form or control by name in this file
    ''' goes through here.
    ''' </summary>
    Private Shared Function M(ByVal f As Object, ByVal namn As String) As Object
        Return StartHelper.Medlem(f, namn)
    End Function

    ''' <summary>
    ''' Chooses a settings page by matching Institem.Namn among the items of ListBox1; the first
    ''' match wins. If the page is missing, the exception thrown inside a Steg action ends up in
    ''' Kastat and the dialog is closed.
    ''' </summary>
    Friend Shared Sub Sida(ByVal f As Form, ByVal namn As String)
        Dim lista As ListBox = CType(M(f, "ListBox1"), ListBox)
        For Each it As Institem In lista.Items
            If it.Namn = namn Then lista.SelectedItem = it : Exit Sub
        Next
        Throw New Exception("Sidan " & namn & " visas inte")
    End Sub

    ''' <summary>A step: the form of this type is on top; act runs on it later (so its own dialogs can open).</summary>
    Private Shared Function Steg(ByVal typnamn As String, ByVal act As Action(Of Form)) As Func(Of Form, Boolean)
        ' For any other form the step returns False without touching it. Returning True once the
        ' action is queued lets the responder go on while the form runs its message loop.
        Return Function(f As Form)
                   If f.GetType.Name <> typnamn Then Return False
                   ' Posting the action, instead of running it inline, lets it open modal dialogs
                   ' of its own. Those are then answered by the later handlers passed to the same
                   ' StartDialogsvar.
                   f.BeginInvoke(Sub()
                                     Try
                                         act(f)
                                     Catch ex As Exception
                                         ' Closing the form after a failure ends ShowDialog, so
                                         ' the test reaches its Kastat assertion instead of
                                         ' hanging.
                                         Kastat.Add(ex.ToString)
                                         f.Close()
                                     End Try
                                 End Sub)
                   Return True
               End Function
    End Function

    ''' <summary>Page, control and the value it is given (Boolean for check boxes, Integer for a list's index).</summary>
    Private Shared ReadOnly Ändringar As Object()() = {
        New Object() {"Generella inställningar", "Glömejdagar", "45"}, New Object() {"Förvaltarportal", "TextBox19", "2121"},
        New Object() {"Boendeportal", "TextBox25", "portalkund"}, New Object() {"E-faktura", "MaxBox6", "efaktura"},
        New Object() {"Förvaltarinställningar", "CheckBox37", True}, New Object() {"Mina objekt", "CheckBox24", True},
        New Object() {"Inbetalningar", "CheckBox9", False}, New Object() {"Avisering/Avier", "CheckBox26", True},
        New Object() {"Dröjsmålsdebitering", "MaxBox2", "8"}, New Object() {"Inkasso", "MaxBox15", "30"},
        New Object() {"Integration Fortnox", "ListView2", "nyckel-1"}, New Object() {"Autogiro", "MaxBox1", "123456"},
        New Object() {"Kontrakt", "TextBox1", "mallar"}, New Object() {"Bostadsrätt", "CheckBox11", True},
        New Object() {"Ekonomi inställningar", "CheckBox33", True}, New Object() {"Teknisk förvaltning", "TextBox22", "Fel i lägenheten"},
        New Object() {"Mobil besiktning", "TextBox5", "4711"}, New Object() {"Databashantering", "CheckBox2", True},
        New Object() {"Användare", "CheckBox36", True}, New Object() {"Program utseende", "färg1", "194,184,124"},
        New Object() {"Rapporter", "CheckBox25", True}, New Object() {"E-signering", "MaxBox9", "konto-1"},
        New Object() {"Internet", "SwitchButton1", True}, New Object() {"HomeQ", "MaxBox13", "homeq-1"}}

    ''' <summary>
    ''' The type of the control decides how the value is applied, and this order must match Läs so
    ''' that a written value reads back in the same form.
    ''' </summary>
    Private Shared Sub Ändra(ByVal f As Form, ByVal ctl As Object, ByVal värde As Object)
        If TypeOf ctl Is CheckBox Then
            CType(ctl, CheckBox).Checked = CBool(värde)
        ElseIf TypeOf ctl Is DevComponents.DotNetBar.Controls.SwitchButton Then
            CType(ctl, DevComponents.DotNetBar.Controls.SwitchButton).Value = CBool(värde)
        ElseIf TypeOf ctl Is ListView Then
            ' Writes only the second column of the first row, so the ListView must already have at
            ' least one row with two columns.
            CType(ctl, ListView).Items(0).SubItems(1).Text = CStr(värde)
        ElseIf TypeOf ctl Is PictureBox Then
            ' A PictureBox colour is not set directly. Clicking Button4 is expected to change it,
            ' and on restart Läs must read back the table's "194,184,124".
            CType(M(f, "Button4"), Button).PerformClick()
        ElseIf TypeOf värde Is Integer Then
            ' Integer values are only ever used with combo boxes. Any control that reaches this
            ' branch but is not a ComboBox makes the cast fail.
            CType(ctl, ComboBox).SelectedIndex = CInt(värde)
        Else
            CType(ctl, Control).Text = CStr(värde)
        End If
    End Sub

    ''' <summary>
    ''' Returns text in the same form as the Ändringar value, so checked boxes give "True" or
    ''' "False" and a combo index is given in digits.
    ''' </summary>
    Private Shared Function Läs(ByVal ctl As Object, ByVal värde As Object) As String
        ' The type of the expected value is tested before the control, so an Integer entry always
        ' reads SelectedIndex.
        If TypeOf värde Is Integer Then Return CStr(CType(ctl, ComboBox).SelectedIndex)
        If TypeOf ctl Is CheckBox Then Return CStr(CType(ctl, CheckBox).Checked)
        If TypeOf ctl Is DevComponents.DotNetBar.Controls.SwitchButton Then Return CStr(CType(ctl, DevComponents.DotNetBar.Controls.SwitchButton).Value)
        If TypeOf ctl Is ListView Then Return CType(ctl, ListView).Items(0).SubItems(1).Text
        ' Example: a back colour of R 194, G 184, B 124 reads as "194,184,124".
        If TypeOf ctl Is PictureBox Then
            Dim c As Drawing.Color = CType(ctl, PictureBox).BackColor
            Return c.R & "," & c.G & "," & c.B
        End If
        Return CType(ctl, Control).Text
    End Function

    <Fact>
    Public Sub Varje_sidas_ändring_finns_kvar_efter_omstart()
        ' The first start creates and seeds the database, and the second start in this test reuses
        ' it.
        Starta()
        ' Sets a first colour key before the dialog opens; Dispose restores or deletes it
        ' afterwards.
        SaveSetting("Dalrorio", "färger", "col1", "1,2,3")
        ' The Kontrakt page is given a folder inside mapp instead of the table's "mallar", and the
        ' check on restart expects that same full path.
        Dim kontrakt As String = IO.Path.Combine(mapp, "mallar")
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              ' Every page in Ändringar is visited within one
                                              ' opening of the dialog, so a single Button1 click
                                              ' saves all the changes together.
                                              For Each ä In Ändringar
                                                  Sida(f, CStr(ä(0)))
                                                  ' CheckBox8, MaxBox3 and MaxBox4 get the same values
                                                  ' as in the zero-rate test, before MaxBox2 is given
                                                  ' the rate of 8.
                                                  If CStr(ä(0)) = "Dröjsmålsdebitering" Then
                                                      CType(M(f, "CheckBox8"), CheckBox).Checked = True
                                                      CType(M(f, "MaxBox3"), Control).Text = "100"
                                                      CType(M(f, "MaxBox4"), Control).Text = "5"
                                                  End If
                                                  Ändra(f, M(f, CStr(ä(1))), If(CStr(ä(0)) = "Kontrakt", kontrakt, ä(2)))
                                              Next
                                              ' Button1 saves and closes the dialog. If it failed
                                              ' to close, ShowDialog would not return and Kvar
                                              ' could not be checked.
                                              CType(M(f, "Button1"), Button).PerformClick()
                                          End Sub))
            ' The menu click shows the dialog modally, so the Using block continues only after the
            ' posted action has closed it.
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            ' Kvar must be zero here, so every handler in this StartDialogsvar has to have been
            ' matched by a form during the dialog.
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        ' Leaving the program (Arkiv > Avsluta) logs the user out.
        CType(M(mdi, "Avsluta"), MenuItem).PerformClick()
        ' Closes the connection and clears the MDI, so the next Starta opens both again on the
        ' same sökväg.
        Stäng()

        ' The program started again on the same database shows every changed value.
        Starta()
        ' Mismatches are collected as "page: value" instead of being asserted one by one, so a
        ' single failure reports every page that lost its value.
        Dim fel As New List(Of String)
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              For Each ä In Ändringar
                                                  Sida(f, CStr(ä(0)))
                                                  ' The Kontrakt page must show the full path that was
                                                  ' typed, not the table's short value.
                                                  Dim väntat As String = If(CStr(ä(0)) = "Kontrakt", kontrakt, CStr(ä(2)))
                                                  Dim fick As String = Läs(M(f, CStr(ä(1))), ä(2))
                                                  If fick <> väntat Then fel.Add(CStr(ä(0)) & ": " & fick)
                                              Next
                                              ' Closes the dialog with Button2 instead of Button1,
                                              ' so this reading pass writes nothing.
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Empty(fel)
    End Sub

    ''' <summary>A step for the user dialog (frmAddUser): name, user name and password typed, OK.</summary>
    Private Shared Function Användardialog(ByVal namn As String, ByVal användarnamn As String) As Func(Of Form, Boolean)
        ' Fills the three fields of the user dialog, which are searched for by name through nested
        ' containers. Every user created this way gets the password "pw2".
        Return Function(f As Form)
                   If f.GetType.Name <> "frmAddUser" Then Return False
                   f.Controls.Find("MaxBox1", True)(0).Text = namn
                   f.Controls.Find("MaxBox2", True)(0).Text = användarnamn
                   f.Controls.Find("MaxBox3", True)(0).Text = "pw2"
                   ' The handler's result is whatever Klicka returns for the OK button.
                   Return StartDialogsvar.Klicka(f, "OK")
               End Function
    End Function

    ''' <summary>
    ''' Returns the Namn of the user whose [User] equals the given user name, or "" when there is no
    ''' such row. "" is how the delete step is detected.
    ''' </summary>
    Private Shared Function Användarrad(ByVal användarnamn As String) As String
        Dim rs As New ADODB.Recordset
        ' The name is pasted into the SQL text as it is, so a name containing a quote would break
        ' the query.
        rs.Open("SELECT Namn FROM Användare WHERE [User] = '" & användarnamn & "'", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Assigning to the function name sets the return value, and the recordset is still closed
        ' before the function returns.
        Användarrad = If(rs.EOF, "", CStr(rs.Fields("Namn").Value))
        rs.Close()
    End Function

    ''' <summary>
    ''' Every row is set, so afterwards only rows whose user has this user name are selected. A row
    ''' whose Tag is not a cl_skapa.user makes the cast throw.
    ''' </summary>
    Private Shared Sub Välj(ByVal f As Form, ByVal användarnamn As String)
        For Each rad As ListViewItem In CType(M(f, "ListView1"), ListView).Items
            ' Comparing user names, not display names, keeps the match working after Olle is
            ' renamed to Olle Olsson.
            rad.Selected = (CType(rad.Tag, cl_skapa.user).Usernamn = användarnamn)
        Next
    End Sub

    <Fact>
    Public Sub Användare_läggs_till_ändras_och_tas_bort()
        Starta()
        Dim efter As New List(Of String)
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              ' The database is read after each button click,
                                              ' while the dialog is still open, so each add,
                                              ' change and delete must reach the table before
                                              ' Button2.
                                              Sida(f, "Användare")
                                              ' Button9 opens frmAddUser, which the first
                                              ' Användardialog answers. Button8 opens it again for
                                              ' the second, and Button7's confirmation is answered
                                              ' by the "Ta bort" message handler.
                                              CType(M(f, "Button9"), Button).PerformClick()
                                              efter.Add(Användarrad("olle"))
                                              Välj(f, "olle")
                                              ' The user must be selected again before each
                                              ' button, because the list may be rebuilt after a
                                              ' change.
                                              CType(M(f, "Button8"), Button).PerformClick()
                                              efter.Add(Användarrad("olle"))
                                              Välj(f, "olle")
                                              CType(M(f, "Button7"), Button).PerformClick()
                                              efter.Add(Användarrad("olle"))
                                              ' Button2 closes the dialog. Nothing depends on a
                                              ' final save, because the users were already written
                                              ' to the database.
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Användardialog("Olle", "olle"), Användardialog("Olle Olsson", "olle"),
                StartDialogsvar.Meddelande("Ta bort", "Yes"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        ' Expected in order: the name after adding, the name after changing, and "" after
        ' deleting.
        Assert.Equal(New String() {"Olle", "Olle Olsson", ""}, efter.ToArray)
    End Sub

    <Fact>
    Public Sub Rättigheter_från_användarsidan_sparas()
        Starta()
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Sida(f, "Användare")
                                              ' Adds olle first, since frmUserRights is opened for
                                              ' whichever user is selected in ListView1.
                                              CType(M(f, "Button9"), Button).PerformClick()
                                              Välj(f, "olle")
                                              ' Button20 opens frmUserRights. Button2 on the
                                              ' settings dialog runs only after that modal form
                                              ' has closed.
                                              CType(M(f, "Button20"), Button).PerformClick()
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Användardialog("Olle", "olle"),
                Steg("frmUserRights", Sub(f)
                                          ' Ticks the first right. Button2 then saves it, which
                                          ' brings up the "Klart" message, and Button1 closes the
                                          ' form.
                                          CType(M(f, "ListView1"), ListView).Items(0).Checked = True
                                          CType(M(f, "Button2"), Button).PerformClick()
                                          CType(M(f, "Button1"), Button).PerformClick()
                                      End Sub),
                StartDialogsvar.Meddelande("Klart", "OK"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT AnvÅtkomst.Åtkomst FROM AnvÅtkomst INNER JOIN Användare ON AnvÅtkomst.[Användar-ID] = Användare.[Användar-ID] WHERE Användare.[User] = 'olle'",
                DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The user must have at least one AnvÅtkomst row after the save.
        Assert.False(rs.EOF)
        ' Jet stores a ticked Yes/No value as -1.
        Assert.Equal(-1, CInt(rs.Fields("Åtkomst").Value))
        rs.Close()
    End Sub
    ' For the company whose rights go per property (ObriMex), ticking the second owner in
    ' frmUserRights ticks its properties, and Spara gives the user those properties.
    <Fact>
    Public Sub Rättigheter_per_fastighet_följer_ägarens_bock()
        Starta("ObriMex")
        ' The second owner, with one property, is added on the open connection after start.
        ' frmUserRights reads it when that form opens.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Västra AB", "Orgnummer", "556000-0002")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "7", "Fastighetsnamn", "Eken 7")
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Sida(f, "Användare")
                                              CType(M(f, "Button9"), Button).PerformClick()
                                              Välj(f, "olle")
                                              CType(M(f, "Button20"), Button).PerformClick()
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Användardialog("Olle", "olle"),
                Steg("frmUserRights", Sub(f)
                                          Dim träd As DevComponents.AdvTree.AdvTree = CType(M(f, "AdvTree1"), DevComponents.AdvTree.AdvTree)
                                          ' Single throws unless exactly one root node has this
                                          ' text. The failure then goes to Kastat and the form is
                                          ' closed.
                                          träd.Nodes.Cast(Of DevComponents.AdvTree.Node)().Single(Function(n) n.Text = "Västra AB").Checked = True
                                          CType(M(f, "Button2"), Button).PerformClick()
                                          CType(M(f, "Button1"), Button).PerformClick()
                                      End Sub),
                StartDialogsvar.Meddelande("Klart", "OK"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        ' The user must have a row in the per-property table for the new property, marked -1.
        Assert.Equal(-1, CInt(Värde("SELECT AnvÅtkomstFastighet.Åtkomst FROM AnvÅtkomstFastighet INNER JOIN Användare ON AnvÅtkomstFastighet.[Användar-ID] = Användare.[Användar-ID] WHERE Användare.[User] = 'olle' AND AnvÅtkomstFastighet.[Fastighets-ID] = " & fa)))
    End Sub
    <Fact>
    Public Sub OCR_marginaler_sparas_och_läses_vid_nästa_start()
        ' The margins are saved from the aviinst form, and the restart below shows they are read
        ' at program start rather than kept only in memory.
        Starta()
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Sida(f, "Avisering/Avier")
                                              ' Button45 and Button46 are clicked in this order on
                                              ' the Avisering/Avier page, and the dialog is then
                                              ' closed with Button2 without saving.
                                              CType(M(f, "Button45"), Button).PerformClick()
                                              CType(M(f, "Button46"), Button).PerformClick()
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Steg("aviinst", Sub(f)
                                    CType(M(f, "ComboBox1"), ComboBox).SelectedIndex = 0
                                    ' The text uses a comma as the decimal separator, and after
                                    ' the restart it must read as 2.5.
                                    CType(M(f, "avi1x1"), Control).Text = "2,5"
                                    CType(M(f, "avi1y1"), Control).Text = "-1"
                                    CType(M(f, "Button1"), Button).PerformClick()
                                    CType(M(f, "Button2"), Button).PerformClick()
                                End Sub))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        CType(M(mdi, "Avsluta"), MenuItem).PerformClick()
        Stäng()
        ' After this start the shared margin fields on DalrorioMDI have to hold what was saved.
        Starta()
        Assert.Equal(2.5, DalrorioMDI.avimargbgocr1.avix1)
        Assert.Equal(-1.0, DalrorioMDI.avimargbgocr1.aviy1)
        ' The plusgiro OCR margin was not touched in aviinst and must still be zero.
        Assert.Equal(0.0, DalrorioMDI.avimargpgocr1.avix1)
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query finds no rows. Tests
    ''' use Nothing to show that no row was written.
    ''' </summary>
    Private Shared Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Assigning to the function name sets the return value, and the recordset is still closed
        ' before the function returns.
        Värde = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
    End Function

    <Fact>
    Public Sub Journalval_en_journal_per_fastighetsägare_sparas()
        Starta()
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Sida(f, "Ekonomi inställningar")
                                              ' Button19 opens frmjournalinst, and its handler
                                              ' below sets RadioButton2 and clicks OK. Button1
                                              ' then saves the settings dialog.
                                              CType(M(f, "Button19"), Button).PerformClick()
                                              CType(M(f, "Button1"), Button).PerformClick()
                                          End Sub),
                Function(f As Form)
                    ' This handler sets the option and clicks OK inline, without BeginInvoke,
                    ' because nothing in it waits on a further dialog.
                    If f.GetType.Name <> "frmjournalinst" Then Return False
                    CType(f.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
                    Return StartDialogsvar.Klicka(f, "OK")
                End Function)
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        ' Choosing RadioButton2 must store 2 both in Settings.Journalval and in the program's
        ' in-memory setting.
        Assert.Equal(2, CInt(Värde("SELECT Journalval FROM Settings")))
        Assert.Equal(2, DalrorioMDI.progsetting.AJIJval)
    End Sub

    <Fact>
    Public Sub Dröjsmålsränta_noll_nekas_och_inget_sparas()
        Starta()
        Dim öppen As Boolean = False
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Sida(f, "Dröjsmålsdebitering")
                                              CType(M(f, "CheckBox8"), CheckBox).Checked = True
                                              ' A rate of "0" is refused even with the other
                                              ' fields filled. The refusal shows the "Fel"
                                              ' message, and that message's handler answers it
                                              ' with OK.
                                              CType(M(f, "MaxBox2"), Control).Text = "0"
                                              CType(M(f, "MaxBox3"), Control).Text = "100"
                                              CType(M(f, "MaxBox4"), Control).Text = "5"
                                              ' After the refusal Button1 must leave the form
                                              ' open, so f.Visible is still True when it is read.
                                              CType(M(f, "Button1"), Button).PerformClick()
                                              öppen = f.Visible
                                              ' Button2 closes the form without saving. Without
                                              ' it, ShowDialog would not return.
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                StartDialogsvar.Meddelande("Fel", "OK"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        Assert.True(öppen)
        ' No debit-settings row exists, because the refused save wrote nothing.
        Assert.Null(Värde("SELECT Ränta FROM Dröjsmålsinställningar"))
    End Sub

    <Fact>
    Public Sub Autogiro_medgivande_och_makulering_skrivs_till_medgivandefilen()
        Starta()
        ' The seeded database has exactly one owner, and that owner is the one read here.
        Dim äg As Long = CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"))
        ' The property's bankgiro 5050-1055 appears in the file as 0050501055: the digits only,
        ' left-padded to ten characters.
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "700101-1234")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' The first tenant's mandate is already marked as sent, and its Medgivande row with Aktion
        ' 3 gives the file's "03" record.
        DalrorioMDI.connobj.Execute("INSERT INTO Autogiro ([Hyresgäst-ID], betnr, clearing, konto, sekel, Medgivandeskickat, Makuleringskickat) VALUES (" & hg & ", '1001', '8327', '1234567', '', '2026-01-01', '____-__-__')")
        ' The Medgivande row for each tenant points to that tenant's own contract.
        DalrorioMDI.connobj.Execute("INSERT INTO Medgivande (Aktion, [Avtals-ID], [Hyresgäst-ID], sekel) VALUES (3, " & avt & ", " & hg & ", '')")
        ' A second tenant's new mandate: its account is read from the tenant's Autogiro row at start.
        Dim ho2 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        ' The second tenant's mandate is not yet marked as sent, and its Aktion 4 row gives the
        ' file's "04" record.
        Dim hg2 As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Per Hyresgäst", "Personnummer", "800202-5678")
        Dim avt2 As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho2, "Hyresgäst-ID", hg2, "Avtalsnr", "A-2", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        DalrorioMDI.connobj.Execute("INSERT INTO Autogiro ([Hyresgäst-ID], betnr, clearing, konto, sekel, Medgivandeskickat, Makuleringskickat) VALUES (" & hg2 & ", '1002', '6000', '7654321', '', '____-__-__', '____-__-__')")
        DalrorioMDI.connobj.Execute("INSERT INTO Medgivande (Aktion, [Avtals-ID], [Hyresgäst-ID], sekel) VALUES (4, " & avt2 & ", " & hg2 & ", '')")
        ' The restart makes the pending mandates be loaded at start from the rows just inserted.
        CType(M(mdi, "Avsluta"), MenuItem).PerformClick()
        Stäng()
        Starta()
        ' The file is written to this path through the save dialog handler below.
        Dim fil As String = IO.Path.Combine(mapp, "medgivande.txt")
        Dim dialog As SaveFileDialog = Nothing
        ' Reads a non-public instance field of FileDialog by name from the captured dialog. It is
        ' evaluated at call time, so dialog must already be set.
        Dim fält As Func(Of String, Object) = Function(namn) GetType(FileDialog).GetField(namn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              ' Captures the form's own SaveFileDialog before
                                              ' Button5, so the file-dialog handler can recognise
                                              ' its window.
                                              dialog = CType(M(f, "SaveFileDialog1"), SaveFileDialog)
                                              Sida(f, "Autogiro")
                                              CType(M(f, "MaxBox1"), Control).Text = "4711"
                                              ' Button5 starts the run: frmAGMedg is answered with
                                              ' OK, then the save dialog, then two "Medgivandefil"
                                              ' messages answered Yes and OK.
                                              CType(M(f, "Button5"), Button).PerformClick()
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Function(f As Form) f.GetType.Name = "frmAGMedg" AndAlso StartDialogsvar.Klicka(f, "OK"),
                Function(f As Form)
                    ' Any window whose controls do not include the captured dialog's
                    ' openSaveButton is passed over, and so is every window while dialog is still
                    ' Nothing.
                    If dialog Is Nothing OrElse Not StartDialogsvar.Alla(f).Contains(CType(fält("openSaveButton"), Control)) Then Return False
                    CType(fält("fileNameComboBox"), ComboBox).Text = fil
                    ' The click is posted so that the handler returns before the save dialog
                    ' closes and the file is written.
                    f.BeginInvoke(Sub() CType(fält("openSaveButton"), Button).PerformClick())
                    Return True
                End Function,
                StartDialogsvar.Meddelande("Medgivandefil", "Yes"),
                StartDialogsvar.Meddelande("Medgivandefil", "OK"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        Dim rader() As String = IO.File.ReadAllLines(fil)
        ' Header layout: "01", today as yyyyMMdd, "AUTOGIRO", 44 spaces, customer number 4711
        ' padded to "004711", then the bankgiro. TrimEnd removes the trailing padding.
        Assert.Equal("01" & Date.Today.ToString("yyyyMMdd") & "AUTOGIRO" & Space(44) & "004711" & "0050501055", rader(0).TrimEnd)
        ' A cancellation: payer number, clearing, account and personal number of the tenant's mandate, marked as sent.
        Assert.Equal("03" & "0050501055" & "0000000000001001" & "8327" & "000001234567" & "197001011234", rader(1).TrimEnd)
        ' Record layout: code, bankgiro, payer number padded to 16 digits (1002 becomes
        ' ...0001002), clearing, account padded to 12 digits, and the personal number with its
        ' century added.
        Assert.Equal("04" & "0050501055" & "0000000000001002" & "6000" & "000007654321" & "198002025678", rader(2).TrimEnd)
        ' Sending marks the cancellation's date on the first tenant's Makuleringskickat, in the
        ' short date format of the current culture.
        Assert.Equal(Date.Now.ToShortDateString, CStr(Värde("SELECT Makuleringskickat FROM Autogiro WHERE [Hyresgäst-ID] = " & hg)))
        Assert.Equal(Date.Now.ToShortDateString, CStr(Värde("SELECT Medgivandeskickat FROM Autogiro WHERE [Hyresgäst-ID] = " & hg2)))
        ' No Medgivande rows remain, so every pending row was used up by the file.
        Assert.Null(Värde("SELECT Aktion FROM Medgivande"))
    End Sub

    ' One owner, two properties with bankgiros of their own, pending rows in the order Kvarnen 1, Kvarnen 2, Kvarnen 1, and
    ' a cancellation for a tenant with no autogiro data left: one header per bankgiro with that bankgiro's records under
    ' it, and no record for the tenant without data; every line 80 characters.
    <Fact>
    Public Sub Autogiro_medgivandefilen_har_en_huvudpost_per_bankgiro_och_inga_tomma_poster()
        ' Each bankgiro must get its own header line, so rows are grouped by bankgiro, not by the
        ' order they were inserted in.
        Starta()
        Dim äg As Long = CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"))
        ' Entries 0 and 2 share a property; entry 1 gets a second property; entry 3 is the tenant
        ' without autogiro data, on the first property.
        Dim bg As String() = {"5050-1055", "5050-2055", "5050-1055", "5050-1055"}
        Dim fa As New Dictionary(Of String, Long)
        For i As Integer = 0 To 3
            ' fa.Count is read before the new key is added: the first bankgiro gives property "1"
            ' and "Kvarnen 1", the second gives "2" and "Kvarnen 2", and repeated bankgiros reuse
            ' their property.
            If Not fa.ContainsKey(bg(i)) Then fa(bg(i)) = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", CStr(fa.Count + 1), "Fastighetsnamn", "Kvarnen " & (fa.Count + 1), "Bankgiro", bg(i), "Kst", "10")
            Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa(bg(i)), "Gata", "Storgatan " & (i + 1), "Postnr", "111 22", "Ort", "Staden")
            Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa(bg(i)), "Adress-ID", adr, "Namn", "Lgh 100" & (i + 1), "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Hyresgäst " & (i + 1), "Personnummer", "70010" & (i + 1) & "-1234")
            Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-" & (i + 1), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            ' Tenants 1 to 3 get payer numbers 1001 to 1003 with new mandates (Aktion 4). Tenant 4
            ' gets no Autogiro row at all.
            If i < 3 Then
                DalrorioMDI.connobj.Execute("INSERT INTO Autogiro ([Hyresgäst-ID], betnr, clearing, konto, sekel, Medgivandeskickat, Makuleringskickat) VALUES (" & hg & ", '100" & (i + 1) & "', '8327', '1234567', '', '____-__-__', '____-__-__')")
                DalrorioMDI.connobj.Execute("INSERT INTO Medgivande (Aktion, [Avtals-ID], [Hyresgäst-ID], sekel) VALUES (4, " & avt & ", " & hg & ", '')")
            Else
                ' This cancellation has no Autogiro row to take a payer number from, and the
                ' assertions require that it produces no line.
                DalrorioMDI.connobj.Execute("INSERT INTO Medgivande (Aktion, [Avtals-ID], [Hyresgäst-ID], sekel) VALUES (3, " & avt & ", " & hg & ", '')")
            End If
        Next
        ' The restart makes the pending mandates be loaded at start from the rows just inserted.
        CType(M(mdi, "Avsluta"), MenuItem).PerformClick()
        Stäng()
        Starta()
        Dim fil As String = IO.Path.Combine(mapp, "medgivande.txt")
        Dim dialog As SaveFileDialog = Nothing
        ' Reads a non-public instance field of FileDialog by name from the captured dialog. It is
        ' evaluated at call time, so dialog must already be set.
        Dim fält As Func(Of String, Object) = Function(namn) GetType(FileDialog).GetField(namn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              dialog = CType(M(f, "SaveFileDialog1"), SaveFileDialog)
                                              Sida(f, "Autogiro")
                                              CType(M(f, "MaxBox1"), Control).Text = "4711"
                                              CType(M(f, "Button5"), Button).PerformClick()
                                              CType(M(f, "Button2"), Button).PerformClick()
                                          End Sub),
                Function(f As Form) f.GetType.Name = "frmAGMedg" AndAlso StartDialogsvar.Klicka(f, "OK"),
                Function(f As Form)
                    ' Any window whose controls do not include the captured dialog's
                    ' openSaveButton is passed over, and so is every window while dialog is still
                    ' Nothing.
                    If dialog Is Nothing OrElse Not StartDialogsvar.Alla(f).Contains(CType(fält("openSaveButton"), Control)) Then Return False
                    CType(fält("fileNameComboBox"), ComboBox).Text = fil
                    f.BeginInvoke(Sub() CType(fält("openSaveButton"), Button).PerformClick())
                    Return True
                End Function,
                StartDialogsvar.Meddelande("Medgivandefil", "Yes"),
                StartDialogsvar.Meddelande("Medgivandefil", "OK"))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(Kastat.Count = 0, String.Join("|", Kastat))
        Dim rader() As String = IO.File.ReadAllLines(fil)
        Dim text As String = String.Join("|", rader)
        ' Each line is checked at full length, without TrimEnd, so every line must be padded to
        ' exactly 80 characters.
        Assert.True(rader.All(Function(r) r.Length = 80), text)
        ' Five lines: a header with two records for 5050-1055, then a header with one record for
        ' 5050-2055. No "03" line appears for tenant 4.
        Assert.Equal({"01", "04", "04", "01", "04"}, rader.Select(Function(r) r.Substring(0, 2)).ToArray)
        ' In a header the bankgiro sits at 68 to 77: 2 for the code, 8 for the date, 8 for
        ' AUTOGIRO, 44 spaces and 6 for the customer number add up to 68. In a record it follows
        ' the two-character code.
        Assert.Equal({"0050501055", "0050501055", "0050501055", "0050502055", "0050502055"}, rader.Select(Function(r) If(r.StartsWith("01"), r.Substring(68, 10), r.Substring(2, 10))).ToArray)
        ' The 16-digit payer numbers are sorted before comparing, because the order of records
        ' within a group is not checked.
        Assert.Equal({"0000000000001001", "0000000000001002", "0000000000001003"}, rader.Where(Function(r) r.StartsWith("04")).Select(Function(r) r.Substring(12, 16)).OrderBy(Function(s) s).ToArray)
    End Sub

End Class
