' Collects the sender, subject, attachments and checked recipients for an outgoing mail, and
' enables Button3 only while the form is complete. Each text or recipient-tree event calls kolla,
' which re-evaluates all conditions from scratch rather than tracking them incrementally. The
' caller is expected to fill progsetting and conn, since Button6 passes both on to Class1. Button3
' re-checks recipients before closing, so the caller can read the entered values afterwards.
Option Explicit On

Public Class frmSendmail
    Inherits System.Windows.Forms.Form

    Public progsetting As progsettings
    Public conn As ADODB.Connection
    Private nl As String = Chr(13) & Chr(10)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Button3 is enabled only when sender address, sender display name and subject are non-blank
    ''' after trimming and at least one top-level node in ComboTree1 is checked; each failed check
    ''' disables it and returns at once. The message body is not required.
    ''' </summary>
    Sub kolla()
        If Me.txtFrom.Text.Trim = "" Then
            Me.Button3.Enabled = False
            Exit Sub
        End If
        If Me.txtFromDisplayName.Text.Trim = "" Then
            Me.Button3.Enabled = False
            Exit Sub
        End If

        Dim harIkryssadMottagare As Boolean = False
        For Each n As DevComponents.AdvTree.Node In ComboTree1.Nodes
            If n.Checked Then
                harIkryssadMottagare = True
                Exit For
            End If
        Next


        If harIkryssadMottagare = False Then
            Me.Button3.Enabled = False
            Exit Sub
        End If
        If Me.txtSubject.Text.Trim = "" Then
            Me.Button3.Enabled = False
            Exit Sub
        End If

        Me.Button3.Enabled = True

    End Sub

    Private Sub txtFromDisplayName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFromDisplayName.TextChanged
        Call kolla()
    End Sub

    ''' <summary>
    ''' Recipients are checked again here because checking a node does not necessarily raise an
    ''' event that reruns kolla, so the button may still be enabled with nothing checked.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim harIkryssadMottagare As Boolean = False

        For Each n As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
            If n.Checked = True Then
                harIkryssadMottagare = True
                Exit For
            End If
        Next

        If harIkryssadMottagare = False Then
            MsgBox("Det finns inga ikryssade mottagare.", MsgBoxStyle.Critical, "Fel")
            ' Resetting DialogResult to None keeps the form open when it is shown as a dialog, so
            ' the user can correct the recipient list.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Me.ComboTree1.Focus()
            Exit Sub
        End If

        Me.Close()

    End Sub


    ''' <summary>
    ''' Appends the chosen path to the attachment list unless an item with an equal path string
    ''' already exists.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.OpenFileDialog1.Filter = "Alla filer *.*|*.*"
        If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim i As Integer
            Dim finns As Boolean = False
            For i = 0 To Lstattachment.Items.Count - 1
                If Me.lstAttachment.Items(i) = Me.OpenFileDialog1.FileName Then
                    MsgBox("Filen Ni angav finns redan angiven.", MsgBoxStyle.Exclamation, _
                           "Filen finns redan")
                    finns = True
                    Exit For
                End If
            Next
            If finns = False Then
                Me.lstAttachment.Items.Add(Me.OpenFileDialog1.FileName)
                ' Removing stays disabled until a list selection change re-enables it.
                Me.Button2.Enabled = False
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Guards against clicking with no selected item, where Remove would have nothing to act
        ' on.
        If Me.lstAttachment.SelectedItem Is Nothing = False Then
            Me.lstAttachment.Items.Remove(Me.lstAttachment.SelectedItem)
        End If
        Me.Button2.Enabled = False
    End Sub

    Private Sub lstAttachment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAttachment.SelectedIndexChanged
        Me.Button2.Enabled = True
    End Sub

    Private Sub txtFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrom.TextChanged
        Call kolla()
    End Sub

    Private Sub txtSubject_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubject.TextChanged
        Call kolla()
    End Sub

    Private Sub txtTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call kolla()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click

    End Sub

    ''' <summary>
    ''' The new Class1 instance shares this form's settings object and connection, so both must be
    ''' set before the click; -1 is passed to Emailsettings unchanged.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim [MyClass] As New Class1
        [MyClass].progsetting = Me.progsetting
        [MyClass].Conn = Me.conn
        [MyClass].Emailsettings(-1)
    End Sub

    ''' <summary>
    ''' AddEmailReciever returning Nothing means no recipient was entered, and the tree is left
    ''' untouched.
    ''' </summary>
    Private Sub ComboTree1_ButtonCustomClick(sender As Object, e As EventArgs) Handles ComboTree1.ButtonCustomClick
        Dim [MyClass] As New Class1
        Dim nyeposMottagare As epostmottagare = [MyClass].AddEmailReciever
        Dim styrMed As styrelsemedlem = Nothing
        If nyeposMottagare Is Nothing = False Then
            styrMed = New styrelsemedlem
            styrMed.namn = nyeposMottagare.namn
            styrMed.epost = nyeposMottagare.epost
            For Each x As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                ' Duplicates are detected by comparing node text with the address, which works
                ' because each added node's text is the recipient's address.
                If x.Text = styrMed.epost Then
                    MsgBox("Mottagaren finns redan i listan.", MsgBoxStyle.Exclamation, "Fel")
                    Exit Sub
                End If
            Next
            Dim node As New DevComponents.AdvTree.Node(styrMed.epost)
            node.CheckBoxVisible = True
            node.Checked = True
            ' The node carries a styrelsemedlem holding both name and address, so later code can
            ' read the display name from Tag, not from the node text.
            node.Tag = styrMed
            ComboTree1.Nodes.Add(node)
            ComboTree1.SelectedNode = node

        End If

    End Sub

    Private Sub ComboTree1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboTree1.SelectedIndexChanged
        Call kolla()
    End Sub

    Private Sub ComboTree1_SelectionChanged(sender As Object, e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles ComboTree1.SelectionChanged
        Call kolla()
    End Sub

    Private Sub ComboTree1_TextChanged(sender As Object, e As EventArgs) Handles ComboTree1.TextChanged

    End Sub

    Private Sub txtMessage_TextChanged(sender As Object, e As EventArgs) Handles txtMessage.TextChanged
        Call kolla()
    End Sub

End Class
