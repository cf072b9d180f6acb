' Designer part of frmAddUser: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddUser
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
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MaxBox4 = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Namn:"
        Me.Controls.Add(Me.Label1)
        'MaxBox1
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(12, 28)
        Me.MaxBox1.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox1.TabIndex = 0
        Me.Controls.Add(Me.MaxBox1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 60)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Användarnamn:"
        Me.Controls.Add(Me.Label2)
        'MaxBox2
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(12, 76)
        Me.MaxBox2.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox2.TabIndex = 1
        Me.Controls.Add(Me.MaxBox2)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 108)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Lösenord:"
        Me.Controls.Add(Me.Label3)
        'MaxBox3
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Location = New System.Drawing.Point(12, 124)
        Me.MaxBox3.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox3.TabIndex = 2
        Me.MaxBox3.PasswordChar = "*"c
        Me.Controls.Add(Me.MaxBox3)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 156)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "E-post:"
        Me.Label5.Visible = False
        Me.Controls.Add(Me.Label5)
        'MaxBox4
        Me.MaxBox4.Name = "MaxBox4"
        Me.MaxBox4.Location = New System.Drawing.Point(12, 172)
        Me.MaxBox4.Size = New System.Drawing.Size(270, 20)
        Me.MaxBox4.TabIndex = 3
        Me.MaxBox4.Visible = False
        Me.Controls.Add(Me.MaxBox4)
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 156)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Automatisk utloggning:"
        Me.Controls.Add(Me.Label4)
        'ComboBox1
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(12, 172)
        Me.ComboBox1.Size = New System.Drawing.Size(150, 20)
        Me.ComboBox1.TabIndex = 4
        Me.ComboBox1.Items.AddRange(New Object() {"Aldrig", "15 minuter", "30 minuter", "45 minuter", "1 timma", "2 timmar", "3 timmar", "4 timmar"})
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBox1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(104, 205)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 5
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(200, 205)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 6
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 240)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAddUser"
        Me.Text = "Lägg till användare"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
