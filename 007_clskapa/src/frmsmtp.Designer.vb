' Designer part of frmsmtp: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsmtp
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.smtp = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'TabControl1
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Size = New System.Drawing.Size(364, 240)
        Me.Controls.Add(Me.TabControl1)
        'TabPage1
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage1.Text = "SMTP"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        'TabPage2
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Text = "Outlook"
        Me.TabControl1.Controls.Add(Me.TabPage2)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 16)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "E-post skickas genom Outlook."
        Me.TabPage2.Controls.Add(Me.Label5)
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "SMTP-server:"
        Me.TabPage1.Controls.Add(Me.Label1)
        'smtp
        Me.smtp.Name = "smtp"
        Me.smtp.Location = New System.Drawing.Point(110, 12)
        Me.smtp.Size = New System.Drawing.Size(200, 20)
        Me.smtp.TabIndex = 0
        Me.TabPage1.Controls.Add(Me.smtp)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Port:"
        Me.TabPage1.Controls.Add(Me.Label2)
        'TextBox1
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(110, 40)
        Me.TextBox1.Size = New System.Drawing.Size(80, 20)
        Me.TextBox1.TabIndex = 1
        Me.TabPage1.Controls.Add(Me.TextBox1)
        'CheckBox3
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Location = New System.Drawing.Point(110, 68)
        Me.CheckBox3.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox3.Text = "Använd SSL"
        Me.CheckBox3.TabIndex = 2
        Me.TabPage1.Controls.Add(Me.CheckBox3)
        'CheckBox2
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Location = New System.Drawing.Point(110, 96)
        Me.CheckBox2.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox2.Text = "Använd standardinloggning"
        Me.CheckBox2.TabIndex = 3
        Me.TabPage1.Controls.Add(Me.CheckBox2)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(110, 124)
        Me.CheckBox1.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox1.Text = "Servern kräver inloggning"
        Me.CheckBox1.TabIndex = 4
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 155)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Användarnamn:"
        Me.TabPage1.Controls.Add(Me.Label3)
        'TextBox2
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Location = New System.Drawing.Point(110, 152)
        Me.TextBox2.Size = New System.Drawing.Size(200, 20)
        Me.TextBox2.TabIndex = 5
        Me.TabPage1.Controls.Add(Me.TextBox2)
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 183)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Lösenord:"
        Me.TabPage1.Controls.Add(Me.Label4)
        'TextBox3
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Location = New System.Drawing.Point(110, 180)
        Me.TextBox3.Size = New System.Drawing.Size(200, 20)
        Me.TextBox3.TabIndex = 6
        Me.TextBox3.PasswordChar = "*"c
        Me.TabPage1.Controls.Add(Me.TextBox3)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(184, 258)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 7
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(280, 258)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 8
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(380, 300)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmsmtp"
        Me.Text = "E-post inställningar"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents smtp As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
