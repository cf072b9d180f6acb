' Provides a dialog for editing an åtgregel rule and a holder class for room data. The caller
' assigns progsetting, which applies colours, and reg, which preselects the combo box from the
' rule's aktion value. Choosing an entry shows its description and enables the OK button. On
' confirmation the rule is filled in from the selection and the dialog returns OK. Cancel returns
' without changing the rule.
Imports System.Windows.Forms
Imports cl_skapa

Public Class frmÅtgregel
    Inherits Form

    Dim myprogsettings As progsettings

    Dim connobj As adodb.Connection

    Dim myåt As planåtgkod

    Dim myåtgreg As åtgregel

    Public Property progsetting() As progsettings
        Get
            progsetting = myprogsettings
        End Get
        Set(ByVal Value As progsettings)
            myprogsettings = Value
            ' Colours are applied only when settings are present; a Nothing value is simply
            ' stored.
            If Not myprogsettings Is Nothing Then
                Me.BackColor = myprogsettings.col2
                Button1.BackColor = myprogsettings.col1
                Button2.BackColor = myprogsettings.col1
            End If
        End Set
    End Property

    Public Property Conn() As adodb.Connection
        Get
            Conn = connobj
        End Get
        Set(ByVal Value As adodb.Connection)
            connobj = Value
        End Set
    End Property

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex = 0 Then
            lbl_åtgrule.Text = "Utrustningen angiven på åtgärden skall installeras/bytas."
        ElseIf ComboBox1.SelectedIndex = 1 Then
            lbl_åtgrule.Text = "Rumsdel/delutrymme angiven på åtgärden får nytt utförande."
        End If

        Button1.Enabled = True
        ' SelectedItem is Nothing when SelectedIndex is -1, so OK stays disabled.
        If ComboBox1.SelectedItem Is Nothing Then
            Button1.Enabled = False
        End If
    End Sub

    Public Property reg() As åtgregel
        Get
            reg = myåtgreg

        End Get
        Set(ByVal Value As åtgregel)
            myåtgreg = Value

            If Not myåtgreg Is Nothing Then
                ' Setting SelectedIndex raises the change handler, which fills in the label and
                ' enables OK; aktion values other than 0 or 1 leave the combo unchanged.
                If myåtgreg.aktion = 0 Then
                    ComboBox1.SelectedIndex = 0
                ElseIf myåtgreg.aktion = 1 Then
                    ComboBox1.SelectedIndex = 1
                End If
            End If
        End Set
    End Property


    Private Sub frmÅtgregel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedItem Is Nothing Then
            Dim msg As String
            msg = "Ni måste ange en regel."
            MsgBox(msg, MsgBoxStyle.Exclamation, "fel")
            Exit Sub
        End If

        ' Both ids are reset first so that only the chosen kind is flagged, e.g. index 1 gives
        ' utrustningid 0 and rumsdelid 1.
        reg.utrustningid = 0
        reg.rumsdelid = 0
        If ComboBox1.SelectedIndex = 0 Then
            reg.utrustningid = 1
        End If
        If ComboBox1.SelectedIndex = 1 Then
            reg.rumsdelid = 1
        End If

        ' Storing the index as aktion lets the reg setter restore the same selection later.
        reg.aktion = ComboBox1.SelectedIndex
        reg.skapanär = Now.ToString
        ' Both reg and progsetting must be assigned before OK is pressed, since both are
        ' dereferenced here.
        reg.skapadav = progsetting.CurrentUser

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class

Public Class horum
    Public hyresobjekt As hyresobjekt = Nothing
    Public fastighet As Fastighet = Nothing
    Public rumstyp As rum = Nothing
    Public utrustning As Collection
    Public rumsdelar As Collection
    Public bilder As BildCollection = Nothing

    ''' <summary>
    ''' Returns the room type's name, so rumstyp must be set before this is called.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return rumstyp.Namn
    End Function
End Class
