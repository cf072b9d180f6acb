' Builds the report-related dialogs and data for a property-management program: choosing portal
' recipients and file formats, picking owner recipients, opening the automatic-report wizard,
' loading a single report plug-in from an assembly, and showing or printing a finished
' SectionReport. Lookup tables for tenants, rental objects, properties and owners are read through
' OLE DB and cached in private fields. The table properties fill their cache on first read or when
' force is passed, mostly by delegating to LäsDataTables with a numeric selector. Conn and
' progsettings must be assigned before any table is read or any dialog that consults settings is
' opened, because every query and every branch uses them.
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports
Imports System.Reflection
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing

''' <summary>
''' Holds the connection, program settings and cached DataTables shared by all report dialogs and
''' lookups below.
''' </summary>
Public Class reports
    ''' <summary>
    ''' Report instance handed on to the automatic-report wizard in SaveReport.
    ''' </summary>
    Public irapp As RapportData.IRapportData
    Private myver As String = ""
    ''' <summary>
    ''' Only its ConnectionString is used: each query opens a fresh OleDbConnection built from it.
    ''' </summary>
    Private connobj As ADODB.Connection
    Private myAPI_ÄGTable, myHOTable, myHGTable As DataTable
    Private myavtcol As cl_skapa.AvtalCollection
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Shared by FastTable and LäsDataTables with selector 5, which fill it with different column
    ''' sets, so the columns present depend on which of them ran last.
    ''' </summary>
    Private myFastTable As DataTable
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    Public Property AvtColl() As cl_skapa.AvtalCollection
        Get
            Return myavtcol
        End Get
        Set(Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' TypeFilter callback for FindInterfaces: matches when the interface type's string form equals
    ''' the criteria string, which is passed as the full name of IRapportData.
    ''' </summary>
    Private Shared Function InterfaceFilter(typeObj As [Type], criteriaObj As [Object]) As [Boolean]
        If typeObj.ToString() = criteriaObj.ToString() Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shows the portal dialog and returns the chosen target through the ByRef arguments: var is 6
    ''' for the first portal section, 3 for the second and 7 for the No result. It returns True for
    ''' those three results and False for any other.
    ''' </summary>
    Public Function ChooseRecipient(ByRef mapp As String, ByRef var As Integer, ByRef ext As String, _
                                    ByRef rapportnamn As String) As Boolean
        Dim chooserec As frmportal = New frmportal
        Dim owner As String = "dinafastigheter"
        If progsettings.harförvaltarportal = False Then
            chooserec.Button1.Enabled = False
            chooserec.LabelX2.Enabled = False
            chooserec.ComboBox1.Enabled = False
            chooserec.LabelX1.Enabled = False
            chooserec.ComboBox2.Enabled = False
            chooserec.LabelX3.Enabled = False
            chooserec.TextBoxX1.Enabled = False
        Else
            ' Preselects the first folder and the first format so the out values below have a
            ' default.
            chooserec.ComboBox1.SelectedIndex = 0
            chooserec.ComboBox2.SelectedIndex = 0
            chooserec.TextBoxX1.Text = rapportnamn
        End If
        If progsettings.boendeportal = False Then
            chooserec.Button4.Enabled = False
            chooserec.LabelX5.Enabled = False
            chooserec.ComboBox4.Enabled = False
            chooserec.LabelX6.Enabled = False
            chooserec.TextBoxX2.Enabled = False
        Else
            chooserec.ComboBox4.SelectedIndex = 0
            chooserec.TextBoxX2.Text = rapportnamn
        End If

        Dim looop As DialogResult = chooserec.ShowDialog()
        ' Outputs are reset before the result is checked, so a cancelled dialog leaves mapp and
        ' ext empty and var at 0, while rapportnamn keeps the caller's value.
        mapp = ""
        var = 0
        ext = ""
        If looop = DialogResult.Yes Then  'HÄGARNA
            mapp = chooserec.ComboBox1.SelectedItem
            var = 6
            rapportnamn = chooserec.TextBoxX1.Text.Trim
            ' Strips characters unsuitable in a file name, e.g. " Hyra Q1: 1.5/2 " trims to "Hyra
            ' Q1: 1.5/2", then loses ':' and '/' and '.' to become "Hyra Q1 152".
            rapportnamn = rapportnamn.Replace(":", "")
            rapportnamn = rapportnamn.Replace("/", "")
            rapportnamn = rapportnamn.Replace("-", "")
            rapportnamn = rapportnamn.Replace(".", "")
            ' Format index maps 0 to pdf, 1 to rtf, 2 to xls and 3 to html; any other index leaves
            ' ext empty.
            If (chooserec.ComboBox2.SelectedIndex = 0) Then
                ext = "pdf"
            ElseIf (chooserec.ComboBox2.SelectedIndex = 1) Then
                ext = "rtf"
            ElseIf (chooserec.ComboBox2.SelectedIndex = 2) Then
                ext = "xls"
            ElseIf (chooserec.ComboBox2.SelectedIndex = 3) Then
                ext = "html"
            End If
            chooserec = Nothing
            Return True
        ElseIf looop = DialogResult.Abort Then  ' Boende
            var = 3
            rapportnamn = chooserec.TextBoxX2.Text.Trim
            rapportnamn = rapportnamn.Replace(":", "")
            rapportnamn = rapportnamn.Replace("/", "")
            rapportnamn = rapportnamn.Replace("-", "")
            rapportnamn = rapportnamn.Replace(".", "")
            If (chooserec.ComboBox4.SelectedIndex = 0) Then
                ext = "pdf"
            ElseIf (chooserec.ComboBox4.SelectedIndex = 1) Then
                ext = "rtf"
            ElseIf (chooserec.ComboBox4.SelectedIndex = 2) Then
                ext = "xls"
            ElseIf (chooserec.ComboBox4.SelectedIndex = 3) Then
                ext = "html"
            End If
            chooserec = Nothing
            Return True
        ElseIf looop = DialogResult.No Then  'FASTIGHETSÄGARE
            var = 7
            chooserec = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Lists every owner in the program settings, checks the ones already in coll, and returns the
    ''' newly checked owners, or Nothing when the dialog is not confirmed with OK.
    ''' </summary>
    Public Function ChooseRec(ByVal coll As cl_skapa.ÄGCollection) As cl_skapa.ÄGCollection
        Dim frm As New frmChooseRecipient
        Dim lvi As ListViewItem
        For Each ägare As cl_skapa.Fastägare In myprog.ägcoll
            ' The owner object is kept in Tag so the checked items can be turned back into owners
            ' after the dialog closes.
            lvi = frm.ListViewEx1.Items.Add(ägare.Namn)
            lvi.Tag = ägare
            If ägare.ärportalkund = True Then
                lvi.SubItems.Add("Ja")
            Else
                lvi.SubItems.Add("Nej")
            End If
            lvi.SubItems.Add(ägare.Epost)
            ' Här finns ägaren i rapporten ?
            Try
                ' If coll is Nothing or Contains fails, the exception is swallowed and the owner
                ' is simply left unchecked.
                If coll.Contains(ägare) Then
                    lvi.Checked = True
                End If
            Catch ex As Exception

            End Try

        Next

        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'Detta är OK-Handler
            Dim collAgare As New cl_skapa.ÄGCollection
            ' Builds a new collection instead of editing coll, so callers must treat Nothing as
            ' cancel and an empty collection as no recipients.
            For Each lvi In frm.ListViewEx1.CheckedItems
                collAgare.Add(lvi.Tag)
            Next
            Return collAgare
        Else
            'Cancel
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Opens the automatic-report wizard with its first panel showing and both recipient lists
    ''' filled from mottagare; returns True once the wizard closes, whatever the user did, and False
    ''' with a message box if setting it up throws.
    ''' </summary>
    Public Function SaveReport(ByVal sqlstr As String, ByVal reportname As String, ByVal dat As String, _
                               ByVal from As String, ByVal tom As String, ByVal selektion As String, _
                               mottagare As cl_skapa.ÄGCollection) As Boolean
        Dim returstring As String = vbNewLine
        Try

            Dim autorapp As New frmautoRapport
            autorapp.irapportdata = irapp
            autorapp.prog = progsettings
            autorapp.conn = connobj
            autorapp.Panel_1.Visible = True : autorapp.Panel_2.Visible = False
            autorapp.Panel_3.Visible = False : autorapp.Panel_4.Visible = False
            autorapp.currentpanel = autorapp.Panel_1
            autorapp.LabelX4.Text = reportname
            autorapp.TextBoxX2.Text = reportname
            autorapp.Button_Tillbaka.Enabled = False
            autorapp.Button_Nästa.Enabled = True
            Dim lvi As ListViewItem
            ' Each owner goes into two lists: the portal list is prechecked only for portal
            ' customers (others red), and the e-mail list is prechecked only when an address
            ' exists (empty address shown in red).
            For Each mottagerägare As cl_skapa.Fastägare In mottagare
                lvi = autorapp.ListViewEx1.Items.Add(mottagerägare.Namn)
                If mottagerägare.ärportalkund = True Then
                    lvi.SubItems.Add("Ja")
                    lvi.Checked = True
                Else
                    lvi.SubItems.Add("Nej")
                    lvi.ForeColor = Drawing.Color.Red
                End If
                lvi.Tag = mottagerägare

                lvi = autorapp.ListViewEx2.Items.Add(mottagerägare.Namn)
                lvi.SubItems.Add(mottagerägare.Epost)
                If mottagerägare.Epost = "" Then
                    lvi.ForeColor = Drawing.Color.Red
                Else
                    lvi.Checked = True
                End If
                lvi.Tag = mottagerägare
            Next

            ' Shows the default printer's name; if reading it throws, a placeholder text is shown
            ' instead.
            Dim printer As PrinterSettings = New PrinterSettings
            Try
                autorapp.TextBoxX1.Text = printer.PrinterName
            Catch ex As Exception
                autorapp.TextBoxX1.Text = "[Ingen skrivare vald]"
            End Try

            autorapp.ShowDialog()

            ' The wizard is disposed only after its modal dialog has returned.
            autorapp.Dispose()
            autorapp = Nothing
            Return True
        Catch ex2 As Exception
            MsgBox("Det gick inte spara autorapporten." & returstring & returstring & ex2.Message, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the assembly at aModulePath and returns a RapportItem for the first concrete
    ''' IRapportData type that the current settings allow, or Nothing when no type qualifies or when
    ''' loading or instantiating throws.
    ''' </summary>
    Public Function RegisterApplicationModule_enstaka(ByVal aModulePath As [String]) As RapportItem
        Dim filt As New TypeFilter(AddressOf InterfaceFilter)
        Try
            Dim assem As [Assembly]
            Dim moduleCollection As [Module]()
            ' Dynamically load module
            Dim assemName As AssemblyName = AssemblyName.GetAssemblyName(aModulePath)
            assem = [Assembly].Load(assemName)
            If Not assem Is Nothing Then
                moduleCollection = assem.GetModules(False)
                For Each rModule As [Module] In moduleCollection
                    Dim rTypeArray As Type() = rModule.GetTypes()
                    For Each rType As Type In rTypeArray
                        ' An empty array means the type does not implement IRapportData and is
                        ' skipped.
                        Dim ifaces As [Type]() = rType.FindInterfaces(filt, GetType(RapportData.IRapportData).FullName)
                        If ifaces.Length > 0 Then
                            If rType.IsAbstract = False Then
                                Dim otest As RapportData.IRapportData
                                ' A throwaway instance is created only to read its flags; it
                                ' requires a public parameterless constructor, otherwise the catch
                                ' returns Nothing for the whole assembly.
                                otest = Activator.CreateInstance(rType)
                                ' Reports built for a newer step version than the program are
                                ' skipped, e.g. stegversion 5 against 4, while 3 against 4 passes
                                ' on to the flag checks.
                                If otest.stegversion <= progsettings.stegversion Then
                                    ' A report with neither flag set and no key is always
                                    ' accepted; Nothing is tested first, and the next branch
                                    ' handles an empty key.
                                    If otest.tf = False And otest.brf = False And (otest.nyckel Is Nothing) Then
                                        Dim ri As New RapportItem(rType)
                                        Return ri
                                    ElseIf otest.tf = False And otest.brf = False And otest.nyckel = "" Then
                                        Dim ri As New RapportItem(rType)
                                        Return ri
                                    ElseIf otest.brf = True And progsettings.brf = True And otest.nyckel = "" Then
                                        Dim ri As New RapportItem(rType)
                                        Return ri
                                    ElseIf otest.tf = True And progsettings.hartf = True And otest.nyckel = "" Then
                                        ' With no logged-in user the tf report is accepted; with a
                                        ' user it needs the AnvändaTF right, and a refused type
                                        ' just lets the loop try the next type.
                                        If (Not progsettings.CurrentUser Is Nothing) Then
                                            If progsettings.CurrentUser.rights.AnvändaTF = True Then
                                                Dim ri As New RapportItem(rType)
                                                Return ri
                                            End If
                                        Else
                                            Dim ri As New RapportItem(rType)
                                            Return ri
                                        End If
                                    ElseIf otest.nyckel <> "" Then
                                        ' Key and list are both upper-cased, as in
                                        ' frmRapporter.RegisterApplicationModule.
                                        If (progsettings.egnarapporter.ToUpper.IndexOf(otest.nyckel.ToUpper) > -1) Then
                                            Dim ri As New RapportItem(rType)
                                            Return ri
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            End If
            Return Nothing
        Catch ex1 As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' visa 0 previews the report maximized at 75 percent zoom, visa 1 sends it straight to
    ''' printing, and any other value shows nothing; the viewer form is disposed in every case.
    ''' </summary>
    Public Sub SkrivRapport(ByVal rpt As SectionReport, ByVal titel As String, ByVal visa As Integer)
        Dim erv As Repviewer = New Repviewer
        If visa = 0 Then
            erv.Text = titel
            erv.WindowState = FormWindowState.Maximized
            erv.arvMain.Document = rpt.Document
            erv.arvMain.ReportViewer.Zoom = 0.75
            erv.ShowDialog()
        ElseIf visa = 1 Then
            PrintExtension.Print(rpt.Document, True, False)
        End If
        erv.Dispose()
        rpt = Nothing
    End Sub

    ''' <summary>
    ''' Same show-or-print behaviour as SkrivRapport, selected by visa in the same way.
    ''' </summary>
    Public Function SkapaRapport(ByVal rpt As SectionReport, ByVal titel As String, ByVal visa As Integer) As SectionReport
        Dim erv As Repviewer = New Repviewer
        If visa = 0 Then
            erv.Text = titel
            erv.WindowState = FormWindowState.Maximized
            erv.arvMain.Document = rpt.Document
            erv.arvMain.ReportViewer.Zoom = 0.75
            erv.ShowDialog()
        ElseIf visa = 1 Then
            PrintExtension.Print(rpt.Document, True, False)
        End If
        erv.Dispose()
        rpt = Nothing
        Return Nothing
    End Function

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Property version() As String
        Get
            Return myver
        End Get
        Set(Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' Rental-object table, loaded through LäsDataTables selector 4 on first read or when force is
    ''' True; brf is passed as barabrf and restricts the list only when a user is logged in.
    ''' </summary>
    Public Property HOTable(Optional ByVal force As Boolean = False, Optional ByVal brf As Boolean = False) As DataTable
        Get
            ' A cached table is returned whatever brf is, so a different filter takes effect only
            ' together with force.
            If myHOTable Is Nothing Or force Then
                LäsDataTables(4, , True, brf)
            End If
            Return myHOTable
        End Get
        Set(Value As DataTable)
            myHOTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Tenant table, loaded through selector 1; onlyess selects the short three-column query, and
    ''' like brf above it only matters when the table is actually reloaded.
    ''' </summary>
    Public Property HGTable(Optional ByVal force As Boolean = False, Optional onlyess As Boolean = False) As DataTable
        Get
            If myHGTable Is Nothing Or force Then
                LäsDataTables(1, , True, , onlyess)
            End If
            Return myHGTable
        End Get
        Set(Value As DataTable)
            myHGTable = Value
        End Set
    End Property

    Public Property API_ÄGTable(Optional ByVal force As Boolean = False, Optional ByVal barabrf As Boolean = False) As DataTable
        Get
            If myAPI_ÄGTable Is Nothing Or force Then
                ' force is passed as the läsom argument, which only the tenant section reads, so
                ' it has no effect on this owner load.
                LäsDataTables(6, , force, barabrf)
            End If
            Return myAPI_ÄGTable
        End Get
        Set(Value As DataTable)
            myAPI_ÄGTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Property list read directly here rather than through LäsDataTables, cached in myFastTable
    ''' until force is True.
    ''' </summary>
    Property FastTable(Optional ByVal force As Boolean = False, Optional ByVal barabrf As Boolean = False) As DataTable
        Get
            If myFastTable Is Nothing Or force = True Then
                Dim sql_string As String = ""
                ' For one specific company value the list is joined per property to
                ' AnvÅtkomstFastighet without a user filter, so a property can appear once per
                ' access row.
                If progsettings.company = "ObriMex" Then
                    sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                    sql_string += " FROM Fastigheter INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    sql_string += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                Else
                    ' Without a logged-in user all properties are listed; with one, only
                    ' properties whose owner has an AnvÅtkomst row for that user with Åtkomst -1.
                    If progsettings.CurrentUser Is Nothing Then
                        sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.Fastighetsnummer + ', ' + Fastigheter.Fastighetsnamn AS Namn, Fastigheter.[Fastighetsägare-ID]"
                        sql_string += " FROM Fastigheter ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                    Else
                        sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.Fastighetsnummer + ', ' + Fastigheter.Fastighetsnamn AS Namn, Fastigheter.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sql_string += " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sql_string += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sql_string += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
                    End If
                End If
                ' DataAdapter.Fill opens and closes the connection itself, so no explicit Open or
                ' Close is needed.
                Dim con As OleDbConnection = New OleDbConnection(connobj.ConnectionString)
                Dim ds As DataSet = New DataSet
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql_string, con)
                da.Fill(ds)
                myFastTable = ds.Tables(0)
            End If
            Return myFastTable
        End Get
        Set(Value As DataTable)
            myFastTable = Value
        End Set

    End Property

    ''' <summary>
    ''' Reloads one cached table, or all of them when vad is 0: 1 is tenants, 4 rental objects, 5
    ''' properties and 6 owners. Errors are shown in a message box, except for properties, where
    ''' they are ignored and the previous table stays.
    ''' </summary>
    Public Sub LäsDataTables(Optional ByVal vad As Integer = 0, Optional ByVal vads As String = "", _
                             Optional ByVal läsom As Boolean = True, Optional ByVal barabrf As Boolean = False, _
                             Optional onlyess As Boolean = False)
        Dim sql_string As String = ""
        If vad = 1 Or vad = 0 Then
            ' With läsom False a non-empty tenant table is kept; the jump skips only the tenant
            ' load and still runs the later sections that vad selects.
            If läsom = False And Not myHGTable Is Nothing Then
                If myHGTable.Rows.Count > 0 Then
                    GoTo LäsHO
                End If
            End If
            Try
                If onlyess = True Then
                    sql_string = "SELECT Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer"
                    sql_string += " FROM Hyresgäster ORDER BY Hyresgäster.Namn"
                Else
                    sql_string = "SELECT Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Hyresgäster.Företag, Hyresgäster.Attention, Hyresgäster.Nodröj, Hyresgäster.Telefon_hem, Hyresgäster.Telefon_arbete, Hyresgäster.Mobil, Hyresgäster.epost,"
                    sql_string += " Hyresgäster.Momspliktig, Hyresgäster.Anteckningar, Hyresgäster.Telefax, Hyresgäster.Skickaavipåepost, Hyresgäster.skyddadidentitet, Hyresgäster.Stödnivåändrades, Hyresgäster.[Stadsdel-ID], Hyresgäster.hgportal_användarnamn, Hyresgäster.hgportal_lösenord,"
                    sql_string += " Hyresgäster.hgportal_upplagd, Hyresgäster.Motpart, Hyresgäster.bgcinvoice_sekelsiffra, Hyresgäster.bgcinvoice_efakturaidentitet, Hyresgäster.bgcinvoice_efakturabank, Hyresgäster.valtspråk, Hyresgäster.[Bank-ID], EBanker.Namn, EBanker.Kod, EBanker.ID,"
                    sql_string += " Autogiro.clearing, Autogiro.konto, Autogiro.Betaldag, Autogiro.betnr, Autogiro.sekel, Autogiro.nästamånad, Autogiro.Medgivandeskickat, Autogiro.Makuleringskickat, Q1.Stadsdelnamn, Q1.Stödnivå, Q1.Stödbelopp, Q1.Fromdatum, Q1.Tomdatum, Q1.Adress, Q1.Postadress, Q1.Postnr, Q1.Stad, Q1.Telefon, Q1.Stadsdeltelefax, Q1.direktör"
                    sql_string += " FROM (((Hyresgäster LEFT JOIN Autogiro ON Hyresgäster.[Hyresgäst-ID] = Autogiro.[Hyresgäst-ID]) LEFT JOIN EBanker ON Hyresgäster.[Bank-ID] = EBanker.[Bank-ID]) LEFT JOIN (SELECT Stödboende.[Hyresgäst-ID], Stödboende.Fromdatum, Stödboende.Tomdatum, Stödboende.Stödnivå,"
                    sql_string += " Stödboende.Stödbelopp, Stadsdelar.Namn AS Stadsdelnamn, Stadsdelar.Adress, Stadsdelar.Postadress, Stadsdelar.Postnr, Stadsdelar.Stad, Stadsdelar.Telefon, Stadsdelar.Telefax AS Stadsdeltelefax, Stadsdelar.direktör FROM Stödboende LEFT JOIN  Stadsdelar ON Stödboende.[Stadsdel-ID]"
                    ' Support data is joined only for support periods covering today's date or
                    ' whose Tomdatum is the literal '____-__-__'; the dates are compared as text
                    ' in the short date format of the current culture.
                    sql_string += "  = Stadsdelar.[Stadsdel-ID] WHERE (Stödboende.Fromdatum <= '" & Now.ToShortDateString & "') AND (Stödboende.Tomdatum >= '" & Now.ToShortDateString & "' OR Stödboende.Tomdatum = '____-__-__')) AS Q1 ON Hyresgäster.[Hyresgäst-ID] = Q1.[Hyresgäst-ID])"
                    sql_string += " ORDER BY Hyresgäster.Namn"
                End If
                Dim con As OleDbConnection = New OleDbConnection(connobj.ConnectionString)
                Dim ds As DataSet = New DataSet
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql_string, con)
                da.Fill(ds)
                myHGTable = ds.Tables(0)
            Catch ex As Exception
                MsgBox("Fel när hyresgäster/boende skulle läsas in i datatabellen.", MsgBoxStyle.Exclamation, "Fel")
            End Try
        End If

LäsHO:
        ' With a logged-in user, objects are limited to owners the user can access, and barabrf
        ' further keeps only categories with Brf -1; without a user every object is listed and
        ' barabrf is not applied.
        If vad = 4 Or vad = 0 Then
            Try
                If Not progsettings.CurrentUser Is Nothing Then
                    If barabrf = False Then
                        sql_string = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Hyresobjekt.Namn + ', ' + Kategorier.KategoriNamn + ', ' + HyresobjektTyper.TypNamn AS fullnamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                        sql_string += " FROM ((((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sql_string += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Hyresobjekt.Namn;"
                    Else
                        sql_string = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Hyresobjekt.Namn + ', ' + Kategorier.KategoriNamn + ', ' + HyresobjektTyper.TypNamn AS fullnamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                        sql_string += " FROM ((((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sql_string += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND (Kategorier.Brf=-1) AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Hyresobjekt.Namn;"
                    End If
                Else
                    sql_string = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Lghnr, Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Hyresobjekt.Namn + ', ' + Kategorier.KategoriNamn + ', ' + HyresobjektTyper.TypNamn AS fullnamn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
                    sql_string += " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID] ORDER BY Hyresobjekt.Namn;"
                End If
                Dim con As OleDbConnection = New OleDbConnection(connobj.ConnectionString)
                Dim ds As DataSet = New DataSet
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql_string, con)
                da.Fill(ds)
                myHOTable = ds.Tables(0)
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            End Try
        End If
        ' Fills the same myFastTable that FastTable uses, but with address, area and tax-value
        ' columns, one row per property address.
        If vad = 5 Or vad = 0 Then
            Try

                If (progsettings.company = "ObriMex") Then
                    sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Anteckningar, Fastigheter.Kst, Fastigheter.[Område-ID], Område.Namn, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.ansvarig, Fastigheter.ansvarigextern, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_övrigt, Fastigheter.taxvärde_lokaler, FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, FastighetsAdresser.hiss, AnvÅtkomstFastighet.[Användar-ID], AnvÅtkomstFastighet.Åtkomst"
                    sql_string += " FROM ((Fastigheter INNER JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID]) LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]) INNER JOIN AnvÅtkomstFastighet ON Fastigheter.[Fastighets-ID] = AnvÅtkomstFastighet.[Fastighets-ID]"
                    sql_string += " WHERE (((AnvÅtkomstFastighet.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomstFastighet.Åtkomst)=-1))"
                    sql_string += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID];"
                Else

                    If Not progsettings.CurrentUser Is Nothing Then
                        sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Anteckningar, Fastigheter.Kst, Fastigheter.[Område-ID], Område.Namn, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.ansvarig, Fastigheter.ansvarigextern, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_övrigt, Fastigheter.taxvärde_lokaler, FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, FastighetsAdresser.hiss, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        sql_string += " FROM ((Fastigheter INNER JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID]) LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        sql_string += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        sql_string += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID];"
                    Else
                        sql_string = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighetsägare-ID], Fastigheter.Anteckningar, Fastigheter.Kst, Fastigheter.[Område-ID], Område.Namn, Fastigheter.Bankgiro, Fastigheter.Plusgiro, Fastigheter.ansvarig, Fastigheter.ansvarigextern, Fastigheter.taxvärde, Fastigheter.taxvärde_byggnad, Fastigheter.taxvärde_mark, Fastigheter.taxvärde_övrigt, Fastigheter.taxvärde_lokaler, FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, FastighetsAdresser.Kommun, FastighetsAdresser.hiss"
                        sql_string += " FROM (Fastigheter INNER JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID]) LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID]"
                        sql_string += " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastigheter.[Fastighets-ID];"
                    End If
                End If
                Dim con As OleDbConnection = New OleDbConnection(connobj.ConnectionString)
                Dim ds As DataSet = New DataSet
                Dim da As OleDbDataAdapter = New OleDbDataAdapter(sql_string, con)
                da.Fill(ds)
                myFastTable = ds.Tables(0)
            Catch ex As Exception
            End Try
        End If

        If vad = 6 Or vad = 0 Then
            Try
                ' Without a user, or for the specific company value, all owners are read;
                ' otherwise an INNER JOIN on AnvÅtkomst limits them to those the user can access
                ' with Åtkomst -1.
                If progsettings.CurrentUser Is Nothing Or progsettings.company = "ObriMex" Then
                    sql_string = "SELECT Fastighetsägare.*, Föreningsuppgifter.Bildades, Föreningsuppgifter.infokupath, Föreningsuppgifter.totalinsats, Föreningsuppgifter.ekonomiskplan, Föreningsuppgifter.visaIFtext, Föreningsuppgifter.visaIFpåavin, Föreningsuppgifter.brfjournaler, Föreningsuppgifter.beskrivning, Föreningsuppgifter.Inrefondavstyp, Föreningsuppgifter.Inrefondavsvärde, Föreningsuppgifter.[ekförvaltare-ID], Föreningsuppgifter.[tekförvaltare-ID], Föreningsuppgifter.överlåtelseavgift, Föreningsuppgifter.pantsättningsavgift, Föreningsuppgifter.överlåtelsekod, Föreningsuppgifter.pantsättningskod, SidFot.fält_1, SidFot.fält_2, SidFot.fält_3, SidFot.fält_4, SidFot.fält_5, SidFot.fält_6, SidFot.fält_7, SidFot.fält_8, SidFot.fält_9, Externakontakter.Namn AS Ekförvnamn, Externakontakter_1.Namn AS Tekförnamn, Portalkunder.[Portalkund-ID]"
                    ' The grouped Portalkunder subquery yields at most one row per owner, so this
                    ' join adds no duplicates; a null Portalkund-ID marks an owner with no portal
                    ' customer rows.
                    sql_string += " FROM ((((Fastighetsägare LEFT JOIN Föreningsuppgifter ON Fastighetsägare.[Fastighetsägare-ID] = Föreningsuppgifter.[Fastighetsägare-ID]) LEFT JOIN SidFot ON Fastighetsägare.[Fastighetsägare-ID] = SidFot.[Fastighetsägare-ID]) LEFT JOIN Externakontakter ON Föreningsuppgifter.[ekförvaltare-ID] = Externakontakter.[Kontakt-ID]) LEFT JOIN Externakontakter AS Externakontakter_1 ON Föreningsuppgifter.[tekförvaltare-ID] = Externakontakter_1.[Kontakt-ID]) LEFT JOIN (SELECT [Fastighetsägare-ID] AS [Portalkund-ID] FROM dbo.Portalkunder GROUP BY [Fastighetsägare-ID]) AS Portalkunder ON Fastighetsägare.[Fastighetsägare-ID] = Portalkunder.[Portalkund-ID]"
                    ' barabrf keeps only owners whose Brf column is -1.
                    If barabrf = True Then
                        sql_string += " WHERE (((Fastighetsägare.Brf)=-1)) ORDER BY Fastighetsägare.Namn;"
                    Else
                        sql_string += " ORDER BY Fastighetsägare.Namn;"
                    End If
                Else
                    sql_string = "SELECT Fastighetsägare.*, Föreningsuppgifter.Bildades, Föreningsuppgifter.infokupath, Föreningsuppgifter.totalinsats, Föreningsuppgifter.ekonomiskplan, Föreningsuppgifter.visaIFtext, Föreningsuppgifter.visaIFpåavin, Föreningsuppgifter.brfjournaler, Föreningsuppgifter.beskrivning, Föreningsuppgifter.Inrefondavstyp, Föreningsuppgifter.Inrefondavsvärde, Föreningsuppgifter.[ekförvaltare-ID], Föreningsuppgifter.[tekförvaltare-ID], Föreningsuppgifter.överlåtelseavgift, Föreningsuppgifter.pantsättningsavgift, Föreningsuppgifter.överlåtelsekod, Föreningsuppgifter.pantsättningskod, SidFot.fält_1, SidFot.fält_2, SidFot.fält_3, SidFot.fält_4, SidFot.fält_5, SidFot.fält_6, SidFot.fält_7, SidFot.fält_8, SidFot.fält_9, Externakontakter.Namn AS Ekförvnamn, Externakontakter_1.Namn AS Tekförnamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Portalkunder.[Portalkund-ID]"
                    sql_string += " FROM (((((Fastighetsägare LEFT JOIN Föreningsuppgifter ON Fastighetsägare.[Fastighetsägare-ID] = Föreningsuppgifter.[Fastighetsägare-ID]) LEFT JOIN SidFot ON Fastighetsägare.[Fastighetsägare-ID] = SidFot.[Fastighetsägare-ID]) LEFT JOIN Externakontakter ON Föreningsuppgifter.[ekförvaltare-ID] = Externakontakter.[Kontakt-ID]) LEFT JOIN Externakontakter AS Externakontakter_1 ON Föreningsuppgifter.[tekförvaltare-ID] = Externakontakter_1.[Kontakt-ID]) LEFT JOIN (SELECT [Fastighetsägare-ID] AS [Portalkund-ID] FROM dbo.Portalkunder GROUP BY [Fastighetsägare-ID]) AS Portalkunder ON Fastighetsägare.[Fastighetsägare-ID] = Portalkunder.[Portalkund-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    If barabrf = True Then
                        sql_string += " WHERE (Fastighetsägare.Brf = -1 AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Fastighetsägare.Namn;"
                    Else
                        sql_string += " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Fastighetsägare.Namn;"
                    End If

                End If
                Dim con3 As OleDbConnection = New OleDbConnection(connobj.ConnectionString)
                Dim ds3 As DataSet = New DataSet
                Dim da3 As OleDbDataAdapter = New OleDbDataAdapter(sql_string, con3)
                da3.Fill(ds3)
                ' Only a successful fill replaces the cached owner table; after a failure the
                ' earlier table, possibly Nothing, is still returned by API_ÄGTable.
                myAPI_ÄGTable = ds3.Tables(0)
            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Hämta ägare")
            End Try
        End If

    End Sub


End Class
