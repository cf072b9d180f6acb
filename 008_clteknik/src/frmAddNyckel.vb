' Dialog for editing a key record. Assigning the nyckel property copies its type, two markings,
' count and lost flag into the controls. The conn and progsetting properties must be set before
' the add-type button is used, because they are passed to a Class1 instance. Button2 is enabled
' only while a type is selected and the first and third text boxes are non-blank, and three change
' handlers recompute that rule. Button2 and Button3 only close the form; neither writes the
' control values back into the nyckel object.
Imports cl_teknik.cl_global
Partial Public Class frmAddNyckel
    Dim mynyckel As nyckel
    Dim myprog As cl_skapa.progsettings
    Dim myconn As ADODB.Connection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property nyckel() As nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As nyckel)
            mynyckel = Value
            If Not mynyckel Is Nothing Then
                ' A type is selected only when one is set, so a record without a type leaves the
                ' combo selection as it was.
                If Not mynyckel.typ Is Nothing Then ComboBox1.SelectedItem = mynyckel.typ
                MaxBox1.Text = mynyckel.märkning1
                MaxBox2.Text = mynyckel.märkning2
                ' The numeric count is shown as text, so this box's own change handler re-checks
                ' whether Button2 may be enabled.
                MaxBox3.Text = CStr(mynyckel.antal)
                CheckBox1.Checked = mynyckel.borttappad
            End If
        End Set
    End Property

    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property

    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same enable rule as the other two handlers: start enabled, then disable if no type is
    ''' selected or either required box is blank or only spaces.
    ''' </summary>
    Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        Dim i As Integer
        Button2.Enabled = True
        With ComboBox1
            i = .SelectedIndex
            If i = -1 Then Button2.Enabled = False
        End With
        If MaxBox1.Text.Trim = "" Then Button2.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button2.Enabled = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i As Integer
        Button2.Enabled = True
        With ComboBox1
            i = .SelectedIndex
            If i = -1 Then Button2.Enabled = False
        End With
        If MaxBox1.Text.Trim = "" Then Button2.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button2.Enabled = False

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim klass As New Class1
        Dim mynyckeltyp As nyckeltyp
        Dim added As Boolean = False

        klass.Conn = conn
        klass.progsetting = progsetting

        ' If no type comes back, the list and selection stay unchanged.
        mynyckeltyp = klass.Add_Nyckeltyp()
        If Not mynyckeltyp Is Nothing Then
            ' Inserts the new type before the first entry whose name compares greater, keeping an
            ' alphabetical list in order. For example, with "Bil" and "Port", a new "Dörr" goes
            ' before "Port". Leaving the loop right after the insert means the changed list is not
            ' iterated further.
            For Each temp As nyckeltyp In ComboBox1.Items
                If temp.namn > mynyckeltyp.namn Then
                    added = True
                    ComboBox1.Items.Insert(ComboBox1.Items.IndexOf(temp), mynyckeltyp)
                    Exit For
                End If
            Next
            ' No larger name was found, or the list is empty, so the new type goes last.
            If Not added Then
                ComboBox1.Items.Add(mynyckeltyp)
            End If
            ' Selecting the new type fires SelectedIndexChanged, which re-evaluates Button2.
            ComboBox1.SelectedItem = mynyckeltyp
        End If
    End Sub

    Private Sub MaxBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox3.TextChanged
        Dim i As Integer
        Button2.Enabled = True
        With ComboBox1
            i = .SelectedIndex
            If i = -1 Then Button2.Enabled = False
        End With
        If MaxBox1.Text.Trim = "" Then Button2.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button2.Enabled = False
    End Sub
End Class
