' Designer part of AddTillägg: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddTillägg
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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Kod = New System.Windows.Forms.ComboBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.From = New System.Windows.Forms.DateTimePicker()
        Me.Tom = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Belopp = New MaxTextBox.MaxBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Procent = New MaxTextBox.MaxBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 8)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Tilläggskod:"
        Me.Controls.Add(Me.Label4)
        'Kod
        Me.Kod.Name = "Kod"
        Me.Kod.Location = New System.Drawing.Point(12, 24)
        Me.Kod.Size = New System.Drawing.Size(250, 20)
        Me.Kod.TabIndex = 0
        Me.Kod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.Kod)
        'Button8
        Me.Button8.Name = "Button8"
        Me.Button8.Location = New System.Drawing.Point(268, 23)
        Me.Button8.Size = New System.Drawing.Size(76, 23)
        Me.Button8.Text = "Ny kod"
        Me.Button8.TabIndex = 1
        Me.Button8.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button8)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 63)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Fr.o.m:"
        Me.Controls.Add(Me.Label2)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(140, 63)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "T.o.m:"
        Me.Controls.Add(Me.Label3)
        'ComboBox1
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(12, 79)
        Me.ComboBox1.Size = New System.Drawing.Size(120, 20)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Visible = False
        Me.Controls.Add(Me.ComboBox1)
        'From
        Me.From.Name = "From"
        Me.From.Location = New System.Drawing.Point(12, 79)
        Me.From.Size = New System.Drawing.Size(120, 20)
        Me.From.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.From.TabIndex = 3
        Me.Controls.Add(Me.From)
        'Tom
        Me.Tom.Name = "Tom"
        Me.Tom.Location = New System.Drawing.Point(140, 79)
        Me.Tom.Size = New System.Drawing.Size(120, 20)
        Me.Tom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Tom.TabIndex = 4
        Me.Controls.Add(Me.Tom)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(268, 81)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Tills vidare"
        Me.CheckBox1.TabIndex = 5
        Me.Controls.Add(Me.CheckBox1)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(200, 103)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Index:"
        Me.Label5.Visible = False
        Me.Controls.Add(Me.Label5)
        'ComboBox3
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Location = New System.Drawing.Point(200, 119)
        Me.ComboBox3.Size = New System.Drawing.Size(120, 20)
        Me.ComboBox3.TabIndex = 6
        Me.ComboBox3.Items.AddRange(New Object() {"Index"})
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Visible = False
        Me.Controls.Add(Me.ComboBox3)
        'Button3
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(200, 145)
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.Text = "Ange index..."
        Me.Button3.TabIndex = 7
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        Me.Controls.Add(Me.Button3)
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 103)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Belopp:"
        Me.Controls.Add(Me.Label1)
        'Belopp
        Me.Belopp.Name = "Belopp"
        Me.Belopp.Location = New System.Drawing.Point(12, 119)
        Me.Belopp.Size = New System.Drawing.Size(120, 20)
        Me.Belopp.Text = "0"
        Me.Belopp.TabIndex = 8
        Me.Controls.Add(Me.Belopp)
        'ComboBox2
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Location = New System.Drawing.Point(140, 119)
        Me.ComboBox2.Size = New System.Drawing.Size(120, 20)
        Me.ComboBox2.TabIndex = 9
        Me.ComboBox2.Items.AddRange(New Object() {"per år", "per månad"})
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBox2)
        'Label7
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(268, 123)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "kr"
        Me.Controls.Add(Me.Label7)
        'CheckBox2
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Location = New System.Drawing.Point(12, 157)
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Text = "Procent:"
        Me.CheckBox2.TabIndex = 10
        Me.Controls.Add(Me.CheckBox2)
        'Procent
        Me.Procent.Name = "Procent"
        Me.Procent.Location = New System.Drawing.Point(100, 157)
        Me.Procent.Size = New System.Drawing.Size(60, 20)
        Me.Procent.Text = "0"
        Me.Procent.TabIndex = 11
        Me.Controls.Add(Me.Procent)
        'Label6
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(166, 161)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "%"
        Me.Controls.Add(Me.Label6)
        'CheckBox3
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Location = New System.Drawing.Point(200, 159)
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Text = "Statligt stöd"
        Me.CheckBox3.TabIndex = 12
        Me.Controls.Add(Me.CheckBox3)
        'Label8
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(12, 189)
        Me.Label8.AutoSize = True
        Me.Label8.Text = "Text på avi:"
        Me.Controls.Add(Me.Label8)
        'MaxBox1
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(100, 186)
        Me.MaxBox1.Size = New System.Drawing.Size(244, 20)
        Me.MaxBox1.TabIndex = 13
        Me.MaxBox1.MaxLength = 30
        Me.Controls.Add(Me.MaxBox1)
        'ButtonX1
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Location = New System.Drawing.Point(12, 216)
        Me.ButtonX1.Size = New System.Drawing.Size(76, 28)
        Me.ButtonX1.Text = "Avtal..."
        Me.ButtonX1.TabIndex = 14
        Me.ButtonX1.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.ButtonX1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(160, 216)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 15
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(256, 216)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 16
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(356, 256)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "AddTillägg"
        Me.Text = "Tillägg"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Kod As System.Windows.Forms.ComboBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents From As System.Windows.Forms.DateTimePicker
    Friend WithEvents Tom As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Belopp As MaxTextBox.MaxBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Procent As MaxTextBox.MaxBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
