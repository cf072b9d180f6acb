' Loads each settings page's controls from the program settings when the page is first shown, and
' handles the buttons on the Användare page. Visadata is called by the list selection handler with
' the page's Institem, and the item's visad flag makes the load run only once per item. Page names
' not handled here are passed on to Visadata2. The user buttons read the chosen user from their
' Tag, write to the Användare table through Användarkommando on the shared connobj, and then
' rebuild the user list with Visaanvändare. Getfile downloads one file over FTP with settings read
' from the registry, and rappclass is a small record of a report's name and two integer flags.
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills a page from the program's settings the first time it is shown and marks it visad, so that
    ''' DalrorioMDI.Visainställningar saves it on OK (pages never shown keep their stored values).
    ''' </summary>
    Private Sub Visadata(ByVal item As Institem)
        ' The selection handler calls Visadata on every selection. This guard stops a second visit
        ' from reloading the controls, so edits made on a page survive switching away from it and
        ' back.
        If item.visad Then Exit Sub
        item.visad = True
        Dim p As cl_skapa.progsettings = progsetting
        ' The case labels must match the Namn texts given to the Institem objects in Visasettings
        ' character for character. A page renamed there but not here falls through to Visadata2.
        Select Case item.Namn
            Case "Generella inställningar"
                ' The list is cleared and refilled so it holds exactly these five choices. The
                ' stored defaultbetsätt text must equal one of them to be selected.
                Avt_Betsätt.Items.Clear()
                Avt_Betsätt.Items.AddRange(New Object() {"Bankgiro", "Bankgiro OCR", "Plusgiro", "Plusgiro OCR", "Autogiro"})
                Avt_Betsätt.SelectedItem = p.defaultbetsätt
                TextBox15.Text = p.kpiurl
                CheckBox1.Checked = p.visaguide
                CheckBox3.Checked = p.visakomihåg
                Glömejdagar.Text = p.glömejdagar
                ComboBox16.Items.Clear()
                ComboBox16.Items.Add("Läs in alla avier")
                ' Index 0 means all notices, and index n means "older than n years", so the list
                ' has 11 entries (indexes 0..10).
                For år As Integer = 1 To 10
                    ComboBox16.Items.Add("Läs ej in avier äldre än " & år & " år")
                Next
                ' The stored value is clamped into 0..10 before it is used as an index. For
                ' example, 12 selects index 10 and -3 selects index 0, so an out-of-range stored
                ' value never throws.
                ComboBox16.SelectedIndex = Math.Min(Math.Max(p.läsejingamlaavier, 0), 10)
                ' The deposit controls are shared with the Förvaltarinställningar page. Whichever
                ' of the two pages is shown first for the first time loads them.
                VisaDeposition()
            Case "Förvaltarinställningar"
                CheckBox34.Checked = p.egenkontoplan
                VisaDeposition()
            Case "HomeQ"
                MaxBox13.Text = p.homeq_user
                MaxBox11.Text = p.homeq_password
            Case "E-signering"
                MaxBox9.Text = p.eavtal_accountid
                MaxBox10.Text = p.eavtal_accountkey
            Case "Boendeportal"
                TextBox25.Text = p.boendeportal_användarnamn
                TextBox26.Text = p.boendeportal_lösenord
                VisaBoendeportalKunder()
            Case "E-faktura"
                MaxBox6.Text = p.efpath
            Case "Förvaltarportal"
                ComboBox15.Items.Clear()
                ' Hours 1..24 sit at indexes 0..23, one below the hour.
                For t As Integer = 1 To 24
                    ComboBox15.Items.Add(t & " tim")
                Next
                ' The stored hour is clamped into 1..24 and then reduced by 1. For example, 0
                ' selects index 0 ("1 tim"), 5 selects index 4, and 30 selects index 23 ("24
                ' tim").
                ComboBox15.SelectedIndex = Math.Min(Math.Max(p.förvaltarportal_lästimmar, 1), 24) - 1
                TextBox19.Text = p.förvaltarportal_port
            Case "Integration Visma"
                CheckBox45.Checked = p.koppling_vismabyråstöd
                TextBoxX2.Text = p.koppling_vismabyråstödpath
                TextBoxX3.Text = p.koppling_vismabyråstödgemensampath
            Case "Internet"
                SwitchButton1.Value = p.checkfornew_nyheter
                SwitchButton2.Value = p.checkfornew_intresse
                SwitchButton3.Value = p.checkfornew_fel
            Case "Rapporter"
                CheckBox25.Checked = p.visapersonnummerpårapporter
            Case "Inbetalningar"
                ' InbVal 1 checks RadioButton5, and every other value, including 0 or 2, checks
                ' RadioButton6. Exactly one of the two is therefore set.
                RadioButton5.Checked = (p.InbVal = 1)
                RadioButton6.Checked = (p.InbVal <> 1)
                CheckBox9.Checked = p.KollaOCR
                CheckBox15.Checked = p.hanteraöverskott
                TextBox11.Text = p.hanteraöverskottmax
                CheckBox16.Checked = p.hanteraunderskott
                TextBox12.Text = p.hanteraunderskottmax
                CheckBox18.Checked = p.konteranbortunderskott
                CheckBox19.Checked = p.skapatilläggpåunderskott
                CheckBox20.Checked = p.skrivkvittoomöverellerunderskott
                Dim kod As cl_skapa.Koder = Nothing
                ' Linear search of the loaded codes by KodID; if several match, the last one wins.
                ' With no match, kod stays Nothing and is passed to VisaKoder as is.
                For Each k As cl_skapa.Koder In Database_koder
                    If k.KodID = p.skapatilläggpåunderskottkod Then kod = k
                Next
                VisaKoder(ComboBox6, kod)
            Case "Databashantering"
                CheckBox2.Checked = p.taenbackupvidutloggning
                SQLserver.Text = p.SQLserver
                SQLdatabas.Text = p.SQLdatabas
                huvudkatalog.Text = p.huvudkatalog
                TextBox13.Text = p.SQLuser
                TextBox14.Text = p.SQLpassword
                CheckBox28.Checked = p.SQLsavepassword
            Case "Mina objekt"
                IntegerInput1.Value = p.antalvisadeobjekt
                ' ComboBox2 already holds its two order choices from Visasettings. Clamping to
                ' Count - 1 keeps the index valid. If the list were empty, Min(…, -1) gives -1 and
                ' nothing is selected.
                ComboBox2.SelectedIndex = Math.Min(Math.Max(p.mo_ordning, 0), ComboBox2.Items.Count - 1)
                RadioButton1.Checked = p.mo_visaalla
                RadioButton2.Checked = Not p.mo_visaalla
                CheckBox24.Checked = p.visakön
            Case "Dröjsmålsdebitering"
                ' dröj can be Nothing. In that case the box is unchecked and the other fields keep
                ' their current contents.
                CheckBox8.Checked = p.dröj IsNot Nothing AndAlso p.dröj.använd
                If p.dröj IsNot Nothing Then
                    MaxBox2.Text = p.dröj.ränta
                    MaxBox3.Text = p.dröj.minbelopp
                    MaxBox4.Text = p.dröj.karensdagar
                    CheckBox38.Checked = p.dröj.visatext
                    VisaKoder(ComboBox3, p.dröj.kod)
                Else
                    ' With no dröj settings, VisaKoder is called without a code to preselect.
                    VisaKoder(ComboBox3)
                End If
            Case "Avisering/Avier"
                CheckBox30.Checked = p.tamedlghnrpåadress
                CheckBox27.Checked = p.taalltidmedsamaviserat
                CheckBox26.Checked = p.snabbauppavisering
                CheckBox21.Checked = p.periodiserahalvårsavier
                CheckBox22.Checked = p.periodiserakvartalsavier
                CheckBox23.Checked = p.periodiseraårsavier
                CheckBox14.Checked = p.angeffdatumomgammalperiod
                ComboBox4.Items.Clear()
                ComboBox4.Items.AddRange(New Object() {"Avinummer", "Kategori"})
                ComboBox4.SelectedIndex = Math.Min(Math.Max(p.visaaviellerkategori, 0), 1)
                CheckBox10.Checked = p.visaavidatum
                CheckBox31.Checked = p.visakontrollfråga
                ' header 0, 1 and 2 each check one button. Any other value sets all three to
                ' False, so none is checked.
                RadioButton7.Checked = (p.header = 0)
                RadioButton8.Checked = (p.header = 1)
                RadioButton9.Checked = (p.header = 2)
                ' ComboBox1 gets its three layout choices in Visasettings. A stored avimall of 5
                ' is clamped to index 2.
                ComboBox1.SelectedIndex = Math.Min(Math.Max(p.avimall, 0), ComboBox1.Items.Count - 1)
                TextBox3.Text = p.AntalPåminnelserInnanKrav
                PictureBox2.BackColor = p.färg_linjer
            Case "Ekonomi inställningar"
                ComboBox14.Items.Clear()
                ComboBox14.Items.AddRange(New Object() {"Månad", "Kvartal", "År"})
                ComboBox14.SelectedIndex = Math.Min(Math.Max(p.momsredovisningsperiod, 0), 2)
                CheckBox4.Checked = p.AnvändSIE
                TextBox2.Text = p.SIEpath
                CheckBox17.Checked = p.tabortbackadeavier
                CheckBox33.Checked = p.bokaouthyrt
                CheckBox13.Checked = p.skrivjournalerdirekt
                ' The stored value is kept in the button's Tag rather than in a visible control.
                Button19.Tag = p.AJIJval
                kostb.Checked = p.kostb
                kst.Checked = p.kst
            Case "Autogiro"
                MaxBox5.Text = p.agpath
                MaxBox1.Text = p.AG_kundnummer
                CheckBox44.Checked = p.ändraagffdatum
                CheckBox7.Checked = p.visainteAGkonto
                CheckBox6.Checked = p.visaAGmedd
                CheckBox5.Checked = p.skrivejutAG
                VisaÄgare(ComboBox7)
            Case "Användare"
                CheckBox36.Checked = p.visakomihågperanvändare
                Visaanvändare()
            Case "Teknisk förvaltning"
                TextBox22.Text = p.felanmälanrubrik
                CheckBox29.Checked = p.användrumsdelar
            Case Else
                ' Pages without a case here are loaded by Visadata2, which also receives the name.
                Visadata2(item.Namn)
        End Select
    End Sub

    ''' <summary>Användare: the chosen user's access to owners and program rights (frmUserRights); they apply at the user's next login.</summary>
    Private Sub Button20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button20.Click
        ' Button20.Tag holds the user currently chosen in the list.
        Dim frm As New frmUserRights
        frm.visaägare()
        frm.visausers(CType(Button20.Tag, cl_skapa.user))
        frm.ShowDialog()
        frm.Dispose()
        ' The user list is rebuilt after the modal dialog closes so it shows any changes made
        ' there.
        Visaanvändare()
    End Sub

    ''' <summary>Användare: a message the chosen user gets within a minute (the MDI's user timer shows it).</summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button21.Click
        Dim medd As String = InputBox("Meddelande till " & CType(Button21.Tag, cl_skapa.user).Namn & ":", "Skicka meddelande")
        ' InputBox returns "" both for an empty entry and for Cancel, so neither sends a message.
        If medd = "" Then Exit Sub
        ' With no logged-in user, the sender is stored as 0.
        Dim från As Long = 0
        If progsetting.CurrentUser IsNot Nothing Then från = progsetting.CurrentUser.ID
        Användarkommando("UPDATE Användare SET Meddelande = ?, Meddelandefrån = ? WHERE [Användar-ID] = ?", medd, från, CType(Button21.Tag, cl_skapa.user).ID)
    End Sub

    ''' <summary>Användare: logs the chosen user out (a session left open blocks a licensed seat).</summary>
    Private Sub Button50_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button50.Click
        ' Clears the logged-in flag of the chosen user, then rebuilds the list so the new state
        ' shows.
        Användarkommando("UPDATE Användare SET inloggad = 0 WHERE [Användar-ID] = ?", CType(Button50.Tag, cl_skapa.user).ID)
        Visaanvändare()
    End Sub

    ''' <summary>
    ''' Runs one SQL statement whose ? markers are filled by position from värden. Strings become
    ''' adVarWChar, and every other value becomes adInteger. For example, Button21 passes (text,
    ''' Long, ID), which gives VarWChar, Integer, Integer in that order. All parameters share the
    ''' name "p"; only their order matters.
    ''' </summary>
    Private Sub Användarkommando(ByVal sql As String, ByVal ParamArray värden() As Object)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = sql
        For Each v As Object In värden
            cmd.Parameters.Append(cmd.CreateParameter("p", IIf(TypeOf v Is String, ADODB.DataTypeEnum.adVarWChar, ADODB.DataTypeEnum.adInteger), , , v))
        Next
        cmd.Execute()
    End Sub

    ''' <summary>The deposit choices shared by the Generella and Förvaltare pages.</summary>
    Private Sub VisaDeposition()
        ' Both pages write to these same controls. Showing the second page for the first time
        ' reloads them from progsetting, replacing whatever was changed through the first page.
        CheckBox37.Checked = progsetting.använddeposition
        CheckBox39.Checked = progsetting.skrivutdepositionskvitto
        Dim kod As cl_skapa.Koder = Nothing
        ' Last match wins, and no match passes Nothing to VisaKoder.
        For Each k As cl_skapa.Koder In Database_koder
            If k.KodID = progsetting.depositionkod Then kod = k
        Next
        VisaKoder(ComboBox9, kod)
    End Sub

    ''' <summary>
    ''' Fetches one inspection picture of the mobile customer kundid from the mobile FTP server to the
    ''' local path. The server is the registry setting Dalrorio\Mobil\ftpserver (e.g. ftp://127.0.0.1:2121),
    ''' with ftpuser/ftppassword; with no server set nothing is fetched.
    ''' </summary>
    Private Function Getfile(ByVal fil As String, ByVal kundid As String, ByVal sökväg As String) As Boolean
        Dim server As String = GetSetting("Dalrorio", "Mobil", "ftpserver", "")
        ' With no server in the registry, the method returns False before any network call.
        If server = "" Then Return False
        Try
            Dim req As Net.FtpWebRequest = Net.WebRequest.Create(server.TrimEnd("/"c) & "/" & kundid & "/" & fil)
            req.Credentials = New Net.NetworkCredential(GetSetting("Dalrorio", "Mobil", "ftpuser", ""), GetSetting("Dalrorio", "Mobil", "ftppassword", ""))
            req.Method = Net.WebRequestMethods.Ftp.DownloadFile
            ' The response is obtained before File.Create runs, so a failed request leaves the
            ' local path untouched. File.Create overwrites an existing file, and the Using block
            ' closes all three streams.
            Using svar As Net.FtpWebResponse = req.GetResponse(), ström As IO.Stream = svar.GetResponseStream(), ut As IO.FileStream = IO.File.Create(sökväg)
                ström.CopyTo(ut)
            End Using
            Return True
        Catch ex As Exception
            ' Any exception, including a missing file on the server or bad credentials, is
            ' reported only as False.
            Return False
        End Try
    End Function
End Class

''' <summary>A report that the resident-portal export publishes (name, for brf or not, for residents or not).</summary>
Public Class rappclass
    ''' <summary>
    ''' Starts as "" so string operations on an unset name do not meet Nothing.
    ''' </summary>
    Public namn As String = ""
    Public brf As Integer
    Public boendeval As Integer
End Class
