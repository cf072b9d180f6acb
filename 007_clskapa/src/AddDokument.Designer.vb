' Designer part of AddDokument: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddDokument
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Fil:"
        Me.Controls.Add(Me.Label1)
        'TextBox1
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(110, 12)
        Me.TextBox1.Size = New System.Drawing.Size(250, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.ReadOnly = True
        Me.Controls.Add(Me.TextBox1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(366, 11)
        Me.Button1.Size = New System.Drawing.Size(40, 23)
        Me.Button1.Text = "..."
        Me.Button1.TabIndex = 1
        Me.Button1.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Dokumenttyp:"
        Me.Controls.Add(Me.Label2)
        'ComboBox1
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(110, 42)
        Me.ComboBox1.Size = New System.Drawing.Size(250, 20)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBox1)
        'Button4
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(366, 41)
        Me.Button4.Size = New System.Drawing.Size(40, 23)
        Me.Button4.Text = "Ny"
        Me.Button4.TabIndex = 3
        Me.Button4.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button4)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Beskrivning:"
        Me.Controls.Add(Me.Label3)
        'TextBox2
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Location = New System.Drawing.Point(110, 72)
        Me.TextBox2.Size = New System.Drawing.Size(296, 80)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Multiline = True
        Me.Controls.Add(Me.TextBox2)
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 165)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Koppla till:"
        Me.Controls.Add(Me.Label4)
        'ComboBox2
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Location = New System.Drawing.Point(110, 162)
        Me.ComboBox2.Size = New System.Drawing.Size(296, 20)
        Me.ComboBox2.TabIndex = 5
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBox2)
        'GroupBox1
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(12, 200)
        Me.GroupBox1.Size = New System.Drawing.Size(396, 200)
        Me.GroupBox1.Text = "Förvaltarportal"
        Me.Controls.Add(Me.GroupBox1)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(12, 24)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Exportera till portalen"
        Me.CheckBox1.TabIndex = 6
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        'CheckBox2
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Location = New System.Drawing.Point(12, 50)
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Text = "För attest"
        Me.CheckBox2.TabIndex = 7
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        'CheckBox3
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Location = New System.Drawing.Point(12, 76)
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Text = "Attesterad"
        Me.CheckBox3.TabIndex = 8
        Me.CheckBox3.Enabled = False
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 109)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Mapp:"
        Me.GroupBox1.Controls.Add(Me.Label5)
        'ComboBox3
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Location = New System.Drawing.Point(110, 106)
        Me.ComboBox3.Size = New System.Drawing.Size(270, 20)
        Me.ComboBox3.TabIndex = 9
        Me.ComboBox3.Items.AddRange(New Object() {""})
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        'Label6
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(12, 139)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Namn i portalen:"
        Me.GroupBox1.Controls.Add(Me.Label6)
        'TextBox3
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Location = New System.Drawing.Point(110, 136)
        Me.TextBox3.Size = New System.Drawing.Size(270, 20)
        Me.TextBox3.TabIndex = 10
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(224, 412)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "OK"
        Me.Button2.TabIndex = 11
        Me.Button2.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button2)
        'Button3
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(320, 412)
        Me.Button3.Size = New System.Drawing.Size(88, 28)
        Me.Button3.Text = "Avbryt"
        Me.Button3.TabIndex = 12
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button3)
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(420, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "AddDokument"
        Me.Text = "Lägg till dokument"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
