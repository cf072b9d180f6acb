' Dialog that lets the user either undo a payment on a notice or refund part of it, and reports
' the choice only through DialogResult, leaving the caller to read the controls. The caller must
' assign Invoice before the user can pick the refund option, because switching to it reads
' Invoice.belopp and Invoice.rest. A notice with depositionsavi set locks the dialog to the undo
' option.
Imports cl_skapa
Imports cl_Help
Public Class frmÅngrabetalning
    Dim myavi As Notice
    Public progsetting As progsettings


    ''' <summary>
    ''' Button1 stays disabled while MaxBox3 is blank or holds only spaces, so the dialog cannot be
    ''' confirmed without that text.
    ''' </summary>
    Private Sub MaxBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox3.TextChanged
        Button1.Enabled = False
        If MaxBox3.Text.Trim <> "" Then
            Button1.Enabled = True
        End If
    End Sub

    Property Invoice() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
            ' Checking RadioButton1 raises its CheckedChanged handler, which sets the undo caption
            ' and the MaxBox1.Tag text; RadioButton2 is disabled so the refund path cannot be
            ' chosen.
            If myavi.depositionsavi = True Then
                Me.RadioButton1.Checked = True
                Me.RadioButton2.Enabled = False
            End If
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mybel As Double = 0
        If Me.RadioButton2.Checked = True Then

            Try

                ' Implicit conversion of the text to Double; non-numeric text throws and lands in
                ' the Catch below.
                mybel = Me.MaxBox1.Text.Trim

                ' The refund limit is belopp minus rest, the part already paid: belopp 5000 with
                ' rest 1200 allows up to 3800, so 4000 is rejected here and 0 or less by the next
                ' branch.
                If mybel > (Me.Invoice.belopp - Me.Invoice.rest) Then
                    MsgBox("Beloppet får inte vara större än det inbetalda beloppet.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel belopp")
                    Me.MaxBox1.Focus()
                    Exit Sub

                ElseIf mybel <= 0 Then
                    MsgBox("Beloppet får inte vara mindre eller lika med 0 kr.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel belopp")
                    Me.MaxBox1.Focus()
                    Exit Sub

                End If

            Catch ex As Exception
                MsgBox("Du har angivit ett felaktigt belopp.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel belopp")
                Me.MaxBox1.Focus()
                Exit Sub

            End Try

        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmÅngrabetalning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim [myclass] As New NoticeService

        Me.BackColor = [myclass].Hämtafärg(2)


    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            Button1.Text = "Återbetala"
            Me.Label1.Enabled = True
            Me.MaxBox1.Enabled = True
            ' Prefills the whole paid amount, belopp minus rest, as the default refund.
            MaxBox1.Text = Me.Invoice.belopp - Me.Invoice.rest
        Else
            Button1.Text = "Ångra"
            Me.Label1.Enabled = False
            Me.MaxBox1.Enabled = False
            MaxBox1.Text = Me.MaxBox1.Tag
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            Button1.Text = "Ångra"
            Me.Label1.Enabled = False
            Me.MaxBox1.Enabled = False
            MaxBox1.Text = Me.MaxBox1.Tag
        End If

    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Dim myhelp As New cl_skapa.Class1
        Try
            myhelp.ShowHelp("Hjälp\Ångra betalning.rtf")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel när hjälp skulle visas")
        End Try
        myhelp = Nothing

    End Sub
End Class
