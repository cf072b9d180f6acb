' Report selection control: it fills a checkable tree dropdown with an "[Alla]" node followed by
' one node per user from the Användare table, preselects a user read from a saved selection
' string, and sets the two date pickers to the current month. Closing the dropdown rebuilds
' anvcoll from the checked nodes, and a checked first node takes every user. Each date picker
' change rebuilds period from both pickers. Populate must run before the dropdown closes, because
' PopupClose reads Nodes(0) and the node tags.
Option Strict On
Imports System.Windows
Imports Rapporter
Imports System.Text  'till för att kunna använda stringbuilder
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.AdvTree
Imports cl_skapa.Kontrollkonto
Imports cl_skapa.konto
Partial Public Class SelKontroll
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapportdatum 'myrepdat är &Period
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Holds the users picked in ComboTree1. Each popup close replaces it with a new collection, so
    ''' a reference a caller kept earlier no longer follows later picks.
    ''' </summary>
    Public anvcoll As cl_skapa.userColl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property progsettings As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property



    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim sql As String = ""
        Dim user As cl_skapa.user = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim typ As String = ""
        Dim cl As New cl_skapa.Class1
        ' -2 means no saved user. Only a value above -2 after GetValues leads to a preselected
        ' node below.
        Dim fastanr As Long = -2
        Dim namn As Long = -2
        Dim orgnr As Long = -2
        Dim obj As Long = -2
        Dim rep2 As String = Now.ToShortDateString
        Dim utsker As Integer = 0
        Dim sortering As String
        Dim slutdat As String = ""
        Dim fastbet As Long = 0
        Dim totof As Microsoft.VisualBasic.Collection = Nothing 'används ej
        Dim totut As Microsoft.VisualBasic.Collection = Nothing 'används ej
        Dim valdaKonton As Boolean 'används ej
        Dim nykontosida As Boolean 'används ej
        ' Reads the saved selection into these locals. Of them, only fastanr is used afterwards in
        ' this method.
        cl.GetValues(selektion, fastanr, namn, orgnr, obj, rep2, typ, slutdat, utsker, 0, _
        fastbet, totof, totut, valdaKonton, nykontosida)
        ' anvcoll starts out empty. A saved user checked below fills it as if the popup had closed;
        ' otherwise it stays empty until the popup closes.
        anvcoll = New cl_skapa.userColl
        ' Clearing first lets Populate run again without adding duplicate nodes.
        ComboTree1.Nodes.Clear()
        Dim anvNode As DevComponents.AdvTree.Node
        anvNode = New DevComponents.AdvTree.Node
        anvNode.Text = "[Alla]"
        anvNode.CheckBoxVisible = True
        anvNode.Checked = False
        user = New cl_skapa.user
        user.Namn = "[Alla]"
        ' ID 0 at index 0 marks the "[Alla]" node. PopupClose depends on it staying first.
        user.ID = 0
        anvNode.Tag = user
        ComboTree1.Nodes.Add(anvNode)

        sql = "SELECT Användare.[Användar-ID], Användare.Namn"
        sql = sql & " From Användare  ORDER BY Användare.Namn;"

        rs = New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While rs.EOF = False
            anvNode = New DevComponents.AdvTree.Node
            user = New cl_skapa.user
            user.Namn = CStr(rs.Fields("Namn").Value)
            user.ID = CLng(rs.Fields("Användar-ID").Value)
            anvNode.Tag = user
            anvNode.Text = user.Namn
            anvNode.CheckBoxVisible = True
            anvNode.Checked = False
            anvNode.Tag = user
            ComboTree1.Nodes.Add(anvNode)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
        If fastanr > -2 Then
            For Each anvNode In ComboTree1.Nodes
                ' A saved value of 0 matches the "[Alla]" node. Checking it makes PopupClose add
                ' every user, not only one.
                If CType(anvNode.Tag, cl_skapa.user).ID = fastanr Then
                    anvNode.Checked = True
                    ComboTree1.SelectedNode = anvNode
                    ' Calling the handler directly fills anvcoll right away, as if the user had
                    ' opened and closed the dropdown.
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If

        Dim datum As String = ""
        Dim eldatum As Date = Now
        ' Replaces the day with "01" by keeping the first eight characters of the short date. This
        ' only gives the first of the month when the short date format puts year, month and a
        ' separator in those eight characters, as yyyy-MM-dd does.
        eldatum = CDate(eldatum.ToShortDateString.Substring(0, 8) & "01")
        datum = eldatum.ToShortDateString

        ' A changed Value raises ValueChanged, so these two assignments also build period.
        DateTimePicker1.Value = CDate(datum)
        ' The first of next month minus one day gives the last day of the current month.
        DateTimePicker2.Value = CDate(datum).AddMonths(1).AddDays(-1)
    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the dropdown 30 pixels narrower than its group box when the control resizes.
        ComboTree1.Width = GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    Private Sub GroupBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter
    End Sub


    ''' <summary>
    ''' Both picker handlers read both pickers, so From and Tom always match what is shown,
    ''' whichever picker changed.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim per As Rapportdatum = New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString
        per.From = myfrom
        per.Tom = mytom
        period = per
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim per As Rapportdatum = New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString
        per.From = myfrom
        per.Tom = mytom
        period = per
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        anvcoll = New cl_skapa.userColl
        Dim fid As DevComponents.AdvTree.Node
        Dim user As cl_skapa.user
        ' With "[Alla]" checked, every user node is added whatever its own check state. Index > 0
        ' skips the "[Alla]" node itself in both branches.
        If ComboTree1.Nodes(0).Checked = True Then
            For Each fid In ComboTree1.Nodes
                If fid.Index > 0 Then
                    user = CType(fid.Tag, cl_skapa.user)
                    anvcoll.Add(user)
                End If
            Next
        Else
            For Each fid In ComboTree1.Nodes
                If fid.Checked = True And fid.Index > 0 Then
                    user = CType(fid.Tag, cl_skapa.user)
                    anvcoll.Add(user)
                End If
            Next
        End If
    End Sub
End Class
