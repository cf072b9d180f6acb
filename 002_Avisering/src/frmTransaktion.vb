''' <summary>
''' Dialog form for entering one transaction row: an account, a debit amount and a credit amount.
''' Before the account button is used, the caller must set conn, progsetting, ägcol and äg, because
''' the lookup hands them to cl_skapa.Class1. Each edit of an amount runs CheckDK, which gates the
''' confirm button. The confirm click then parses both amounts and closes with OK only when exactly
''' one of them is nonzero.
''' </summary>
Public Class frmTransaktion
    Inherits System.Windows.Forms.Form
    Dim myconn As ADODB.Connection
    Dim mytr As newtransrad
    Public tran As newtransrad
    Public progsetting As cl_skapa.progsettings
    Public ägcol As cl_skapa.ÄGCollection = Nothing
    Public äg As cl_skapa.Fastägare = Nothing

    Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property

    Private Sub Get_Bokfkonto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Get_Bokfkonto.Click
        Dim h As New cl_skapa.Class1
        h.ägcol = ägcol
        h.progsetting = progsetting
        Dim x As String
        ' With egenkontoplan set, the lookup receives the owner äg; otherwise it receives Nothing.
        ' progsetting must be assigned before this button is clicked.
        If progsetting.egenkontoplan Then
            x = h.HämtaKonto(myconn, äg, False)
        Else
            x = h.HämtaKonto(myconn, Nothing, False)
        End If
        ' An empty result leaves the current Konto text unchanged.
        If x <> "" Then
            Konto.Text = x
        End If
    End Sub

    Private Sub Datum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Datum.ValueChanged

    End Sub
    ''' <summary>
    ''' Enables the button only when both fields contain non-blank text, and whitespace-only text
    ''' counts as blank. Numeric parsing is left to Button1_Click.
    ''' </summary>
    Sub CheckDK()
        Button1.Enabled = True
        If Debet.Text.Trim = "" Or Kredit.Text.Trim = "" Then
            Button1.Enabled = False
        End If
    End Sub

    Private Sub Debet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Debet.TextChanged
        CheckDK()
    End Sub

    Private Sub Kredit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kredit.TextChanged
        CheckDK()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim aa, bb As Double
        Dim Sp As String = ControlChars.NewLine
        Try
            aa = CDbl(Debet.Text)
        Catch ex As Exception
            MsgBox("Felaktigt värde i fältet för debet.", MsgBoxStyle.Exclamation, "Fel")
            ' Setting DialogResult to None keeps the form open so the user can correct the value.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End Try
        Try
            bb = CDbl(Kredit.Text)
        Catch ex As Exception
            MsgBox("Felaktigt värde i fältet för kredit.", MsgBoxStyle.Exclamation, "Fel")
            Me.DialogResult = DialogResult.None
            Exit Sub
        End Try
        ' Exactly one amount must be nonzero. Debit 100 with credit 0 passes, while 0 and 0, or
        ' 100 and 50, are rejected.
        If (aa = 0 And bb = 0) Or (aa <> 0 And bb <> 0) Then
            MsgBox("Debet eller kredit måste ha ett belopp större än 0." + Sp + "Båda kan heller inte vara 0.", MsgBoxStyle.Exclamation, "Fel belopp i debet eller kredit")
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmTransaktion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim h As New NoticeService
        Me.BackColor = h.Hämtafärg(2)
    End Sub
End Class
