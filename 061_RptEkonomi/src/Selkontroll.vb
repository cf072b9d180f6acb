' Implements a selection control for an economy report: the user picks a date range, report owners
' or properties from two check-box combo trees, and optional filters for free text, account,
' amount and journal number. Populate must run after progsettings is assigned, because it fills
' the trees from that object's owner and property collections and applies preselections decoded
' from a selection string. The date pickers rebuild period on each change, the trees' popup-close
' handlers rebuild fastcoll and ägcoll from the ticked nodes, and the text-box handlers keep the
' filter fields current. Callers then read these public fields and properties.
Imports DevComponents.AdvTree

Public Class Selkontroll
    ''' <summary>
    ''' Short-date strings last written by the date handlers or Populate; mydate always mirrors the
    ''' from date.
    ''' </summary>
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""

    ''' <summary>
    ''' A fresh Rapportdatum is assigned on each date change and in Populate, so readers get the
    ''' latest range as a whole object.
    ''' </summary>
    Public Property period() As Rapporter.Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property
    ''' <summary>
    ''' The two radio handlers together keep exactly one tree enabled: RadioButton1 enables the
    ''' owner tree, RadioButton2 enables the property tree.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            ComboTree1.Enabled = True : ComboTree2.Enabled = False
        Else
            ComboTree1.Enabled = False : ComboTree2.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            ComboTree1.Enabled = False : ComboTree2.Enabled = True
        Else
            ComboTree1.Enabled = True : ComboTree2.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Both pickers are read, not just the changed one, so period always holds the current from and
    ''' to dates as short-date strings.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim r As New Rapporter.Rapportdatum
        mydate = System.Convert.ToString(DateTimePicker1.Value.ToShortDateString())
        myfrom = DateTimePicker1.Value.ToShortDateString : mytom = DateTimePicker2.Value.ToShortDateString
        r.From = myfrom : r.Tom = mytom
        period = r

    End Sub

    Dim myrepdat As Rapporter.Rapportdatum

    ''' <summary>
    ''' Must be assigned before Populate, which enumerates myprog.ägcoll and myprog.fastcoll.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim namn As String = "", ägare As cl_skapa.Fastägare, fastighet As cl_skapa.Fastighet
        Dim rapdat As New Rapporter.Rapportdatum, sök As New cl_skapa.Class1
        ' -2 marks an ID with no preselection; -1 is the ID given to the [Alla] nodes below, so it
        ' stays distinguishable.
        Dim fa As Long = -2, f As Long = -2, fastid As Long = -2, faid As Long = -2
        ' These locals shadow the fields of the same name; Me. is used below to reach the fields.
        Dim myfrom As String = Now.ToShortDateString
        Dim mytom As String = String.Empty
        Dim montitle As String = String.Empty
        Dim myperiod As Integer = 0
        Dim myfastid As Long = 0
        Dim val As Long = 0
        Dim coll1 As Collection = Nothing
        Dim coll2 As Collection = Nothing
        Dim flag1 As Boolean = False
        Dim flag2 As Boolean = False

        With sök
            .GetValues(selektion, fa, f, fastid, faid, myfrom, mytom, montitle, myperiod, val, myfastid, coll1, coll2, flag1, flag2)
        End With

        DateTimePicker1.Value = CStr(Now.Year) + "-" + "01-01"

        ' The to date is montitle when that is non-empty, otherwise the from date, giving a
        ' single-day range.
        mydate = myfrom : Me.myfrom = myfrom : Me.mytom = If(montitle <> String.Empty, montitle, myfrom)
        rapdat.From = Me.myfrom : rapdat.Tom = Me.mytom
        period = rapdat
        ' Emptied here so that stale choices from an earlier Populate do not survive; they stay
        ' empty until a tree popup closes.
        fastcoll = New cl_skapa.FastCollection : ägcoll = New cl_skapa.ÄGCollection
        With ComboTree1.Nodes : .Clear() : End With
        With ComboTree2.Nodes : .Clear() : End With
        ' Keeps the popup open after each click so several check boxes can be ticked in one visit.
        ComboTree1.SelectionClosesPopup = False : ComboTree2.SelectionClosesPopup = False
        ' Index 0 of each tree is an [Alla] node with ID -1; the popup-close handlers rely on that
        ' position.
        Dim Node As Node = New Node
        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        ägare = New cl_skapa.Fastägare(-1, "[Alla]")
        Node.Tag = ägare
        ComboTree1.Nodes.Add(Node)
        For Each ägare In myprog.ägcoll
            Dim n As Node = New Node
            n.Text = ägare.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = ägare
            ComboTree1.Nodes.Add(n)
        Next

        fastighet = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fastighet.ID = -1
        Node = New Node
        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        Node.Tag = fastighet
        ComboTree2.Nodes.Add(Node)
        For Each fastighet In myprog.fastcoll
            Dim n As Node = New Node
            ' Shown as "number, name", for example "12, Storgatan".
            n.Text = fastighet.Nr + ", " + fastighet.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = fastighet
            ComboTree2.Nodes.Add(n)
        Next

        Dim fägare As Node
        ' An owner preselection takes precedence; the property tree is searched only when no owner
        ' ID was given. Only the first node with a matching ID is ticked.
        If fa > -2 Then
            For Each fägare In ComboTree1.Nodes
                ' Each node in ComboTree1 carries a Fastägare tag, including the [Alla] node, so
                ' this cast holds for every node.
                Dim ward As cl_skapa.Fastägare = fägare.Tag
                If ward.ID = fa Then
                    fägare.Checked = True : ComboTree1.SelectedNode = fägare : Exit For
                End If
            Next
        ElseIf f > -2 Then
            For Each fägare In ComboTree2.Nodes
                Dim ward As cl_skapa.Fastighet = fägare.Tag
                If ward.ID = f Then
                    fägare.Checked = True : ComboTree2.SelectedNode = fägare : Exit For
                End If
            Next

        End If

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Keeps both combo trees 30 pixels narrower than the group box as the control resizes.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30

    End Sub
    Dim myprog As cl_skapa.progsettings

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        ' When [Alla] is ticked, every property except the [Alla] node itself is collected,
        ' whatever the other boxes show; otherwise only ticked nodes after index 0 are collected.
        If ComboTree2.Nodes(0).Checked Then
            For Each wardnode As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If wardnode.Index > 0 Then
                    fastcoll.Add(wardnode.Tag)
                End If
            Next
        Else
            For Each wardnode As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If wardnode.Checked = True And wardnode.Index > 0 Then
                    fastcoll.Add(wardnode.Tag)
                End If
            Next

        End If

    End Sub
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
       
    End Sub

    ''' <summary>
    ''' Result collections read by the caller; they hold the Tag objects of the chosen nodes and
    ''' never the [Alla] placeholder.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    Public fritext As String = ""
    Public konto As String = ""
    Public belopp As Double = 0
    Public journal As Long = 0
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        ' Same rule as for properties: a ticked [Alla] node selects all owners, and index 0 is
        ' always excluded.
        If ComboTree1.Nodes(0).Checked Then
            For Each wardnode As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If wardnode.Index > 0 Then
                    ägcoll.Add(wardnode.Tag)
                End If
            Next
        Else
            For Each wardnode As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If wardnode.Checked = True And wardnode.Index > 0 Then
                    ägcoll.Add(wardnode.Tag)
                End If
            Next

        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim r As New Rapporter.Rapportdatum
        mydate = CStr(DateTimePicker1.Value.ToShortDateString())
        myfrom = DateTimePicker1.Value.ToShortDateString : mytom = DateTimePicker2.Value.ToShortDateString
        r.From = myfrom : r.Tom = mytom
        period = r
    End Sub


    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If DateTimePicker1.Enabled = True Then
            ' Resets the from date to January 1 only when it still shows today's date, so a date
            ' the user chose is kept.
            If DateTimePicker1.Value.ToShortDateString = Now.ToShortDateString Then
                DateTimePicker1.Value = CStr(Now.Year) + "-" + "01-01"
            End If
        End If
        Dim r As New Rapporter.Rapportdatum
        mydate = CStr(DateTimePicker1.Value.ToShortDateString())
        myfrom = DateTimePicker1.Value.ToShortDateString : mytom = DateTimePicker2.Value.ToShortDateString
        r.From = myfrom : r.Tom = mytom
        period = r

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub TextBox1_TextAlignChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextAlignChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        fritext = TextBox1.Text.Trim
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        konto = TextBox2.Text.Trim
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Try
            ' Text that is not a whole number, including an empty box, leaves journal at 0; for
            ' example "12a" gives 0 and " 42 " gives 42.
            journal = CLng(TextBox3.Text.Trim)

        Catch ex As Exception
            journal = 0
        End Try
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        Try
            ' Parsed with CDbl under the current culture; empty or non-numeric text gives 0, so 0
            ' also stands for no amount filter.
            belopp = CDbl(TextBox4.Text.Trim)

        Catch ex As Exception
            belopp = 0
        End Try

    End Sub
End Class
