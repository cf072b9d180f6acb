<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQL
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Server:"
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(120, 12)
        Me.TextBox1.Size = New System.Drawing.Size(198, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Size = New System.Drawing.Size(100, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Användare:"
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox2.Location = New System.Drawing.Point(120, 38)
        Me.TextBox2.Size = New System.Drawing.Size(198, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Size = New System.Drawing.Size(100, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Lösenord:"
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox3.Location = New System.Drawing.Point(120, 64)
        Me.TextBox3.Size = New System.Drawing.Size(198, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.UseSystemPasswordChar = True
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Databas:"
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox4.Location = New System.Drawing.Point(120, 90)
        Me.TextBox4.Size = New System.Drawing.Size(198, 20)
        Me.TextBox4.Name = "TextBox4"
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(12, 135)
        Me.Button1.Size = New System.Drawing.Size(100, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Skapa ny"
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(118, 135)
        Me.Button2.Size = New System.Drawing.Size(110, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Använd befintlig"
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button3.Location = New System.Drawing.Point(234, 135)
        Me.Button3.Size = New System.Drawing.Size(84, 25)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Avbryt"
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(330, 175)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSQL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL-databas"
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
