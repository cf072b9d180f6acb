' Plain designer body of frmPåminnelse (its original designer body is missing): creates the controls the code uses,
' placed plainly inside their panels; the code sets texts, visibility and contents.
Partial Class frmPåminnelse

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button_Tillbaka = New System.Windows.Forms.Button()
        Me.Button_Nästa = New System.Windows.Forms.Button()
        Me.Button_Stäng = New System.Windows.Forms.Button()
        Me.Panel_PK = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel_Avt = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel_Avt1 = New System.Windows.Forms.Panel()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.Panel_Avt2 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Panel_Avt3 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel_Kra = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel_Kra1 = New System.Windows.Forms.Panel()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel_Kra2 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.MaxBox4 = New MaxTextBox.MaxBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Panel_Kra3 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(340, 20)
        Me.Label1.Name = "Label1"
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Label33.Location = New System.Drawing.Point(356, 8)
        Me.Label33.Size = New System.Drawing.Size(340, 20)
        Me.Label33.Name = "Label33"
        Me.Panel1.Controls.Add(Me.Label33)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 34)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Button_Tillbaka.Location = New System.Drawing.Point(8, 8)
        Me.Button_Tillbaka.Size = New System.Drawing.Size(110, 26)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Text = "Button_Tillbaka"
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Button_Nästa.Location = New System.Drawing.Point(126, 8)
        Me.Button_Nästa.Size = New System.Drawing.Size(110, 26)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Text = "Button_Nästa"
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Button_Stäng.Location = New System.Drawing.Point(244, 8)
        Me.Button_Stäng.Size = New System.Drawing.Size(110, 26)
        Me.Button_Stäng.Name = "Button_Stäng"
        Me.Button_Stäng.Text = "Button_Stäng"
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Size = New System.Drawing.Size(340, 20)
        Me.Label3.Name = "Label3"
        Me.Panel_PK.Controls.Add(Me.Label3)
        Me.Button1.Location = New System.Drawing.Point(356, 8)
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Button1"
        Me.Panel_PK.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(474, 8)
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Button2"
        Me.Panel_PK.Controls.Add(Me.Button2)
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Size = New System.Drawing.Size(340, 20)
        Me.Label4.Name = "Label4"
        Me.Panel_Avt.Controls.Add(Me.Label4)
        Me.Label7.Location = New System.Drawing.Point(356, 8)
        Me.Label7.Size = New System.Drawing.Size(340, 20)
        Me.Label7.Name = "Label7"
        Me.Panel_Avt.Controls.Add(Me.Label7)
        Me.Label8.Location = New System.Drawing.Point(8, 34)
        Me.Label8.Size = New System.Drawing.Size(340, 20)
        Me.Label8.Name = "Label8"
        Me.Panel_Avt.Controls.Add(Me.Label8)
        Me.ComboBox3.Location = New System.Drawing.Point(8, 8)
        Me.ComboBox3.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox3.Name = "ComboBox3"
        Me.Panel_Avt1.Controls.Add(Me.ComboBox3)
        Me.TextBox1.Location = New System.Drawing.Point(236, 8)
        Me.TextBox1.Size = New System.Drawing.Size(220, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.Panel_Avt1.Controls.Add(Me.TextBox1)
        Me.Button8.Location = New System.Drawing.Point(464, 8)
        Me.Button8.Size = New System.Drawing.Size(110, 26)
        Me.Button8.Name = "Button8"
        Me.Button8.Text = "Button8"
        Me.Panel_Avt1.Controls.Add(Me.Button8)
        Me.CheckBox2.Location = New System.Drawing.Point(8, 40)
        Me.CheckBox2.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "CheckBox2"
        Me.Panel_Avt1.Controls.Add(Me.CheckBox2)
        Me.ListView4.Location = New System.Drawing.Point(8, 68)
        Me.ListView4.Size = New System.Drawing.Size(700, 170)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.View = System.Windows.Forms.View.Details
        Me.ListView4.FullRowSelect = True
        Me.Panel_Avt1.Controls.Add(Me.ListView4)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Size = New System.Drawing.Size(340, 20)
        Me.Label6.Name = "Label6"
        Me.Panel_Avt2.Controls.Add(Me.Label6)
        Me.ComboBox1.Location = New System.Drawing.Point(356, 8)
        Me.ComboBox1.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox1.Name = "ComboBox1"
        Me.Panel_Avt2.Controls.Add(Me.ComboBox1)
        Me.Label9.Location = New System.Drawing.Point(8, 36)
        Me.Label9.Size = New System.Drawing.Size(340, 20)
        Me.Label9.Name = "Label9"
        Me.Panel_Avt2.Controls.Add(Me.Label9)
        Me.MaxBox1.Location = New System.Drawing.Point(356, 36)
        Me.MaxBox1.Size = New System.Drawing.Size(150, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Panel_Avt2.Controls.Add(Me.MaxBox1)
        Me.Label14.Location = New System.Drawing.Point(8, 64)
        Me.Label14.Size = New System.Drawing.Size(340, 20)
        Me.Label14.Name = "Label14"
        Me.Panel_Avt2.Controls.Add(Me.Label14)
        Me.MaxBox2.Location = New System.Drawing.Point(356, 64)
        Me.MaxBox2.Size = New System.Drawing.Size(150, 22)
        Me.MaxBox2.Name = "MaxBox2"
        Me.Panel_Avt2.Controls.Add(Me.MaxBox2)
        Me.Label15.Location = New System.Drawing.Point(8, 8)
        Me.Label15.Size = New System.Drawing.Size(340, 20)
        Me.Label15.Name = "Label15"
        Me.Panel_Avt3.Controls.Add(Me.Label15)
        Me.Label16.Location = New System.Drawing.Point(356, 8)
        Me.Label16.Size = New System.Drawing.Size(340, 20)
        Me.Label16.Name = "Label16"
        Me.Panel_Avt3.Controls.Add(Me.Label16)
        Me.Label18.Location = New System.Drawing.Point(8, 34)
        Me.Label18.Size = New System.Drawing.Size(340, 20)
        Me.Label18.Name = "Label18"
        Me.Panel_Avt3.Controls.Add(Me.Label18)
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Size = New System.Drawing.Size(340, 20)
        Me.Label5.Name = "Label5"
        Me.Panel_Kra.Controls.Add(Me.Label5)
        Me.Label10.Location = New System.Drawing.Point(356, 8)
        Me.Label10.Size = New System.Drawing.Size(340, 20)
        Me.Label10.Name = "Label10"
        Me.Panel_Kra.Controls.Add(Me.Label10)
        Me.Label11.Location = New System.Drawing.Point(8, 34)
        Me.Label11.Size = New System.Drawing.Size(340, 20)
        Me.Label11.Name = "Label11"
        Me.Panel_Kra.Controls.Add(Me.Label11)
        Me.CheckBox3.Location = New System.Drawing.Point(8, 8)
        Me.CheckBox3.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Text = "CheckBox3"
        Me.Panel_Kra1.Controls.Add(Me.CheckBox3)
        Me.ListView1.Location = New System.Drawing.Point(8, 36)
        Me.ListView1.Size = New System.Drawing.Size(700, 170)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.Panel_Kra1.Controls.Add(Me.ListView1)
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Size = New System.Drawing.Size(340, 20)
        Me.Label19.Name = "Label19"
        Me.Panel_Kra2.Controls.Add(Me.Label19)
        Me.ComboBox6.Location = New System.Drawing.Point(356, 8)
        Me.ComboBox6.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox6.Name = "ComboBox6"
        Me.Panel_Kra2.Controls.Add(Me.ComboBox6)
        Me.Label20.Location = New System.Drawing.Point(8, 36)
        Me.Label20.Size = New System.Drawing.Size(340, 20)
        Me.Label20.Name = "Label20"
        Me.Panel_Kra2.Controls.Add(Me.Label20)
        Me.MaxBox4.Location = New System.Drawing.Point(356, 36)
        Me.MaxBox4.Size = New System.Drawing.Size(150, 22)
        Me.MaxBox4.Name = "MaxBox4"
        Me.Panel_Kra2.Controls.Add(Me.MaxBox4)
        Me.Label21.Location = New System.Drawing.Point(8, 64)
        Me.Label21.Size = New System.Drawing.Size(340, 20)
        Me.Label21.Name = "Label21"
        Me.Panel_Kra2.Controls.Add(Me.Label21)
        Me.MaxBox3.Location = New System.Drawing.Point(356, 64)
        Me.MaxBox3.Size = New System.Drawing.Size(150, 22)
        Me.MaxBox3.Name = "MaxBox3"
        Me.Panel_Kra2.Controls.Add(Me.MaxBox3)
        Me.ComboBox2.Location = New System.Drawing.Point(8, 92)
        Me.ComboBox2.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox2.Name = "ComboBox2"
        Me.Panel_Kra2.Controls.Add(Me.ComboBox2)
        Me.Label12.Location = New System.Drawing.Point(8, 8)
        Me.Label12.Size = New System.Drawing.Size(340, 20)
        Me.Label12.Name = "Label12"
        Me.Panel_Kra3.Controls.Add(Me.Label12)
        Me.Label13.Location = New System.Drawing.Point(356, 8)
        Me.Label13.Size = New System.Drawing.Size(340, 20)
        Me.Label13.Name = "Label13"
        Me.Panel_Kra3.Controls.Add(Me.Label13)
        Me.Label17.Location = New System.Drawing.Point(8, 34)
        Me.Label17.Size = New System.Drawing.Size(340, 20)
        Me.Label17.Name = "Label17"
        Me.Panel_Kra3.Controls.Add(Me.Label17)
        Me.Label23.Location = New System.Drawing.Point(356, 34)
        Me.Label23.Size = New System.Drawing.Size(340, 20)
        Me.Label23.Name = "Label23"
        Me.Panel_Kra3.Controls.Add(Me.Label23)
        Me.Label28.Location = New System.Drawing.Point(8, 60)
        Me.Label28.Size = New System.Drawing.Size(340, 20)
        Me.Label28.Name = "Label28"
        Me.Panel_Kra3.Controls.Add(Me.Label28)
        Me.Label53.Location = New System.Drawing.Point(356, 60)
        Me.Label53.Size = New System.Drawing.Size(340, 20)
        Me.Label53.Name = "Label53"
        Me.Panel_Kra3.Controls.Add(Me.Label53)
        Me.Label54.Location = New System.Drawing.Point(8, 86)
        Me.Label54.Size = New System.Drawing.Size(340, 20)
        Me.Label54.Name = "Label54"
        Me.Panel_Kra3.Controls.Add(Me.Label54)
        Me.Label55.Location = New System.Drawing.Point(356, 86)
        Me.Label55.Size = New System.Drawing.Size(340, 20)
        Me.Label55.Name = "Label55"
        Me.Panel_Kra3.Controls.Add(Me.Label55)
        Me.Label56.Location = New System.Drawing.Point(8, 112)
        Me.Label56.Size = New System.Drawing.Size(340, 20)
        Me.Label56.Name = "Label56"
        Me.Panel_Kra3.Controls.Add(Me.Label56)
        Me.Label57.Location = New System.Drawing.Point(356, 112)
        Me.Label57.Size = New System.Drawing.Size(340, 20)
        Me.Label57.Name = "Label57"
        Me.Panel_Kra3.Controls.Add(Me.Label57)
        Me.Label58.Location = New System.Drawing.Point(8, 138)
        Me.Label58.Size = New System.Drawing.Size(340, 20)
        Me.Label58.Name = "Label58"
        Me.Panel_Kra3.Controls.Add(Me.Label58)
        Me.Label59.Location = New System.Drawing.Point(356, 138)
        Me.Label59.Size = New System.Drawing.Size(340, 20)
        Me.Label59.Name = "Label59"
        Me.Panel_Kra3.Controls.Add(Me.Label59)
        Me.ListView2.Location = New System.Drawing.Point(8, 164)
        Me.ListView2.Size = New System.Drawing.Size(700, 170)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.FullRowSelect = True
        Me.Panel_Kra3.Controls.Add(Me.ListView2)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 340)
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Kra3.Controls.Add(Me.PictureBox2)
        Me.PictureBox3.Location = New System.Drawing.Point(48, 340)
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Kra3.Controls.Add(Me.PictureBox3)
        Me.PictureBox4.Location = New System.Drawing.Point(88, 340)
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Kra3.Controls.Add(Me.PictureBox4)
        Me.PictureBox5.Location = New System.Drawing.Point(128, 340)
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Kra3.Controls.Add(Me.PictureBox5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 56
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Height = 40
        Me.Label1.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Me.Button1.Text = "Påminnelser"
        Me.Button2.Text = "Krav"
        Me.Button8.Text = "Sök"
        Me.Button_Tillbaka.Text = "< Tillbaka"
        Me.Button_Nästa.Text = "Nästa >"
        Me.Button_Stäng.Text = "Stäng"
        Me.CheckBox2.Text = "Markera alla"
        Me.CheckBox3.Text = "Markera alla"
        Me.ListView4.CheckBoxes = True
        Me.ListView1.CheckBoxes = True
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15, Me.ColumnHeader17})
        For Each c As System.Windows.Forms.ColumnHeader In New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader15, Me.ColumnHeader17}
            c.Width = 110
        Next
        Me.ColumnHeader1.Text = "Objekt"
        Me.ColumnHeader2.Text = "Hyresgäst"
        Me.ColumnHeader3.Text = "Förfallodatum"
        Me.ColumnHeader4.Text = "Dagar"
        Me.ColumnHeader5.Text = "Avinr"
        Me.ColumnHeader6.Text = "Rest"
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Text = "Påminnelser och krav"
        Me.Panel_PK.Location = New System.Drawing.Point(0, 58)
        Me.Panel_PK.Size = New System.Drawing.Size(730, 380)
        Me.Panel_PK.Visible = False
        Me.Controls.Add(Me.Panel_PK)
        Me.Panel_Avt.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Avt.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Avt.Visible = False
        Me.Controls.Add(Me.Panel_Avt)
        Me.Panel_Avt1.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Avt1.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Avt1.Visible = False
        Me.Controls.Add(Me.Panel_Avt1)
        Me.Panel_Avt2.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Avt2.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Avt2.Visible = False
        Me.Controls.Add(Me.Panel_Avt2)
        Me.Panel_Avt3.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Avt3.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Avt3.Visible = False
        Me.Controls.Add(Me.Panel_Avt3)
        Me.Panel_Kra.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Kra.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Kra.Visible = False
        Me.Controls.Add(Me.Panel_Kra)
        Me.Panel_Kra1.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Kra1.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Kra1.Visible = False
        Me.Controls.Add(Me.Panel_Kra1)
        Me.Panel_Kra2.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Kra2.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Kra2.Visible = False
        Me.Controls.Add(Me.Panel_Kra2)
        Me.Panel_Kra3.Location = New System.Drawing.Point(0, 58)
        Me.Panel_Kra3.Size = New System.Drawing.Size(730, 380)
        Me.Panel_Kra3.Visible = False
        Me.Controls.Add(Me.Panel_Kra3)
        Me.ClientSize = New System.Drawing.Size(730, 480)
        Me.Name = "frmPåminnelse"
        Me.ResumeLayout(False)
    End Sub
End Class