' Designer part of frmAddHyresomkostnader: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddHyresomkostnader
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Belopp:"
        Me.Controls.Add(Me.Label1)
        'TextBox1
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(100, 12)
        Me.TextBox1.Size = New System.Drawing.Size(120, 20)
        Me.TextBox1.Text = "0"
        Me.TextBox1.TabIndex = 0
        Me.Controls.Add(Me.TextBox1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Fr.o.m:"
        Me.Controls.Add(Me.Label2)
        'DateTimePicker1
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Location = New System.Drawing.Point(100, 40)
        Me.DateTimePicker1.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker1.TabIndex = 1
        Me.Controls.Add(Me.DateTimePicker1)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "T.o.m:"
        Me.Controls.Add(Me.Label3)
        'DateTimePicker2
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Location = New System.Drawing.Point(100, 68)
        Me.DateTimePicker2.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker2.TabIndex = 2
        Me.Controls.Add(Me.DateTimePicker2)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(100, 96)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Tills vidare"
        Me.CheckBox1.TabIndex = 3
        Me.Controls.Add(Me.CheckBox1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(104, 130)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 4
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(200, 130)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 5
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 170)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAddHyresomkostnader"
        Me.Text = "Hyresomkostnader"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
