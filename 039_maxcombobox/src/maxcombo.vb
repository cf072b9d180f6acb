' Implements a drop-down style multi-select control made of a header panel, with a label and a
' button, and a checked list that opens below it. Clicking the button or the label opens the list
' (height 142) or closes it (height of the label). Closing, including on lost focus, copies the
' checked items into myresultitemcoll. Items are loaded through itemcoll, and Markeraobjekt and
' AvMarkeraobjekt check or uncheck entries by ID. The label shows how many items are checked, or
' textlabel when none are.
Imports cl_skapa

Public Class maxcombo
    ''' <summary>
    ''' True while the list is open; the click handlers use it to choose between opening and
    ''' closing.
    ''' </summary>
    Public pressed As Boolean = False
    Public textlabel As String = "Välj ..."
    Public itemtext As String = "fastighetsägare"

    Private myitemcoll As Collection
    ''' <summary>
    ''' A snapshot of the checked items, rebuilt as a new Collection on each close and by
    ''' Markeraobjekt; it stays Nothing until one of those runs.
    ''' </summary>
    Public myresultitemcoll As Collection

    Private Sub maxcombo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = textlabel
    End Sub

    ''' <summary>
    ''' Closing on focus loss keeps myresultitemcoll in step with the list, just as a click-close
    ''' does.
    ''' </summary>
    Private Sub maxcombo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        CheckedListBox1.Visible = False
        Me.Height = Label1.Height
        pressed = False

        myresultitemcoll = New Collection
        Dim itm As Object
        For Each itm In CheckedListBox1.CheckedItems
            myresultitemcoll.Add(itm)
        Next
    End Sub

    Public Sub Markeraobjekt(ByVal fast As Fastighet, ByVal äg As Fastägare)
        'markerar den dels och de etiketter som ska markeras
        Dim dels As Fastighet
        Dim teck As Fastägare
        ' i tracks the position alongside the For Each because SetItemChecked takes an index; only
        ' the first matching ID is checked, and fast is used when given, otherwise äg.
        Dim i As Integer = 0
        If Not fast Is Nothing Then
            For Each dels In CheckedListBox1.Items
                If dels.ID = fast.ID Then
                    CheckedListBox1.SetItemChecked(i, True)
                    Exit For
                End If
                i = i + 1
            Next
        ElseIf Not äg Is Nothing Then
            For Each teck In CheckedListBox1.Items
                If teck.ID = äg.ID Then
                    CheckedListBox1.SetItemChecked(i, True)
                    Exit For
                End If
                i = i + 1
            Next
        End If

        myresultitemcoll = New Collection
        Dim itm As Object
        For Each itm In CheckedListBox1.CheckedItems
            myresultitemcoll.Add(itm)
        Next
    End Sub
    Public Sub AvMarkeraobjekt(ByVal fast As Fastighet, ByVal äg As Fastägare)
        'avmarkerar den dels och de etiketter som ska markeras
        Dim dels As Fastighet
        Dim teck As Fastägare
        Dim i As Integer = 0
        If Not fast Is Nothing Then
            For Each dels In CheckedListBox1.Items
                If dels.ID = fast.ID Then
                    CheckedListBox1.SetItemChecked(i, False)
                    Exit For
                End If
                i = i + 1
            Next
        ElseIf Not äg Is Nothing Then
            For Each teck In CheckedListBox1.Items
                If teck.ID = äg.ID Then
                    CheckedListBox1.SetItemChecked(i, False)
                    Exit For
                End If
                i = i + 1
            Next
        Else
            ' With both arguments Nothing, every item is unchecked.
            For i = 0 To CheckedListBox1.Items.Count() - 1
                CheckedListBox1.SetItemChecked(i, False)
            Next
        End If
 
    End Sub

    Private Sub maxcombo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Panel1.Width = Me.Width
    End Sub

    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' ItemCheck fires before the state changes, so CheckedItems.Count still leaves out this
        ' item. With 2 checked, checking a third gives 2+1 = "3 fastighetsägare valda". Unchecking
        ' the only checked item gives 1-1 = 0, so textlabel is restored.
        If e.NewValue = CheckState.Checked Then
            Label1.Text = CheckedListBox1.CheckedItems.Count() + 1 & " " & itemtext & " valda"
        Else
            If CheckedListBox1.CheckedItems.Count() - 1 > 0 Then
                Label1.Text = CheckedListBox1.CheckedItems.Count() - 1 & " " & itemtext & " valda"
            Else
                Label1.Text = textlabel
            End If
        End If
    End Sub

    Public Property itemcoll() As Collection
        Get
            itemcoll = myitemcoll
        End Get
        Set(ByVal Value As Collection)
            ' Each item is appended to the list; assigning Nothing stores Nothing and adds no
            ' items.
            myitemcoll = Value
            If Not myitemcoll Is Nothing Then
                Dim itm As Object
                For Each itm In myitemcoll
                    CheckedListBox1.Items.Add(itm)
                Next
            End If
        End Set
    End Property

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        ' Keeps the button at the right edge and lets the label fill the remaining width.
        Button1.Left = Panel1.Width - Button1.Width
        Label1.Width = Panel1.Width - Button1.Width
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If pressed Then
            CheckedListBox1.Visible = False
            Me.Height = Label1.Height
            pressed = False
            myresultitemcoll = New Collection
            Dim itm As Object
            For Each itm In CheckedListBox1.CheckedItems
                myresultitemcoll.Add(itm)
            Next
        Else
            CheckedListBox1.Visible = True
            ' Opening only resizes; myresultitemcoll keeps what it held after the last close.
            Me.Height = 142
            pressed = True
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Behaves like Button1_Click, so clicking anywhere on the header toggles the list.
        If pressed Then
            CheckedListBox1.Visible = False
            Me.Height = Label1.Height
            pressed = False
            myresultitemcoll = New Collection
            Dim itm As Object
            For Each itm In CheckedListBox1.CheckedItems
                myresultitemcoll.Add(itm)
            Next
        Else
            CheckedListBox1.Visible = True
            Me.Height = 142
            pressed = True
        End If
    End Sub

End Class
