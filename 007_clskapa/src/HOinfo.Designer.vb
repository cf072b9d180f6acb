<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HOinfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents MaxBox7 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox8 As MaxTextBox.MaxBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents MaxBox9 As MaxTextBox.MaxBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox5 As MaxTextBox.MaxBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents MaxBox6 As MaxTextBox.MaxBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.MaxBox1 = New MaxTextBox.MaxBox
        Me.MaxBox2 = New MaxTextBox.MaxBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.MaxBox3 = New MaxTextBox.MaxBox
        Me.MaxBox4 = New MaxTextBox.MaxBox
        Me.MaxBox5 = New MaxTextBox.MaxBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label142 = New System.Windows.Forms.Label
        Me.MaxBox6 = New MaxTextBox.MaxBox
        Me.MaxBox7 = New MaxTextBox.MaxBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.MaxBox8 = New MaxTextBox.MaxBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.MaxBox9 = New MaxTextBox.MaxBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(195, 440)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(86, 43)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Avbryt"
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(83, 440)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(86, 43)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Spara"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 305)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Våning:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Hyresobjektnamn:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 265)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Storlek:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Lgh.nr:"
        '
        'MaxBox1
        '
        Me.MaxBox1.Location = New System.Drawing.Point(8, 24)
        Me.MaxBox1.MaxLength = 15
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Size = New System.Drawing.Size(128, 21)
        Me.MaxBox1.TabIndex = 0
        '
        'MaxBox2
        '
        Me.MaxBox2.Location = New System.Drawing.Point(8, 64)
        Me.MaxBox2.MaxLength = 10
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Size = New System.Drawing.Size(88, 21)
        Me.MaxBox2.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Kategori:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 345)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Årshyra:"
        '
        'MaxBox3
        '
        Me.MaxBox3.Location = New System.Drawing.Point(8, 281)
        Me.MaxBox3.MaxLength = 25
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Size = New System.Drawing.Size(80, 21)
        Me.MaxBox3.TabIndex = 6
        '
        'MaxBox4
        '
        Me.MaxBox4.Location = New System.Drawing.Point(8, 321)
        Me.MaxBox4.MaxLength = 6
        Me.MaxBox4.Name = "MaxBox4"
        Me.MaxBox4.Size = New System.Drawing.Size(104, 21)
        Me.MaxBox4.TabIndex = 7
        '
        'MaxBox5
        '
        Me.MaxBox5.Location = New System.Drawing.Point(8, 361)
        Me.MaxBox5.MaxLength = 10
        Me.MaxBox5.Name = "MaxBox5"
        Me.MaxBox5.Size = New System.Drawing.Size(104, 21)
        Me.MaxBox5.TabIndex = 8
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(8, 201)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(216, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(8, 241)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(216, 21)
        Me.ComboBox2.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 225)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Typ:"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Location = New System.Drawing.Point(8, 153)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(272, 21)
        Me.ComboBox3.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 137)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Adress:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(136, 406)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Objektet gäller t.o.m.:"
        Me.Label8.Visible = False
        '
        'Label142
        '
        Me.Label142.AutoSize = True
        Me.Label142.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label142.Location = New System.Drawing.Point(120, 265)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(72, 13)
        Me.Label142.TabIndex = 56
        Me.Label142.Text = "Andelstal:"
        Me.Label142.Visible = False
        '
        'MaxBox6
        '
        Me.MaxBox6.Enabled = False
        Me.MaxBox6.Location = New System.Drawing.Point(120, 281)
        Me.MaxBox6.MaxLength = 25
        Me.MaxBox6.Name = "MaxBox6"
        Me.MaxBox6.Size = New System.Drawing.Size(112, 21)
        Me.MaxBox6.TabIndex = 9
        Me.MaxBox6.Visible = False
        '
        'MaxBox7
        '
        Me.MaxBox7.Enabled = False
        Me.MaxBox7.Location = New System.Drawing.Point(120, 321)
        Me.MaxBox7.MaxLength = 20
        Me.MaxBox7.Name = "MaxBox7"
        Me.MaxBox7.Size = New System.Drawing.Size(112, 21)
        Me.MaxBox7.TabIndex = 10
        Me.MaxBox7.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(120, 305)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Insats:"
        Me.Label10.Visible = False
        '
        'MaxBox8
        '
        Me.MaxBox8.Location = New System.Drawing.Point(286, 153)
        Me.MaxBox8.MaxLength = 10
        Me.MaxBox8.Name = "MaxBox8"
        Me.MaxBox8.Size = New System.Drawing.Size(68, 21)
        Me.MaxBox8.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(286, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Extra:"
        Me.ToolTip1.SetToolTip(Me.Label11, "t.ex. 1 vån, ö.g. (Syns i aviadress)")
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(245, 281)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(109, 37)
        Me.Button3.TabIndex = 70
        Me.Button3.Text = "Mäklarinfo..."
        Me.ToolTip1.SetToolTip(Me.Button3, "Lägg till fritext till mäklarbilden")
        Me.Button3.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(120, 363)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(96, 17)
        Me.CheckBox1.TabIndex = 62
        Me.CheckBox1.Text = "Odisponibelt"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(120, 386)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(123, 17)
        Me.CheckBox2.TabIndex = 63
        Me.CheckBox2.Text = "Inaktuellt fr.o.m."
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker1.Location = New System.Drawing.Point(245, 383)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(112, 21)
        Me.DateTimePicker1.TabIndex = 64
        Me.DateTimePicker1.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(245, 203)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(95, 17)
        Me.CheckBox3.TabIndex = 65
        Me.CheckBox3.Text = "Har balkong"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(245, 243)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox4.TabIndex = 66
        Me.CheckBox4.Text = "Har altan"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.ForeColor = System.Drawing.Color.Red
        Me.CheckBox5.Location = New System.Drawing.Point(161, 17)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(193, 35)
        Me.CheckBox5.TabIndex = 67
        Me.CheckBox5.Text = "Går EJ hyra ut då hyresgäst bor kvar trots uppsägning."
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.Visible = False
        '
        'MaxBox9
        '
        Me.MaxBox9.Location = New System.Drawing.Point(104, 64)
        Me.MaxBox9.MaxLength = 15
        Me.MaxBox9.Name = "MaxBox9"
        Me.MaxBox9.Size = New System.Drawing.Size(120, 21)
        Me.MaxBox9.TabIndex = 68
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(104, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 13)
        Me.Label9.TabIndex = 69
        Me.Label9.Text = "Mätarnummer:"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Location = New System.Drawing.Point(8, 109)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(346, 21)
        Me.ComboBox4.TabIndex = 71
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 93)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "Fastighet:"
        '
        'HOinfo
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(366, 500)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.MaxBox9)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.MaxBox8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.MaxBox7)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.MaxBox6)
        Me.Controls.Add(Me.Label142)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.MaxBox5)
        Me.Controls.Add(Me.MaxBox4)
        Me.Controls.Add(Me.MaxBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.MaxBox2)
        Me.Controls.Add(Me.MaxBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "HOinfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ändra hyresobjekt"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
