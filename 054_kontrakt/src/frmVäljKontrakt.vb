''' <summary>
''' A dialog that lets the user pick a tenant, a contract template and a file name, and closes with
''' OK only when that file does not yet exist in the chosen folder. Tenants are found by a
''' case-insensitive substring search over allhg. The template list is filled by scanning DLLs for
''' concrete types that implement IKontraktData. The selected tenant (myhg), the rental object
''' (myho), the template selection and the file name text are shared state. Most handlers recompute
''' Button2.Enabled from them, and the caller must set allhg, avtal, RentalObject and prog before
''' searching or loading templates.
''' </summary>
Public Class frmVäljKontrakt
    Inherits System.Windows.Forms.Form
    Private myho As hyresobjekt
    ''' <summary>
    ''' Currently chosen tenant; it is reset to Nothing on every search and on every selection or
    ''' text change, then taken again from ComboBox1.
    ''' </summary>
    Private myhg As cl_skapa.hyresgäst
    ''' <summary>
    ''' Supplies databaspath, which is joined by plain concatenation with the folder name, so it
    ''' must already end in a path separator.
    ''' </summary>
    Public prog As cl_skapa.progsettings
    ''' <summary>
    ''' Searched by VisaHG; it must be assigned before any search, because a For Each over Nothing
    ''' throws.
    ''' </summary>
    Private myallhg As cl_skapa.HGCollection
    Private myavt As cl_skapa.avtal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Property allhg() As cl_skapa.HGCollection
        Get
            Return myallhg
        End Get
        Set(ByVal Value As cl_skapa.HGCollection)
            myallhg = Value
        End Set
    End Property
    Public Property avtal() As cl_skapa.avtal
        Get
            Return myavt
        End Get
        Set(ByVal Value As cl_skapa.avtal)
            myavt = Value
        End Set
    End Property


    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            Dim sök As String = ComboBox1.Text.Trim
            ' The empty branch means any non-empty text, with or without "%", falls through to
            ' VisaHG; only blank text is rejected.
            If sök.IndexOf("%") < 0 And sök <> "" Then
            ElseIf sök = "" Then
                MsgBox("Ange namn eller del av namn på den hyresgäst Ni söker.", MsgBoxStyle.Information, "Sök hyresgäst")
                Exit Sub
            End If
            VisaHG(sök)
        End If
    End Sub
    Public Property RentalObject() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property
    ''' <summary>
    ''' Lists every tenant whose Namn contains sök, ignoring case; for example "and" matches
    ''' "Andersson".
    ''' </summary>
    Sub VisaHG(ByVal sök As String)
        ComboBox1.Items.Clear()
        myhg = Nothing
        For Each hg As cl_skapa.hyresgäst In allhg
            If hg.Namn.ToUpper.IndexOf(sök.ToUpper) > -1 Then
                ComboBox1.Items.Add(hg)
            End If
        Next

        Button2.Enabled = True
        ' Because myhg was cleared above, this condition is always true here, so OK stays disabled
        ' until a tenant is picked from the new list.
        If myhg Is Nothing Or myho Is Nothing Or ListBox1.SelectedIndex < 0 Then Button2.Enabled = False
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        myhg = Nothing
        If Not ComboBox1.SelectedItem Is Nothing Then
            myhg = ComboBox1.SelectedItem
        End If
        Button2.Enabled = True
        ' OK needs all four: a tenant, a rental object, a selected template and a non-blank file
        ' name.
        If myhg Is Nothing Or myho Is Nothing Or ListBox1.SelectedIndex < 0 Or TextBoxX1.Text.Trim = "" Then Button2.Enabled = False
    End Sub

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        Button2.Enabled = True
        If myhg Is Nothing Or myho Is Nothing Or ListBox1.SelectedIndex < 0 Or TextBoxX1.Text.Trim = "" Then Button2.Enabled = False


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Keeps the dialog open unless the file check below succeeds.
        Me.DialogResult = DialogResult.None
        Dim selkontrakt As kontrakt
        Dim filnamn As String
        Try
            ' If the selected item cannot be converted to kontrakt, the exception is caught and
            ' selkontrakt stays Nothing, so nothing happens.
            selkontrakt = ListBox1.SelectedItem
        Catch ex As Exception
            selkontrakt = Nothing
        End Try
        If Not selkontrakt Is Nothing Then
            ' The extension is the last three characters of fil, so "Hyra_2" with fil "mall.doc"
            ' gives "Hyra_2.doc"; fil shorter than three characters makes Substring throw.
            filnamn = TextBoxX1.Text & "." & selkontrakt.fil.Substring(selkontrakt.fil.Length - 3, 3)
            If Not IO.File.Exists(prog.databaspath & ComboBoxEx1.SelectedItem.ToString & "\" & filnamn) Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                MsgBox("Filnamnet Ni angav finns redan, välj ett annat och försök igen.", MsgBoxStyle.Critical, "Fel")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes every *.dll file in folder mp to RegisterApplicationModule, one file at a time.
    ''' </summary>
    Sub ReadAllReports(ByVal mp As String)
        ' Gets path to executable.
        Dim p As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim dirInfo As New System.IO.DirectoryInfo(mp)
        Dim aFile As System.IO.FileInfo
        ' Get all file names that end in "dll".
        ' Then, load each assembly.
        Dim reportFiles() As IO.FileInfo = dirInfo.GetFiles("*.dll")
        For Each aFile In reportFiles
            Me.RegisterApplicationModule( _
                System.IO.Path.Combine(dirInfo.FullName, aFile.Name))
        Next
    End Sub

    ''' <summary>
    ''' Loads the assembly by name and adds a list item for each concrete type in it that implements
    ''' IKontraktData. Any exception shows a message and abandons the rest of that assembly.
    ''' </summary>
    Sub RegisterApplicationModule(ByVal aModulePath As String)
        ' Returns a TypeFilter that sets criteria for searching.
        ' Method "InterfaceFilter" to find specified Type 
        '   in the Assembly manifest. This is 
        '   passed as a TypeFilter delegate to GetTypes().
        Dim aTypeFilter As New System.Reflection. _
            TypeFilter(AddressOf Me.InterfaceFilter)
        Dim asmLoader As System.Reflection.AssemblyName
        Dim curAssem As System.Reflection.Assembly
        ' Declare an array of Module Objects.
        ' Assembly.GetModules() puts the module list here. 
        Dim aModuleArray() As System.Reflection.Module
        Try
            ' Create an AssemblyName object containing the parts 
            '   of the assembly name for the loaded assembly. 
            asmLoader = System.Reflection.AssemblyName. _
                GetAssemblyName(aModulePath)
            ' Loads the Assembly into curAssem from the 
            '   str object reference of AssemblyName.
            curAssem = System.Reflection.Assembly.Load(asmLoader)
            ' Assembly.GetModules() gets all Modules for 
            '   curAssem and puts them into the 
            '   aModuleArray() array. Each 
            '   module is searched for the classes that 
            '   implement the needed interface.
            If curAssem Is Nothing Then
                Return
            End If
            aModuleArray = curAssem.GetModules(False)
            For Each m As System.Reflection.Module In aModuleArray
                Dim objType() As Type = m.GetTypes()
                For Each t As Type In objType
                    ' FindInterfaces calls InterfaceFilter once per interface of t, passing the
                    ' full name of IKontraktData as the criteria.
                    Dim myObjs As Type() = t.FindInterfaces(aTypeFilter, _
                        GetType(KontraktData.IKontraktData).FullName)

                    If myObjs.Length > 0 Then
                        If Not t.IsAbstract Then
                            ' Activator.CreateInstance(t) needs a public parameterless
                            ' constructor; the instance itself is not kept, and only the type goes
                            ' into the list.
                            Dim inst As KontraktData.IKontraktData = _
                                CType(Activator.CreateInstance(t), KontraktData.IKontraktData)
                            ' The item takes myavt and myho as they are at this moment, so avtal
                            ' and RentalObject must be set before templates are loaded.
                            ListBox1.Items.Add(New KontraktItem.ContractListItem(t) With {.avtal = myavt, .RentalObject = myho})
                        End If
                    End If
                Next t
            Next

        Catch x As Exception
            MsgBox(x.Message, MsgBoxStyle.Critical, "Fel")
        End Try
    End Sub
    Private Shared Function InterfaceFilter(ByVal typeObj As Type, _
       ByVal criteriaObj As Object) As Boolean
        ' For a non-generic interface, Type.ToString() gives its full name, so this is a match on
        ' the interface's namespace-qualified name.
        If typeObj.ToString() = criteriaObj.ToString() Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim myLNG As kontrakt = Nothing
        Dim tr As Integer
        Dim aktfil As String = ""
        ' A target folder is required, because the suggested name is checked for existence inside
        ' it.
        If ComboBoxEx1.SelectedItem Is Nothing Then
            MsgBox("Välj var dokumentet skall sparas.", MsgBoxStyle.Critical, "Fel")
            ComboBoxEx1.Focus()
            Exit Sub
        End If
        Try
            myLNG = ListBox1.SelectedItem
        Catch ex As Exception
            myLNG = Nothing
        End Try
        If Not myLNG Is Nothing Then
            ' Suggests the first free "beskrivning_N" name, with the extension taken from the last
            ' three characters of namn. If X_0 and X_1 exist, the loop checks X_0 twice (tr 0 to
            ' 1), then X_1 (tr 2), then stops at the free X_2.
            aktfil = myLNG.beskrivning & "_" & tr
            Do Until Not IO.File.Exists(prog.databaspath & ComboBoxEx1.SelectedItem.ToString & "\" & aktfil & "." & myLNG.namn.Substring(myLNG.namn.Length - 3, 3))

                aktfil = myLNG.beskrivning & "_" & tr
                tr += 1
            Loop

            ' Setting the text raises TextChanged, which re-evaluates whether OK may be enabled.
            TextBoxX1.Text = aktfil
        End If
    End Sub

    ''' <summary>
    ''' Runs the same tenant search as pressing Enter in ComboBox1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sök As String = ComboBox1.Text.Trim
        If sök.IndexOf("%") < 0 And sök <> "" Then
        ElseIf sök = "" Then
            MsgBox("Ange namn eller del av namn på den hyresgäst Ni söker.", MsgBoxStyle.Information, "Sök hyresgäst")
            Exit Sub
        End If
        VisaHG(sök)
    End Sub

    Private Sub ComboBoxEx1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBoxEx1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ' The search text is read from the tenant combo, not from the folder combo that
            ' received the key.
            Dim sök As String = ComboBox1.Text.Trim
            If sök.IndexOf("%") < 0 And sök <> "" Then
            ElseIf sök = "" Then
                MsgBox("Ange namn eller del av namn på den hyresgäst Ni söker.", MsgBoxStyle.Information, "Sök hyresgäst")
                Exit Sub
            End If
            VisaHG(sök)
        End If
    End Sub

    ''' <summary>
    ''' A new folder does not change the suggested name; it only re-runs the OK-button check.
    ''' </summary>
    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        myhg = Nothing
        If Not ComboBox1.SelectedItem Is Nothing Then
            myhg = ComboBox1.SelectedItem
        End If
        Button2.Enabled = True
        If myhg Is Nothing Or myho Is Nothing Or ListBox1.SelectedIndex < 0 Or TextBoxX1.Text.Trim = "" Then Button2.Enabled = False
    End Sub
    Private Sub TextBoxX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged
        myhg = Nothing
        If Not ComboBox1.SelectedItem Is Nothing Then
            myhg = ComboBox1.SelectedItem
        End If
        Button2.Enabled = True
        If myhg Is Nothing Or myho Is Nothing Or ListBox1.SelectedIndex < 0 Or TextBoxX1.Text.Trim = "" Then Button2.Enabled = False
    End Sub

    ''' <summary>
    ''' Does nothing; all setup comes through the public properties and ReadAllReports.
    ''' </summary>
    Private Sub frmVäljKontrakt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
