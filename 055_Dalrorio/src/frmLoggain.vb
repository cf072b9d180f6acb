''' <summary>
''' The log-in dialog: user name (MaxBox1) and password (MaxBox2). Button1 (OK) and Button2
''' (Avbryt) close it; the caller checks the name and password against Användare.
''' </summary>
Public Class frmLoggain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Användarnamn:"
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(115, 15)
        Me.MaxBox1.Size = New System.Drawing.Size(170, 20)
        Me.MaxBox1.TabIndex = 0
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Lösenord:"
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(115, 45)
        Me.MaxBox2.Size = New System.Drawing.Size(170, 20)
        Me.MaxBox2.TabIndex = 1
        Me.MaxBox2.UseSystemPasswordChar = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(129, 80)
        Me.Button1.Size = New System.Drawing.Size(75, 26)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "OK"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(210, 80)
        Me.Button2.Size = New System.Drawing.Size(75, 26)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Avbryt"
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.MaxBox1, Me.Label2, Me.MaxBox2, Me.Button1, Me.Button2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoggain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Logga in"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmLoggain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Each showing clears the password. Focus goes to the name box only when it is empty, so
        ' if a name is already filled in, the user can type the password at once.
        MaxBox2.Text = ""
        If MaxBox1.Text = "" Then MaxBox1.Focus() Else MaxBox2.Focus()
    End Sub
End Class
