<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAngeköpare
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
        Me.Label1.Text = "Köpare:"
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(120, 15)
        Me.Label2.Size = New System.Drawing.Size(168, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = ""
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 41)
        Me.Label3.Size = New System.Drawing.Size(100, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Andel:"
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown1.Location = New System.Drawing.Point(120, 38)
        Me.NumericUpDown1.Size = New System.Drawing.Size(90, 20)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(12, 67)
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Köpeskilling:"
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2.Location = New System.Drawing.Point(120, 64)
        Me.NumericUpDown2.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Maximum = 1000000000D
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox1.Location = New System.Drawing.Point(12, 92)
        Me.CheckBox1.Size = New System.Drawing.Size(276, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Skicka avier på e-post"
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(132, 125)
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "OK"
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(213, 125)
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Avbryt"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 160)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAngeköpare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Köpare"
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
