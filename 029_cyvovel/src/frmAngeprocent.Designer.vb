<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAngeprocent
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
        Me.Label1.Size = New System.Drawing.Size(110, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Basår:"
        Me.MaskedTextBox1 = New System.Windows.Forms.MaskedTextBox
        Me.MaskedTextBox1.Location = New System.Drawing.Point(130, 12)
        Me.MaskedTextBox1.Size = New System.Drawing.Size(60, 20)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Mask = "0000"
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Size = New System.Drawing.Size(110, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Bashyra:"
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(130, 38)
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Size = New System.Drawing.Size(110, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Procent:"
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox2.Location = New System.Drawing.Point(130, 64)
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Size = New System.Drawing.Size(110, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Höjs från:"
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1.Location = New System.Drawing.Point(130, 90)
        Me.DateTimePicker1.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label10.Location = New System.Drawing.Point(12, 120)
        Me.Label10.Size = New System.Drawing.Size(276, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Uppräkningen kan inte ändras."
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(132, 155)
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "OK"
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(213, 155)
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Avbryt"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 190)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAngeprocent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Procentuppräkning"
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
