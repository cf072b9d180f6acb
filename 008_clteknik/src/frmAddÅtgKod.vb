''' <summary>
''' Name and description of an action code. Button1 opens the rule dialog (frmÅtgregel); the rule
''' it returns is kept in Button1.Tag for the caller to save. OK writes the name and description
''' into åtgkod.
''' </summary>
Public Class frmAddÅtgKod
    Public åtgkod As cl_skapa.planåtgkod = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmAddÅtgKod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not åtgkod Is Nothing Then
            MaxBox1.Text = åtgkod.namn
            MaxBox2.Text = åtgkod.beskrivning
            If Not åtgkod.regel Is Nothing Then
                Button1.Tag = åtgkod.regel
                Label3.Text = "Koden har en regel."
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As New frmÅtgregel
        frm.progsetting = progsetting
        frm.Conn = Conn
        If TypeOf Button1.Tag Is cl_skapa.åtgregel Then
            frm.reg = Button1.Tag
        Else
            frm.reg = New cl_skapa.åtgregel
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Button1.Tag = frm.reg
            Label3.Text = "Koden har en regel."
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        If MaxBox1.Text.Trim = "" Then
            MsgBox("Ange ett namn på åtgärdskoden.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If åtgkod Is Nothing Then åtgkod = New cl_skapa.planåtgkod("", 0)
        åtgkod.namn = MaxBox1.Text.Trim
        åtgkod.beskrivning = MaxBox2.Text.Trim
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
