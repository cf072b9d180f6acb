' A user control that fills two drop-down lists, one of property owners and one of properties,
' from the database, and then preselects an entry from a selection string. When a current user is
' set, both lists are limited to owners that user has access rows for. Two radio buttons switch
' which list is enabled, and resizing keeps both lists fitted to the group box. Populate reads
' progsettings.CurrentUser, so progsettings must be assigned before Populate is called.
Option Strict Off
Option Explicit On

Imports ADODB
Imports cl_skapa

Public Class Selkontroll

    Private myprog As progsettings
    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As progsettings)
            myprog = value
        End Set
    End Property

    Public Sub Populate(ByVal conn As Connection, ByVal selektion As String)
        Dim strSQL As String = ""
        Dim rs As Recordset

        Dim fsg As Fastägare
        Dim fastighet As Fastighet

        Dim clsclasses As New cl_skapa.Class1

        ' The -2 defaults mean "not supplied", since only values greater than -2 lead to a
        ' preselection at the end of the method.
        Dim Fastigsid As Long = -2
        Dim FastighetsID As Long = -2
        Dim HyresgästID As Long = -2
        Dim HyresförID As Long = -2
        Dim Datumprm As String = Now.ToShortDateString
        Dim Text1 As String = ""
        Dim Text2 As String = ""
        Dim Samtliga As Integer = 1
        Dim Year As Long = -2
        Dim Jmf As Boolean = False
        Dim EjViss As Boolean = False

        clsclasses.GetValues(selektion, Fastigsid, FastighetsID, HyresgästID, HyresförID, Datumprm, Text1, Text2, Samtliga, 0, Year, Nothing, Nothing, Jmf, EjViss)

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()

        ' The "[Alla]" entry with ID -1 goes in first, so index 0 always means all owners, and a
        ' parsed owner ID of -1 also matches it later.
        fsg = New Fastägare(-1, "[Alla]")
        ComboBox1.Items.Add(fsg)

        If Not progsettings.CurrentUser Is Nothing Then
            ' Only owners joined to this user's access rows with Åtkomst equal to -1 are listed,
            ' sorted by name.
            strSQL = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastighetsägare.*" : strSQL = strSQL & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]" : strSQL = strSQL & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))" : strSQL = strSQL & " ORDER BY Fastighetsägare.Namn;"
        Else
            strSQL = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
        End If

        rs = New Recordset
        rs.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        While Not rs.EOF
            fsg = New Fastägare(rs.Fields("Fastighetsägare-ID").Value, rs.Fields("Namn").Value)
            ComboBox1.Items.Add(fsg)
            rs.MoveNext()
        End While
        rs.Close()

        ' A count above 1 means at least one real owner was read, so a list holding only "[Alla]"
        ' is left with no selection.
        If ComboBox1.Items.Count > 1 Then
            ComboBox1.SelectedIndex = 0
        End If

        fastighet = New Fastighet("[Alla]", "", Nothing)
        fastighet.ID = -1

        ComboBox2.Items.Add(fastighet)

        If Not progsettings.CurrentUser Is Nothing Then
            ' Properties are filtered through their owner's access row, so a user sees the
            ' properties of the same owners listed above.
            strSQL = "SELECT AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst, Fastigheter.*" : strSQL = strSQL & " FROM Fastigheter INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]" : strSQL = strSQL & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))" : strSQL = strSQL & " ORDER BY Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn;"
        Else
            strSQL = "SELECT * FROM Fastigheter ORDER BY Fastighetsnummer, Fastighetsnamn;"
        End If

        rs = New Recordset
        rs.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        While Not rs.EOF
            fastighet = New Fastighet(rs.Fields("Fastighetsnummer").Value, rs.Fields("Fastighetsnamn").Value, Nothing)
            fastighet.ID = rs.Fields("Fastighets-ID").Value
            ComboBox2.Items.Add(fastighet)
            rs.MoveNext()
        End While
        rs.Close()

        If ComboBox2.Items.Count > 1 Then
            ComboBox2.SelectedIndex = 0
        End If

        ' The owner ID takes precedence, so if both IDs are supplied only the owner is
        ' preselected. If no item matches, the index-0 default stays selected.
        If Fastigsid > -2 Then
            For Each fsg In ComboBox1.Items
                If fsg.ID = Fastigsid Then
                    ComboBox1.SelectedItem = fsg
                    Exit For
                End If
            Next
        ElseIf FastighetsID > -2 Then
            For Each fastighet In ComboBox2.Items
                If fastighet.ID = FastighetsID Then
                    ComboBox2.SelectedItem = fastighet
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Both lists keep a 30-pixel margin inside GroupBox1, so a group box 230 pixels wide gives
        ' lists 200 pixels wide.
        ComboBox1.Width = GroupBox1.Width - 30
        ComboBox2.Width = GroupBox1.Width - 30

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ' When checked, this button enables the owner list and disables the property list; when
        ' unchecked, it does the reverse.
        If RadioButton1.Checked = True Then
            ComboBox1.Enabled = True
            ComboBox2.Enabled = False
        Else
            ComboBox1.Enabled = False
            ComboBox2.Enabled = True
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' This mirrors RadioButton1, so checking either button leaves exactly one list enabled.
        If RadioButton2.Checked = True Then
            ComboBox2.Enabled = True
            ComboBox1.Enabled = False
        Else
            ComboBox2.Enabled = False
            ComboBox1.Enabled = True
        End If

    End Sub

End Class
