' The plainest layout of the settings dialog (its designer body is missing): the page list (ListBox1) at the
' left, one GroupBox per page filling the rest (shown by ListBox1_SelectedIndexChanged), each page's controls
' placed one under the other by Placera. Advanced sub-pages open with their "Avancerat..." button and close with
' "Tillbaka".
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.Mobilbesiktning = New System.Windows.Forms.GroupBox
        Me.Button73 = New System.Windows.Forms.Button
        Me.Button74 = New System.Windows.Forms.Button
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.Button75 = New System.Windows.Forms.Button
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.ComboBox18 = New System.Windows.Forms.ComboBox
        Me.CheckBox43 = New System.Windows.Forms.CheckBox
        Me.Button77 = New System.Windows.Forms.Button
        Me.Button76 = New System.Windows.Forms.Button
        Me.homeq = New System.Windows.Forms.GroupBox
        Me.MaxBox11 = New MaxTextBox.MaxBox
        Me.Label110 = New System.Windows.Forms.Label
        Me.Button79 = New System.Windows.Forms.Button
        Me.MaxBox13 = New MaxTextBox.MaxBox
        Me.Label113 = New System.Windows.Forms.Label
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Button78 = New System.Windows.Forms.Button
        Me.inkasso = New System.Windows.Forms.GroupBox
        Me.ComboBox21 = New System.Windows.Forms.ComboBox
        Me.Label109 = New System.Windows.Forms.Label
        Me.Button81 = New System.Windows.Forms.Button
        Me.Label112 = New System.Windows.Forms.Label
        Me.ComboBox20 = New System.Windows.Forms.ComboBox
        Me.CheckBox50 = New System.Windows.Forms.CheckBox
        Me.MaxBox15 = New MaxTextBox.MaxBox
        Me.Label115 = New System.Windows.Forms.Label
        Me.Button80 = New System.Windows.Forms.Button
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Label111 = New System.Windows.Forms.Label
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Generella = New System.Windows.Forms.GroupBox
        Me.Avier = New System.Windows.Forms.GroupBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Ekonomi = New System.Windows.Forms.GroupBox
        Me.huvudkatalog = New System.Windows.Forms.TextBox
        Me.Button27 = New System.Windows.Forms.Button
        Me.Label41 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Button28 = New System.Windows.Forms.Button
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.Button29 = New System.Windows.Forms.Button
        Me.Ek_Avanc = New System.Windows.Forms.GroupBox
        Me.Button30 = New System.Windows.Forms.Button
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.Button31 = New System.Windows.Forms.Button
        Me.Inbetalningar1 = New System.Windows.Forms.GroupBox
        Me.Button32 = New System.Windows.Forms.Button
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.Button33 = New System.Windows.Forms.Button
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.Rapporter = New System.Windows.Forms.GroupBox
        Me.CheckBox25 = New System.Windows.Forms.CheckBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.CheckBox26 = New System.Windows.Forms.CheckBox
        Me.CheckBox27 = New System.Windows.Forms.CheckBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Button34 = New System.Windows.Forms.Button
        Me.CheckBox28 = New System.Windows.Forms.CheckBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Button35 = New System.Windows.Forms.Button
        Me.Button36 = New System.Windows.Forms.Button
        Me.CheckBox29 = New System.Windows.Forms.CheckBox
        Me.Button37 = New System.Windows.Forms.Button
        Me.TF1 = New System.Windows.Forms.GroupBox
        Me.Button38 = New System.Windows.Forms.Button
        Me.Button39 = New System.Windows.Forms.Button
        Me.Användare1 = New System.Windows.Forms.GroupBox
        Me.Button42 = New System.Windows.Forms.Button
        Me.Label57 = New System.Windows.Forms.Label
        Me.Button47 = New System.Windows.Forms.Button
        Me.Avt_Betsätt = New System.Windows.Forms.ComboBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.kostb = New System.Windows.Forms.CheckBox
        Me.kst = New System.Windows.Forms.CheckBox
        Me.Databas = New System.Windows.Forms.GroupBox
        Me.minaobjekt = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Utseende = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.färg3 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.färg2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.färg1 = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Autogiro = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Label9 = New System.Windows.Forms.Label
        Me.MaxBox1 = New MaxTextBox.MaxBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Användare = New System.Windows.Forms.GroupBox
        Me.DMB = New System.Windows.Forms.GroupBox
        Me.TF = New System.Windows.Forms.GroupBox
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Button13 = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Button14 = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.Glömejdagar = New MaxTextBox.MaxBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Kontrakt = New GroupBox
        Me.Button15 = New Button
        Me.TabControl1 = New TabControl
        Me.TabPage1 = New TabPage
        Me.TabPage2 = New TabPage
        Me.Button17 = New Button
        Me.Button16 = New Button
        Me.TextBox1 = New TextBox
        Me.Label24 = New Label
        Me.Button3 = New Button
        Me.OpenFileDialog1 = New OpenFileDialog
        Me.FolderBrowserDialog1 = New FolderBrowserDialog
        Me.Label25 = New Label
        Me.Label26 = New Label
        Me.Label27 = New Label
        Me.Label28 = New Label
        Me.TextBox2 = New TextBox
        Me.Button18 = New Button
        Me.Button19 = New Button
        Me.Label86 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.MaxBox5 = New MaxTextBox.MaxBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.Button40 = New System.Windows.Forms.Button
        Me.Button41 = New System.Windows.Forms.Button
        Me.CheckBox31 = New System.Windows.Forms.CheckBox
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Button44 = New System.Windows.Forms.Button
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.SideBar1 = New DevComponents.DotNetBar.SideBar
        Me.SideBarPanelItem1 = New DevComponents.DotNetBar.SideBarPanelItem
        Me.CheckBox32 = New System.Windows.Forms.CheckBox
        Me.Button45 = New System.Windows.Forms.Button
        Me.Avier2 = New System.Windows.Forms.GroupBox
        Me.Button48 = New System.Windows.Forms.Button
        Me.Button46 = New System.Windows.Forms.Button
        Me.Förvaltare = New System.Windows.Forms.GroupBox
        Me.CheckBox34 = New System.Windows.Forms.CheckBox
        Me.CheckBox36 = New System.Windows.Forms.CheckBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.CheckBox33 = New System.Windows.Forms.CheckBox
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Button50 = New System.Windows.Forms.Button
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.CheckBox35 = New System.Windows.Forms.CheckBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.Button52 = New System.Windows.Forms.Button
        Me.Button53 = New System.Windows.Forms.Button
        Me.Generella1 = New System.Windows.Forms.GroupBox
        Me.Button54 = New System.Windows.Forms.Button
        Me.Button51 = New Button
        Me.Label23 = New Label
        Me.Label72 = New Label
        Me.Internet = New GroupBox
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.SwitchButton1 = New DevComponents.DotNetBar.Controls.SwitchButton
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.SwitchButton3 = New DevComponents.DotNetBar.Controls.SwitchButton
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.SwitchButton2 = New DevComponents.DotNetBar.Controls.SwitchButton
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.Label74 = New Label
        Me.Label73 = New Label
        Me.TextBox17 = New TextBox
        Me.CheckBox37 = New CheckBox
        Me.Button55 = New Button
        Me.ComboBox9 = New ComboBox
        Me.Button56 = New Button
        Me.GroupBox15 = New GroupBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.Mark = New System.Windows.Forms.GroupBox
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.Button57 = New System.Windows.Forms.Button
        Me.Label79 = New System.Windows.Forms.Label
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label76 = New System.Windows.Forms.Label
        Me.CheckBox39 = New System.Windows.Forms.CheckBox
        Me.Calberio = New System.Windows.Forms.GroupBox
        Me.Button60 = New System.Windows.Forms.Button
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.Vismaadmin = New System.Windows.Forms.GroupBox
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.StyleManager2 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.Label80 = New System.Windows.Forms.Label
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Button43 = New System.Windows.Forms.Button
        Me.CheckBox41 = New System.Windows.Forms.CheckBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.CheckBox38 = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.MaxBox4 = New MaxTextBox.MaxBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Button10 = New System.Windows.Forms.Button
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.MaxBox2 = New MaxTextBox.MaxBox
        Me.MaxBox3 = New MaxTextBox.MaxBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.Label81 = New System.Windows.Forms.Label
        Me.ComboBox12 = New System.Windows.Forms.ComboBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.Button49 = New System.Windows.Forms.Button
        Me.Button58 = New System.Windows.Forms.Button
        Me.Button59 = New System.Windows.Forms.Button
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.Label83 = New System.Windows.Forms.Label
        Me.CheckBox42 = New System.Windows.Forms.CheckBox
        Me.Label84 = New System.Windows.Forms.Label
        Me.ComboBox14 = New System.Windows.Forms.ComboBox
        Me.Label85 = New System.Windows.Forms.Label
        Me.CheckBox44 = New System.Windows.Forms.CheckBox
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Förvaltarportal = New System.Windows.Forms.GroupBox
        Me.ComboBox15 = New System.Windows.Forms.ComboBox
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label91 = New System.Windows.Forms.Label
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.Label93 = New System.Windows.Forms.Label
        Me.IntegerInput1 = New DevComponents.Editors.IntegerInput
        Me.Button61 = New System.Windows.Forms.Button
        Me.CheckBox45 = New System.Windows.Forms.CheckBox
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.Label94 = New System.Windows.Forms.Label
        Me.Button62 = New System.Windows.Forms.Button
        Me.Generella2 = New System.Windows.Forms.GroupBox
        Me.Button63 = New System.Windows.Forms.Button
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.Label98 = New System.Windows.Forms.Label
        Me.ComboBox16 = New System.Windows.Forms.ComboBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.Button64 = New System.Windows.Forms.Button
        Me.CheckBox30 = New System.Windows.Forms.CheckBox
        Me.efaktura = New System.Windows.Forms.GroupBox
        Me.Button68 = New System.Windows.Forms.Button
        Me.Button69 = New System.Windows.Forms.Button
        Me.MaxBox6 = New MaxTextBox.MaxBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.CheckBox47 = New System.Windows.Forms.CheckBox
        Me.CheckBox49 = New System.Windows.Forms.CheckBox
        Me.MaxBox7 = New MaxTextBox.MaxBox
        Me.Label95 = New System.Windows.Forms.Label
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.Button66 = New System.Windows.Forms.Button
        Me.Label70 = New System.Windows.Forms.Label
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.CheckBox46 = New System.Windows.Forms.CheckBox
        Me.MaxBox8 = New MaxTextBox.MaxBox
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.ComboBox17 = New System.Windows.Forms.ComboBox
        Me.TextBoxX3 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.MaxBox9 = New MaxTextBox.MaxBox
        Me.esignering = New System.Windows.Forms.GroupBox
        Me.MaxBox10 = New MaxTextBox.MaxBox
        Me.Label105 = New System.Windows.Forms.Label
        Me.Button65 = New System.Windows.Forms.Button
        Me.Fortnox = New System.Windows.Forms.GroupBox
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.Button67 = New System.Windows.Forms.Button
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.Boendeportal = New System.Windows.Forms.GroupBox
        Me.Button70 = New System.Windows.Forms.Button
        Me.Button72 = New System.Windows.Forms.Button
        Me.Button71 = New System.Windows.Forms.Button
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label107 = New System.Windows.Forms.Label
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.Inbetalningar = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.Button22 = New System.Windows.Forms.Button
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.SQLserver = New System.Windows.Forms.TextBox
        Me.SQLdatabas = New System.Windows.Forms.TextBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Button24 = New System.Windows.Forms.Button
        Me.Avier1 = New System.Windows.Forms.GroupBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Button23 = New System.Windows.Forms.Button
        Me.Brf = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button26 = New System.Windows.Forms.Button
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.ListView1.View = View.Details : Me.ListView1.FullRowSelect = True
        Me.ListView1.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ColumnHeader1.Text = "Namn" : Me.ColumnHeader2.Text = "Inloggad" : Me.ColumnHeader3.Text = "Utloggning" : Me.ColumnHeader4.Text = "E-post"
        Me.ListView2.View = View.Details : Me.ListView2.FullRowSelect = True
        Me.ListView2.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.ColumnHeader5.Text = "Fastighetsägare" : Me.ColumnHeader6.Text = "API-nyckel" : Me.ColumnHeader7.Text = ""
        Me.ToolStripMenuItem1.Text = "Visa felanmälan" : Me.IntegerInput1.MinValue = 1 : Me.IntegerInput1.MaxValue = 100
        Me.ComboBox20.Name = "ComboBox20" : Me.ComboBox21.Name = "ComboBox21" : Me.CheckBox50.Name = "CheckBox50" : Me.MaxBox15.Name = "MaxBox15"
        Me.CheckBox11.Name = "CheckBox11" : Me.CheckBox12.Name = "CheckBox12" : Me.TextBox4.Name = "TextBox4" : Me.TextBox1.Width = 300 : Me.TextBox18.Width = 300
        Me.Label19.Text = "Lägg upp rum per hyresobjektstyp." : Me.Label21.Text = "Lägg upp utrustning per hyresobjektstyp."
        Me.LabelX1.Text = "Sök efter nyheter" : Me.LabelX4.Text = "Sök efter nya felanmälningar" : Me.LabelX3.Text = "Sök efter nya intresseanmälningar"
        Me.Label101.Text = "Kundnummer:" : Me.Label102.Text = "Lösenord:" : Me.Label69.Text = "Fastighetsägare:"
        Me.ListView3.View = View.Details : Me.ListView3.FullRowSelect = True : Me.ListView3.CheckBoxes = True
        Me.ListView3.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19})
        Me.ColumnHeader8.Text = "Namn" : Me.ColumnHeader9.Text = "Boendeportal" : Me.ColumnHeader10.Text = "Felanmälan" : Me.ColumnHeader14.Text = "Admin" : Me.ColumnHeader15.Text = "Boende" : Me.ColumnHeader16.Text = "Användarnamn" : Me.ColumnHeader17.Text = "www" : Me.ColumnHeader18.Text = "E-post" : Me.ColumnHeader19.Text = "Telefon"
        Me.ListView4.View = View.Details : Me.ListView4.FullRowSelect = True
        Me.ListView4.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13})
        Me.ColumnHeader11.Text = "Namn" : Me.ColumnHeader12.Text = "Användarnamn" : Me.ColumnHeader13.Text = "Lösenord"
        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.ListView3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.SideBar1.Panels.Add(Me.SideBarPanelItem1)
        Me.TabPage1.Text = "SQL Server" : Me.TabPage2.Text = "Databasfil"
        Me.TabControl1.TabPages.AddRange(New TabPage() {Me.TabPage1, Me.TabPage2})
        Me.TabControl1.Size = New Size(400, 120)
        Me.ListView1.Size = New Size(560, 200)
        Me.ListView2.Size = New Size(560, 200)
        Me.ListView3.Size = New Size(560, 200)
        Me.ListView4.Size = New Size(560, 200)
        Me.Button73.Text = "Lägg till användare..."
        Me.Button74.Text = "Ta bort användare"
        Me.Button75.Text = "Hämta besiktningar"
        Me.CheckBox43.Text = "CheckBox43"
        Me.Button77.Text = "Ändra användare..."
        Me.Button76.Text = "Button76"
        Me.Button79.Text = "Button79"
        Me.Button78.Text = "Button78"
        Me.Button81.Text = "Button81"
        Me.CheckBox50.Text = "CheckBox50"
        Me.Button80.Text = "Button80"
        Me.SimpleButton1.Text = "SimpleButton1"
        Me.Button1.Text = "OK"
        Me.Button2.Text = "Avbryt"
        Me.CheckBox1.Text = "Visa guide"
        Me.CheckBox3.Text = "Visa Kom ihåg"
        Me.Button27.Text = "Button27"
        Me.Button28.Text = "Button28"
        Me.CheckBox13.Text = "Skriv journaler direkt"
        Me.Button29.Text = "Avancerat..."
        Me.Button30.Text = "Tillbaka"
        Me.CheckBox17.Text = "Ta bort backade avier"
        Me.GroupBox9.Text = "GroupBox9"
        Me.CheckBox14.Text = "Ange förfallodatum om perioden är gammal"
        Me.Button31.Text = "Avancerat..."
        Me.Button32.Text = "Tillbaka"
        Me.GroupBox12.Text = "GroupBox12"
        Me.CheckBox15.Text = "Hantera överskott"
        Me.CheckBox16.Text = "Hantera underskott"
        Me.Button33.Text = "Button33"
        Me.CheckBox19.Text = "Skapa tillägg på underskott"
        Me.CheckBox18.Text = "Kontera bort underskott"
        Me.CheckBox20.Text = "Skriv kvitto om över- eller underskott"
        Me.GroupBox10.Text = "GroupBox10"
        Me.CheckBox23.Text = "Periodisera årsavier"
        Me.CheckBox22.Text = "Periodisera kvartalsavier"
        Me.CheckBox21.Text = "Periodisera halvårsavier"
        Me.CheckBox25.Text = "Visa personnummer på rapporter"
        Me.CheckBox24.Text = "Visa bostadskön"
        Me.CheckBox26.Text = "Snabba upp aviseringen"
        Me.CheckBox27.Text = "Ta alltid med samaviserade avtal"
        Me.Button34.Text = "Button34"
        Me.CheckBox28.Text = "Spara lösenordet"
        Me.Button35.Text = "Button35"
        Me.Button36.Text = "Button36"
        Me.CheckBox29.Text = "Använd rumsdelar"
        Me.Button37.Text = "Button37"
        Me.TF1.Text = "TF1"
        Me.Button38.Text = "Button38"
        Me.Button39.Text = "Button39"
        Me.Användare1.Text = "Användare1"
        Me.Button42.Text = "Button42"
        Me.Button47.Text = "Button47"
        Me.CheckBox4.Text = "Använd SIE"
        Me.GroupBox1.Text = "GroupBox1"
        Me.kostb.Text = "Använd bolag (kostnadsbärare)"
        Me.kst.Text = "Använd kostnadsställe (Kst)"
        Me.GroupBox2.Text = "Programmets färger"
        Me.Button4.Text = "Standardfärger"
        Me.CheckBox5.Text = "Skriv ej ut avier för autogiro"
        Me.CheckBox6.Text = "Visa autogiromeddelande"
        Me.CheckBox7.Text = "Visa inte autogirokonto"
        Me.Button7.Text = "Ta bort"
        Me.Button8.Text = "Ändra..."
        Me.Button9.Text = "Lägg till..."
        Me.Button11.Text = "Lägg upp rum"
        Me.Button12.Text = "Rumstyper..."
        Me.Button13.Text = "Utrustning..."
        Me.Button14.Text = "Lägg upp utrustning"
        Me.GroupBox3.Text = "Mina objekt visar"
        Me.RadioButton1.Text = "Alla objekt"
        Me.RadioButton2.Text = "Objekten för vald fastighetsägare/fastighet"
        Me.Button15.Text = "Kunduppgifter på webben..."
        Me.Button17.Text = "Välj annan databas..."
        Me.Button16.Text = "Bläddra..."
        Me.Button3.Text = "Button3"
        Me.Button18.Text = "Button18"
        Me.Button19.Text = "Journalval..."
        Me.Button40.Text = "Button40"
        Me.Button41.Text = "Button41"
        Me.CheckBox31.Text = "Visa kontrollfråga innan avierna sparas"
        Me.GroupBox14.Text = "GroupBox14"
        Me.Button44.Text = "Button44"
        Me.CheckBox32.Text = "Ta bort ångrade betalningar"
        Me.Button45.Text = "Avancerat..."
        Me.Button48.Text = "Tillbaka"
        Me.Button46.Text = "OCR-marginaler..."
        Me.CheckBox34.Text = "Egen kontoplan per fastighetsägare"
        Me.CheckBox36.Text = "Visa Kom ihåg per användare"
        Me.CheckBox33.Text = "Bokför outhyrt"
        Me.Button50.Text = "Logga ut användaren"
        Me.CheckBox35.Text = "CheckBox35"
        Me.Button52.Text = "Button52"
        Me.Button53.Text = "Avancerat..."
        Me.Button54.Text = "Tillbaka"
        Me.Button51.Text = "Button51"
        Me.CheckBox37.Text = "Använd deposition"
        Me.Button55.Text = "Button55"
        Me.Button56.Text = "Button56"
        Me.GroupBox15.Text = "GroupBox15"
        Me.Button57.Text = "Button57"
        Me.ButtonX1.Text = "ButtonX1"
        Me.CheckBox39.Text = "Skriv ut depositionskvitto"
        Me.Button60.Text = "Button60"
        Me.ButtonX2.Text = "ButtonX2"
        Me.ButtonX3.Text = "ButtonX3"
        Me.GroupBox13.Text = "GroupBox13"
        Me.Button43.Text = "Button43"
        Me.CheckBox41.Text = "CheckBox41"
        Me.CheckBox40.Text = "CheckBox40"
        Me.GroupBox17.Text = "GroupBox17"
        Me.CheckBox38.Text = "Visa text på avin"
        Me.Button10.Text = "Button10"
        Me.CheckBox8.Text = "Använd dröjsmålsdebitering"
        Me.Button49.Text = "Button49"
        Me.Button58.Text = "Button58"
        Me.Button59.Text = "Button59"
        Me.GroupBox18.Text = "GroupBox18"
        Me.CheckBox42.Text = "CheckBox42"
        Me.CheckBox44.Text = "Ändra förfallodatum för autogiro"
        Me.GroupBox19.Text = "GroupBox19"
        Me.Button6.Text = "Button6"
        Me.Button5.Text = "Skapa medgivandefil..."
        Me.Button61.Text = "Button61"
        Me.CheckBox45.Text = "Koppling till Visma Byråstöd"
        Me.GroupBox20.Text = "GroupBox20"
        Me.Button62.Text = "Avancerat..."
        Me.Button63.Text = "Tillbaka"
        Me.GroupBox22.Text = "GroupBox22"
        Me.Button64.Text = "Button64"
        Me.CheckBox30.Text = "Ta med lägenhetsnummer på adressen"
        Me.Button68.Text = "Button68"
        Me.Button69.Text = "Button69"
        Me.CheckBox47.Text = "CheckBox47"
        Me.CheckBox49.Text = "CheckBox49"
        Me.GroupBox16.Text = "GroupBox16"
        Me.Button66.Text = "Button66"
        Me.CheckBox46.Text = "CheckBox46"
        Me.Button65.Text = "Button65"
        Me.Button67.Text = "Ändra API-nyckel..."
        Me.Button70.Text = "Exportera till boendeportalen"
        Me.Button72.Text = "Markera alla"
        Me.Button71.Text = "Uppdatera"
        Me.GroupBox5.Text = "GroupBox5"
        Me.RadioButton5.Text = "RadioButton5"
        Me.RadioButton6.Text = "RadioButton6"
        Me.Button20.Text = "Rättigheter..."
        Me.Button21.Text = "Skicka meddelande..."
        Me.GroupBox4.Text = "GroupBox4"
        Me.CheckBox9.Text = "Kontrollera OCR-nummer"
        Me.GroupBox6.Text = "Avihuvud"
        Me.RadioButton8.Text = "Fastighetsägarens namn"
        Me.RadioButton7.Text = "Inget"
        Me.RadioButton9.Text = "Fastighetsägarens logotyp"
        Me.Button22.Text = "Button22"
        Me.GroupBox7.Text = "GroupBox7"
        Me.GroupBox8.Text = "GroupBox8"
        Me.CheckBox2.Text = "Ta en backup vid utloggning"
        Me.CheckBox10.Text = "Visa perioden på aviraderna"
        Me.Button24.Text = "Avancerat..."
        Me.Button23.Text = "Tillbaka"
        Me.CheckBox11.Text = "CheckBox11"
        Me.Button25.Text = "Button25"
        Me.Button26.Text = "Button26"
        Me.CheckBox12.Text = "CheckBox12"
        Me.Generella.Text = "Generella inställningar" : Me.Generella.Dock = DockStyle.Fill : Me.Generella.Visible = False
        Me.minaobjekt.Text = "Mina objekt" : Me.minaobjekt.Dock = DockStyle.Fill : Me.minaobjekt.Visible = False
        Me.Inbetalningar.Text = "Inbetalningar" : Me.Inbetalningar.Dock = DockStyle.Fill : Me.Inbetalningar.Visible = False
        Me.Avier.Text = "Avisering/Avier" : Me.Avier.Dock = DockStyle.Fill : Me.Avier.Visible = False
        Me.DMB.Text = "Dröjsmålsdebitering" : Me.DMB.Dock = DockStyle.Fill : Me.DMB.Visible = False
        Me.Autogiro.Text = "Autogiro" : Me.Autogiro.Dock = DockStyle.Fill : Me.Autogiro.Visible = False
        Me.Kontrakt.Text = "Kontrakt" : Me.Kontrakt.Dock = DockStyle.Fill : Me.Kontrakt.Visible = False
        Me.Brf.Text = "Bostadsrätt" : Me.Brf.Dock = DockStyle.Fill : Me.Brf.Visible = False
        Me.Ekonomi.Text = "Ekonomi inställningar" : Me.Ekonomi.Dock = DockStyle.Fill : Me.Ekonomi.Visible = False
        Me.TF.Text = "Teknisk förvaltning" : Me.TF.Dock = DockStyle.Fill : Me.TF.Visible = False
        Me.Databas.Text = "Databashantering" : Me.Databas.Dock = DockStyle.Fill : Me.Databas.Visible = False
        Me.Användare.Text = "Användare" : Me.Användare.Dock = DockStyle.Fill : Me.Användare.Visible = False
        Me.Utseende.Text = "Program utseende" : Me.Utseende.Dock = DockStyle.Fill : Me.Utseende.Visible = False
        Me.Rapporter.Text = "Rapporter" : Me.Rapporter.Dock = DockStyle.Fill : Me.Rapporter.Visible = False
        Me.Calberio.Text = "Kopiera avier..." : Me.Calberio.Dock = DockStyle.Fill : Me.Calberio.Visible = False
        Me.Förvaltarportal.Text = "Förvaltarportal" : Me.Förvaltarportal.Dock = DockStyle.Fill : Me.Förvaltarportal.Visible = False
        Me.Boendeportal.Text = "Boendeportal" : Me.Boendeportal.Dock = DockStyle.Fill : Me.Boendeportal.Visible = False
        Me.efaktura.Text = "E-faktura" : Me.efaktura.Dock = DockStyle.Fill : Me.efaktura.Visible = False
        Me.Förvaltare.Text = "Förvaltarinställningar" : Me.Förvaltare.Dock = DockStyle.Fill : Me.Förvaltare.Visible = False
        Me.inkasso.Text = "Inkasso" : Me.inkasso.Dock = DockStyle.Fill : Me.inkasso.Visible = False
        Me.Vismaadmin.Text = "Integration Visma" : Me.Vismaadmin.Dock = DockStyle.Fill : Me.Vismaadmin.Visible = False
        Me.Fortnox.Text = "Integration Fortnox" : Me.Fortnox.Dock = DockStyle.Fill : Me.Fortnox.Visible = False
        Me.Mobilbesiktning.Text = "Mobil besiktning" : Me.Mobilbesiktning.Dock = DockStyle.Fill : Me.Mobilbesiktning.Visible = False
        Me.esignering.Text = "E-signering" : Me.esignering.Dock = DockStyle.Fill : Me.esignering.Visible = False
        Me.Mark.Text = "Mark´s portal" : Me.Mark.Dock = DockStyle.Fill : Me.Mark.Visible = False
        Me.Internet.Text = "Internet" : Me.Internet.Dock = DockStyle.Fill : Me.Internet.Visible = False
        Me.homeq.Text = "HomeQ" : Me.homeq.Dock = DockStyle.Fill : Me.homeq.Visible = False
        Me.Avier1.Text = "Avisering/Avier, avancerat" : Me.Avier1.Dock = DockStyle.Fill : Me.Avier1.Visible = False
        Me.Avier2.Text = "Avisering/Avier, avancerat" : Me.Avier2.Dock = DockStyle.Fill : Me.Avier2.Visible = False
        Me.Ek_Avanc.Text = "Ekonomi inställningar, avancerat" : Me.Ek_Avanc.Dock = DockStyle.Fill : Me.Ek_Avanc.Visible = False
        Me.Generella1.Text = "Generella inställningar, avancerat" : Me.Generella1.Dock = DockStyle.Fill : Me.Generella1.Visible = False
        Me.Generella2.Text = "Generella inställningar, avancerat" : Me.Generella2.Dock = DockStyle.Fill : Me.Generella2.Visible = False
        Me.Inbetalningar1.Text = "Inbetalningar, avancerat" : Me.Inbetalningar1.Dock = DockStyle.Fill : Me.Inbetalningar1.Visible = False
        Me.Button29.Name = "Button29"
        Me.Button31.Name = "Button31"
        Me.Button45.Name = "Button45"
        Me.Button24.Name = "Button24"
        Me.Button53.Name = "Button53"
        Me.Button62.Name = "Button62"
        Me.Panel1.Dock = DockStyle.Top : Me.Panel1.Height = 40 : Me.Label1.Text = "Inställningar" : Me.Label1.AutoSize = True : Me.Label1.Location = New Point(8, 12)
        Me.PictureBox1.Visible = False
        Me.Panel1.Controls.AddRange(New Control() {Me.Label1, Me.PictureBox1})
        Me.Panel2.Dock = DockStyle.Bottom : Me.Panel2.Height = 40
        Me.Button2.Location = New Point(8, 8) : Me.Button1.Location = New Point(90, 8)
        Me.Panel2.Controls.AddRange(New Control() {Me.Button1, Me.Button2})
        Me.ListBox1.Dock = DockStyle.Left : Me.ListBox1.Width = 200
        Me.SideBar1.Visible = False
        Placera(Me.GroupBox9, Me.TextBox7, Me.Label42, Me.TextBox9, Me.TextBox10, Me.TextBox8, Me.Label44, Me.Label45, Me.Label43)
        Placera(Me.GroupBox12, Me.Label47, Me.Label46, Me.Label50, Me.Label48, Me.Label49, Me.Button33)
        Placera(Me.TF1, Me.Button38, Me.Button39)
        Placera(Me.Användare1, Me.Button42, Me.Label57, Me.Button47)
        Placera(Me.GroupBox2, Me.färg3, Me.Label7, Me.färg2, Me.Label6, Me.färg1, Me.Label5)
        Placera(Me.GroupBox3, Me.RadioButton1, Me.RadioButton2)
        Placera(Me.GroupBox14, Me.PictureBox2, Me.Label60, Me.PictureBox3, Me.Label61, Me.PictureBox4, Me.Label62, Me.Button44, Me.PictureBox5, Me.Label63)
        Placera(Me.GroupBox13, Me.Button43, Me.CheckBox41, Me.CheckBox40)
        Placera(Me.GroupBox17, Me.Label17, Me.Label16, Me.Label15, Me.Button10, Me.Label14, Me.Label13, Me.Label12, Me.Label11, Me.Label81, Me.ComboBox12, Me.Label82, Me.ComboBox13)
        Placera(Me.GroupBox17, Me.Button49, Me.Button58, Me.Button59)
        Placera(Me.GroupBox18, Me.Label83, Me.CheckBox42, Me.Label84, Me.Label85)
        Placera(Me.GroupBox19, Me.Button6)
        Placera(Me.GroupBox20, Me.Label94)
        Placera(Me.GroupBox22, Me.Label56, Me.Button64)
        Placera(Me.GroupBox16, Me.Button66, Me.Label70, Me.ComboBox8, Me.CheckBox46, Me.MaxBox8, Me.Label96, Me.Label97, Me.ComboBox17, Me.Label100, Me.Label99)
        Placera(Me.GroupBox5, Me.RadioButton5, Me.RadioButton6)
        Placera(Me.GroupBox6, Me.RadioButton8, Me.RadioButton7, Me.RadioButton9, Me.Button22)
        Placera(Me.GroupBox7, Me.Label30, Me.Label31, Me.Label32)
        Placera(Me.GroupBox8, Me.Label33, Me.Label34, Me.Label35, Me.Label39)
        Placera(Me.Mobilbesiktning, "Fastighetsägare:", Me.ComboBox18, Me.Button73, Me.Button74, Me.ListView4, Me.Label101, Me.TextBox5, Me.Label102, Me.TextBox23, Me.Button75, Me.Label104, Me.Label103, Me.CheckBox43)
        Placera(Me.Mobilbesiktning, Me.Button77, Me.Button76)
        Placera(Me.homeq, "Användarnamn:", Me.MaxBox13, "Lösenord:", Me.MaxBox11, Me.Label110, Me.Button79, Me.Label113, Me.Button78)
        Placera(Me.inkasso, Me.ComboBox21, Me.Label109, Me.Button81, Me.Label112, Me.ComboBox20, Me.CheckBox50, Me.MaxBox15, Me.Label115, Me.Button80, Me.Label111, Me.SimpleButton1)
        Placera(Me.Generella, Me.CheckBox1, Me.CheckBox3, "Kom ihåg, antal dagar:", Me.Glömejdagar, "Förvalt betalningssätt:", Me.Avt_Betsätt, "Adress för konsumentprisindex (KPI):", Me.TextBox15, Me.Button53, Me.CheckBox37, "Tilläggskod för deposition:", Me.ComboBox9, Me.CheckBox39, Me.Button62, Me.Label2, Me.Label86)
        Placera(Me.Generella, "Avier som läses in:", Me.ComboBox16, Me.Label98, Me.GroupBox7, Me.GroupBox8)
        Placera(Me.Avier, "Avimall:", Me.ComboBox1, Me.CheckBox14, Me.CheckBox23, Me.CheckBox22, Me.CheckBox21, Me.CheckBox26, Me.CheckBox27, Me.CheckBox31, Me.Button45, Me.CheckBox30, Me.GroupBox6, Me.Label3)
        Placera(Me.Avier, "Antal påminnelser innan krav:", Me.TextBox3, Me.CheckBox10, "Visa avinummer eller kategori:", Me.ComboBox4, Me.Button24)
        Placera(Me.Databas, "Huvudkatalog:", Me.huvudkatalog, "SQL Server:", Me.SQLserver, "Databas:", Me.SQLdatabas, "Användare (SQL Server):", Me.TextBox13, "Lösenord (SQL Server):", Me.TextBox14, Me.CheckBox28, Me.GroupBox1, Me.Button15, Me.TabControl1, Me.Button17, Me.CheckBox2)
        Placera(Me.Ek_Avanc, Me.Button27, Me.Label41, Me.TextBox6, Me.Button28, Me.Button30, Me.GroupBox9)
        Placera(Me.Ekonomi, Me.CheckBox13, Me.Button29, Me.CheckBox17, Me.CheckBox4, "Katalog för SIE-filer:", Me.TextBox2, Me.kostb, Me.kst, Me.Button19, Me.CheckBox32, Me.CheckBox33, "Momsredovisningsperiod:", Me.ComboBox14)
        Placera(Me.Inbetalningar, Me.Button31, Me.GroupBox5, Me.GroupBox4, Me.CheckBox9)
        Placera(Me.Inbetalningar1, Me.Button32, Me.CheckBox15, "Högsta överskott (kr):", Me.TextBox11, Me.CheckBox16, "Högsta underskott (kr):", Me.TextBox12, Me.CheckBox18, Me.CheckBox19, "Tilläggskod för underskott:", Me.ComboBox6, Me.CheckBox20, Me.GroupBox12, Me.GroupBox10)
        Placera(Me.Rapporter, Me.CheckBox25, Me.Label51, Me.Label52, Me.Label53, Me.Label40, Me.Button34, Me.Label54, Me.Label55, Me.Button35, Me.Button36, Me.Button37, Me.TF1)
        Placera(Me.Rapporter, Me.Användare1)
        Placera(Me.minaobjekt, Me.CheckBox24, "Sortering:", Me.ComboBox2, Me.GroupBox3, "Antal visade objekt:", Me.IntegerInput1, Me.Label4, Me.Label93)
        Placera(Me.TF, Me.CheckBox29, Me.Button12, Me.Label19, Me.Button11, Me.Button13, Me.Label21, Me.Button14, "Rubrik på felanmälan:", Me.TextBox22, Me.Label18, Me.Label20, Me.Label22)
        Placera(Me.Utseende, Me.GroupBox2, Me.Button4)
        Placera(Me.Autogiro, Me.Label69, Me.ComboBox7, Me.Label8, Me.Label9, "Kundnummer för autogiro:", Me.MaxBox1, Me.CheckBox5, Me.CheckBox6, Me.CheckBox7, "Katalog för autogirofiler:", Me.MaxBox5, Me.CheckBox44, Me.Button5)
        Placera(Me.Användare, Me.Label10, Me.Button7, Me.Button8, Me.Button9, Me.ListView1, Me.CheckBox36, Me.Button50, Me.Button20, Me.Button21)
        Placera(Me.Kontrakt, "Katalog för kontraktsmallar:", Me.TextBox1, Me.Button16, Me.Label24, Me.Button3, Me.Label25, Me.Label26, Me.Label27, Me.Label28, Me.Button18)
        Placera(Me.Avier2, Me.Label58, Me.Label59, Me.Button40, Me.Button41, Me.GroupBox14, Me.Button48, Me.Button46)
        Placera(Me.Förvaltare, Me.CheckBox34, Me.Label66, Me.PictureBox9, Me.Label65, Me.PictureBox8, Me.Label64, Me.PictureBox7, Me.Label29, Me.PictureBox6, Me.Label67, Me.CheckBox35)
        Placera(Me.Förvaltare, Me.Button52)
        Placera(Me.Generella1, Me.Button54, Me.Button51, Me.Label23, Me.Label72)
        Placera(Me.Internet, Me.LabelX1, Me.SwitchButton1, Me.LabelX4, Me.SwitchButton3, Me.LabelX3, Me.SwitchButton2, Me.LabelX2, Me.Label74, Me.Label73, Me.TextBox17, Me.Button55, Me.Button56)
        Placera(Me.Internet, Me.GroupBox15)
        Placera(Me.Mark, Me.Label75, Me.ComboBox10, "Tid:", Me.DateTimeInput1, Me.Button57, Me.Label79, Me.ButtonX1, Me.TextBoxX1, Me.Label76)
        Placera(Me.Calberio, "Fastighetsägare:", Me.ComboBox11, "Katalog:", Me.TextBox18, Me.Button60, Me.Label77, Me.Label78)
        Placera(Me.Vismaadmin, Me.LabelX5, Me.PictureBox22, Me.TextBox16, Me.Label68, Me.ButtonX2, Me.Label80, Me.ButtonX3, Me.GroupBox13, Me.GroupBox17, Me.GroupBox18, Me.GroupBox19, Me.CheckBox45)
        Placera(Me.Vismaadmin, "Katalog:", Me.TextBoxX2, "Gemensam katalog:", Me.TextBoxX3)
        Placera(Me.DMB, Me.CheckBox8, "Ränta (%):", Me.MaxBox2, "Lägsta belopp (kr):", Me.MaxBox3, "Karensdagar:", Me.MaxBox4, "Tilläggskod:", Me.ComboBox3, Me.CheckBox38)
        Placera(Me.Förvaltarportal, "Läsintervall:", Me.ComboBox15, "Port:", Me.TextBox19, Me.Label87, Me.Label90, Me.Label89, Me.Label88, Me.Label92)
        Placera(Me.Generella2, Me.TextBox21, Me.Label91, Me.TextBox20, Me.Button61, Me.GroupBox20, Me.Button63, Me.GroupBox22)
        Placera(Me.efaktura, Me.Button68, Me.Button69, "Katalog för e-fakturor:", Me.MaxBox6, Me.Label71, Me.CheckBox47, Me.CheckBox49, Me.MaxBox7, Me.Label95, Me.GroupBox16)
        Placera(Me.esignering, "Konto-id:", Me.MaxBox9, "Kontonyckel:", Me.MaxBox10, Me.Label106, Me.Label105, Me.Button65)
        Placera(Me.Fortnox, Me.PictureBox10, Me.LabelX6, Me.Button67, Me.ListView2)
        Placera(Me.Boendeportal, Me.Button70, Me.Button72, Me.Button71, Me.ListView3, "Användarnamn:", Me.TextBox25, "Lösenord:", Me.TextBox26, Me.Label108, Me.Label107)
        Placera(Me.Avier1, Me.Label36, Me.Button23)
        Placera(Me.Brf, Me.Label37, Me.ComboBox5, Me.CheckBox11, Me.Button25, Me.Button26, Me.CheckBox12, Me.TextBox4, Me.Label38)
        Me.Controls.AddRange(New Control() {Me.Generella, Me.minaobjekt, Me.Inbetalningar, Me.Avier, Me.DMB, Me.Autogiro, Me.Kontrakt, Me.Brf, Me.Ekonomi, Me.TF, Me.Databas, Me.Användare, Me.Utseende, Me.Rapporter, Me.Calberio, Me.Förvaltarportal, Me.Boendeportal, Me.efaktura, Me.Förvaltare, Me.inkasso, Me.Vismaadmin, Me.Fortnox, Me.Mobilbesiktning, Me.esignering, Me.Mark, Me.Internet, Me.homeq, Me.Avier1, Me.Avier2, Me.Ek_Avanc, Me.Generella1, Me.Generella2, Me.Inbetalningar1})
        Me.Controls.AddRange(New Control() {Me.ListBox1, Me.Panel1, Me.Panel2, Me.SideBar1})
        Me.Text = "Inställningar"
        Me.ClientSize = New Size(1240, 660)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = Me.Button1 : Me.CancelButton = Me.Button2
    End Sub

    ''' <summary>Adds the controls to the container one under the other (a new column when the page is full); a text adds a caption label.</summary>
    Private Sub Placera(ByVal box As Control, ByVal ParamArray delar() As Object)
        Dim x As Integer = 10, y As Integer = 20
        For Each c As Control In box.Controls
            x = Math.Max(x, c.Left)
        Next
        ' Going on below the last column's controls.
        For Each c As Control In box.Controls
            If c.Left = x Then y = Math.Max(y, c.Bottom + 4)
        Next
        For Each del As Object In delar
            ' A text is the caption of the box after it (what the save code stores there).
            Dim c As Control = If(TypeOf del Is String, New Label With {.Text = CStr(del)}, CType(del, Control))
            If TypeOf c Is Label Or TypeOf c Is CheckBox Or TypeOf c Is RadioButton Then c.AutoSize = True
            If TypeOf c Is Button Then c.Width = Math.Max(Math.Max(c.Width, 130), TextRenderer.MeasureText(c.Text, c.Font).Width + 16)
            If TypeOf c Is ComboBox Or TypeOf c Is TextBoxBase Then c.Width = Math.Max(c.Width, 250)
            If TypeOf c Is GroupBox Then c.Size = New Size(330, Math.Max(60, c.Controls.Cast(Of Control).Select(Function(k) k.Bottom + 12).DefaultIfEmpty(0).Max))
            If y + c.Height > 560 And y > 20 Then x += 340 : y = 20
            c.Location = New Point(x, y)
            box.Controls.Add(c)
            y += c.Height + 4
        Next
    End Sub

    Private Sub Undersida_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button29.Click, Button31.Click, Button45.Click, Button24.Click, Button53.Click, Button62.Click, Button30.Click, Button32.Click, Button48.Click, Button23.Click, Button54.Click, Button63.Click
        Dim sida As GroupBox = Nothing
        Select Case CType(sender, Control).Name
            Case "Button29" : sida = Ek_Avanc
            Case "Button31" : sida = Inbetalningar1
            Case "Button45" : sida = Avier2
            Case "Button24" : sida = Avier1
            Case "Button53" : sida = Generella1
            Case "Button62" : sida = Generella2
        End Select
        If sida Is Nothing Then
            CType(CType(sender, Control).Parent, GroupBox).Visible = False
        Else
            sida.Visible = True : sida.BringToFront()
        End If
    End Sub
End Class
