Partial Public Class HGinfo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents MaxBox6 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents HG_Företag As System.Windows.Forms.CheckBox
    Friend WithEvents MaxBox7 As MaxTextBox.MaxBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents MaxBox8 As MaxTextBox.MaxBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label167 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents MaxBox9 As MaxTextBox.MaxBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents MaxBox10 As MaxTextBox.MaxBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Label8 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HGinfo))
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
        Me.MaxBox6 = New MaxTextBox.MaxBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.HG_Företag = New System.Windows.Forms.CheckBox
        Me.MaxBox7 = New MaxTextBox.MaxBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.MaxBox8 = New MaxTextBox.MaxBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label123 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label10 = New System.Windows.Forms.Label
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.Label167 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.MaxBox9 = New MaxTextBox.MaxBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.MaxBox10 = New MaxTextBox.MaxBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(278, 439)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 37)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Avbryt"
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(187, 439)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 37)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Spara"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Telefon arbete:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Namn:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Telefon hem:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(133, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Pers./Org.nummer:"
        '
        'MaxBox1
        '
        Me.MaxBox1.Location = New System.Drawing.Point(8, 24)
        Me.MaxBox1.MaxLength = 50
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Size = New System.Drawing.Size(272, 21)
        Me.MaxBox1.TabIndex = 0
        '
        'MaxBox2
        '
        Me.MaxBox2.Location = New System.Drawing.Point(8, 64)
        Me.MaxBox2.MaxLength = 11
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Size = New System.Drawing.Size(128, 21)
        Me.MaxBox2.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 209)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "E-post:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Mobil:"
        '
        'MaxBox3
        '
        Me.MaxBox3.Location = New System.Drawing.Point(8, 104)
        Me.MaxBox3.MaxLength = 25
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Size = New System.Drawing.Size(144, 21)
        Me.MaxBox3.TabIndex = 4
        '
        'MaxBox4
        '
        Me.MaxBox4.Location = New System.Drawing.Point(8, 144)
        Me.MaxBox4.MaxLength = 25
        Me.MaxBox4.Name = "MaxBox4"
        Me.MaxBox4.Size = New System.Drawing.Size(144, 21)
        Me.MaxBox4.TabIndex = 5
        '
        'MaxBox5
        '
        Me.MaxBox5.Location = New System.Drawing.Point(8, 183)
        Me.MaxBox5.MaxLength = 25
        Me.MaxBox5.Name = "MaxBox5"
        Me.MaxBox5.Size = New System.Drawing.Size(144, 21)
        Me.MaxBox5.TabIndex = 6
        '
        'MaxBox6
        '
        Me.MaxBox6.Location = New System.Drawing.Point(8, 225)
        Me.MaxBox6.MaxLength = 50
        Me.MaxBox6.Name = "MaxBox6"
        Me.MaxBox6.Size = New System.Drawing.Size(272, 21)
        Me.MaxBox6.TabIndex = 7
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(8, 331)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(240, 18)
        Me.CheckBox5.TabIndex = 10
        Me.CheckBox5.Text = "Hyresgästen vill betala med Autogiro"
        '
        'Button11
        '
        Me.Button11.Enabled = False
        Me.Button11.Location = New System.Drawing.Point(8, 357)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(104, 24)
        Me.Button11.TabIndex = 12
        Me.Button11.Text = "Autogiro..."
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 281)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(221, 40)
        Me.CheckBox1.TabIndex = 8
        Me.CheckBox1.Text = "Hyresgästen skall aldrig debiteras dröjsmålsränta"
        Me.CheckBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(128, 365)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 137
        Me.Label6.Text = "Label6"
        Me.Label6.Visible = False
        '
        'HG_Företag
        '
        Me.HG_Företag.Location = New System.Drawing.Point(147, 66)
        Me.HG_Företag.Name = "HG_Företag"
        Me.HG_Företag.Size = New System.Drawing.Size(144, 17)
        Me.HG_Företag.TabIndex = 2
        Me.HG_Företag.Text = "Detta är ett företag"
        '
        'MaxBox7
        '
        Me.MaxBox7.Location = New System.Drawing.Point(158, 104)
        Me.MaxBox7.MaxLength = 25
        Me.MaxBox7.Name = "MaxBox7"
        Me.MaxBox7.Size = New System.Drawing.Size(274, 21)
        Me.MaxBox7.TabIndex = 3
        Me.MaxBox7.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(158, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 139
        Me.Label7.Text = "Attention:"
        Me.Label7.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(232, 281)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(212, 40)
        Me.CheckBox2.TabIndex = 9
        Me.CheckBox2.Text = "Hyresgästen skall visas på avin."
        Me.CheckBox2.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(248, 331)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(175, 18)
        Me.CheckBox3.TabIndex = 11
        Me.CheckBox3.Text = "Skicka avier med e-post."
        '
        'MaxBox8
        '
        Me.MaxBox8.Location = New System.Drawing.Point(288, 24)
        Me.MaxBox8.MaxLength = 25
        Me.MaxBox8.Name = "MaxBox8"
        Me.MaxBox8.Size = New System.Drawing.Size(144, 21)
        Me.MaxBox8.TabIndex = 142
        Me.MaxBox8.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(288, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 13)
        Me.Label8.TabIndex = 143
        Me.Label8.Text = "Befattning:"
        Me.Label8.Visible = False
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(8, 389)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(128, 24)
        Me.Button3.TabIndex = 150
        Me.Button3.Text = "Stödboende"
        Me.Button3.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Yes.ico")
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(288, 66)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(132, 18)
        Me.CheckBox4.TabIndex = 151
        Me.CheckBox4.Text = "Skyddad identitet"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Location = New System.Drawing.Point(161, 144)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(86, 21)
        Me.ComboBox4.TabIndex = 165
        Me.ComboBox4.Visible = False
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.Location = New System.Drawing.Point(161, 128)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(55, 13)
        Me.Label123.TabIndex = 166
        Me.Label123.Text = "Motpart:"
        Me.Label123.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(161, 183)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(119, 21)
        Me.ComboBox1.TabIndex = 167
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Välj om hyresgästen vill ha information på annat språk.")
        Me.ComboBox1.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(161, 167)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 168
        Me.Label9.Text = "Språk:"
        Me.ToolTip1.SetToolTip(Me.Label9, "Välj om hyresgästen vill ha information på annat språk.")
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Enabled = False
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(472, 167)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 13)
        Me.Label10.TabIndex = 172
        Me.Label10.Text = "Sekelsiffra:"
        Me.ToolTip1.SetToolTip(Me.Label10, "Ange 19 eller 20 för en person. 00 för företag.")
        Me.Label10.Visible = False
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownHeight = 150
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.DropDownWidth = 200
        Me.ComboBox13.IntegralHeight = False
        Me.ComboBox13.Location = New System.Drawing.Point(295, 183)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(171, 21)
        Me.ComboBox13.TabIndex = 169
        Me.ComboBox13.Visible = False
        '
        'Label167
        '
        Me.Label167.AutoSize = True
        Me.Label167.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label167.Location = New System.Drawing.Point(295, 167)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(97, 13)
        Me.Label167.TabIndex = 170
        Me.Label167.Text = "e-faktura bank:"
        Me.Label167.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Enabled = False
        Me.ComboBox2.Items.AddRange(New Object() {"19", "20"})
        Me.ComboBox2.Location = New System.Drawing.Point(472, 183)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(71, 21)
        Me.ComboBox2.TabIndex = 173
        Me.ComboBox2.Visible = False
        '
        'MaxBox9
        '
        Me.MaxBox9.Location = New System.Drawing.Point(295, 144)
        Me.MaxBox9.MaxLength = 25
        Me.MaxBox9.Name = "MaxBox9"
        Me.MaxBox9.ReadOnly = True
        Me.MaxBox9.Size = New System.Drawing.Size(159, 21)
        Me.MaxBox9.TabIndex = 174
        Me.MaxBox9.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(295, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(159, 13)
        Me.Label11.TabIndex = 175
        Me.Label11.Text = "Registerkod boendeportal:"
        Me.Label11.Visible = False
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(295, 365)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(171, 24)
        Me.Button4.TabIndex = 176
        Me.Button4.Text = "Avidentifiera boende"
        Me.Button4.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownHeight = 150
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.DropDownWidth = 200
        Me.ComboBox3.IntegralHeight = False
        Me.ComboBox3.Location = New System.Drawing.Point(295, 225)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(171, 21)
        Me.ComboBox3.TabIndex = 177
        Me.ComboBox3.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(295, 209)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 178
        Me.Label13.Text = "Intermediator:"
        Me.Label13.Visible = False
        '
        'MaxBox10
        '
        Me.MaxBox10.Location = New System.Drawing.Point(295, 266)
        Me.MaxBox10.MaxLength = 40
        Me.MaxBox10.Name = "MaxBox10"
        Me.MaxBox10.Size = New System.Drawing.Size(171, 21)
        Me.MaxBox10.TabIndex = 179
        Me.MaxBox10.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(295, 250)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(111, 13)
        Me.Label14.TabIndex = 180
        Me.Label14.Text = "Identitet i BGC fil:"
        Me.Label14.Visible = False
        '
        'Button5
        '
        Me.Button5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button5.Location = New System.Drawing.Point(454, 416)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(72, 37)
        Me.Button5.TabIndex = 181
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        '
        'HGinfo
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(548, 487)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.MaxBox7)
        Me.Controls.Add(Me.MaxBox10)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.MaxBox9)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.ComboBox13)
        Me.Controls.Add(Me.Label167)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label123)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.MaxBox8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.HG_Företag)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.MaxBox6)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.MaxBox5)
        Me.Controls.Add(Me.MaxBox4)
        Me.Controls.Add(Me.MaxBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.MaxBox2)
        Me.Controls.Add(Me.MaxBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "HGinfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ändra hyresgäst"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
