' Builds a report selection panel: Populate fills two year lists and two checkbox trees (owners
' and properties) from progsettings, then applies any preset parsed from a selection string. Year
' changes keep the from-year no later than the to-year and publish a Rapportdatum through period.
' Closing a tree's popup rebuilds the public ägcoll or fastcoll from its checked nodes, and the
' radio buttons decide which tree is enabled. progsettings must be assigned before Populate,
' because both trees are filled from its collections.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports cl_skapa
Imports DevComponents.AdvTree
Public Class SelKontroll
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapporter.Rapportdatum
    Private äg As Fastägare
    Private fast As Fastighet
    Private ho As hyresobjekt
    Private sq As String = ""
    Private rst As ADODB.Recordset
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Rebuilt on each ComboTree2 popup close, so callers read it after the user has finished
    ''' choosing; it never holds the [Alla] placeholder.
    ''' </summary>
    Public fastcoll As FastCollection
    Public ägcoll As ÄGCollection

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Precondition: progsettings is set; its ägcoll and fastcoll supply the tree nodes. The
    ''' connection argument is not used here.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)

        '''''''' Om val sätts i en selektion skall den visas vid uppstart av rutinen 
        Dim values As String = ""
        Dim rst As ADODB.Recordset
        Dim ägare As Fastägare
        Dim aktFastighet As Fastighet


        Dim mailer As New cl_skapa.Class1
        ' -2 marks "not given"; the checks below treat any value above -2 as a preset, so -1 can
        ' still select the [Alla] node.
        Dim FnrFrom As Long = -2
        Dim FnrTo As Long = -2
        Dim OnrFrom As Long = -2
        Dim OnrTo As Long = -2
        Dim objektnr As Long = -2
        Dim hyresgastnr As Long = -2

        Dim Indate As String = Now.ToShortDateString
        Dim fromdate As String = ""
        Dim todate As String = ""
        Dim senaste As Integer = 1
        Dim avisnr As Long = -2

        Dim utKrFakt As Boolean = False
        Dim bara_ink_moms As Boolean = False


        mailer.GetValues(selektion, FnrFrom, FnrTo, OnrFrom, OnrTo, Indate, fromdate,
                            todate, senaste, 0, avisnr, Nothing, Nothing, utKrFakt, bara_ink_moms)
        ComboBox1.Items.Clear()
        ComboBox4.Items.Clear()

        ' Forty-one years centred on the current one, so index 20 is this year and index 21 is
        ' next year.
        For i As Integer = Now.Year - 20 To Now.Year + 20
            ComboBox1.Items.Add(i)
            ComboBox4.Items.Add(i)
        Next

        ' Setting ComboBox1 first fires its handler, which raises ComboBox4 to at least index 20
        ' before it is set to 21, so the default period covers this year through next year.
        ComboBox1.SelectedIndex = 20
        ComboBox4.SelectedIndex = 21
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim Node As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node

        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        ägare = New Fastägare(-1, "[Alla]")
        Node.Tag = ägare
        ComboTree1.Nodes.Add(Node)

        ' Nodes follow the order of progsettings.ägcoll, and each node's Tag is the owner object
        ' that PopupClose copies into ägcoll.
        For Each ägare In progsettings.ägcoll
            Node = New DevComponents.AdvTree.Node
            Node.Text = ägare.Namn
            Node.CheckBoxVisible = True
            Node.Checked = False
            Node.Tag = ägare
            ComboTree1.Nodes.Add(Node)
        Next ägare

        aktFastighet = New Fastighet("[Alla]", "", Nothing)
        aktFastighet.ID = -1

        Node = New DevComponents.AdvTree.Node
        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        Node.Tag = aktFastighet
        ComboTree2.Nodes.Add(Node)


        For Each aktFastighet In progsettings.fastcoll
            Node = New DevComponents.AdvTree.Node
            Node.Text = aktFastighet.Nr & ", " & aktFastighet.Namn
            Node.CheckBoxVisible = True
            Node.Checked = False
            Node.Tag = aktFastighet
            ComboTree2.Nodes.Add(Node)

        Next aktFastighet

        ' An owner in the selection takes precedence over a property, and only one node is preset.
        ' The matching collection is built from the preset node as if its popup had closed.
        If FnrFrom > -2 Then
            For Each no In ComboTree1.Nodes
                ' With FnrFrom = -1 this matches [Alla], and the PopupClose call then adds every
                ' owner to ägcoll.
                If CType(no.Tag, Fastägare).ID = FnrFrom Then
                    no.Checked = True
                    ComboTree1.SelectedNode = no
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next

        ElseIf OnrFrom > -2 Then
            ' Checking RadioButton3 enables ComboTree2 and disables ComboTree1 through the
            ' CheckedChanged handlers.
            RadioButton3.Checked = True
            For Each no In ComboTree2.Nodes
                If CType(no.Tag, Fastighet).ID = OnrFrom Then
                    no.Checked = True
                    ComboTree2.SelectedNode = no
                    ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If

        If fromdate <> "" Then
            ' Items were added as Integer, so the Integer year from CDate matches an existing item
            ' when it lies within the 41-year range.
            ComboBox1.SelectedItem = CDate(fromdate).Year
        End If
        If todate <> "" Then
            ComboBox4.SelectedItem = CDate(todate).Year
        End If
    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ComboTree2.Width = GroupBox1.Width - 30
        ComboTree1.Width = GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapporter.Rapportdatum

        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set

    End Property

    ''' <summary>
    ''' Identical to RadioButton2's handler, so whichever button raises the event, exactly one tree
    ''' is enabled to match the button that is checked.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree2.Enabled = False
            ComboTree1.Enabled = True
        ElseIf RadioButton3.Checked Then
            ComboTree2.Enabled = True
            ComboTree1.Enabled = False

        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Dim rdatum As New Rapporter.Rapportdatum

        mydate = (ComboBox1.SelectedIndex + Now.Year) & "-01-01"


        ' Clamp: if the from-year moves to index 25 while the to-year is at 21, ComboBox4 is
        ' raised to 25, which fires its own handler before this one continues.
        If ComboBox1.SelectedIndex > ComboBox4.SelectedIndex Then
            ComboBox4.SelectedIndex = ComboBox1.SelectedIndex
        End If

        ' From is always the first of January of the chosen start year and Tom the last of
        ' December of the end year, so the period spans whole years.
        myfrom = ComboBox1.SelectedItem & "-01-01"
        mytom = ComboBox4.SelectedItem & "-12-31"

        rdatum.From = myfrom
        rdatum.Tom = mytom

        period = rdatum

    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged

        Dim rdatum As New Rapporter.Rapportdatum

        mydate = (ComboBox1.SelectedIndex + Now.Year) & "-01-01"

        ' Mirror of ComboBox1's clamp: lowering the to-year below the from-year pulls the
        ' from-year down to the same index.
        If ComboBox1.SelectedIndex > ComboBox4.SelectedIndex Then
            ComboBox1.SelectedIndex = ComboBox4.SelectedIndex
        End If

        myfrom = ComboBox1.SelectedItem & "-01-01"
        mytom = ComboBox4.SelectedItem & "-12-31"
        rdatum.From = myfrom
        rdatum.Tom = mytom
        period = rdatum

    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As EventArgs) Handles ComboTree2.PopupClose
        ' A new collection is created every time, so an uncheck since the last close is reflected
        ' and nothing from earlier picks accumulates.
        fastcoll = New FastCollection

        ' A checked [Alla] node takes every real property regardless of the individual checks;
        ' otherwise only the checked nodes are taken. With nothing checked the collection stays
        ' empty.
        If ComboTree2.Nodes.Item(0).Checked Then
            For Each no As DevComponents.AdvTree.Node In ComboTree2.Nodes
                ' Index 0 is skipped in both branches, so the ID -1 placeholder never reaches
                ' fastcoll.
                If no.Index > 0 Then
                    fastcoll.Add(CType(no.Tag, Fastighet))
                End If
            Next
        Else
            For Each no As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If no.Checked And no.Index > 0 Then
                    fastcoll.Add(CType(no.Tag, Fastighet))
                End If
            Next
        End If

    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New ÄGCollection

        ' Same rule as ComboTree2: [Alla] at index 0 means every owner; otherwise only the checked
        ' owners, and the placeholder is never added.
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each no As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If no.Index > 0 Then
                    ägcoll.Add(CType(no.Tag, Fastägare))
                End If
            Next
        Else
            For Each no As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If no.Checked And no.Index > 0 Then
                    ägcoll.Add(CType(no.Tag, Fastägare))
                End If
            Next
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree2.Enabled = False
            ComboTree1.Enabled = True
        ElseIf RadioButton3.Checked Then
            ComboTree2.Enabled = True
            ComboTree1.Enabled = False

        End If
    End Sub


End Class
''' <summary>
''' Pairs a year with a Long property value; the class does not override Equals, so two instances
''' with the same values are still different items.
''' </summary>
Public Class yearfast
    Private myyear As Integer
    Private myfast As Long
    Property year() As Integer
        Get
            Return myyear
        End Get
        Set(ByVal Value As Integer)
            myyear = Value
        End Set

    End Property
    Property fastighet() As Long
        Get
            Return myfast
        End Get
        Set(ByVal Value As Long)
            myfast = Value
        End Set

    End Property
End Class
''' <summary>
''' Typed wrapper over CollectionBase that casts on read. IndexOf, Contains and Remove compare by
''' reference, because yearfast has no Equals override.
''' </summary>
Public Class yearfastcoll
    Inherits System.Collections.CollectionBase

    Public Default Property Item(ByVal index As Integer) As yearfast
        Get
            Return CType(List.Item(index), yearfast)
        End Get
        Set(ByVal Value As yearfast)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the zero-based position at which the item was appended.
    ''' </summary>
    Public Function Add(ByVal value As yearfast) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As yearfast) As Integer
        Return (List.IndexOf(value))
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As yearfast)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As yearfast)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As yearfast) As Boolean
        Return (List.Contains(value))
    End Function
End Class
