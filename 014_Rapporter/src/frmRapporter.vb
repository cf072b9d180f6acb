' Discovers report plug-ins in a Rapporter folder next to the running assembly and lists them as
' buttons in sidebar panels, then runs actions on the report the user picks. Every concrete type
' implementing RapportData.IRapportData is instantiated, filtered by its flags against
' progsettings, and placed by name order into the Generella, MF, BRF, TF or Egna panel. Clicking a
' button hands the report the agreement collection, version and settings, shows its selection
' control in Panel6 and enables the action buttons. Each action calls GetRapport on
' currentrapportdata with the ADODB connection, then prints, previews, exports, saves an automatic
' report, or uploads or mails the file. The caller must set progsettings and connobj before the
' form loads, because Load, the timer-driven scan and every action read them. With Generatereport
' set, the print button hands the built report back through MyGenReportData and MyGenReport and
' closes the form instead of printing.
Imports GrapeCity.ActiveReports
Imports System.Reflection
Imports System.IO
Imports System.Data.SqlClient
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Export
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Export.Excel.Section
Imports GrapeCity.ActiveReports.Export.Word.Section
Imports GrapeCity.ActiveReports.Export.Html.Section
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.SectionReport

''' <summary>
''' Configuration comes in through public properties set by the caller, and results leave through
''' the public fields below; currentrapportdata is the state shared between the sidebar click
''' handler and the action buttons.
''' </summary>
Public Class frmRapporter
    ''' <summary>
    ''' Backs connobj; this ADODB connection is passed to every GetRapport call and used for the
    ''' Settings update and the GenRapporter inserts.
    ''' </summary>
    Private conn1 As ADODB.Connection
    ''' <summary>
    ''' Backs AvtCollection and is copied into each report object when its button is clicked.
    ''' </summary>
    Private avtcol As Cl_skapa.AvtalCollection
    Private myver As String
    ''' <summary>
    ''' Backs progsettings; the setter also decides whether Button6 is shown.
    ''' </summary>
    Private myprog As Cl_skapa.progsettings
    Private myåtgcol As cl_teknik.ÅtgColl
    Private enstakarapport As RapportItem = Nothing
    ''' <summary>
    ''' Line break used when building message box texts.
    ''' </summary>
    Private nl As String = vbNewLine
    ''' <summary>
    ''' When True the form acts as a picker: Button2 stores the built report and closes, Timer1_Tick
    ''' disables Button3, Button4, Button5 and Button7, and SideBar1_ItemClick enables only Button2
    ''' for ordinary reports.
    ''' </summary>
    Public Generatereport As Boolean = False
    ''' <summary>
    ''' Set only by Button2_Click in generate mode, together with MyGenReport, just before the form
    ''' closes, so they are the form's result for whoever opened it.
    ''' </summary>
    Public MyGenReportData As RapportData.IRapportData
    Public MyGenReport As SectionReport
    Public currentlistview As ListView = Nothing
    ''' <summary>
    ''' The report chosen in the sidebar, or Nothing after a click on a button without a Tag; every
    ''' action handler dereferences it, so they depend on staying disabled until SideBar1_ItemClick
    ''' has set it.
    ''' </summary>
    Public currentrapportdata As RapportData.IRapportData = Nothing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Closes the form; frmRapporter_Resize keeps this button centred.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Public Property åtgcol() As cl_teknik.ÅtgColl
        Get
            Return myåtgcol
        End Get
        Set(ByVal Value As cl_teknik.ÅtgColl)
            myåtgcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Scans the plug-in folder and registers each .dll through RegisterApplicationModule, showing
    ''' a wait cursor and progress text meanwhile. When rapport is not empty the loop body does
    ''' nothing for any file, so no report is registered. The function always returns Nothing, and
    ''' both callers ignore the result. It does not clear the panels, so callers that run it again
    ''' must clear them first, as Button5_Click does.
    ''' </summary>
    Public Function ReadAllReports(Optional ByVal rapport As String = "") As RapportItem
        Dim mypath As String

        ' The folder is located from the executing assembly's own file, not the working directory,
        ' so it is the Rapporter subfolder in the directory that holds this assembly.
        mypath = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim dir As DirectoryInfo
        dir = New DirectoryInfo(Path.Combine(Path.GetDirectoryName(mypath), "Rapporter"))

        ' Only .dll files at the top level of the folder are taken; if the folder does not exist
        ' GetFiles throws, and nothing in this method catches it.
        Dim myFiles() As FileInfo = dir.GetFiles("*.dll")


        ' The scan runs on the UI thread without pumping messages, so Refresh is needed to repaint
        ' the label before the long loop starts.
        Label5.Text = "Läser rapporter"
        Label5.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Dim myFile As System.IO.FileInfo

        For Each myFile In myFiles
            ' A non-empty rapport skips every file, leaving the panels as they are.
            If rapport <> "" Then
            Else
                ' Files whose upper-cased names match either of these two lists are never loaded;
                ' ToUpper makes the comparison case-insensitive.
                If myFile.Name.ToUpper = "RPT_BRLISTA.DLL" Or myFile.Name.ToUpper = "RPT_ÅTGÄRDER.DLL" Or myFile.Name.ToUpper = "RPT_PÅGRAF.DLL" Or myFile.Name.ToUpper = "RPT_PLANERADEÅTGÄRDER.DLL" Or myFile.Name.ToUpper = "RPT_TODO.DLL" Then
                ElseIf myFile.Name.ToUpper = "RPT_TGRDER.DLL" Or myFile.Name.ToUpper = "RPT_PGRAF.DLL" Or myFile.Name.ToUpper = "RPT_PLANERADETGRDER.DLL" Or myFile.Name.ToUpper = "RPT_EKONOMI.DLL" Then
                Else
                    ' RegisterApplicationModule catches and reports its own errors, so one
                    ' unreadable file does not stop the rest of the scan.
                    RegisterApplicationModule(Path.Combine(dir.FullName, myFile.Name))
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
        Label5.Text = "Välj rapport"
        Label5.Refresh()
        ' After the scan the MF panel gets focus if it received any button, otherwise Generella
        ' does.
        If SideBar1.Panels.Item("MF").SubItems.Count > 0 Then
            SideBar1.Panels.Item("MF").Focus()
        Else
            SideBar1.Panels.Item("Generella").Focus()
        End If
        ' Always Nothing.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads one plug-in assembly, finds its concrete types implementing RapportData.IRapportData,
    ''' creates an instance of each, and adds a ButtonItem tagged with a RapportItem to the panel
    ''' chosen by the report's flags. Within a panel buttons are kept sorted by Name through an
    ''' insertion walk. Any exception shows the file path and message, and the remaining types of
    ''' that assembly are skipped.
    ''' </summary>
    Public Sub RegisterApplicationModule(ByVal aModulePath As String)
        ' InterfaceFilter compares type names as strings, so an interface matches when its full
        ' name equals IRapportData's full name, without requiring the same Type object.
        Dim tFilter As New TypeFilter(AddressOf InterfaceFilter)
        Dim myAssembly As Reflection.Assembly
        Dim nl As String = vbNewLine
        Dim myModules() As Reflection.Module
        Dim added As Boolean = False
        Dim ButtonI As DevComponents.DotNetBar.ButtonItem = Nothing
        Dim mysize As Size
        Dim br As RapportItem = Nothing
        ' Every button gets the width of the Generella panel and a fixed height of 22 pixels.
        mysize.Width = SideBar1.Panels.Item("Generella").Size.Width
        mysize.Height = 22
        ' Semicolon-terminated list of report names that SideBar1_UserCustomize saved from the MF
        ' panel; a name found in it sends the button to MF instead of its normal panel.
        Dim myff As String = GetSetting("Dalrorio", "Rapporter", "MF", "")
        ' At stegversion 1 the MF panel is hidden, and each placement test below also forces the
        ' normal panel through its Or progsettings.stegversion = 1 clause.
        If progsettings.stegversion = 1 Then SideBar1.Panels.Item("MF").Visible = False
        Try
            ' GetAssemblyName reads the identity from the file and throws for a file that is not a
            ' .NET assembly, which lands in the Catch below; the assembly is then loaded through
            ' that AssemblyName rather than the path.
            Dim myAssemblyName As AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(aModulePath)

            myAssembly = Reflection.Assembly.Load(myAssemblyName)

            If myAssembly IsNot Nothing Then
                ' False leaves resource modules out.
                myModules = myAssembly.GetModules(False)
                ' GetTypes throws if any type in the module cannot be loaded; the Catch then skips
                ' the whole assembly.
                For Each thisModule As Reflection.Module In myModules
                    ' Get the types in the module
                    Dim myTypes() As Type = thisModule.GetTypes
                    Dim FoundInterfaces() As System.Type
                    ' FindInterfaces runs InterfaceFilter on every interface the type implements
                    ' with IRapportData's full name as criteria; a non-empty result means the type
                    ' is a report.
                    For Each thisTyp As Type In myTypes
                        'Go through each type and determine if it contains the required interface
                        FoundInterfaces = thisTyp.FindInterfaces(tFilter, GetType(RapportData.IRapportData).FullName)
                        If FoundInterfaces.Length > 0 Then
                            ' Repaints the sidebar during the scan so buttons added so far appear.
                            SideBar1.Refresh()
                            ' Abstract types cannot be created; a concrete one needs a public
                            ' parameterless constructor, otherwise CreateInstance throws and the
                            ' rest of the assembly is skipped.
                            If thisTyp.IsAbstract = False Then
                                'If it does then we can create an instance of it and register it.
                                Dim rd As RapportData.IRapportData = CType(System.Activator.CreateInstance(thisTyp), RapportData.IRapportData)
                                ' A report is listed only when its stegversion is not above the
                                ' program's; for example, a program at 2 skips a report at 3.
                                If progsettings.stegversion >= rd.stegversion Then

                                    ' Branch order decides the panel. VB's = treats a Nothing
                                    ' string as equal to "", so the later nyckel = "" tests also
                                    ' accept Nothing, while nyckel <> "" rejects it. Trace: tf
                                    ' False, brf True, nyckel Nothing and progsettings.brf True
                                    ' fails the first two branches and lands in the BRF branch;
                                    ' with progsettings.brf False it matches no branch and gets no
                                    ' button.
                                    If rd.tf = False And rd.brf = False And rd.nyckel Is Nothing Then
                                        ' One dot per registered report serves as progress in the
                                        ' status label.
                                        Label5.Text = Label5.Text & "."
                                        ' The button's name and text are both the report's
                                        ' Rapportnamn, so that name drives the sort order and the
                                        ' MF list.
                                        br = New RapportItem(thisTyp)
                                        ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                        ' The Tag carries the RapportItem that SideBar1_ItemClick
                                        ' reads back.
                                        ButtonI.Tag = br
                                        ButtonI.FixedSize = mysize

                                        ' IndexOf looks for the name followed by a semicolon; for
                                        ' example, with myff "Hyresavi;Lista;" the name "Lista" is
                                        ' found at index 9, so the button goes to MF unless
                                        ' stegversion is 1.
                                        If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                            ' Inserts before the first existing item whose Name is
                                            ' greater under VB's string < comparison; for example,
                                            ' with "Avtal" and "Hyror" present, "Fakturor" goes in
                                            ' at index 1. Exit For leaves the enumeration right
                                            ' after the collection is changed.
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("Generella").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("Generella").SubItems.Insert(SideBar1.Panels.Item("Generella").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            ' Appended at the end when the panel is empty or every
                                            ' existing name is smaller.
                                            If added = False Then
                                                SideBar1.Panels.Item("Generella").SubItems.Add(ButtonI)
                                            End If
                                        Else
                                            ' Same sorted insertion, into the MF panel.
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                            End If
                                        End If

                                    ElseIf rd.tf = False And rd.brf = False And rd.nyckel = "" Then
                                        ' Reached when tf and brf are False and nyckel is an empty
                                        ' string, since a Nothing key with the same flags was
                                        ' taken by the first branch; placement is the same.
                                        Label5.Text = Label5.Text & "."
                                        br = New RapportItem(thisTyp)
                                        ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                        ButtonI.Tag = br
                                        ButtonI.FixedSize = mysize

                                        If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("Generella").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("Generella").SubItems.Insert(SideBar1.Panels.Item("Generella").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("Generella").SubItems.Add(ButtonI)
                                            End If
                                        Else
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                            End If
                                        End If
                                    ElseIf rd.brf = True And progsettings.brf = True And rd.nyckel = "" Then
                                        ' Reports with brf True are listed only when the program's
                                        ' brf setting is on, and they go to the BRF panel, or to
                                        ' MF if listed there. A report with both tf and brf True
                                        ' reaches this branch first.
                                        br = New RapportItem(thisTyp)
                                        Label5.Text = Label5.Text & "."
                                        ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                        ButtonI.Tag = br
                                        ButtonI.FixedSize = mysize

                                        If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("BRF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("BRF").SubItems.Insert(SideBar1.Panels.Item("BRF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("BRF").SubItems.Add(ButtonI)
                                            End If
                                        Else
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                            End If
                                        End If

                                    ElseIf rd.tf = True And progsettings.hartf = True And rd.nyckel = "" Then
                                        ' tf reports go to the TF panel only when the program has
                                        ' hartf.
                                        br = New RapportItem(thisTyp)
                                        Label5.Text = Label5.Text & "."
                                        ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                        ButtonI.Tag = br
                                        ButtonI.FixedSize = mysize

                                        If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("TF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("TF").SubItems.Insert(SideBar1.Panels.Item("TF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("TF").SubItems.Add(ButtonI)
                                            End If
                                        Else
                                            added = False
                                            For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                If ButtonI.Name < item.Name Then
                                                    SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                    added = True
                                                    Exit For
                                                End If
                                            Next
                                            If added = False Then
                                                SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                            End If
                                        End If

                                    ElseIf rd.tf = True And progsettings.hartf = False And rd.nyckel = "" Then
                                        ' Without hartf, only the tf report whose upper-cased name
                                        ' is FELANMÄLNINGAR is shown, and only when mobile units
                                        ' or web reporting is enabled; it then goes to Generella,
                                        ' not TF. Every other tf report is dropped here, although
                                        ' it still adds a progress dot.
                                        br = New RapportItem(thisTyp)
                                        Label5.Text = Label5.Text & "."
                                        If br.iRapportdata.Rapportnamn.ToUpper = "FELANMÄLNINGAR" And (progsettings.harmobilaenheter = True Or progsettings.harwebfelanmälan = True) Then
                                            ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                            ButtonI.Tag = br
                                            ButtonI.FixedSize = mysize

                                            If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                                added = False
                                                For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("Generella").SubItems

                                                    If ButtonI.Name < item.Name Then
                                                        SideBar1.Panels.Item("Generella").SubItems.Insert(SideBar1.Panels.Item("Generella").SubItems.IndexOf(item), ButtonI)
                                                        added = True
                                                        Exit For
                                                    End If
                                                Next
                                                If added = False Then
                                                    SideBar1.Panels.Item("Generella").SubItems.Add(ButtonI)
                                                End If
                                            Else
                                                added = False
                                                For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                    If ButtonI.Name < item.Name Then
                                                        SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                        added = True
                                                        Exit For
                                                    End If
                                                Next
                                                If added = False Then
                                                    SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                                End If
                                            End If
                                        End If

                                    ElseIf rd.nyckel <> "" Then
                                        ' Reports with a non-empty key; a Nothing key never gets
                                        ' here because Nothing <> "" is False.
                                        Label5.Text = Label5.Text & "."
                                        br = New RapportItem(thisTyp)

                                        ' egnarapporter is the comma-separated key list that
                                        ' Button5_Click extends; the test is a case-insensitive
                                        ' substring search, so with egnarapporter "ABC,XYZ," a key
                                        ' of "xyz" is found at index 4.
                                        If progsettings.egnarapporter.ToUpper.IndexOf(rd.nyckel.ToUpper) > -1 Then

                                            ButtonI = New DevComponents.DotNetBar.ButtonItem(br.iRapportdata.Rapportnamn, br.iRapportdata.Rapportnamn)
                                            ButtonI.Tag = br
                                            ButtonI.FixedSize = mysize

                                            If myff.IndexOf(br.iRapportdata.Rapportnamn & ";") < 0 Or progsettings.stegversion = 1 Then
                                                added = False
                                                ' Unlocked keyed reports go to the Egna panel, or to
                                                ' MF if listed there.
                                                For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("Egna").SubItems

                                                    If ButtonI.Name < item.Name Then
                                                        SideBar1.Panels.Item("Egna").SubItems.Insert(SideBar1.Panels.Item("Egna").SubItems.IndexOf(item), ButtonI)
                                                        added = True
                                                        Exit For
                                                    End If
                                                Next
                                                If added = False Then
                                                    SideBar1.Panels.Item("Egna").SubItems.Add(ButtonI)
                                                End If
                                            Else
                                                added = False
                                                For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems

                                                    If ButtonI.Name < item.Name Then
                                                        SideBar1.Panels.Item("MF").SubItems.Insert(SideBar1.Panels.Item("MF").SubItems.IndexOf(item), ButtonI)
                                                        added = True
                                                        Exit For
                                                    End If
                                                Next
                                                If added = False Then
                                                    SideBar1.Panels.Item("MF").SubItems.Add(ButtonI)
                                                End If
                                            End If

                                        End If

                                    End If

                                    ' Shows the dots added for this type.
                                    Label5.Refresh()

                                End If

                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            ' Shows the failing file's path, a blank line, and the exception message; the scan
            ' then continues with the next file.
            MsgBox(aModulePath & nl & nl & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the interface's ToString text, which is its full name for a non-generic
    ''' type, equals the criteria string.
    ''' </summary>
    Private Shared Function InterfaceFilter(ByVal typeObj As Type, ByVal criteriaObj As Object) As Boolean
        If typeObj.ToString = criteriaObj.ToString Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Handed to each report as rd.Avtcol when its button is clicked.
    ''' </summary>
    Public Property AvtCollection() As Cl_skapa.AvtalCollection
        Get
            Return avtcol
        End Get
        Set(ByVal Value As Cl_skapa.AvtalCollection)
            avtcol = Value
        End Set
    End Property

    ''' <summary>
    ''' Handed to each report as rd.version when its button is clicked.
    ''' </summary>
    Public Property version() As String
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    ''' <summary>
    ''' Required before the form loads: frmRapporter_Load, RegisterApplicationModule and every
    ''' action read it.
    ''' </summary>
    Public Property progsettings() As Cl_skapa.progsettings
        Get

            Return myprog

        End Get
        Set(ByVal Value As Cl_skapa.progsettings)
            myprog = Value
            ' Button6 is shown only when autorapporter is on; the setter dereferences Value, so
            ' assigning Nothing throws here.
            Button6.Visible = False
            If myprog.autorapporter Then
                Button6.Visible = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The ADODB connection handed to GetRapport and GetRapportSelektering and used for this form's
    ''' own SQL.
    ''' </summary>
    Public Property connobj() As ADODB.Connection
        Get
            Return conn1
        End Get
        Set(ByVal Value As ADODB.Connection)
            conn1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the selected report and either prints it or, in generate mode, returns it to the
    ''' opener.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myrap As SectionReport
        Dim myrapportdata As RapportData.IRapportData = Nothing
        myrapportdata = currentrapportdata
        ' Clears the flag that Button6_Click sets, so this build is an ordinary report.
        myrapportdata.progsettings.genereraautorapport = False
        ' Normal mode: builds with a wait cursor and sends the document to the printer through
        ' PrintExtension.Print.
        If Generatereport = False Then
            Me.Cursor = Cursors.WaitCursor
            myrap = myrapportdata.GetRapport(connobj, True)
            Me.Cursor = Cursors.Default
            ' GetRapport can return Nothing, in which case nothing is printed.
            If myrap IsNot Nothing Then
                GrapeCity.ActiveReports.PrintExtension.Print(myrap.Document, True, False)
            End If

        Else
            ' Generate mode: the report and its data object are stored even when GetRapport
            ' returned Nothing, and the form closes.
            Me.Cursor = Cursors.WaitCursor
            myrap = myrapportdata.GetRapport(connobj, True)
            Me.Cursor = Cursors.Default
            MyGenReportData = myrapportdata
            MyGenReport = myrap
            Me.Close()
        End If

        myrap = Nothing
    End Sub
    ''' <summary>
    ''' Applies the settings' colours: col1 to the six panels, col2 to the seven buttons.
    ''' </summary>
    Public Sub Sättfärger(ByVal progs As Cl_skapa.progsettings)
        Panel1.BackColor = progs.col1
        Panel2.BackColor = progs.col1
        Panel3.BackColor = progs.col1
        Panel4.BackColor = progs.col1
        Panel5.BackColor = progs.col1
        Panel6.BackColor = progs.col1
        Button1.BackColor = progs.col2
        Button2.BackColor = progs.col2
        Button3.BackColor = progs.col2
        Button4.BackColor = progs.col2
        Button5.BackColor = progs.col2
        Button6.BackColor = progs.col2
        Button7.BackColor = progs.col2
    End Sub

    ''' <summary>
    ''' Shows the sidebar, hides Button7 at stegversion 1 and the TF and BRF panels when the program
    ''' lacks those features, then starts Timer1 so the plug-in scan runs from its first tick
    ''' instead of during Load.
    ''' </summary>
    Private Sub frmRapporter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SideBar1.Visible = True
        If progsettings.stegversion = 1 Then
            Button7.Visible = False
        Else
            Button7.Visible = True
        End If

        If progsettings.hartf = False Then
            SideBar1.Panels.Item("TF").Visible = False
        End If
        If progsettings.brf = False Then
            SideBar1.Panels.Item("BRF").Visible = False
        End If
        ' Deferring ReadAllReports to the timer lets the form appear before the slow scan starts.
        Timer1.Enabled = True
        ' Button5 is enabled only outside generate mode.
        If Generatereport = False Then
            Button5.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the selected report and shows it in a modal Repviewer titled with the report name.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim viewer As Repviewer = New Repviewer
        Dim myrap As SectionReport
        Dim myrapportData As RapportData.IRapportData = Nothing
        myrapportData = currentrapportdata
        myrapportData.progsettings.genereraautorapport = False
        Me.Cursor = Cursors.WaitCursor
        myrap = myrapportData.GetRapport(connobj, True)
        Me.Cursor = Cursors.Default


        ' No viewer is opened when GetRapport returned Nothing.
        If myrap Is Nothing Then Return

        viewer.Text = myrapportData.Rapportnamn
        ' 0.8 opens the preview at 80 percent.
        viewer.arvMain.ReportViewer.Zoom = 0.8
        viewer.arvMain.Document = myrap.Document
        viewer.ShowDialog()

        myrap = Nothing
        viewer = Nothing
    End Sub

    ''' <summary>
    ''' Builds the selected report and saves it to a file whose format follows the save dialog's
    ''' 1-based FilterIndex: 1 PDF, 2 RTF, 3 XLS, 4 XLSX, 5 HTML.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim myrap As SectionReport
        Dim pdfexp As New PdfExport
        Dim rtfexp As New RtfExport
        Dim htmlexp As New HtmlExport
        Dim xlsexp As New XlsExport

        Dim myrapportData As RapportData.IRapportData = Nothing
        ' Clears rapportägare in the form's settings before the report is built.
        progsettings.rapportägare = Nothing
        progsettings.rapportägare = Nothing
        myrapportData = currentrapportdata
        myrapportData.progsettings.genereraautorapport = False
        Dim rn As String = myrapportData.Rapportnamn
        Me.Cursor = Cursors.WaitCursor
        myrap = myrapportData.GetRapport(connobj, True)
        ' Drops only this local reference; currentrapportdata still holds the report.
        myrapportData = Nothing
        Me.Cursor = Cursors.Default
        If myrap Is Nothing Then Return
        ' An empty InitialDirectory leaves the starting folder to the dialog.
        SaveFileDialog1.InitialDirectory = ""
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' Export errors are caught, the cursor restored and the exception message shown.
            Try
                If SaveFileDialog1.FilterIndex = 1 Then
                    pdfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                ElseIf SaveFileDialog1.FilterIndex = 2 Then
                    rtfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                ElseIf SaveFileDialog1.FilterIndex = 3 Then
                    xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                ElseIf SaveFileDialog1.FilterIndex = 4 Then
                    ' Filter 4 switches the same XlsExport to the XLSX file format before
                    ' exporting.
                    xlsexp.FileFormat = GrapeCity.ActiveReports.Export.Excel.Section.FileFormat.Xlsx
                    xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                ElseIf SaveFileDialog1.FilterIndex = 5 Then
                    htmlexp.Export(myrap.Document, SaveFileDialog1.FileName)
                End If
                Me.Cursor = Cursors.Default
                MsgBox("Rapporten är nu sparad som:" & nl & nl & SaveFileDialog1.FileName, MsgBoxStyle.Information, "Klart")
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("Ett fel uppstod när rapporten skulle sparas." & nl & nl & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            End Try
        End If

        myrap = Nothing
    End Sub


    ''' <summary>
    ''' Runs a statement with ExecuteNonQuery on the caller's open connection and returns False if
    ''' it throws, True otherwise.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String, ByVal conn As System.Data.SqlClient.SqlConnection) As Boolean
        'Försöker utföra ett SQL-satsuttryck.

        Dim sqllack As New SqlClient.SqlCommand(uttryck, conn)
        Try
            sqllack.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        sqllack = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Returns an open SqlDataReader for the query, or Nothing if the command fails; the caller
    ''' must close the reader, and while it is open the connection cannot run other commands unless
    ''' multiple active result sets are enabled.
    ''' </summary>
    Public Shared Function ÖppnaSQLTabell(ByVal conn As System.Data.SqlClient.SqlConnection, ByVal fråga As String) As System.Data.SqlClient.SqlDataReader
        Dim sqllacka As SqlCommand
        Dim sqltabell As SqlDataReader = Nothing
        Try
            sqllacka = New SqlCommand(fråga, conn)
            sqltabell = sqllacka.ExecuteReader
        Catch ex As Exception
            sqltabell = Nothing
            Return sqltabell
        End Try
        Return sqltabell
    End Function

    ''' <summary>
    ''' Unlocks a custom report: the key from frmlockup's MaxBox1 is trimmed, upper-cased and
    ''' appended with a comma to egnarapporter, stored in the Settings table, and the panels are
    ''' rebuilt so matching keyed reports appear in Egna. Example: egnarapporter "ABC," and key "
    ''' xyz " become "ABC,XYZ,". An empty key is never added, because IndexOf("") returns 0.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim flookup As New frmlockup
        Dim mysql As String = ""
        flookup.BackColor = progsettings.col1
        flookup.Button1.BackColor = progsettings.col2
        flookup.Button2.BackColor = progsettings.col2
        Dim rupdate As ADODB.Recordset
        If flookup.ShowDialog = Windows.Forms.DialogResult.OK Then
            If progsettings.egnarapporter.ToUpper.IndexOf(flookup.MaxBox1.Text.Trim.ToUpper) < 0 Then
                progsettings.egnarapporter = progsettings.egnarapporter & flookup.MaxBox1.Text.Trim.ToUpper & ","
                mysql = "SELECT egnarapporter FROM Settings;"
                rupdate = New ADODB.Recordset
                ' ADO cursor type 2 is dynamic and lock type 3 optimistic, which lets the
                ' recordset write the field back.
                rupdate.Open(mysql, conn1, 2, 3)
                ' Only the first Settings row is updated; with no row nothing is stored, although
                ' the in-memory list has already been extended.
                If Not rupdate.EOF Then
                    rupdate.Fields("egnarapporter").Value = progsettings.egnarapporter
                    rupdate.Update()

                End If
                rupdate.Close()
                rupdate = Nothing
                ' The panels must be cleared first, since ReadAllReports only adds buttons and
                ' would otherwise list every report twice.
                SideBar1.Panels.Item("MF").SubItems.Clear()
                SideBar1.Panels.Item("Generella").SubItems.Clear()
                SideBar1.Panels.Item("TF").SubItems.Clear()
                SideBar1.Panels.Item("BRF").SubItems.Clear()
                SideBar1.Panels.Item("Egna").SubItems.Clear()

                Dim myreport As RapportItem = ReadAllReports()
            End If
        End If
        flookup = Nothing
    End Sub

    ''' <summary>
    ''' Centres Button1 horizontally; for example, a form 800 wide and a button 100 wide give Left
    ''' 350.
    ''' </summary>
    Private Sub frmRapporter_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button1.Left = Me.Width / 2 - Button1.Width / 2

    End Sub

    ''' <summary>
    ''' One-shot start-up scan: the timer turns itself off first so the scan runs once, and in
    ''' generate mode the buttons other than printing are then disabled.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Dim myrapport As RapportItem = ReadAllReports()
        If Generatereport = True Then
            Button3.Enabled = False
            Button4.Enabled = False
            Button5.Enabled = False
            Button7.Enabled = False
        End If
    End Sub

    Private Sub Panel6_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel6.Paint

    End Sub

    ''' <summary>
    ''' Saves the selected report as an automatic report. GetRapport is called with
    ''' genereraautorapport set, and the sql, dat, from, tom, selektion and owner fields of the
    ''' report's settings are then read back and passed to reports.SaveReport together with the
    ''' chosen owners.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim myrap As SectionReport
        Dim pdfexp As New PdfExport
        Dim rtfexp As New RtfExport
        Dim htmlexp As New HtmlExport
        Dim xlsexp As New XlsExport
        Dim myrapportData As RapportData.IRapportData = Nothing
        Dim rst As ADODB.Recordset = Nothing
        Dim myrapportnamn As String = ""
        Dim mysql As String = ""
        Dim nl As String = vbNewLine
        Dim finns As Boolean = False

        ' These fields are cleared first so values from an earlier run are not read back if this
        ' GetRapport call leaves them unset.
        progsettings.genereraautorapport_ägcoll = Nothing
        progsettings.genereraautorapport_fastcoll = Nothing
        progsettings.genereraautorapport_sql = ""
        myrapportData = currentrapportdata
        myrapportData.progsettings.genereraautorapport = True
        myrapportnamn = myrapportData.Rapportnamn
        Me.Cursor = Cursors.WaitCursor
        myrap = myrapportData.GetRapport(connobj, True)

        Me.Cursor = Cursors.Default

        Dim myr As New reports
        myr.progsettings = myrapportData.progsettings
        myr.Conn = connobj
        myr.irapp = myrapportData


        ' Owners come from genereraautorapport_ägcoll when present, otherwise from the owners of
        ' genereraautorapport_fastcoll, added once each through the Contains check; any exception
        ' leaves the collection as filled so far.
        Dim udcol As New Cl_skapa.ÄGCollection

        Try
            If myrapportData.progsettings.genereraautorapport_ägcoll IsNot Nothing Then
                For Each Fa As Cl_skapa.Fastägare In myrapportData.progsettings.genereraautorapport_ägcoll
                    udcol.Add(Fa)
                Next
            ElseIf myrapportData.progsettings.genereraautorapport_fastcoll IsNot Nothing Then
                For Each f As Cl_skapa.Fastighet In myrapportData.progsettings.genereraautorapport_fastcoll
                    If udcol.Contains(f.Ägare) = False Then
                        udcol.Add(f.Ägare)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        If myrapportData IsNot Nothing Then
            ' finns becomes True only when the stored SQL returns at least one row; an empty or
            ' failing statement makes Open throw, which also sets it to False.
            finns = True

            Try
                mysql = myrapportData.progsettings.genereraautorapport_sql
                rst = New ADODB.Recordset
                rst.Open(mysql, connobj, 2, 3)
                If rst.EOF Then
                    finns = False
                End If
                rst.Close()
                rst = Nothing
            Catch ex As Exception
                finns = False
            End Try
        End If
        ' With no owners or several of them the user picks through ChooseRec, and its returned
        ' collection replaces udcol; exactly one owner is used directly.
        If udcol.Count <> 1 And finns Then
            Dim myr2 As New reports
            myr2.progsettings = progsettings
            udcol = myr2.ChooseRec(udcol)

        End If


        ' A Nothing collection from ChooseRec or a query without rows ends with the not-saved
        ' message. SaveReport's result does not change what happens next.
        If udcol IsNot Nothing And finns Then
            If myr.SaveReport(myrapportData.progsettings.genereraautorapport_sql, myrapportnamn, _
           myrapportData.progsettings.genereraautorapport_dat, _
           myrapportData.progsettings.genereraautorapport_from, _
           myrapportData.progsettings.genereraautorapport_tom, _
           myrapportData.progsettings.genereraautorapport_selektion, _
           udcol) Then

            End If
        Else
            MsgBox("Rapporten sparades inte.", MsgBoxStyle.Exclamation, "Klart")

        End If

        Me.Cursor = Cursors.Default
        myrap = Nothing
    End Sub
    ''' <summary>
    ''' Builds the selected report and shares it. With a portal, frmportal chooses between uploading
    ''' to the portal (Yes) and saving and mailing a file (No). Without a portal the user is asked
    ''' whether to mail the file. Any other dialog result does nothing.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim myrap As SectionReport
        Dim pdfexp As New PdfExport
        Dim rtfexp As New RtfExport
        Dim htmlexp As New HtmlExport
        Dim xlsexp As New XlsExport
        Dim myrapportData As RapportData.IRapportData = Nothing
        progsettings.rapportägare = Nothing
        progsettings.rapportägare = Nothing
        myrapportData = currentrapportdata
        myrapportData.progsettings.genereraautorapport = False
        Dim rn As String = myrapportData.Rapportnamn
        Me.Cursor = Cursors.WaitCursor
        myrap = myrapportData.GetRapport(connobj, True)
        Me.Cursor = Cursors.Default
        If myrap Is Nothing Then Return

        Dim MsgLoadStatement As Windows.Forms.DialogResult
        ' The portal dialog is offered only when harförvaltarportal is on; above stegversion 1
        ' without a portal, and at stegversion 1, the code falls through to the mail question.
        If progsettings.stegversion > 1 Or progsettings.harförvaltarportal = True Then
            If progsettings.harförvaltarportal Then
                Dim ff As frmportal = New frmportal()
                Dim myport As String = "dinafastigheter"
                Dim ffilnamn As frmAngeportalfilnamn = New frmAngeportalfilnamn
                ff.BackColor = progsettings.col1
                ff.Button1.BackColor = progsettings.col2
                ff.Button2.BackColor = progsettings.col2
                ff.Button3.BackColor = progsettings.col2
                If progsettings.harförvaltarportal = False Then
                    ff.Button1.Enabled = False
                    ff.LabelX2.Enabled = False
                    ff.ComboBox1.Enabled = False
                    ff.LabelX1.Enabled = False
                    ff.ComboBox2.Enabled = False
                    ff.LabelX3.Enabled = False
                    ff.TextBoxX1.Enabled = False
                Else
                    ' Preselects the first portal folder and the first file format, and proposes
                    ' the report name as the document name.
                    ff.ComboBox1.SelectedIndex = 0
                    ff.ComboBox2.SelectedIndex = 0
                    ff.TextBoxX1.Text = rn
                End If
                MsgLoadStatement = ff.ShowDialog()
                ' The chosen portal folder is read even when the dialog was cancelled, but it is
                ' used only on the upload path.
                myport = ff.ComboBox1.SelectedItem

                If MsgLoadStatement = Windows.Forms.DialogResult.Yes Then
                    Dim ers As New reports
                    ' The file name is the typed name with ":", "/" and "." removed and å, ä and ö
                    ' folded to a and o, then "Dokument\", an underscore, the short date, two
                    ' underscores and the short time; "/", ":" and "-" are then stripped from the
                    ' whole string, so a time of 14:05 becomes 1405.
                    Dim hj As String = ff.TextBoxX1.Text
                    hj = hj.Replace(":", "")
                    hj = hj.Replace("/", "")
                    hj = hj.Replace(".", "")
                    hj = hj.Replace("å", "a")
                    hj = hj.Replace("ä", "a")
                    hj = hj.Replace("ö", "o")
                    hj = hj.Replace("Å", "A")
                    hj = hj.Replace("Ä", "A")
                    hj = hj.Replace("Ö", "O")
                    hj = "Dokument\" & hj
                    hj = hj & "_" & Now.ToShortDateString & "_"
                    hj = hj & "_" & Now.ToShortTimeString

                    hj = hj.Replace("/", "")
                    hj = hj.Replace(":", "")
                    hj = hj.Replace("-", "")
                    ' databaspath is prefixed by plain concatenation, so it needs its own trailing
                    ' separator for the file to land in its Dokument subfolder.
                    hj = progsettings.databaspath & hj
                    ' ComboBox2 indexes 0 to 3 choose PDF, RTF, XLS or HTML, and the matching
                    ' extension is added before exporting.
                    If ff.ComboBox2.SelectedIndex = 0 Then
                        hj = hj & ".pdf"
                        pdfexp.Export(myrap.Document, hj)
                    ElseIf ff.ComboBox2.SelectedIndex = 1 Then
                        hj = hj & ".rtf"
                        rtfexp.Export(myrap.Document, hj)
                    ElseIf ff.ComboBox2.SelectedIndex = 2 Then
                        hj = hj & ".xls"
                        xlsexp.Export(myrap.Document, hj)
                    ElseIf ff.ComboBox2.SelectedIndex = 3 Then
                        hj = hj & ".html"
                        htmlexp.Export(myrap.Document, hj)
                    End If

                    ers.progsettings = myrapportData.progsettings
                    ers.Conn = connobj
                    ers.irapp = myrapportData
                    ' Same owner collection as in Button6_Click: the explicit owner list, or else
                    ' the distinct owners of the property list.
                    Dim udcol As New Cl_skapa.ÄGCollection
                    Try
                        If myrapportData.progsettings.genereraautorapport_ägcoll IsNot Nothing Then

                            For Each Fa As Cl_skapa.Fastägare In myrapportData.progsettings.genereraautorapport_ägcoll

                                udcol.Add(Fa)
                            Next
                        ElseIf myrapportData.progsettings.genereraautorapport_fastcoll IsNot Nothing Then
                            For Each f As Cl_skapa.Fastighet In myrapportData.progsettings.genereraautorapport_fastcoll
                                If udcol.Contains(f.Ägare) = False Then
                                    udcol.Add(f.Ägare)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                    ' Unlike Button6_Click there is no row check here; ChooseRec is used whenever
                    ' there is not exactly one owner.
                    If udcol.Count <> 1 Then
                        Dim myr2 As New reports
                        myr2.progsettings = progsettings
                        udcol = myr2.ChooseRec(udcol)

                    End If
                    If udcol IsNot Nothing Then
                        Dim p As New Cl_skapa.Class1

                        Dim tulo As String
                        Dim tlo As Cl_skapa.ÄGCollection = Nothing
                        Dim dc As New Cl_skapa.dokument
                        ' ts is the typed name with ":", "/", "-" and "." removed and is used as
                        ' document type, portal name and logged report name; unlike the file name
                        ' it keeps å, ä and ö.
                        Dim ts As String = ff.TextBoxX1.Text
                        ts = ts.Replace(":", "")
                        ts = ts.Replace("/", "")
                        ts = ts.Replace("-", "")
                        ts = ts.Replace(".", "")
                        ' Both fil and path hold the full path of the exported file.
                        dc.fil = hj
                        dc.path = hj
                        dc.typ = New Cl_skapa.dokumenttyp(ts, 0)
                        dc.portalmapp = myport
                        dc.portalnamn = ts

                        p.Conn = connobj
                        p.progsetting = progsettings
                        tlo = New Cl_skapa.ÄGCollection
                        ' One upload per chosen owner; success is recognised only by a fixed
                        ' phrase in the text that send_förvaltarportal_dokument returns.
                        For Each mig As Cl_skapa.Fastägare In udcol
                            tulo = p.send_förvaltarportal_dokument(dc, mig.ID)
                            If tulo.IndexOf("Uppladdningen lyckades") > -1 Then


                                ' Each successful upload logs a GenRapporter row with the owner
                                ' ID, current date and time, report name, creator and Status -1.
                                ' The creator is the current user's Namn, or the literal Manuellt
                                ' when no user is set. Single quotes are doubled, so a ' in the
                                ' text becomes '' and the string literal stays intact.
                                If progsettings.CurrentUser IsNot Nothing Then
                                    connobj.Execute("INSERT INTO GenRapporter ([Fastighetsägare-ID], [Datum], [Tid], [Rapport], [SkapadAv], [Status], [Statustext]) VALUES (" & _
                                    mig.ID & ", '" & _
                                    Now.ToShortDateString & "', '" & _
                                    Now.ToShortTimeString & "', '" & _
                                    Replace(ts, "'", "''") & "', '" & _
                                     Replace(progsettings.CurrentUser.Namn, "'", "''") & "', -1, '')")
                                Else
                                    connobj.Execute("INSERT INTO GenRapporter ([Fastighetsägare-ID], [Datum], [Tid], [Rapport], [SkapadAv], [Status], [Statustext]) VALUES (" & mig.ID & ", '" & _
                                                                    Now.ToShortDateString & "', '" & _
                                                                    Now.ToShortTimeString & "', '" & _
                                                                    Replace(ts, "'", "''") & "', '" & _
                                                                     "Manuellt" & "', -1, '')")

                                End If
                                ' Each owner gets a success or failure message of its own.
                                MsgBox("Rapporten är nu upplagd för " & mig.Namn & ".", MsgBoxStyle.Exclamation, "Klart")
                            Else
                                MsgBox("Rapporten kunde inte skickas till " & mig.Namn & ".", MsgBoxStyle.Exclamation, "Fel")
                            End If
                        Next
                    Else
                        MsgBox("Rapporten sparades inte.", MsgBoxStyle.Exclamation, "Klart")
                    End If
                ElseIf MsgLoadStatement = Windows.Forms.DialogResult.No Then
                    ' No means saving and mailing: the save dialog proposes the report name, the
                    ' file is exported by FilterIndex as in Button4_Click, and SendAEmail gets the
                    ' saved path and the report name.
                    SaveFileDialog1.InitialDirectory = ""
                    SaveFileDialog1.FileName = rn
                    SaveFileDialog1.Title = "Skicka rapport"
                    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                        If SaveFileDialog1.FilterIndex = 1 Then
                            pdfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 2 Then
                            rtfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 3 Then
                            xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 4 Then
                            xlsexp.FileFormat = GrapeCity.ActiveReports.Export.Excel.Section.FileFormat.Xlsx
                            xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 5 Then
                            htmlexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        End If

                        Dim ef As New Cl_skapa.Class1
                        ef.Conn = connobj
                        ef.progsetting = progsettings
                        ef.SendAEmail(SaveFileDialog1.FileName, rn, Nothing, "Här kommer rapporten.")
                    End If
                Else


                End If
            Else
                ' Above stegversion 1 without a portal, mailing depends on this yes/no question.
                If MsgBox("Vill Ni skicka filen till en e-post mottagare?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skicka epost") = MsgBoxResult.Yes Then

                    SaveFileDialog1.InitialDirectory = ""
                    SaveFileDialog1.FileName = rn
                    SaveFileDialog1.Title = "Skicka rapport"
                    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If SaveFileDialog1.FilterIndex = 1 Then
                            pdfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 2 Then
                            rtfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 3 Then
                            xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 4 Then
                            xlsexp.FileFormat = GrapeCity.ActiveReports.Export.Excel.Section.FileFormat.Xlsx
                            xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        ElseIf SaveFileDialog1.FilterIndex = 5 Then
                            htmlexp.Export(myrap.Document, SaveFileDialog1.FileName)
                        End If
                        Dim k As New Cl_skapa.Class1
                        k.progsetting = progsettings
                        k.Conn = connobj
                        k.SendAEmail(SaveFileDialog1.FileName, rn, Nothing, "Här kommer rapporten.")
                    End If

                End If
            End If
        Else

            ' At stegversion 1 without a portal, the same yes/no question, save dialog and mail
            ' step are used.
            If MsgBox("Vill Ni skicka filen till en e-post mottagare?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skicka epost") = MsgBoxResult.Yes Then

                SaveFileDialog1.InitialDirectory = ""
                SaveFileDialog1.FileName = rn
                SaveFileDialog1.Title = "Skicka rapport"
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If SaveFileDialog1.FilterIndex = 1 Then
                        pdfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                    ElseIf SaveFileDialog1.FilterIndex = 2 Then
                        rtfexp.Export(myrap.Document, SaveFileDialog1.FileName)
                    ElseIf SaveFileDialog1.FilterIndex = 3 Then
                        xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                    ElseIf SaveFileDialog1.FilterIndex = 4 Then
                        xlsexp.FileFormat = GrapeCity.ActiveReports.Export.Excel.Section.FileFormat.Xlsx
                        xlsexp.Export(myrap.Document, SaveFileDialog1.FileName)
                    ElseIf SaveFileDialog1.FilterIndex = 5 Then
                        htmlexp.Export(myrap.Document, SaveFileDialog1.FileName)
                    End If
                    Dim k As New Cl_skapa.Class1
                    k.progsetting = progsettings
                    k.Conn = connobj
                    k.SendAEmail(SaveFileDialog1.FileName, rn, Nothing, "Här kommer rapporten.")
                End If

            End If


        End If
        myrap = Nothing
    End Sub

    Private Sub SideBar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SideBar1.Click

    End Sub

    Private Sub SideBar1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles SideBar1.DragDrop
        If SideBar1.ExpandedPanel.Name = "MF" Then
        End If
    End Sub


    ''' <summary>
    ''' Selecting a report: disables all actions, shows a placeholder label and clears
    ''' currentrapportdata, then, for a button with a RapportItem Tag, configures that report, shows
    ''' its selection control and description, and re-enables the buttons that suit it.
    ''' </summary>
    Private Sub SideBar1_ItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SideBar1.ItemClick
        TextBox1.Text = ""
        Dim myrapportItem As RapportItem = Nothing
        Dim myButton As DevComponents.DotNetBar.ButtonItem = Nothing
        Try
            ' Clicks whose sender is not a ButtonItem throw on the cast and return here, before
            ' any state is reset.
            myButton = CType(sender, DevComponents.DotNetBar.ButtonItem)
        Catch ex As Exception
            Return
        End Try
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button7.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Panel6.Controls.Clear()
        Dim mynote As New Label
        mynote.Text = "Välj en rapport ..."
        mynote.AutoSize = True
        mynote.Left = 5
        mynote.Top = 10
        ' Reset so that a button without a Tag leaves no earlier report selected.
        currentrapportdata = Nothing
        Panel6.Controls.Add(mynote)

        If myButton IsNot Nothing Then
            If myButton.Tag IsNot Nothing Then
                Panel6.Controls.Clear()
                myrapportItem = CType(myButton.Tag, RapportItem)
                Dim rd As RapportData.IRapportData = myrapportItem.iRapportdata
                ' Agreements, version and settings are pushed into the report before
                ' GetRapportSelektering builds its control.
                rd.Avtcol = AvtCollection
                rd.version = version
                rd.progsettings = progsettings
                currentrapportdata = rd
                TextBox1.Text = rd.RapportBeskrivning
                ' The report supplies its own selection control, which fills Panel6; it is docked
                ' without a Nothing check.
                Dim f As Control = rd.GetRapportSelektering(connobj, "")
                f.Dock = DockStyle.Fill


                Panel6.Controls.Add(f)

                ' Exact, case-sensitive name checks: Rent-Roll allows only export, the KU55 report
                ' only preview, and any other report always allows printing, with the remaining
                ' actions only outside generate mode.
                If rd.Rapportnamn = "Rent-Roll" Then
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button7.Enabled = False
                    Button4.Enabled = True
                ElseIf rd.Rapportnamn = "KU55 - Överlåtelse av bostadrätt" Then
                    Button2.Enabled = False
                    Button7.Enabled = False
                    Button4.Enabled = False
                    Button3.Enabled = True
                Else
                    Button2.Enabled = True
                    If Generatereport = False Then
                        Button3.Enabled = True
                        Button4.Enabled = True
                        Button5.Enabled = True
                        Button7.Enabled = True
                        Button6.Enabled = True
                    End If
                End If

            End If
        End If
    End Sub



    ''' <summary>
    ''' Up and Down move the expanded panel's top item by one, kept between 0 and Count - 1; for
    ''' example, with 5 items and top index 4, Down does nothing.
    ''' </summary>
    Private Sub SideBar1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SideBar1.KeyDown
        If e.KeyCode = Keys.Down Then
            If SideBar1.ExpandedPanel.TopItemIndex < (SideBar1.ExpandedPanel.SubItems.Count - 1) Then
                SideBar1.ExpandedPanel.TopItemIndex += 1
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If SideBar1.ExpandedPanel.TopItemIndex > 0 Then
                SideBar1.ExpandedPanel.TopItemIndex -= 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Taking focus on mouse entry lets the wheel and arrow keys reach the sidebar without a click.
    ''' </summary>
    Private Sub SideBar1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SideBar1.MouseEnter
        SideBar1.Focus()
    End Sub

    ''' <summary>
    ''' A negative delta scrolls down and any other delta up, one item per event whatever its size,
    ''' within the same bounds as the arrow keys.
    ''' </summary>
    Private Sub SideBar1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SideBar1.MouseWheel
        If e.Delta < 0 Then
            If SideBar1.ExpandedPanel.TopItemIndex < (SideBar1.ExpandedPanel.SubItems.Count - 1) Then
                SideBar1.ExpandedPanel.TopItemIndex += 1
            End If
        Else
            If SideBar1.ExpandedPanel.TopItemIndex > 0 Then
                SideBar1.ExpandedPanel.TopItemIndex -= 1
            End If
        End If
    End Sub



    ''' <summary>
    ''' Saves the MF panel's current item names in panel order, each followed by ";", for example
    ''' "Avtal;Hyror;", as the setting that RegisterApplicationModule reads on the next scan.
    ''' </summary>
    Private Sub SideBar1_UserCustomize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SideBar1.UserCustomize
        Dim myff As String = ""
        For Each item As DevComponents.DotNetBar.ButtonItem In SideBar1.Panels.Item("MF").SubItems
            myff = myff & item.Name & ";"
        Next
        SaveSetting("Dalrorio", "Rapporter", "MF", myff)
    End Sub


End Class
