' Shows the settings dialog and saves what the user changed into the single-row Settings table and
' the shared progsetting object. If the table is empty, defaults are first written to both
' progsetting and a new row, so the dialog always has a row to load. After OK, each page the user
' visited is written through its own Settings recordset, and each page is committed before the
' next one. When any page was visited, progsetting is then reloaded from the stored row and the
' open Mina objekt form is refreshed. Last, if the per-owner chart of accounts was just switched
' on, the global settings can be copied into every property owner.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' omr is optional and is handed to the dialog's myvar only when it is non-empty. Everything
    ''' here runs on the shared connobj. It must be open before the call, because the dialog and
    ''' every recordset below use it.
    ''' </summary>
    Public Shared Sub Visainställningar(Optional ByVal omr As String = "")
        ' The dialog is created with an empty string and is not shown until ShowDialog below. The
        ' connection and myvar therefore have to be set on it before that call.
        Dim Inställningar As New frm_inställningar("")
        Dim SQL As String = ""
        Dim Settings As Recordset = Nothing
        ' Used only to break lines inside the message boxes shown below.
        Dim radÖverört As String = vbCrLf
        ' Becomes True only when the Förvaltarinställningar page turns egenkontoplan on while its
        ' stored column was still 0. It decides whether the copy-to-owners question is asked at
        ' the end.
        Dim kollaifall As Boolean = False

        ' The dialog receives the connection before ShowDialog so that it can read its pages from
        ' the database.
        Inställningar.conn = connobj

        If omr <> "" Then Inställningar.myvar = omr

        ' Settings is used as a one-row table. Every Fields(...) read or write in this method acts
        ' on the first row of an unfiltered SELECT *, so a second row would be ignored.
        SQL = "SELECT * FROM Settings;"
        Settings = New Recordset
        Settings.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' EOF on a fresh open means the table has no row yet. Defaults are then set in memory and
        ' a matching row is inserted before the dialog is shown.
        If Settings.EOF Then
            progsetting.harhomeq = False
            progsetting.boendeportal = False
            progsetting.eavtal_accountid = ""
            progsetting.läsejingamlaavier = 0
            progsetting.egenkontoplan = False
            progsetting.visakomihågperanvändare = False
            progsetting.tellato_password = ""
            progsetting.tellato_username = ""
            progsetting.användrumsdelar = False
            progsetting.taalltidmedsamaviserat = True
            progsetting.snabbauppavisering = False
            progsetting.visakön = False
            progsetting.visapersonnummerpårapporter = False
            progsetting.periodiserahalvårsavier = False
            progsetting.periodiserakvartalsavier = False
            progsetting.periodiseraårsavier = False
            progsetting.hanteraöverskott = False
            progsetting.hanteraöverskottmax = 0
            progsetting.hanteraunderskott = False
            progsetting.hanteraunderskottmax = 0
            progsetting.konteranbortunderskott = False
            progsetting.konteranbortunderskottkonto = ""
            progsetting.skapatilläggpåunderskott = False
            progsetting.skapatilläggpåunderskottkod = 0
            progsetting.skrivkvittoomöverellerunderskott = False 'Default = False
            progsetting.angeffdatumomgammalperiod = False
            progsetting.aviseringserie = ""
            progsetting.inbetalningsserie = ""
            progsetting.inrefondserie = ""
            progsetting.yttrefondserie = ""
            progsetting.tabortbackadeavier = False
            progsetting.visaaviellerkategori = 0
            progsetting.visaavidatum = False
            progsetting.taenbackupvidutloggning = False
            ' The in-memory default of 2 reminders before a demand matches the antalpåminnankrav
            ' value of 2 written to the new row below.
            progsetting.AntalPåminnelserInnanKrav = 2
            progsetting.header = 0
            progsetting.smtp = ""
            progsetting.InbVal = 0
            progsetting.KollaOCR = True
            progsetting.visaguide = False
            progsetting.visakomihåg = True
            progsetting.AJIJval = 1
            progsetting.avimall = 0
            progsetting.AnvändSIE = False
            progsetting.SIEpath = ""
            progsetting.kostb = False
            progsetting.kst = False
            progsetting.mo_ordning = 0
            progsetting.mo_visaalla = True
            ' Overrides the default just set above: when stegversion is above 1, mo_visaalla
            ' starts False. The same value is then written to the new row's mo_visaalla column.
            If progsetting.stegversion > 1 Then progsetting.mo_visaalla = False
            progsetting.AG_kundnummer = ""
            progsetting.skrivejutAG = False
            progsetting.visaAGmedd = True
            progsetting.visainteAGkonto = True
            progsetting.ändraagffdatum = False
            ' Nothing here means no late-payment settings are held in memory until the
            ' Dröjsmålsdebitering page is saved.
            progsetting.dröj = Nothing
            ' 30 days, the same value written to glömejdgr in the new row.
            progsetting.glömejdagar = 30
            progsetting.skrivjournalerdirekt = True

            ' The new row mixes values copied from progsetting with literals. Boolean columns get
            ' 0 for False and -1 for True, the numeric form VB uses for True.
            Settings.AddNew()
            Settings.Fields("läsejingamlaavier").Value = progsetting.läsejingamlaavier
            Settings.Fields("egenkontoplan").Value = False
            Settings.Fields("visakomihågperanvändare").Value = progsetting.visakomihågperanvändare
            ' mobilkundnummer and publiceraalltid are not set in the block above, so whatever
            ' progsetting already holds for them is stored.
            Settings.Fields("mobilkundnummer").Value = progsetting.mobilkundnummer
            Settings.Fields("publiceraalltid").Value = progsetting.publiceraalltid
            Settings.Fields("användsrumsdelar").Value = progsetting.användrumsdelar
            Settings.Fields("visakön").Value = progsetting.visakön
            Settings.Fields("visapersonnummerpårapporter").Value = progsetting.visapersonnummerpårapporter
            Settings.Fields("hanteraöverskott").Value = progsetting.hanteraöverskott
            Settings.Fields("hanteraöverskottmax").Value = progsetting.hanteraöverskottmax
            Settings.Fields("hanteraunderskott").Value = progsetting.hanteraunderskott
            Settings.Fields("hanteraunderskottmax").Value = progsetting.hanteraunderskottmax
            Settings.Fields("konteranbortunderskott").Value = progsetting.konteranbortunderskott
            Settings.Fields("konteranbortunderskottkonto").Value = progsetting.konteranbortunderskottkonto
            Settings.Fields("skapatilläggpåunderskott").Value = progsetting.skapatilläggpåunderskott
            Settings.Fields("skapatilläggpåunderskottkod").Value = progsetting.skapatilläggpåunderskottkod
            Settings.Fields("skrivkvittoomöverellerunderskott").Value = progsetting.skrivkvittoomöverellerunderskott
            Settings.Fields("angeffdatumomgammalperiod").Value = progsetting.angeffdatumomgammalperiod
            Settings.Fields("aviseringserie").Value = progsetting.aviseringserie
            Settings.Fields("inbetalningsserie").Value = progsetting.inbetalningsserie
            Settings.Fields("inrefondserie").Value = progsetting.inrefondserie
            Settings.Fields("yttrefondserie").Value = progsetting.yttrefondserie
            Settings.Fields("tabortbackadeavier").Value = 0
            Settings.Fields("tabortångradebetalningar").Value = 0
            ' -1 stores True, matching progsetting.skrivjournalerdirekt = True above.
            Settings.Fields("skrivjournalerdirekt").Value = -1
            Settings.Fields("visaaviellerkategori").Value = 0
            Settings.Fields("visaavidatum").Value = 0
            Settings.Fields("taenbackupvidutloggning").Value = 0
            ' Written as 2, the same as AntalPåminnelserInnanKrav in memory.
            Settings.Fields("antalpåminnankrav").Value = 2
            Settings.Fields("smtp").Value = ""
            Settings.Fields("Journalval").Value = 1
            Settings.Fields("InbVal").Value = 0
            ' -1 (True), matching KollaOCR = True in memory.
            Settings.Fields("KollaOCR").Value = -1
            Settings.Fields("visaguide").Value = 0
            Settings.Fields("aviheader").Value = 0
            Settings.Fields("visakomihåg").Value = -1
            Settings.Fields("avimall").Value = 0
            Settings.Fields("användsie").Value = 0
            ' The row gets the SIE folder under databaspath, while progsetting.SIEpath was set to
            ' an empty string above. The in-memory value only changes when the reload after OK
            ' reads this column.
            Settings.Fields("SIEpath").Value = progsetting.databaspath & "SIE\"
            Settings.Fields("kostb").Value = 0
            Settings.Fields("kst").Value = 0
            Settings.Fields("mo_ordning").Value = 0
            Settings.Fields("mo_visaalla").Value = progsetting.mo_visaalla
            Settings.Fields("AG_Kundnummer").Value = ""
            Settings.Fields("visainteAGkonto").Value = -1
            Settings.Fields("visaAGmedd").Value = -1
            Settings.Fields("skrivejutAG").Value = 0
            ' 30 days, the same as glömejdagar in memory.
            Settings.Fields("glömejdgr").Value = 30
            ' Update commits the new row. It is then closed and reopened, which leaves an open
            ' recordset on the stored row. The Try at the end of the method closes whatever
            ' recordset is still open.
            Settings.Update()
            Settings.Close()
            Settings = Nothing
            Settings = New Recordset
            Settings.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End If

        If progsetting.stegversion > 1 Then
        Else
        End If

        ' 1 is DialogResult.OK. On Cancel, nothing after this point is written except the final
        ' close.
        If Inställningar.ShowDialog = 1 Then
            ' Set for every visited page at the top of the loop. When True, progsetting is
            ' reloaded from the stored row after all pages are saved, so memory reflects what was
            ' actually written.
            Dim återställtab As Boolean = False
            ' Set when the Mina objekt sort order or show-all choice differs from the stored
            ' value. It triggers a redraw of that form's object list after the reload.
            Dim mo_ny As Boolean = False

            ' Each list item stands for one dialog page. Only items whose visad flag is True are
            ' saved, so columns belonging to unvisited pages keep their stored values.
            For Each item As Institem In Inställningar.ListBox1.Items
                If item.visad = True Then
                    ' A fresh recordset is opened for each page and is updated and closed at the
                    ' end of the iteration. Each page is therefore committed on its own. An
                    ' exception on a later page leaves earlier pages already saved.
                    SQL = "SELECT * FROM Settings;"
                    Settings = New Recordset
                    Settings.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    återställtab = True
                    ' If no payment method is selected, "Bankgiro" is stored in both memory and
                    ' the row.
                    If item.Namn = "Generella inställningar" Then
                        If Inställningar.Avt_Betsätt.SelectedItem IsNot Nothing Then
                            progsetting.defaultbetsätt = Inställningar.Avt_Betsätt.SelectedItem
                        Else
                            progsetting.defaultbetsätt = "Bankgiro"
                        End If
                        Settings.Fields("defaultbetsätt").Value = progsetting.defaultbetsätt
                        progsetting.kpiurl = Inställningar.TextBox15.Text
                        Settings.Fields("kpiurl").Value = progsetting.kpiurl
                        Settings.Fields("visaguide").Value = Inställningar.CheckBox1.Checked
                        Settings.Fields("visakomihåg").Value = Inställningar.CheckBox3.Checked
                        ' The text of the Glömejdagar box goes into the column unchanged, and ADO
                        ' does any conversion to the column type.
                        Settings.Fields("glömejdgr").Value = Inställningar.Glömejdagar.Text
                        ' Reset to 0 first, so an empty selection stores 0. With the third entry
                        ' selected, SelectedIndex 2 is stored in both places.
                        Settings.Fields("läsejingamlaavier").Value = 0
                        If Inställningar.ComboBox16.SelectedItem IsNot Nothing Then
                            progsetting.läsejingamlaavier = Inställningar.ComboBox16.SelectedIndex
                            Settings.Fields("läsejingamlaavier").Value = progsetting.läsejingamlaavier
                        End If

                        ' Deposit handling is only taken from this page when CheckBox37 is checked
                        ' and the shared chart of accounts is in use (egenkontoplan False).
                        If Inställningar.CheckBox37.Checked And progsetting.egenkontoplan = False Then
                            progsetting.använddeposition = True

                            ' Both a DP account in Database_bokfkonton and a selected deposit code
                            ' are required. Without either of them, deposits are switched off and
                            ' the code is set to 0, even though the box was checked.
                            If Database_bokfkonton.DP <> "" And Inställningar.ComboBox9.SelectedItem IsNot Nothing Then
                                progsetting.depositionkod = CType(Inställningar.ComboBox9.SelectedItem, cl_skapa.Koder).KodID
                                progsetting.skrivutdepositionskvitto = Inställningar.CheckBox39.Checked
                            Else
                                progsetting.depositionkod = 0
                                progsetting.använddeposition = False
                            End If

                            Settings.Fields("använddeposition").Value = progsetting.använddeposition
                            Settings.Fields("depositionkod").Value = progsetting.depositionkod
                            Settings.Fields("skrivutdepositionskvitto").Value = progsetting.skrivutdepositionskvitto
                        Else
                            ' In the other case, the column receives whatever
                            ' progsetting.använddeposition already holds. This branch does not
                            ' change it.
                            Settings.Fields("använddeposition").Value = progsetting.använddeposition
                        End If
                    ElseIf item.Namn = "HomeQ" Then
                        ' The HomeQ user and password are trimmed and stored identically in the
                        ' row and in progsetting.
                        Settings.Fields("homeq_user").Value = Inställningar.MaxBox13.Text.Trim
                        Settings.Fields("homeq_password").Value = Inställningar.MaxBox11.Text.Trim
                        progsetting.homeq_user = Inställningar.MaxBox13.Text.Trim
                        progsetting.homeq_password = Inställningar.MaxBox11.Text.Trim
                    ElseIf item.Namn = "E-signering" Then
                        progsetting.eavtal_accountid = Inställningar.MaxBox9.Text.Trim
                        progsetting.eavtal_accountkey = Inställningar.MaxBox10.Text.Trim
                        ' The e-signing account id and key are trimmed before being stored, the
                        ' same way as the HomeQ fields above.
                        Settings.Fields("eavtal_accountid").Value = progsetting.eavtal_accountid
                        Settings.Fields("eavtal_accountkey").Value = progsetting.eavtal_accountkey
                    ElseIf item.Namn = "Boendeportal" Then
                        progsetting.boendeportal_användarnamn = Inställningar.TextBox25.Text
                        progsetting.boendeportal_lösenord = Inställningar.TextBox26.Text
                        Settings.Fields("boendeportal_användarnamn").Value = progsetting.boendeportal_användarnamn
                        Settings.Fields("boendeportal_lösenord").Value = progsetting.boendeportal_lösenord
                    ElseIf item.Namn = "E-faktura" Then
                        ' The e-invoice path is trimmed and stored in both progsetting and the
                        ' row.
                        progsetting.efpath = Inställningar.MaxBox6.Text.Trim
                        Settings.Fields("efpath").Value = progsetting.efpath
                    ElseIf item.Namn = "Förvaltarportal" Then
                        ' The stored value is the combo index plus one. The first entry gives 1,
                        ' and no selection (index -1) gives 0.
                        progsetting.förvaltarportal_lästimmar = Inställningar.ComboBox15.SelectedIndex + 1
                        ' If assigning the port text throws, the port falls back to "21" and that
                        ' value is what gets stored.
                        Try
                            progsetting.förvaltarportal_port = Inställningar.TextBox19.Text
                        Catch ex As Exception
                            progsetting.förvaltarportal_port = "21"
                        End Try

                        Settings.Fields("förvaltarportal_lästimmar").Value = progsetting.förvaltarportal_lästimmar
                        Settings.Fields("förvaltarportal_port").Value = progsetting.förvaltarportal_port
                    ElseIf item.Namn = "Integration Visma" Then
                        ' Each of the three Visma integration values is written to progsetting and
                        ' to the row straight from the controls, without trimming.
                        progsetting.koppling_vismabyråstöd = Inställningar.CheckBox45.Checked
                        Settings.Fields("koppling_vismabyråstöd").Value = Inställningar.CheckBox45.Checked
                        progsetting.koppling_vismabyråstödpath = Inställningar.TextBoxX2.Text
                        Settings.Fields("koppling_vismabyråstödpath").Value = Inställningar.TextBoxX2.Text
                        progsetting.koppling_vismabyråstödgemensampath = Inställningar.TextBoxX3.Text
                        Settings.Fields("koppling_vismabyråstödgemensampath").Value = Inställningar.TextBoxX3.Text
                    ElseIf item.Namn = "Kopiera avier..." Then
                        ' This page saves itself through the dialog's Sparasida, which writes into
                        ' the recordset passed to it. The common Update below then commits it.
                        Inställningar.Sparasida(item.Namn, Settings)
                    ElseIf item.Namn = "Mark´s portal" Then
                        ' Only the in-memory time is changed. This method writes no column for
                        ' this page.
                        progsetting.marktid = Inställningar.DateTimeInput1.Value.ToShortTimeString
                    ElseIf item.Namn = "Internet" Then
                        progsetting.checkfornew_nyheter = Inställningar.SwitchButton1.Value
                        progsetting.checkfornew_intresse = Inställningar.SwitchButton2.Value
                        progsetting.checkfornew_fel = Inställningar.SwitchButton3.Value
                        ' The three switch values are stored as read from the controls. After OK
                        ' they are also read back only if the reload includes them, which the
                        ' reload list below does not.
                        Settings.Fields("checkfornew_nyheter").Value = progsetting.checkfornew_nyheter
                        Settings.Fields("checkfornew_intresse").Value = progsetting.checkfornew_intresse
                        Settings.Fields("checkfornew_fel").Value = progsetting.checkfornew_fel
                    ElseIf item.Namn = "Förvaltarinställningar" Then
                        ' The same deposit logic as on the general page. If both pages were
                        ' visited, the one processed later in list order decides the stored
                        ' values.
                        If Inställningar.CheckBox37.Checked And progsetting.egenkontoplan = False Then
                            progsetting.använddeposition = True

                            If Database_bokfkonton.DP <> "" And Inställningar.ComboBox9.SelectedItem IsNot Nothing Then
                                progsetting.depositionkod = CType(Inställningar.ComboBox9.SelectedItem, cl_skapa.Koder).KodID
                                progsetting.skrivutdepositionskvitto = Inställningar.CheckBox39.Checked
                            Else
                                progsetting.depositionkod = 0
                                progsetting.använddeposition = False
                            End If

                            Settings.Fields("använddeposition").Value = progsetting.använddeposition
                            Settings.Fields("depositionkod").Value = progsetting.depositionkod
                            Settings.Fields("skrivutdepositionskvitto").Value = progsetting.skrivutdepositionskvitto
                        End If

                        ' Runs before the column is overwritten so the old value can still be
                        ' compared. For example, a stored 0 with CheckBox34 checked sets
                        ' kollaifall. A stored -1 with the box checked does not, and neither does
                        ' an unchecked box.
                        If Settings.Fields("egenkontoplan").Value = 0 And Inställningar.CheckBox34.Checked Then kollaifall = True
                        Settings.Fields("egenkontoplan").Value = Inställningar.CheckBox34.Checked
                        ' progsetting follows the checkbox at once, so later pages in the same
                        ' loop see the new chart-of-accounts mode.
                        progsetting.egenkontoplan = Inställningar.CheckBox34.Checked
                    ElseIf item.Namn = "Rapporter" Then
                        Settings.Fields("visapersonnummerpårapporter").Value = Inställningar.CheckBox25.Checked
                        progsetting.visapersonnummerpårapporter = Inställningar.CheckBox25.Checked
                    ElseIf item.Namn = "Inbetalningar" Then
                        ' Start from InbVal 0 and KollaOCR -1 (True), then override them.
                        ' RadioButton5 gives InbVal 1, and an unchecked CheckBox9 gives KollaOCR
                        ' 0.
                        Settings.Fields("InbVal").Value = 0
                        Settings.Fields("KollaOCR").Value = -1
                        If Inställningar.RadioButton5.Checked Then Settings.Fields("InbVal").Value = 1
                        If Inställningar.CheckBox9.Checked = False Then Settings.Fields("KollaOCR").Value = 0

                        ' The surplus and deficit rules are only edited here while the shared
                        ' chart of accounts is in use. With per-owner charts, these columns keep
                        ' their stored values.
                        If progsetting.egenkontoplan = False Then
                            Dim Funktioner As New cl_skapa.Class1
                            ' Both flags are cleared first, so an unchecked CheckBox15 leaves
                            ' surplus handling off.
                            Settings.Fields("skrivkvittoomöverellerunderskott").Value = 0
                            Settings.Fields("hanteraöverskott").Value = 0
                            If Inställningar.CheckBox15.Checked Then
                                ' The limit must pass Ärnumerisk. For example, "50" enables
                                ' surplus handling with a maximum of 50, while "abc" stores off
                                ' and a maximum of 0.
                                If Funktioner.Ärnumerisk(Inställningar.TextBox11.Text) Then
                                    Settings.Fields("hanteraöverskott").Value = Inställningar.CheckBox15.Checked
                                    Settings.Fields("hanteraöverskottmax").Value = Inställningar.TextBox11.Text
                                Else
                                    Settings.Fields("hanteraöverskott").Value = 0
                                    Settings.Fields("hanteraöverskottmax").Value = 0
                                End If

                                ' The receipt flag is only written when a surplus rule is enabled.
                                ' The deficit branch below writes the same column again if it
                                ' runs.
                                Settings.Fields("skrivkvittoomöverellerunderskott").Value = Inställningar.CheckBox20.Checked
                            End If

                            ' The three deficit flags start cleared, so an unchecked CheckBox16
                            ' leaves all deficit handling off. The max, account and code columns
                            ' are left as stored in that case.
                            Settings.Fields("hanteraunderskott").Value = 0
                            Settings.Fields("konteranbortunderskott").Value = 0
                            Settings.Fields("skapatilläggpåunderskott").Value = 0
                            If Inställningar.CheckBox16.Checked Then
                                If Funktioner.Ärnumerisk(Inställningar.TextBox12.Text) Then
                                    Settings.Fields("hanteraunderskott").Value = Inställningar.CheckBox16.Checked
                                    Settings.Fields("hanteraunderskottmax").Value = Inställningar.TextBox12.Text
                                    ' With write-off chosen, the add-on flag and code are cleared.
                                    ' The write-off account column keeps its stored value here.
                                    If Inställningar.CheckBox18.Checked Then
                                        Settings.Fields("konteranbortunderskott").Value = Inställningar.CheckBox18.Checked
                                        Settings.Fields("skapatilläggpåunderskott").Value = 0
                                        Settings.Fields("skapatilläggpåunderskottkod").Value = 0
                                    Else
                                        Settings.Fields("konteranbortunderskott").Value = 0
                                        Settings.Fields("konteranbortunderskottkonto").Value = ""
                                    End If

                                    ' Checked after the write-off choice, so when both CheckBox18
                                    ' and CheckBox19 are checked with a code selected, the add-on
                                    ' wins. In that case write-off is cleared and the code's KodID
                                    ' is stored.
                                    If Inställningar.CheckBox19.Checked And Inställningar.ComboBox6.SelectedItem IsNot Nothing Then
                                        Settings.Fields("konteranbortunderskott").Value = 0
                                        Settings.Fields("konteranbortunderskottkonto").Value = ""
                                        Settings.Fields("skapatilläggpåunderskott").Value = Inställningar.CheckBox19.Checked
                                        Settings.Fields("skapatilläggpåunderskottkod").Value = CType(Inställningar.ComboBox6.SelectedItem, cl_skapa.Koder).KodID
                                    Else
                                        Settings.Fields("skapatilläggpåunderskott").Value = 0
                                        Settings.Fields("skapatilläggpåunderskottkod").Value = 0
                                    End If
                                Else
                                    Settings.Fields("hanteraunderskott").Value = 0
                                    Settings.Fields("hanteraunderskottmax").Value = 0
                                    Settings.Fields("konteranbortunderskott").Value = 0
                                    Settings.Fields("konteranbortunderskottkonto").Value = ""
                                    Settings.Fields("skapatilläggpåunderskott").Value = 0
                                    Settings.Fields("skapatilläggpåunderskottkod").Value = 0
                                End If

                                Settings.Fields("skrivkvittoomöverellerunderskott").Value = Inställningar.CheckBox20.Checked
                            End If

                            ' Only a warning: the surplus and deficit choices above are still
                            ' saved even when no FK account exists.
                            If (Inställningar.CheckBox15.Checked Or Inställningar.CheckBox16.Checked) And Database_bokfkonton.FK = "" Then
                                MsgBox("Ni måste ange ett konto för hantering av hyresförluster." & radÖverört & "Ni gör detta under Register-Bokföringskonton.", MsgBoxStyle.Exclamation, "Konto saknas")
                            End If
                        End If
                    ElseIf item.Namn = "Databashantering" Then
                        ' The backup-at-logout choice is stored for both database types. The
                        ' connection fields below apply only to SQL Server.
                        Settings.Fields("taenbackupvidutloggning").Value = Inställningar.CheckBox2.Checked

                        ' The SQL Server connection is only saved when running on SQL Server. It
                        ' goes both into the Settings row and, through SaveSetting, into the
                        ' per-user VB program settings under Dalrorio\Databas.
                        If progsetting.SQL Then
                            Settings.Fields("SQLserver").Value = Inställningar.SQLserver.Text
                            Settings.Fields("SQLdatabas").Value = Inställningar.SQLdatabas.Text
                            Settings.Fields("SQLhuvudkatalog").Value = Inställningar.huvudkatalog.Text
                            Settings.Fields("huvudkatalog").Value = Inställningar.huvudkatalog.Text
                            ' databaspath is changed before Kollakataloger runs, so it works with
                            ' the newly entered main folder.
                            progsetting.databaspath = Inställningar.huvudkatalog.Text
                            Kollakataloger()

                            progsetting.SQLserver = Inställningar.SQLserver.Text
                            progsetting.SQLdatabas = Inställningar.SQLdatabas.Text
                            progsetting.huvudkatalog = progsetting.databaspath
                            ' The SQL user and password are trimmed here, but the server and
                            ' database names are stored as typed.
                            progsetting.SQLuser = Inställningar.TextBox13.Text.Trim
                            progsetting.SQLpassword = Inställningar.TextBox14.Text.Trim
                            progsetting.SQLsavepassword = Inställningar.CheckBox28.Checked

                            SaveSetting("Dalrorio", "Databas", "SQLserver", Inställningar.SQLserver.Text)
                            SaveSetting("Dalrorio", "Databas", "SQLdatabas", Inställningar.SQLdatabas.Text)
                            SaveSetting("Dalrorio", "Databas", "SQLhuvudkatalog", progsetting.databaspath)
                            SaveSetting("Dalrorio", "Databas", "huvudkatalog", progsetting.databaspath)
                            SaveSetting("Dalrorio", "Databas", "SQLuser", progsetting.SQLuser)
                            SaveSetting("Dalrorio", "Databas", "SQLpassword", progsetting.SQLpassword)
                            SaveSetting("Dalrorio", "Databas", "SQLsavepassword", progsetting.SQLsavepassword)
                            If progsetting.SQLuser <> "" Then
                                If progsetting.SQLsavepassword = True Then
                                Else
                                End If
                            Else
                            End If
                        End If
                    ElseIf item.Namn = "Mina objekt" Then
                        ' The dropdown height is the count times 15. For example, 20 visible
                        ' objects give a 300-pixel dropdown.
                        Settings.Fields("antalvisadeobjekt").Value = Inställningar.IntegerInput1.Value
                        progsetting.antalvisadeobjekt = Inställningar.IntegerInput1.Value
                        frmMinaObjekt.ComboBoxEx1.DropDownHeight = progsetting.antalvisadeobjekt * 15
                        frmMinaObjekt.ComboBoxEx1.Refresh()
                        ' The comparisons must run before the two columns are overwritten on the
                        ' next lines. Otherwise a change could never be detected.
                        If Settings.Fields("mo_ordning").Value <> Inställningar.ComboBox2.SelectedIndex Then mo_ny = True
                        If Settings.Fields("mo_visaalla").Value <> Inställningar.RadioButton1.Checked Then mo_ny = True
                        Settings.Fields("mo_ordning").Value = Inställningar.ComboBox2.SelectedIndex
                        Settings.Fields("mo_visaalla").Value = Inställningar.RadioButton1.Checked
                        Settings.Fields("visakön").Value = Inställningar.CheckBox24.Checked
                    ElseIf item.Namn = "Dröjsmålsdebitering" Then
                        ' Late-payment settings are kept in their own table. The global row is the
                        ' one with Fastighetsägare-ID 0, and this page only touches it while the
                        ' shared chart of accounts is in use.
                        Dim DrojRS As Recordset
                        Dim dmr As New cl_skapa.dmr
                        If progsetting.egenkontoplan = False Then
                            ' When enabled, the global row is updated, or inserted if it is
                            ' missing. The same values are mirrored into dmr. CInt and CDbl throw
                            ' on non-numeric text, and this code has no handler for that, so such
                            ' input ends the method after earlier pages were saved.
                            If Inställningar.CheckBox8.Checked Then
                                SQL = "SELECT * FROM Dröjsmålsinställningar WHERE [Fastighetsägare-ID]=0;"
                                DrojRS = New Recordset
                                DrojRS.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If DrojRS.EOF Then
                                    DrojRS.AddNew()
                                    DrojRS.Fields("Använd").Value = True
                                    DrojRS.Fields("Ränta").Value = Inställningar.MaxBox2.Text
                                    DrojRS.Fields("Minbelopp").Value = Inställningar.MaxBox3.Text
                                    ' The selected code is cast to cl_skapa.Koder and its KodID is
                                    ' stored. The whole object is also kept in dmr.kod.
                                    DrojRS.Fields("Kod-ID").Value = CType(Inställningar.ComboBox3.SelectedItem, cl_skapa.Koder).KodID
                                    DrojRS.Fields("Karens").Value = Inställningar.MaxBox4.Text
                                    DrojRS.Fields("visatext").Value = Inställningar.CheckBox38.Checked

                                    dmr.använd = True
                                    dmr.karensdagar = CInt(Inställningar.MaxBox4.Text)
                                    dmr.kod = CType(Inställningar.ComboBox3.SelectedItem, cl_skapa.Koder)
                                    dmr.minbelopp = CDbl(Inställningar.MaxBox3.Text)
                                    dmr.ränta = CDbl(Inställningar.MaxBox2.Text)
                                    dmr.visatext = Inställningar.CheckBox38.Checked
                                    DrojRS.Update()
                                Else
                                    DrojRS.Fields("Använd").Value = True
                                    DrojRS.Fields("Ränta").Value = Inställningar.MaxBox2.Text
                                    DrojRS.Fields("Minbelopp").Value = Inställningar.MaxBox3.Text
                                    DrojRS.Fields("Kod-ID").Value = CType(Inställningar.ComboBox3.SelectedItem, cl_skapa.Koder).KodID
                                    DrojRS.Fields("Karens").Value = Inställningar.MaxBox4.Text
                                    DrojRS.Fields("visatext").Value = Inställningar.CheckBox38.Checked
                                    dmr.använd = True
                                    dmr.karensdagar = CInt(Inställningar.MaxBox4.Text)
                                    dmr.kod = CType(Inställningar.ComboBox3.SelectedItem, cl_skapa.Koder)
                                    dmr.minbelopp = CDbl(Inställningar.MaxBox3.Text)
                                    dmr.ränta = CDbl(Inställningar.MaxBox2.Text)
                                    dmr.visatext = Inställningar.CheckBox38.Checked
                                    DrojRS.Update()
                                End If
                                DrojRS.Close()
                            Else
                                ' When switching off, this query is unfiltered, so only the first
                                ' row it returns is marked unused. dmr becomes Nothing when the
                                ' table is empty.
                                SQL = "SELECT * FROM Dröjsmålsinställningar;"
                                DrojRS = New Recordset
                                DrojRS.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If DrojRS.EOF = False Then
                                    dmr.använd = False
                                    DrojRS.Fields("Använd").Value = False
                                    DrojRS.Update()
                                Else
                                    dmr = Nothing
                                End If
                                DrojRS.Close()
                            End If
                            ' progsetting.dröj ends up as the filled dmr, a dmr marked unused, or
                            ' Nothing when no row existed.
                            progsetting.dröj = dmr
                        End If
                    ElseIf item.Namn = "Avisering/Avier" Then
                        återställtab = True
                        Settings.Fields("tamedlghnrpåadress").Value = Inställningar.CheckBox30.Checked
                        Settings.Fields("taalltidmedsamaviserat").Value = Inställningar.CheckBox27.Checked
                        Settings.Fields("snabbauppavisering").Value = Inställningar.CheckBox26.Checked
                        Settings.Fields("periodiserahalvårsavier").Value = Inställningar.CheckBox21.Checked
                        Settings.Fields("periodiserakvartalsavier").Value = Inställningar.CheckBox22.Checked
                        Settings.Fields("periodiseraårsavier").Value = Inställningar.CheckBox23.Checked
                        ' With per-owner charts, the warning is shown once for the first owner
                        ' lacking a periodisation account (Exit For). With the shared chart, only
                        ' the global PK account is checked.
                        If progsetting.egenkontoplan Then
                            For Each äg As cl_skapa.Fastägare In Database_ägarecoll
                                If äg.bokföringskonton.PK = "" And _
                                    (Inställningar.CheckBox21.Checked Or Inställningar.CheckBox22.Checked Or Inställningar.CheckBox23.Checked) Then
                                    MsgBox("Då Ni valt att periodisera, så måste Ni ange ett periodiseringskonto för respektive fastighetsägare." & _
                                           radÖverört & "Detta gör Ni under Register-Bokföringskonton.", MsgBoxStyle.Exclamation, "Periodisering")
                                    Exit For
                                End If
                            Next
                        Else
                            If Database_bokfkonton.PK = "" And _
                                (Inställningar.CheckBox21.Checked Or Inställningar.CheckBox22.Checked Or Inställningar.CheckBox23.Checked) Then
                                MsgBox("Då Ni valt att periodisera, så måste Ni ange ett periodiseringskonto." & radÖverört & _
                                       "Detta gör Ni under Register-Bokföringskonton.", MsgBoxStyle.Exclamation, "Periodisering")
                            End If
                        End If
                        Settings.Fields("angeffdatumomgammalperiod").Value = Inställningar.CheckBox14.Checked
                        Settings.Fields("visaaviellerkategori").Value = Inställningar.ComboBox4.SelectedIndex
                        ' aviheader, visaavidatum and visakontrollfråga are reset to 0 first and
                        ' then set from the controls. -1 stores True.
                        Settings.Fields("aviheader").Value = 0
                        Settings.Fields("visaavidatum").Value = 0
                        Settings.Fields("visakontrollfråga").Value = 0
                        If Inställningar.CheckBox10.Checked = True Then Settings.Fields("visaavidatum").Value = -1
                        If Inställningar.CheckBox31.Checked = True Then Settings.Fields("visakontrollfråga").Value = -1
                        ' aviheader is 0 by default, 1 when RadioButton8 is checked, and 2 when
                        ' RadioButton9 is checked.
                        If Inställningar.RadioButton8.Checked Then
                            Settings.Fields("aviheader").Value = 1
                        ElseIf Inställningar.RadioButton9.Checked Then
                            Settings.Fields("aviheader").Value = 2
                        End If
                        Settings.Fields("avimall").Value = Inställningar.ComboBox1.SelectedIndex
                        ' Like "[0-9]" matches exactly one digit. For example, "3" stores 3, while
                        ' "12", "x" or an empty box all store 0.
                        If Inställningar.TextBox3.Text.Trim = "" Then
                            Settings.Fields("antalpåminnankrav").Value = 0
                        ElseIf Inställningar.TextBox3.Text Like "[0-9]" = False Then
                            Settings.Fields("antalpåminnankrav").Value = 0
                        Else
                            Settings.Fields("antalpåminnankrav").Value = Inställningar.TextBox3.Text
                        End If
                    ElseIf item.Namn = "Ekonomi inställningar" Then
                        återställtab = True
                        ' The VAT period is only saved under the shared chart of accounts and when
                        ' an MOI account exists.
                        If progsetting.egenkontoplan = False And Database_bokfkonton.MOI <> "" Then
                            progsetting.momsredovisningsperiod = Inställningar.ComboBox14.SelectedIndex
                            Settings.Fields("momsredovisningsperiod").Value = Inställningar.ComboBox14.SelectedIndex
                        End If
                        ' SIEpath only changes when SIE export is enabled. A missing folder is
                        ' created first. If creating it fails, a message is shown and the default
                        ' folder under databaspath is stored instead.
                        If Inställningar.CheckBox4.Checked = True Then
                            If Not IO.Directory.Exists(Inställningar.TextBox2.Text.Trim) Then
                                Try
                                    IO.Directory.CreateDirectory(Inställningar.TextBox2.Text.Trim)
                                    Settings.Fields("SIEpath").Value = Inställningar.TextBox2.Text.Trim
                                Catch ex As Exception
                                    MsgBox("Ett fel uppstod när biblioteket för SIE-filerna skulle skapas." & radÖverört & radÖverört & ex.Message, MsgBoxStyle.Critical, "Fel")
                                    Settings.Fields("SIEpath").Value = progsetting.databaspath & "SIE\"
                                End Try
                            Else
                                Settings.Fields("SIEpath").Value = Inställningar.TextBox2.Text.Trim
                            End If
                        End If
                        Settings.Fields("tabortångradebetalningar").Value = Inställningar.CheckBox32.Checked
                        Settings.Fields("tabortbackadeavier").Value = Inställningar.CheckBox17.Checked
                        Settings.Fields("bokaouthyrt").Value = Inställningar.CheckBox33.Checked

                        ' Switching direct journal printing from off to on is only allowed when
                        ' nothing is left unjournaled. The check counts unjournaled AJ2 rows plus
                        ' unjournaled payment or credit rows in Avirader, limited to what the
                        ' current user may access.
                        If Settings.Fields("skrivjournalerdirekt").Value = 0 And Inställningar.CheckBox13.Checked Then
                            Dim count As Integer = 0
                            ' For one specific company name, access is checked per property
                            ' through AnvÅtkomstFastighet. Everyone else is checked per owner
                            ' through AnvÅtkomst.
                            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                SQL = "SELECT AJ2.[Avi-ID], AJ2.Journal, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                                SQL = SQL & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                                SQL = SQL & " WHERE (((AJ2.Journal)=0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1));"
                            Else
                                If progsetting.CurrentUser IsNot Nothing Then
                                    SQL = "SELECT AJ2.[Avi-ID], AJ2.Journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                                    SQL = SQL & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                    SQL = SQL & " WHERE (((AJ2.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"
                                Else
                                    ' Without a logged-in user, all unjournaled AJ2 rows are
                                    ' counted with no access filter.
                                    SQL = "SELECT Journal FROM AJ2 WHERE (((AJ2.Journal)=0));"
                                End If
                            End If
                            Dim rs As New Recordset
                            rs.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            ' The rows are counted by walking the recordset. The count carries
                            ' over into the second query. For example, 3 AJ2 rows plus 2 Avirader
                            ' rows make 5, and the change is refused.
                            Do Until rs.EOF = True
                                count += 1
                                rs.MoveNext()
                            Loop
                            rs.Close()
                            rs = Nothing

                            If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                SQL = "SELECT Avirader.[Avi-ID], Avirader.Journal, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst, Avirader.betalning, Avirader.kreditering"
                                SQL = SQL & " FROM Avirader INNER JOIN (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]) ON Avirader.[Avi-ID] = Avier.[Avi-ID]"
                                SQL = SQL & " WHERE (((Avirader.Journal)=0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND ((Avirader.betalning)=1)) OR (((Avirader.Journal)=0) AND ((AnvÅtkomstFastighet.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1) AND ((Avirader.kreditering)=1));"
                            Else
                                If progsetting.CurrentUser IsNot Nothing Then
                                    SQL = "SELECT Avirader.[Avi-ID], Avirader.Journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Avirader.betalning, Avirader.kreditering"
                                    SQL = SQL & " FROM Avirader INNER JOIN (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON Avirader.[Avi-ID] = Avier.[Avi-ID]"
                                    SQL = SQL & " WHERE (((Avirader.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((Avirader.betalning)=1)) OR (((Avirader.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((Avirader.kreditering)=1));"
                                Else
                                    SQL = "SELECT Avirader.[Avi-ID], Avirader.Journal, Avirader.betalning, Avirader.kreditering"
                                    SQL = SQL & " FROM Avirader WHERE (((Avirader.Journal)=0) AND ((Avirader.betalning)=1)) OR (((Avirader.Journal)=0) AND ((Avirader.kreditering)=1));"
                                End If
                            End If
                            rs = New Recordset
                            rs.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            Do Until rs.EOF = True
                                count += 1
                                rs.MoveNext()
                            Loop
                            rs.Close()
                            rs = Nothing

                            ' When anything is still unjournaled, the stored value stays 0 and the
                            ' user is told to print the pending journals first.
                            If count > 0 Then 'Det finns avier som är faktiska betalningar och som inte är journalförda.
                                MsgBox("Ni har valt att skriva ut journaler direkt." & radÖverört & "Just nu finns det ej journalförd reskontra som Ni första måste ta ut journaler på." & radÖverört & "Ni kommer åt detta via 'Kom ihåg'." & radÖverört & "När alla reskontra är journalförd kan Ni ändra inställningen till 'skriv ut direkt'.", MsgBoxStyle.Information, "Reskontra")
                            Else
                                Settings.Fields("skrivjournalerdirekt").Value = Inställningar.CheckBox13.Checked
                            End If
                        Else
                            ' Switching from on to off marks every unjournaled Avirader row as
                            ' journaled and empties AJ1 and AJ2. These statements run directly on
                            ' the connection, outside the Settings recordset, so they take effect
                            ' even if a later page fails.
                            If Inställningar.CheckBox13.Checked = False And Settings.Fields("skrivjournalerdirekt").Value = -1 Then
                                connobj.Execute("UPDATE Avirader SET Journal = -1 WHERE (Journal IS NULL or Journal = 0)")
                                connobj.Execute("DELETE FROM AJ1")
                                connobj.Execute("DELETE FROM AJ2")
                            End If

                            Settings.Fields("skrivjournalerdirekt").Value = Inställningar.CheckBox13.Checked

                            ' Direct journal printing clears all three periodisation columns.
                            ' Whether this or the Avisering page's values survive depends on which
                            ' page is saved later in the list.
                            If Inställningar.CheckBox13.Checked = True Then
                                Settings.Fields("periodiserahalvårsavier").Value = False
                                Settings.Fields("periodiserakvartalsavier").Value = False
                                Settings.Fields("periodiseraårsavier").Value = False
                            End If
                        End If

                        ' The journal choice is taken from Button19's Tag.
                        Settings.Fields("Journalval").Value = Inställningar.Button19.Tag
                        Settings.Fields("användsie").Value = Inställningar.CheckBox4.Checked
                        Settings.Fields("kostb").Value = Inställningar.kostb.Checked
                        Settings.Fields("kst").Value = Inställningar.kst.Checked

                    ElseIf item.Namn = "Autogiro" Then
                        återställtab = True
                        ' The autogiro path and customer number are trimmed. The four autogiro
                        ' flags are stored straight from their checkboxes.
                        Settings.Fields("agpath").Value = Inställningar.MaxBox5.Text.Trim
                        Settings.Fields("AG_Kundnummer").Value = Inställningar.MaxBox1.Text.Trim
                        Settings.Fields("ändraagffdatum").Value = Inställningar.CheckBox44.Checked
                        Settings.Fields("visainteAGkonto").Value = Inställningar.CheckBox7.Checked
                        Settings.Fields("visaAGmedd").Value = Inställningar.CheckBox6.Checked
                        Settings.Fields("skrivejutAG").Value = Inställningar.CheckBox5.Checked
                    ElseIf item.Namn = "Användare" Then
                        Settings.Fields("visakomihågperanvändare").Value = Inställningar.CheckBox36.Checked
                    ElseIf item.Namn = "Teknisk förvaltning" Then
                        Settings.Fields("felanmälanrubrik").Value = Inställningar.TextBox22.Text
                        Settings.Fields("användsrumsdelar").Value = Inställningar.CheckBox29.Checked
                        ' The mobile customer number is always reset to 0 when this page is saved.
                        Settings.Fields("mobilkundnummer").Value = 0
                        återställtab = True
                    Else
                        ' Kontrakt, Inkasso, Bostadsrätt, Fortnox, Mobil besiktning (frm_inställningar.Sparasida).
                        Inställningar.Sparasida(item.Namn, Settings)
                    End If

                    ' Commits this page's changes before the next visited page opens its own
                    ' recordset.
                    Settings.Update()
                    Settings.Close()
                    Settings = Nothing
                End If
            Next

            ' Runs when at least one page was visited. Every value read here overwrites
            ' progsetting, including values written by Sparasida. Boolean columns stored as 0 or
            ' -1 come back as False or True.
            If återställtab Then
                SQL = "SELECT * FROM Settings;"
                Settings = New Recordset
                Settings.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                progsetting.tamedlghnrpåadress = Settings.Fields("tamedlghnrpåadress").Value
                progsetting.felanmälanrubrik = Settings.Fields("felanmälanrubrik").Value
                progsetting.bokaouthyrt = Settings.Fields("bokaouthyrt").Value
                ' egenkontoplan is re-read from the row, which the copy-or-revert step below
                ' relies on.
                progsetting.egenkontoplan = Settings.Fields("egenkontoplan").Value
                progsetting.visakomihågperanvändare = Settings.Fields("visakomihågperanvändare").Value
                progsetting.visakontrollfråga = Settings.Fields("visakontrollfråga").Value
                progsetting.mobilkundnummer = Settings.Fields("mobilkundnummer").Value
                progsetting.publiceraalltid = Settings.Fields("publiceraalltid").Value
                progsetting.användrumsdelar = Settings.Fields("användsrumsdelar").Value
                progsetting.taalltidmedsamaviserat = Settings.Fields("taalltidmedsamaviserat").Value
                progsetting.snabbauppavisering = Settings.Fields("snabbauppavisering").Value
                progsetting.visapersonnummerpårapporter = Settings.Fields("snabbauppavisering").Value
                progsetting.visapersonnummerpårapporter = Settings.Fields("visapersonnummerpårapporter").Value
                progsetting.visakön = Settings.Fields("visakön").Value
                progsetting.periodiserahalvårsavier = Settings.Fields("periodiserahalvårsavier").Value
                progsetting.periodiserakvartalsavier = Settings.Fields("periodiserakvartalsavier").Value
                progsetting.periodiseraårsavier = Settings.Fields("periodiseraårsavier").Value
                progsetting.hanteraöverskott = Settings.Fields("hanteraöverskott").Value
                progsetting.hanteraöverskottmax = Settings.Fields("hanteraöverskottmax").Value
                progsetting.hanteraunderskott = Settings.Fields("hanteraunderskott").Value
                progsetting.hanteraunderskottmax = Settings.Fields("hanteraunderskottmax").Value
                progsetting.konteranbortunderskott = Settings.Fields("konteranbortunderskott").Value
                progsetting.konteranbortunderskottkonto = Settings.Fields("konteranbortunderskottkonto").Value
                progsetting.skapatilläggpåunderskott = Settings.Fields("skapatilläggpåunderskott").Value
                progsetting.skapatilläggpåunderskottkod = Settings.Fields("skapatilläggpåunderskottkod").Value
                progsetting.skrivkvittoomöverellerunderskott = Settings.Fields("skrivkvittoomöverellerunderskott").Value
                progsetting.angeffdatumomgammalperiod = Settings.Fields("angeffdatumomgammalperiod").Value
                progsetting.aviseringserie = Settings.Fields("aviseringserie").Value
                progsetting.inbetalningsserie = Settings.Fields("inbetalningsserie").Value
                progsetting.inrefondserie = Settings.Fields("inrefondserie").Value
                progsetting.yttrefondserie = Settings.Fields("yttrefondserie").Value
                progsetting.ejuthyrtserie = Settings.Fields("ejuthyrtserie").Value
                progsetting.tabortbackadeavier = Settings.Fields("tabortbackadeavier").Value
                progsetting.skrivjournalerdirekt = Settings.Fields("skrivjournalerdirekt").Value
                progsetting.visaaviellerkategori = Settings.Fields("visaaviellerkategori").Value
                progsetting.visaavidatum = Settings.Fields("visaavidatum").Value
                progsetting.taenbackupvidutloggning = Settings.Fields("taenbackupvidutloggning").Value
                progsetting.AntalPåminnelserInnanKrav = Settings.Fields("antalpåminnankrav").Value
                progsetting.smtp = Settings.Fields("smtp").Value
                progsetting.AJIJval = Settings.Fields("Journalval").Value
                progsetting.InbVal = Settings.Fields("InbVal").Value
                progsetting.KollaOCR = Settings.Fields("KollaOCR").Value
                progsetting.glömejdagar = Settings.Fields("glömejdgr").Value
                progsetting.header = Settings.Fields("aviheader").Value
                progsetting.visaguide = Settings.Fields("visaguide").Value
                progsetting.visakomihåg = Settings.Fields("visakomihåg").Value
                progsetting.avimall = Settings.Fields("avimall").Value
                progsetting.AnvändSIE = Settings.Fields("användsie").Value
                progsetting.SIEpath = Settings.Fields("SIEpath").Value
                progsetting.kostb = Settings.Fields("kostb").Value
                progsetting.kst = Settings.Fields("kst").Value
                progsetting.mo_ordning = Settings.Fields("mo_ordning").Value
                progsetting.mo_visaalla = Settings.Fields("mo_visaalla").Value
                progsetting.AG_kundnummer = Settings.Fields("AG_Kundnummer").Value
                progsetting.ändraagffdatum = Settings.Fields("ändraagffdatum").Value
                progsetting.skrivejutAG = Settings.Fields("skrivejutAG").Value
                progsetting.visaAGmedd = Settings.Fields("visaAGmedd").Value
                progsetting.visainteAGkonto = Settings.Fields("visainteAGkonto").Value
                progsetting.agpath = Settings.Fields("agpath").Value

                ' The Mina objekt form is refreshed only when it exists. Its selection controls
                ' are adjusted only when stegversion is above 1.
                If frmMinaObjekt IsNot Nothing Then
                    If progsetting.stegversion > 1 Then
                        frmMinaObjekt.Label3.Visible = True
                        frmMinaObjekt.Button18.Visible = True
                        ' When show-all is off, the selection box is filled and shown in place of
                        ' MaxBox9. When it is on, the two are swapped.
                        If progsetting.mo_visaalla = False Then
                            frmMinaObjekt.FyllSelekteringsBox(False)
                            frmMinaObjekt.ComboBoxEx1.Visible = True
                            frmMinaObjekt.MaxBox9.Visible = False
                        Else
                            frmMinaObjekt.ComboBoxEx1.Visible = False
                            frmMinaObjekt.MaxBox9.Visible = True
                        End If
                    End If
                    frmMinaObjekt.Sättfärg()
                    ' The object list is rebuilt only when the sort order or show-all choice
                    ' changed on the Mina objekt page.
                    If mo_ny Then frmMinaObjekt.VisaObjekt(Nothing, "", Nothing)
                    ' With room parts enabled, the label text changes and the extra combo box is
                    ' shown. The selected rental object is assigned again, or cleared when none is
                    ' selected but a property is current.
                    If progsetting.användrumsdelar = True Then
                        frmMinaObjekt.Label6.Text = "Utrustning och rumsdelar/delutrymmen:"
                        frmMinaObjekt.Label30.Visible = True
                        frmMinaObjekt.ComboBox9.Visible = True
                        If frmMinaObjekt.Markerathyresobjekt IsNot Nothing Then
                            frmMinaObjekt.Markerathyresobjekt = frmMinaObjekt.Markerathyresobjekt
                        ElseIf frmMinaObjekt.CurrentFast IsNot Nothing Then
                            frmMinaObjekt.Markerathyresobjekt = Nothing
                        End If
                    End If
                End If

                ' The payments grid takes the configured line colour only when the form is open
                ' and a colour is set.
                If frmMinaBet IsNot Nothing AndAlso Not progsetting.färg_linjer.IsEmpty Then frmMinaBet.Grid1.GridColor = progsetting.färg_linjer

                ' The room-parts menu item on the main form follows the reloaded flag.
                My.Forms.DalrorioMDI.TF_Rumsdelar.Enabled = progsetting.användrumsdelar

                Settings.Close()
                Settings = Nothing
            End If

            ' Only reached after egenkontoplan was just switched on. Answering Yes copies the
            ' global chart, accounts, categories, codes and surplus, deficit and deposit settings
            ' into every property owner.
            If kollaifall Then
                If MsgBox("Ni har angivit att Ni vill ha inställningar per fastighetsägare." & radÖverört & radÖverört & "Vill Ni genomföra ändring nu?", _
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Inställning per fastighetsägare") = MsgBoxResult.Yes Then
                    My.Forms.DalrorioMDI.Cursor = Cursors.WaitCursor
                    For Each äg As cl_skapa.Fastägare In Database_ägarecoll
                        äg.kontoplan = Database_kontoplan
                        äg.bokföringskonton = Database_bokfkonton
                        äg.kategorier = Database_kategorier
                        äg.tilläggskoder = Database_koder
                        äg.dröj = progsetting.dröj
                        äg.hanteraöverskott = progsetting.hanteraöverskott
                        äg.hanteraöverskottmax = progsetting.hanteraöverskottmax
                        äg.hanteraunderskott = progsetting.hanteraunderskott
                        äg.hanteraunderskottmax = progsetting.hanteraunderskottmax
                        äg.konteranbortunderskott = progsetting.konteranbortunderskott
                        äg.skapatilläggpåunderskott = progsetting.skapatilläggpåunderskott
                        äg.skapatilläggpåunderskottkod = progsetting.skapatilläggpåunderskottkod
                        äg.skrivkvittoomöverellerunderskott = progsetting.skrivkvittoomöverellerunderskott
                        äg.använddeposition = progsetting.använddeposition
                        äg.depositionskod = progsetting.depositionkod
                        äg.skrivutdepositionskvitto = progsetting.skrivutdepositionskvitto
                        ' SaveEgna is called once per owner. A failure shows a message naming that
                        ' owner and the loop continues with the next one. The wait cursor is
                        ' dropped only while the message box is open.
                        If äg.SaveEgna(connobj, False, Nothing) = False Then
                            My.Forms.DalrorioMDI.Cursor = Cursors.Default
                            MsgBox("Ett fel uppstod när inställningar skulle kopiera för:" & radÖverört & radÖverört & äg.Namn, MsgBoxStyle.Critical, "Fel")
                            My.Forms.DalrorioMDI.Cursor = Cursors.WaitCursor
                        End If
                    Next
                    My.Forms.DalrorioMDI.Cursor = Cursors.Default
                    MsgBox("Kopiering av inställningar är klart." & radÖverört & radÖverört & "Ni bör starta om dinafastigheter nu efter ändringen.", MsgBoxStyle.Information, "Klart")
                Else
                    ' Answering No reverts the switch. progsetting.egenkontoplan was reloaded as
                    ' True, so Not gives False, the column goes back to off, and memory is set to
                    ' False to match.
                    SQL = "SELECT * FROM Settings;"
                    Settings = New Recordset
                    Settings.Open(SQL, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Settings.Fields("egenkontoplan").Value = Not (progsetting.egenkontoplan)
                    Settings.Update()
                    Settings.Close()
                    progsetting.egenkontoplan = False
                End If
            End If
        End If
        ' Closes whatever recordset is still open. Any exception is ignored, for example when
        ' Settings is already Nothing after the reload.
        Try
            Settings.Close()
            Settings = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
