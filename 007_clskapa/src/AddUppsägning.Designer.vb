' Designer part of AddUppsägning: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddUppsägning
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
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Benämning:"
        Me.Controls.Add(Me.Label1)
        'TextBox1
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(100, 12)
        Me.TextBox1.Size = New System.Drawing.Size(200, 20)
        Me.TextBox1.TabIndex = 0
        Me.Controls.Add(Me.TextBox1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Månader:"
        Me.Controls.Add(Me.Label2)
        'ComboBox1
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(100, 40)
        Me.ComboBox1.Size = New System.Drawing.Size(80, 20)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBox1)
        'MaxBox2
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(100, 40)
        Me.MaxBox2.Size = New System.Drawing.Size(80, 20)
        Me.MaxBox2.TabIndex = 2
        Me.MaxBox2.Visible = False
        Me.Controls.Add(Me.MaxBox2)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(124, 88)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 3
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(220, 88)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 4
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(320, 130)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "AddUppsägning"
        Me.Text = "Uppsägningstid"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
