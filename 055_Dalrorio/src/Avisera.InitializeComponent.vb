' Plain designer body of Avisera (its original designer body is missing): creates the controls the code uses,
' placed plainly inside their panels; the code sets texts, visibility and contents.
Partial Class Avisera

    ''' <summary>
    ''' Owns ImageList4, ImageList5, Timer1 and ToolTip1, which are the only components constructed
    ''' with Me.components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Sits alone in Panel_Avi11 at the size TreeView1 has in Panel_Avi1.
    ''' </summary>
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Gets a location, size and text, but InitializeComponent never adds it to a panel or to the
    ''' form.
    ''' </summary>
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The only control placed in Panel_Avi4.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Sits in Panel_Jou1 on the row with Label108. ComboBox7, ComboBox6 and ComboBox8 take the
    ''' same place in the Panel_Jou3, Panel_Jou5 and Panel_dep2 rows.
    ''' </summary>
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ComboBoxEx1 and ComboBoxEx2 sit side by side in Panel_Out1. ComboBoxEx3 sits in Panel_Out2
    ''' with CheckBox11 and Label122.
    ''' </summary>
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboBoxEx2 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboBoxEx3 As DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' Uses the short date format and sits in Panel_Inb2, to the right of MaxBox1.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Lies in Panel_Avi2 below the twelve M checkboxes and holds Q1 to Q4.
    ''' </summary>
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents ListView11 As System.Windows.Forms.ListView
    Friend WithEvents ListView12 As System.Windows.Forms.ListView
    Friend WithEvents ListView16 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Has check boxes and five columns, and is the tallest list in Panel_Inb2.
    ''' </summary>
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    ''' <summary>
    ''' The only control in Panel_Inb3. Its four columns end with a payment-date column.
    ''' </summary>
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    ''' <summary>
    ''' Every panel on the form shares this location and size and starts hidden. The code shows them
    ''' one at a time by setting Visible.
    ''' </summary>
    Friend WithEvents Panel_Aviom As System.Windows.Forms.Panel
    Friend WithEvents Panel_Aviom1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Aviom5 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Jou5 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Norjsö As System.Windows.Forms.Panel
    Friend WithEvents Panel_dep1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_dep2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' PictureBox1, PictureBox12 and PictureBox13 share the point (700, 6) and the size 40 by 40.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Sits on the status row at y 496, between Label26 and Label5.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Its size is assigned twice. The later 700 by 300 replaces the first 400 by 70. It carries
    ''' ContextMenu1, whose items are grouped under owner, property, rental object and agreement
    ''' fields.
    ''' </summary>
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Button2, Button3 and Button4 start with their names as text. Near the end,
    ''' InitializeComponent overwrites those texts with journal titles.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' Added as the fifth top-level item of ContextMenu1.
    ''' </summary>
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Builds every control before any other code of the form can reach it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel_Avi = New System.Windows.Forms.Panel()
        Me.Panel_Aviom = New System.Windows.Forms.Panel()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Panel_Aviom1 = New System.Windows.Forms.Panel()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Panel_Aviom5 = New System.Windows.Forms.Panel()
        Me.Panel_Avi1 = New System.Windows.Forms.Panel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Panel_Avi11 = New System.Windows.Forms.Panel()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.Panel_Avi2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.AviÅr = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.M1 = New System.Windows.Forms.CheckBox()
        Me.M2 = New System.Windows.Forms.CheckBox()
        Me.M3 = New System.Windows.Forms.CheckBox()
        Me.M4 = New System.Windows.Forms.CheckBox()
        Me.M5 = New System.Windows.Forms.CheckBox()
        Me.M6 = New System.Windows.Forms.CheckBox()
        Me.M7 = New System.Windows.Forms.CheckBox()
        Me.M8 = New System.Windows.Forms.CheckBox()
        Me.M9 = New System.Windows.Forms.CheckBox()
        Me.M10 = New System.Windows.Forms.CheckBox()
        Me.M11 = New System.Windows.Forms.CheckBox()
        Me.M12 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Q1 = New System.Windows.Forms.CheckBox()
        Me.Q2 = New System.Windows.Forms.CheckBox()
        Me.Q3 = New System.Windows.Forms.CheckBox()
        Me.Q4 = New System.Windows.Forms.CheckBox()
        Me.Panel_Avi3 = New System.Windows.Forms.Panel()
        Me.Månad1 = New System.Windows.Forms.CheckBox()
        Me.Avitext1 = New System.Windows.Forms.RichTextBox()
        Me.AddText1 = New System.Windows.Forms.Button()
        Me.Månad2 = New System.Windows.Forms.CheckBox()
        Me.Avitext2 = New System.Windows.Forms.RichTextBox()
        Me.AddText2 = New System.Windows.Forms.Button()
        Me.Månad3 = New System.Windows.Forms.CheckBox()
        Me.Avitext3 = New System.Windows.Forms.RichTextBox()
        Me.AddText3 = New System.Windows.Forms.Button()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.Panel_Avi4 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel_Avi5 = New System.Windows.Forms.Panel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel_Jou = New System.Windows.Forms.Panel()
        Me.Panel_Jou1 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Panel_Jou2 = New System.Windows.Forms.Panel()
        Me.ListView11 = New System.Windows.Forms.ListView()
        Me.Panel_Jou3 = New System.Windows.Forms.Panel()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.ListView12 = New System.Windows.Forms.ListView()
        Me.Panel_Jou4 = New System.Windows.Forms.Panel()
        Me.Panel_Jou5 = New System.Windows.Forms.Panel()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Panel_dep1 = New System.Windows.Forms.Panel()
        Me.ListView16 = New System.Windows.Forms.ListView()
        Me.Panel_dep2 = New System.Windows.Forms.Panel()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.Panel_Out1 = New System.Windows.Forms.Panel()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboBoxEx2 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.Panel_Out2 = New System.Windows.Forms.Panel()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.ComboBoxEx3 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.Panel_För = New System.Windows.Forms.Panel()
        Me.Panel_För1 = New System.Windows.Forms.Panel()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.Panel_För2 = New System.Windows.Forms.Panel()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.ListView10 = New System.Windows.Forms.ListView()
        Me.Panel_Brev = New System.Windows.Forms.Panel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox22 = New System.Windows.Forms.PictureBox()
        Me.PictureBox23 = New System.Windows.Forms.PictureBox()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.Panel_Brev1 = New System.Windows.Forms.Panel()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.ListView6 = New System.Windows.Forms.ListView()
        Me.Panel_Brev2 = New System.Windows.Forms.Panel()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Panel_Brev3 = New System.Windows.Forms.Panel()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.ListView8 = New System.Windows.Forms.ListView()
        Me.Panel_Brev4 = New System.Windows.Forms.Panel()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ListView7 = New System.Windows.Forms.ListView()
        Me.Panel_Dröj = New System.Windows.Forms.Panel()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Panel_Dröj1 = New System.Windows.Forms.Panel()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.Panel_Inb = New System.Windows.Forms.Panel()
        Me.Panel_Inb1 = New System.Windows.Forms.Panel()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TreeView3 = New System.Windows.Forms.TreeView()
        Me.ListView13 = New System.Windows.Forms.ListView()
        Me.Panel_Inb2 = New System.Windows.Forms.Panel()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.Panel_Inb3 = New System.Windows.Forms.Panel()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Panel_Norjsö = New System.Windows.Forms.Panel()
        Me.Button_Nästa = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Avisätt = New System.Windows.Forms.ColumnHeader()
        Me.Button_Tillbaka = New System.Windows.Forms.Button()
        Me.Avt_förl = New System.Windows.Forms.MenuItem()
        Me.Avt_hyresgäst = New System.Windows.Forms.MenuItem()
        Me.ImageList5 = New System.Windows.Forms.ImageList(Me.components)
        Me.Avt_avisätt = New System.Windows.Forms.MenuItem()
        Me.Avt_betsätt = New System.Windows.Forms.MenuItem()
        Me.Ägare_Pg = New System.Windows.Forms.MenuItem()
        Me.Ägare_Bg = New System.Windows.Forms.MenuItem()
        Me.Ägare_Www = New System.Windows.Forms.MenuItem()
        Me.Ägare_Mobil = New System.Windows.Forms.MenuItem()
        Me.Fast_Kst = New System.Windows.Forms.MenuItem()
        Me.Fast_Bg = New System.Windows.Forms.MenuItem()
        Me.Fast_Pg = New System.Windows.Forms.MenuItem()
        Me.Fast_Anteckning = New System.Windows.Forms.MenuItem()
        Me.HO_Lghnr = New System.Windows.Forms.MenuItem()
        Me.HO_Anteckning = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress = New System.Windows.Forms.MenuItem()
        Me.Avt_Uppsagt = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress1 = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress2 = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress3 = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress4 = New System.Windows.Forms.MenuItem()
        Me.Avt_Aviadress5 = New System.Windows.Forms.MenuItem()
        Me.HO_Gata = New System.Windows.Forms.MenuItem()
        Me.HO_Postnr = New System.Windows.Forms.MenuItem()
        Me.HO_Ort = New System.Windows.Forms.MenuItem()
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader30 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader31 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader32 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader33 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader34 = New System.Windows.Forms.ColumnHeader()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.Ägare = New System.Windows.Forms.MenuItem()
        Me.Fast = New System.Windows.Forms.MenuItem()
        Me.HO = New System.Windows.Forms.MenuItem()
        Me.Avt = New System.Windows.Forms.MenuItem()
        Me.Ägare_namn = New System.Windows.Forms.MenuItem()
        Me.Ägare_orgnummer = New System.Windows.Forms.MenuItem()
        Me.Ägare_adress = New System.Windows.Forms.MenuItem()
        Me.Ägare_postnr = New System.Windows.Forms.MenuItem()
        Me.Ägare_ort = New System.Windows.Forms.MenuItem()
        Me.Ägare_telefon = New System.Windows.Forms.MenuItem()
        Me.Ägare_telefax = New System.Windows.Forms.MenuItem()
        Me.Ägare_epost = New System.Windows.Forms.MenuItem()
        Me.Fast_nr = New System.Windows.Forms.MenuItem()
        Me.Fast_beteckning = New System.Windows.Forms.MenuItem()
        Me.HO_namn = New System.Windows.Forms.MenuItem()
        Me.HO_storlek = New System.Windows.Forms.MenuItem()
        Me.HO_kategori = New System.Windows.Forms.MenuItem()
        Me.HO_typ = New System.Windows.Forms.MenuItem()
        Me.HO_våning = New System.Windows.Forms.MenuItem()
        Me.Avt_from = New System.Windows.Forms.MenuItem()
        Me.Avt_tom = New System.Windows.Forms.MenuItem()
        Me.Avt_upps = New System.Windows.Forms.MenuItem()
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX()
        Me.Button_Stäng = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        Me.Label103.Location = New System.Drawing.Point(8, 8)
        Me.Label103.Size = New System.Drawing.Size(340, 20)
        Me.Label103.Name = "Label103"
        Me.Panel_Aviom.Controls.Add(Me.Label103)
        Me.Label97.Location = New System.Drawing.Point(8, 8)
        Me.Label97.Size = New System.Drawing.Size(340, 20)
        Me.Label97.Name = "Label97"
        Me.Panel_Aviom1.Controls.Add(Me.Label97)
        Me.Label39.Location = New System.Drawing.Point(8, 8)
        Me.Label39.Size = New System.Drawing.Size(340, 20)
        Me.Label39.Name = "Label39"
        Me.Panel_Avi1.Controls.Add(Me.Label39)
        Me.CheckBox1.Location = New System.Drawing.Point(356, 8)
        Me.CheckBox1.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "CheckBox1"
        Me.Panel_Avi1.Controls.Add(Me.CheckBox1)
        Me.TreeView1.Location = New System.Drawing.Point(8, 36)
        Me.TreeView1.Size = New System.Drawing.Size(700, 200)
        Me.TreeView1.Name = "TreeView1"
        Me.Panel_Avi1.Controls.Add(Me.TreeView1)
        Me.ListView2.Location = New System.Drawing.Point(8, 242)
        Me.ListView2.Size = New System.Drawing.Size(700, 170)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.FullRowSelect = True
        Me.Panel_Avi1.Controls.Add(Me.ListView2)
        Me.AdvTree1.Location = New System.Drawing.Point(8, 8)
        Me.AdvTree1.Size = New System.Drawing.Size(700, 200)
        Me.AdvTree1.Name = "AdvTree1"
        Me.Panel_Avi11.Controls.Add(Me.AdvTree1)
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Size = New System.Drawing.Size(340, 20)
        Me.Label7.Name = "Label7"
        Me.Panel_Avi2.Controls.Add(Me.Label7)
        Me.AviÅr.Location = New System.Drawing.Point(356, 8)
        Me.AviÅr.Size = New System.Drawing.Size(220, 22)
        Me.AviÅr.Name = "AviÅr"
        Me.Panel_Avi2.Controls.Add(Me.AviÅr)
        Me.ComboBox4.Location = New System.Drawing.Point(8, 36)
        Me.ComboBox4.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox4.Name = "ComboBox4"
        Me.Panel_Avi2.Controls.Add(Me.ComboBox4)
        Me.M1.Location = New System.Drawing.Point(236, 36)
        Me.M1.Size = New System.Drawing.Size(220, 22)
        Me.M1.Name = "M1"
        Me.M1.Text = "M1"
        Me.Panel_Avi2.Controls.Add(Me.M1)
        Me.M2.Location = New System.Drawing.Point(464, 36)
        Me.M2.Size = New System.Drawing.Size(220, 22)
        Me.M2.Name = "M2"
        Me.M2.Text = "M2"
        Me.Panel_Avi2.Controls.Add(Me.M2)
        Me.M3.Location = New System.Drawing.Point(8, 64)
        Me.M3.Size = New System.Drawing.Size(220, 22)
        Me.M3.Name = "M3"
        Me.M3.Text = "M3"
        Me.Panel_Avi2.Controls.Add(Me.M3)
        Me.M4.Location = New System.Drawing.Point(236, 64)
        Me.M4.Size = New System.Drawing.Size(220, 22)
        Me.M4.Name = "M4"
        Me.M4.Text = "M4"
        Me.Panel_Avi2.Controls.Add(Me.M4)
        Me.M5.Location = New System.Drawing.Point(464, 64)
        Me.M5.Size = New System.Drawing.Size(220, 22)
        Me.M5.Name = "M5"
        Me.M5.Text = "M5"
        Me.Panel_Avi2.Controls.Add(Me.M5)
        Me.M6.Location = New System.Drawing.Point(8, 92)
        Me.M6.Size = New System.Drawing.Size(220, 22)
        Me.M6.Name = "M6"
        Me.M6.Text = "M6"
        Me.Panel_Avi2.Controls.Add(Me.M6)
        Me.M7.Location = New System.Drawing.Point(236, 92)
        Me.M7.Size = New System.Drawing.Size(220, 22)
        Me.M7.Name = "M7"
        Me.M7.Text = "M7"
        Me.Panel_Avi2.Controls.Add(Me.M7)
        Me.M8.Location = New System.Drawing.Point(464, 92)
        Me.M8.Size = New System.Drawing.Size(220, 22)
        Me.M8.Name = "M8"
        Me.M8.Text = "M8"
        Me.Panel_Avi2.Controls.Add(Me.M8)
        Me.M9.Location = New System.Drawing.Point(8, 120)
        Me.M9.Size = New System.Drawing.Size(220, 22)
        Me.M9.Name = "M9"
        Me.M9.Text = "M9"
        Me.Panel_Avi2.Controls.Add(Me.M9)
        Me.M10.Location = New System.Drawing.Point(236, 120)
        Me.M10.Size = New System.Drawing.Size(220, 22)
        Me.M10.Name = "M10"
        Me.M10.Text = "M10"
        Me.Panel_Avi2.Controls.Add(Me.M10)
        Me.M11.Location = New System.Drawing.Point(464, 120)
        Me.M11.Size = New System.Drawing.Size(220, 22)
        Me.M11.Name = "M11"
        Me.M11.Text = "M11"
        Me.Panel_Avi2.Controls.Add(Me.M11)
        Me.M12.Location = New System.Drawing.Point(8, 148)
        Me.M12.Size = New System.Drawing.Size(220, 22)
        Me.M12.Name = "M12"
        Me.M12.Text = "M12"
        Me.Panel_Avi2.Controls.Add(Me.M12)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 176)
        Me.GroupBox3.Size = New System.Drawing.Size(700, 60)
        Me.GroupBox3.Name = "GroupBox3"
        Me.Panel_Avi2.Controls.Add(Me.GroupBox3)
        Me.Q1.Location = New System.Drawing.Point(8, 8)
        Me.Q1.Size = New System.Drawing.Size(220, 22)
        Me.Q1.Name = "Q1"
        Me.Q1.Text = "Q1"
        Me.GroupBox3.Controls.Add(Me.Q1)
        Me.Q2.Location = New System.Drawing.Point(236, 8)
        Me.Q2.Size = New System.Drawing.Size(220, 22)
        Me.Q2.Name = "Q2"
        Me.Q2.Text = "Q2"
        Me.GroupBox3.Controls.Add(Me.Q2)
        Me.Q3.Location = New System.Drawing.Point(464, 8)
        Me.Q3.Size = New System.Drawing.Size(220, 22)
        Me.Q3.Name = "Q3"
        Me.Q3.Text = "Q3"
        Me.GroupBox3.Controls.Add(Me.Q3)
        Me.Q4.Location = New System.Drawing.Point(8, 36)
        Me.Q4.Size = New System.Drawing.Size(220, 22)
        Me.Q4.Name = "Q4"
        Me.Q4.Text = "Q4"
        Me.GroupBox3.Controls.Add(Me.Q4)
        Me.Månad1.Location = New System.Drawing.Point(8, 8)
        Me.Månad1.Size = New System.Drawing.Size(220, 22)
        Me.Månad1.Name = "Månad1"
        Me.Månad1.Text = "Månad1"
        Me.Panel_Avi3.Controls.Add(Me.Månad1)
        Me.Avitext1.Location = New System.Drawing.Point(236, 8)
        Me.Avitext1.Size = New System.Drawing.Size(400, 70)
        Me.Avitext1.Name = "Avitext1"
        Me.Panel_Avi3.Controls.Add(Me.Avitext1)
        Me.AddText1.Location = New System.Drawing.Point(8, 84)
        Me.AddText1.Size = New System.Drawing.Size(110, 26)
        Me.AddText1.Name = "AddText1"
        Me.AddText1.Text = "AddText1"
        Me.Panel_Avi3.Controls.Add(Me.AddText1)
        Me.Månad2.Location = New System.Drawing.Point(126, 84)
        Me.Månad2.Size = New System.Drawing.Size(220, 22)
        Me.Månad2.Name = "Månad2"
        Me.Månad2.Text = "Månad2"
        Me.Panel_Avi3.Controls.Add(Me.Månad2)
        Me.Avitext2.Location = New System.Drawing.Point(8, 116)
        Me.Avitext2.Size = New System.Drawing.Size(400, 70)
        Me.Avitext2.Name = "Avitext2"
        Me.Panel_Avi3.Controls.Add(Me.Avitext2)
        Me.AddText2.Location = New System.Drawing.Point(416, 116)
        Me.AddText2.Size = New System.Drawing.Size(110, 26)
        Me.AddText2.Name = "AddText2"
        Me.AddText2.Text = "AddText2"
        Me.Panel_Avi3.Controls.Add(Me.AddText2)
        Me.Månad3.Location = New System.Drawing.Point(8, 192)
        Me.Månad3.Size = New System.Drawing.Size(220, 22)
        Me.Månad3.Name = "Månad3"
        Me.Månad3.Text = "Månad3"
        Me.Panel_Avi3.Controls.Add(Me.Månad3)
        Me.Avitext3.Location = New System.Drawing.Point(236, 192)
        Me.Avitext3.Size = New System.Drawing.Size(400, 70)
        Me.Avitext3.Name = "Avitext3"
        Me.Panel_Avi3.Controls.Add(Me.Avitext3)
        Me.AddText3.Location = New System.Drawing.Point(8, 268)
        Me.AddText3.Size = New System.Drawing.Size(110, 26)
        Me.AddText3.Name = "AddText3"
        Me.AddText3.Text = "AddText3"
        Me.Panel_Avi3.Controls.Add(Me.AddText3)
        Me.CheckBox14.Location = New System.Drawing.Point(126, 268)
        Me.CheckBox14.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Text = "CheckBox14"
        Me.Panel_Avi3.Controls.Add(Me.CheckBox14)
        Me.ComboBox1.Location = New System.Drawing.Point(8, 8)
        Me.ComboBox1.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox1.Name = "ComboBox1"
        Me.Panel_Avi4.Controls.Add(Me.ComboBox1)
        Me.Button5.Location = New System.Drawing.Point(8, 8)
        Me.Button5.Size = New System.Drawing.Size(110, 26)
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "Button5"
        Me.Panel_Avi5.Controls.Add(Me.Button5)
        Me.ListView1.Location = New System.Drawing.Point(8, 40)
        Me.ListView1.Size = New System.Drawing.Size(700, 170)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.Panel_Avi5.Controls.Add(Me.ListView1)
        Me.Button2.Location = New System.Drawing.Point(8, 8)
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Button2"
        Me.Panel_Jou1.Controls.Add(Me.Button2)
        Me.Button3.Location = New System.Drawing.Point(126, 8)
        Me.Button3.Size = New System.Drawing.Size(110, 26)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Button3"
        Me.Panel_Jou1.Controls.Add(Me.Button3)
        Me.Button4.Location = New System.Drawing.Point(244, 8)
        Me.Button4.Size = New System.Drawing.Size(110, 26)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Button4"
        Me.Panel_Jou1.Controls.Add(Me.Button4)
        Me.Button13.Location = New System.Drawing.Point(362, 8)
        Me.Button13.Size = New System.Drawing.Size(110, 26)
        Me.Button13.Name = "Button13"
        Me.Button13.Text = "Button13"
        Me.Panel_Jou1.Controls.Add(Me.Button13)
        Me.Label92.Location = New System.Drawing.Point(8, 40)
        Me.Label92.Size = New System.Drawing.Size(340, 20)
        Me.Label92.Name = "Label92"
        Me.Panel_Jou1.Controls.Add(Me.Label92)
        Me.Button14.Location = New System.Drawing.Point(356, 40)
        Me.Button14.Size = New System.Drawing.Size(110, 26)
        Me.Button14.Name = "Button14"
        Me.Button14.Text = "Button14"
        Me.Panel_Jou1.Controls.Add(Me.Button14)
        Me.Label93.Location = New System.Drawing.Point(8, 72)
        Me.Label93.Size = New System.Drawing.Size(340, 20)
        Me.Label93.Name = "Label93"
        Me.Panel_Jou1.Controls.Add(Me.Label93)
        Me.Button17.Location = New System.Drawing.Point(356, 72)
        Me.Button17.Size = New System.Drawing.Size(110, 26)
        Me.Button17.Name = "Button17"
        Me.Button17.Text = "Button17"
        Me.Panel_Jou1.Controls.Add(Me.Button17)
        Me.Label108.Location = New System.Drawing.Point(8, 104)
        Me.Label108.Size = New System.Drawing.Size(340, 20)
        Me.Label108.Name = "Label108"
        Me.Panel_Jou1.Controls.Add(Me.Label108)
        Me.ComboBox5.Location = New System.Drawing.Point(356, 104)
        Me.ComboBox5.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox5.Name = "ComboBox5"
        Me.Panel_Jou1.Controls.Add(Me.ComboBox5)
        Me.ListView11.Location = New System.Drawing.Point(8, 8)
        Me.ListView11.Size = New System.Drawing.Size(700, 170)
        Me.ListView11.Name = "ListView11"
        Me.ListView11.View = System.Windows.Forms.View.Details
        Me.ListView11.FullRowSelect = True
        Me.Panel_Jou2.Controls.Add(Me.ListView11)
        Me.Label79.Location = New System.Drawing.Point(8, 8)
        Me.Label79.Size = New System.Drawing.Size(340, 20)
        Me.Label79.Name = "Label79"
        Me.Panel_Jou3.Controls.Add(Me.Label79)
        Me.Button15.Location = New System.Drawing.Point(356, 8)
        Me.Button15.Size = New System.Drawing.Size(110, 26)
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "Button15"
        Me.Panel_Jou3.Controls.Add(Me.Button15)
        Me.ComboBox7.Location = New System.Drawing.Point(474, 8)
        Me.ComboBox7.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox7.Name = "ComboBox7"
        Me.Panel_Jou3.Controls.Add(Me.ComboBox7)
        Me.CheckBox7.Location = New System.Drawing.Point(8, 40)
        Me.CheckBox7.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Text = "CheckBox7"
        Me.Panel_Jou3.Controls.Add(Me.CheckBox7)
        Me.Label95.Location = New System.Drawing.Point(236, 40)
        Me.Label95.Size = New System.Drawing.Size(340, 20)
        Me.Label95.Name = "Label95"
        Me.Panel_Jou3.Controls.Add(Me.Label95)
        Me.ListView12.Location = New System.Drawing.Point(8, 68)
        Me.ListView12.Size = New System.Drawing.Size(700, 170)
        Me.ListView12.Name = "ListView12"
        Me.ListView12.View = System.Windows.Forms.View.Details
        Me.ListView12.FullRowSelect = True
        Me.Panel_Jou3.Controls.Add(Me.ListView12)
        Me.Label88.Location = New System.Drawing.Point(8, 8)
        Me.Label88.Size = New System.Drawing.Size(340, 20)
        Me.Label88.Name = "Label88"
        Me.Panel_Jou5.Controls.Add(Me.Label88)
        Me.Button16.Location = New System.Drawing.Point(356, 8)
        Me.Button16.Size = New System.Drawing.Size(110, 26)
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "Button16"
        Me.Panel_Jou5.Controls.Add(Me.Button16)
        Me.ComboBox6.Location = New System.Drawing.Point(474, 8)
        Me.ComboBox6.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox6.Name = "ComboBox6"
        Me.Panel_Jou5.Controls.Add(Me.ComboBox6)
        Me.CheckBox8.Location = New System.Drawing.Point(8, 40)
        Me.CheckBox8.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Text = "CheckBox8"
        Me.Panel_Jou5.Controls.Add(Me.CheckBox8)
        Me.Label94.Location = New System.Drawing.Point(236, 40)
        Me.Label94.Size = New System.Drawing.Size(340, 20)
        Me.Label94.Name = "Label94"
        Me.Panel_Jou5.Controls.Add(Me.Label94)
        Me.ListView16.Location = New System.Drawing.Point(8, 8)
        Me.ListView16.Size = New System.Drawing.Size(700, 170)
        Me.ListView16.Name = "ListView16"
        Me.ListView16.View = System.Windows.Forms.View.Details
        Me.ListView16.FullRowSelect = True
        Me.Panel_dep1.Controls.Add(Me.ListView16)
        Me.Label119.Location = New System.Drawing.Point(8, 8)
        Me.Label119.Size = New System.Drawing.Size(340, 20)
        Me.Label119.Name = "Label119"
        Me.Panel_dep2.Controls.Add(Me.Label119)
        Me.ComboBox8.Location = New System.Drawing.Point(356, 8)
        Me.ComboBox8.Size = New System.Drawing.Size(220, 22)
        Me.ComboBox8.Name = "ComboBox8"
        Me.Panel_dep2.Controls.Add(Me.ComboBox8)
        Me.CheckBox12.Location = New System.Drawing.Point(8, 36)
        Me.CheckBox12.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Text = "CheckBox12"
        Me.Panel_dep2.Controls.Add(Me.CheckBox12)
        Me.Label118.Location = New System.Drawing.Point(236, 36)
        Me.Label118.Size = New System.Drawing.Size(340, 20)
        Me.Label118.Name = "Label118"
        Me.Panel_dep2.Controls.Add(Me.Label118)
        Me.ComboBoxEx1.Location = New System.Drawing.Point(8, 8)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(220, 22)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.Panel_Out1.Controls.Add(Me.ComboBoxEx1)
        Me.ComboBoxEx2.Location = New System.Drawing.Point(236, 8)
        Me.ComboBoxEx2.Size = New System.Drawing.Size(220, 22)
        Me.ComboBoxEx2.Name = "ComboBoxEx2"
        Me.Panel_Out1.Controls.Add(Me.ComboBoxEx2)
        Me.Label112.Location = New System.Drawing.Point(8, 8)
        Me.Label112.Size = New System.Drawing.Size(340, 20)
        Me.Label112.Name = "Label112"
        Me.Panel_Out2.Controls.Add(Me.Label112)
        Me.ComboBoxEx3.Location = New System.Drawing.Point(356, 8)
        Me.ComboBoxEx3.Size = New System.Drawing.Size(220, 22)
        Me.ComboBoxEx3.Name = "ComboBoxEx3"
        Me.Panel_Out2.Controls.Add(Me.ComboBoxEx3)
        Me.CheckBox11.Location = New System.Drawing.Point(8, 36)
        Me.CheckBox11.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Text = "CheckBox11"
        Me.Panel_Out2.Controls.Add(Me.CheckBox11)
        Me.Label122.Location = New System.Drawing.Point(236, 36)
        Me.Label122.Size = New System.Drawing.Size(340, 20)
        Me.Label122.Name = "Label122"
        Me.Panel_Out2.Controls.Add(Me.Label122)
        Me.ListView9.Location = New System.Drawing.Point(8, 8)
        Me.ListView9.Size = New System.Drawing.Size(700, 170)
        Me.ListView9.Name = "ListView9"
        Me.ListView9.View = System.Windows.Forms.View.Details
        Me.ListView9.FullRowSelect = True
        Me.ListView9.Columns.Add("Objekt", 260)
        Me.ListView9.Columns.Add("Hyresgäst", 200)
        Me.ListView9.Columns.Add("Belopp", 90, System.Windows.Forms.HorizontalAlignment.Right)
        Me.Panel_För1.Controls.Add(Me.ListView9)
        Me.Label73.Location = New System.Drawing.Point(8, 8)
        Me.Label73.Size = New System.Drawing.Size(340, 20)
        Me.Label73.Name = "Label73"
        Me.Panel_För2.Controls.Add(Me.Label73)
        Me.RadioButton1.Location = New System.Drawing.Point(356, 8)
        Me.RadioButton1.Size = New System.Drawing.Size(350, 22)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "Använd datum då förskottet kom in."
        Me.RadioButton1.Checked = True
        Me.Panel_För2.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Location = New System.Drawing.Point(8, 36)
        Me.RadioButton2.Size = New System.Drawing.Size(220, 22)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "Använd avins förfallodatum"
        Me.Panel_För2.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Location = New System.Drawing.Point(236, 36)
        Me.RadioButton3.Size = New System.Drawing.Size(220, 22)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "Använd datum:"
        Me.Panel_För2.Controls.Add(Me.RadioButton3)
        Me.DateTimePicker2.Location = New System.Drawing.Point(464, 36)
        Me.DateTimePicker2.Size = New System.Drawing.Size(150, 22)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.Panel_För2.Controls.Add(Me.DateTimePicker2)
        Me.ListView10.Location = New System.Drawing.Point(8, 64)
        Me.ListView10.Size = New System.Drawing.Size(700, 170)
        Me.ListView10.Name = "ListView10"
        Me.ListView10.View = System.Windows.Forms.View.Details
        Me.ListView10.FullRowSelect = True
        Me.ListView10.Columns.Add("Avinummer", 90)
        Me.ListView10.Columns.Add("Belopp", 90, System.Windows.Forms.HorizontalAlignment.Right)
        Me.ListView10.Columns.Add("Rest", 90, System.Windows.Forms.HorizontalAlignment.Right)
        Me.ListView10.Columns.Add("Förfallodatum", 100)
        Me.Panel_För2.Controls.Add(Me.ListView10)
        Me.Label48.Location = New System.Drawing.Point(8, 8)
        Me.Label48.Size = New System.Drawing.Size(340, 20)
        Me.Label48.Name = "Label48"
        Me.Panel_Brev.Controls.Add(Me.Label48)
        Me.Label50.Location = New System.Drawing.Point(356, 8)
        Me.Label50.Size = New System.Drawing.Size(340, 20)
        Me.Label50.Name = "Label50"
        Me.Panel_Brev.Controls.Add(Me.Label50)
        Me.Label51.Location = New System.Drawing.Point(8, 34)
        Me.Label51.Size = New System.Drawing.Size(340, 20)
        Me.Label51.Name = "Label51"
        Me.Panel_Brev.Controls.Add(Me.Label51)
        Me.Label52.Location = New System.Drawing.Point(356, 34)
        Me.Label52.Size = New System.Drawing.Size(340, 20)
        Me.Label52.Name = "Label52"
        Me.Panel_Brev.Controls.Add(Me.Label52)
        Me.Label56.Location = New System.Drawing.Point(8, 60)
        Me.Label56.Size = New System.Drawing.Size(340, 20)
        Me.Label56.Name = "Label56"
        Me.Panel_Brev.Controls.Add(Me.Label56)
        Me.Label57.Location = New System.Drawing.Point(356, 60)
        Me.Label57.Size = New System.Drawing.Size(340, 20)
        Me.Label57.Name = "Label57"
        Me.Panel_Brev.Controls.Add(Me.Label57)
        Me.Label58.Location = New System.Drawing.Point(8, 86)
        Me.Label58.Size = New System.Drawing.Size(340, 20)
        Me.Label58.Name = "Label58"
        Me.Panel_Brev.Controls.Add(Me.Label58)
        Me.Label60.Location = New System.Drawing.Point(356, 86)
        Me.Label60.Size = New System.Drawing.Size(340, 20)
        Me.Label60.Name = "Label60"
        Me.Panel_Brev.Controls.Add(Me.Label60)
        Me.Label61.Location = New System.Drawing.Point(8, 112)
        Me.Label61.Size = New System.Drawing.Size(340, 20)
        Me.Label61.Name = "Label61"
        Me.Panel_Brev.Controls.Add(Me.Label61)
        Me.Label62.Location = New System.Drawing.Point(356, 112)
        Me.Label62.Size = New System.Drawing.Size(340, 20)
        Me.Label62.Name = "Label62"
        Me.Panel_Brev.Controls.Add(Me.Label62)
        Me.PictureBox14.Location = New System.Drawing.Point(8, 138)
        Me.PictureBox14.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Brev.Controls.Add(Me.PictureBox14)
        Me.PictureBox22.Location = New System.Drawing.Point(48, 138)
        Me.PictureBox22.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Brev.Controls.Add(Me.PictureBox22)
        Me.PictureBox23.Location = New System.Drawing.Point(88, 138)
        Me.PictureBox23.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Brev.Controls.Add(Me.PictureBox23)
        Me.PictureBox24.Location = New System.Drawing.Point(128, 138)
        Me.PictureBox24.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Brev.Controls.Add(Me.PictureBox24)
        Me.Label53.Location = New System.Drawing.Point(8, 8)
        Me.Label53.Size = New System.Drawing.Size(340, 20)
        Me.Label53.Name = "Label53"
        Me.Panel_Brev1.Controls.Add(Me.Label53)
        Me.TextBox1.Location = New System.Drawing.Point(356, 8)
        Me.TextBox1.Size = New System.Drawing.Size(220, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.Panel_Brev1.Controls.Add(Me.TextBox1)
        Me.Button10.Location = New System.Drawing.Point(584, 8)
        Me.Button10.Size = New System.Drawing.Size(110, 26)
        Me.Button10.Name = "Button10"
        Me.Button10.Text = "Ändra mall"
        Me.Panel_Brev1.Controls.Add(Me.Button10)
        Me.PictureBox15.Location = New System.Drawing.Point(8, 40)
        Me.PictureBox15.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Panel_Brev1.Controls.Add(Me.PictureBox15)
        Me.Label54.Location = New System.Drawing.Point(48, 40)
        Me.Label54.Size = New System.Drawing.Size(340, 20)
        Me.Label54.Name = "Label54"
        Me.Panel_Brev1.Controls.Add(Me.Label54)
        Me.ListView6.Location = New System.Drawing.Point(8, 78)
        Me.ListView6.Size = New System.Drawing.Size(700, 170)
        Me.ListView6.Name = "ListView6"
        Me.ListView6.View = System.Windows.Forms.View.Details
        Me.ListView6.FullRowSelect = True
        Me.Panel_Brev1.Controls.Add(Me.ListView6)
        Me.Label55.Location = New System.Drawing.Point(8, 8)
        Me.Label55.Size = New System.Drawing.Size(340, 20)
        Me.Label55.Name = "Label55"
        Me.Panel_Brev2.Controls.Add(Me.Label55)
        Me.Button7.Location = New System.Drawing.Point(356, 8)
        Me.Button7.Size = New System.Drawing.Size(110, 26)
        Me.Button7.Name = "Button7"
        Me.Button7.Text = "Button7"
        Me.Panel_Brev2.Controls.Add(Me.Button7)
        Me.Button8.Location = New System.Drawing.Point(474, 8)
        Me.Button8.Size = New System.Drawing.Size(110, 26)
        Me.Button8.Name = "Button8"
        Me.Button8.Text = "Button8"
        Me.Panel_Brev2.Controls.Add(Me.Button8)
        Me.Button9.Location = New System.Drawing.Point(592, 8)
        Me.Button9.Size = New System.Drawing.Size(110, 26)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "Button9"
        Me.Panel_Brev2.Controls.Add(Me.Button9)
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 40)
        Me.RichTextBox1.Size = New System.Drawing.Size(400, 70)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.Panel_Brev2.Controls.Add(Me.RichTextBox1)
        Me.Label59.Location = New System.Drawing.Point(8, 8)
        Me.Label59.Size = New System.Drawing.Size(340, 20)
        Me.Label59.Name = "Label59"
        Me.Panel_Brev3.Controls.Add(Me.Label59)
        Me.CheckBox5.Location = New System.Drawing.Point(356, 8)
        Me.CheckBox5.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Text = "CheckBox5"
        Me.Panel_Brev3.Controls.Add(Me.CheckBox5)
        Me.TreeView2.Location = New System.Drawing.Point(8, 36)
        Me.TreeView2.Size = New System.Drawing.Size(700, 200)
        Me.TreeView2.Name = "TreeView2"
        Me.Panel_Brev3.Controls.Add(Me.TreeView2)
        Me.ListView8.Location = New System.Drawing.Point(8, 242)
        Me.ListView8.Size = New System.Drawing.Size(700, 170)
        Me.ListView8.Name = "ListView8"
        Me.ListView8.View = System.Windows.Forms.View.Details
        Me.ListView8.FullRowSelect = True
        Me.Panel_Brev3.Controls.Add(Me.ListView8)
        Me.Label63.Location = New System.Drawing.Point(8, 8)
        Me.Label63.Size = New System.Drawing.Size(340, 20)
        Me.Label63.Name = "Label63"
        Me.Panel_Brev4.Controls.Add(Me.Label63)
        Me.ListView7.Location = New System.Drawing.Point(8, 34)
        Me.ListView7.Size = New System.Drawing.Size(700, 170)
        Me.ListView7.Name = "ListView7"
        Me.ListView7.View = System.Windows.Forms.View.Details
        Me.ListView7.FullRowSelect = True
        Me.Panel_Brev4.Controls.Add(Me.ListView7)
        Me.ListView3.Location = New System.Drawing.Point(8, 8)
        Me.ListView3.Size = New System.Drawing.Size(700, 170)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.View = System.Windows.Forms.View.Details
        Me.ListView3.FullRowSelect = True
        Me.Panel_Dröj1.Controls.Add(Me.ListView3)
        ' Panel_Inb: the owner's bankgiro/plusgiro account and the period the payments are for.
        Me.ComboBox2.Location = New System.Drawing.Point(8, 8)
        Me.ComboBox2.Size = New System.Drawing.Size(320, 22)
        Me.ComboBox2.Name = "ComboBox2"
        Me.Panel_Inb.Controls.Add(Me.ComboBox2)
        Me.ComboBox3.Location = New System.Drawing.Point(336, 8)
        Me.ComboBox3.Size = New System.Drawing.Size(150, 22)
        Me.ComboBox3.Name = "ComboBox3"
        Me.Panel_Inb.Controls.Add(Me.ComboBox3)
        Me.TreeView3.Location = New System.Drawing.Point(8, 36)
        Me.TreeView3.Size = New System.Drawing.Size(700, 200)
        Me.TreeView3.Name = "TreeView3"
        Me.Panel_Aviom1.Controls.Add(Me.TreeView3)
        Me.ListView13.Location = New System.Drawing.Point(8, 242)
        Me.ListView13.Size = New System.Drawing.Size(700, 170)
        Me.ListView13.Name = "ListView13"
        Me.ListView13.View = System.Windows.Forms.View.Details
        Me.ListView13.FullRowSelect = True
        Me.Panel_Aviom1.Controls.Add(Me.ListView13)
        ' Panel_Inb2: the search text (notice number or tenant) over the notices to tick, and the payment date.
        Me.DateTimePicker1.Location = New System.Drawing.Point(236, 8)
        Me.DateTimePicker1.Size = New System.Drawing.Size(150, 22)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Panel_Inb2.Controls.Add(Me.DateTimePicker1)
        Me.ListView4.Location = New System.Drawing.Point(8, 36)
        Me.ListView4.Size = New System.Drawing.Size(700, 340)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.View = System.Windows.Forms.View.Details
        Me.ListView4.FullRowSelect = True
        Me.ListView4.Columns.Add("Avinummer", 90)
        Me.ListView4.Columns.Add("Hyresgäst", 200)
        Me.ListView4.Columns.Add("Period", 120)
        Me.ListView4.Columns.Add("Förfallodatum", 100)
        Me.ListView4.Columns.Add("Rest", 90, System.Windows.Forms.HorizontalAlignment.Right)
        Me.Panel_Inb2.Controls.Add(Me.ListView4)
        Me.ListView5.Location = New System.Drawing.Point(8, 8)
        Me.ListView5.Size = New System.Drawing.Size(700, 370)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.View = System.Windows.Forms.View.Details
        Me.ListView5.FullRowSelect = True
        Me.ListView5.Columns.Add("Avinummer", 90)
        Me.ListView5.Columns.Add("Period", 120)
        Me.ListView5.Columns.Add("Förfallodatum", 100)
        Me.ListView5.Columns.Add("Inbetalningsdatum", 120)
        Me.Panel_Inb3.Controls.Add(Me.ListView5)
        ' CheckBox4 (cleared with the search text on a new search) is left off the steps: no code tells its job.
        Me.CheckBox4.Location = New System.Drawing.Point(8, 8)
        Me.CheckBox4.Size = New System.Drawing.Size(220, 22)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Text = "CheckBox4"
        Me.MaxBox1.Location = New System.Drawing.Point(8, 8)
        Me.MaxBox1.Size = New System.Drawing.Size(220, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Panel_Inb2.Controls.Add(Me.MaxBox1)
        Me.Panel_Avi.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi.Visible = False
        Me.Controls.Add(Me.Panel_Avi)
        Me.Panel_Aviom.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Aviom.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Aviom.Visible = False
        Me.Controls.Add(Me.Panel_Aviom)
        Me.Panel_Aviom1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Aviom1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Aviom1.Visible = False
        Me.Controls.Add(Me.Panel_Aviom1)
        Me.Panel_Aviom5.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Aviom5.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Aviom5.Visible = False
        Me.Controls.Add(Me.Panel_Aviom5)
        Me.Panel_Avi1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi1.Visible = False
        Me.Controls.Add(Me.Panel_Avi1)
        Me.Panel_Avi11.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi11.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi11.Visible = False
        Me.Controls.Add(Me.Panel_Avi11)
        Me.Panel_Avi2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi2.Visible = False
        Me.Controls.Add(Me.Panel_Avi2)
        Me.Panel_Avi3.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi3.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi3.Visible = False
        Me.Controls.Add(Me.Panel_Avi3)
        Me.Panel_Avi4.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi4.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi4.Visible = False
        Me.Controls.Add(Me.Panel_Avi4)
        Me.Panel_Avi5.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Avi5.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Avi5.Visible = False
        Me.Controls.Add(Me.Panel_Avi5)
        Me.Panel_Jou.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou.Visible = False
        Me.Controls.Add(Me.Panel_Jou)
        Me.Panel_Jou1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou1.Visible = False
        Me.Controls.Add(Me.Panel_Jou1)
        Me.Panel_Jou2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou2.Visible = False
        Me.Controls.Add(Me.Panel_Jou2)
        Me.Panel_Jou3.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou3.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou3.Visible = False
        Me.Controls.Add(Me.Panel_Jou3)
        Me.Panel_Jou4.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou4.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou4.Visible = False
        Me.Controls.Add(Me.Panel_Jou4)
        Me.Panel_Jou5.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Jou5.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Jou5.Visible = False
        Me.Controls.Add(Me.Panel_Jou5)
        Me.Panel_dep1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_dep1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_dep1.Visible = False
        Me.Controls.Add(Me.Panel_dep1)
        Me.Panel_dep2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_dep2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_dep2.Visible = False
        Me.Controls.Add(Me.Panel_dep2)
        Me.Panel_Out1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Out1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Out1.Visible = False
        Me.Controls.Add(Me.Panel_Out1)
        Me.Panel_Out2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Out2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Out2.Visible = False
        Me.Controls.Add(Me.Panel_Out2)
        Me.Panel_För.Location = New System.Drawing.Point(8, 56)
        Me.Panel_För.Size = New System.Drawing.Size(730, 400)
        Me.Panel_För.Visible = False
        Me.Controls.Add(Me.Panel_För)
        Me.Panel_För1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_För1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_För1.Visible = False
        Me.Controls.Add(Me.Panel_För1)
        Me.Panel_För2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_För2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_För2.Visible = False
        Me.Controls.Add(Me.Panel_För2)
        Me.Panel_Brev.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Brev.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Brev.Visible = False
        Me.Controls.Add(Me.Panel_Brev)
        Me.Panel_Brev1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Brev1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Brev1.Visible = False
        Me.Controls.Add(Me.Panel_Brev1)
        Me.Panel_Brev2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Brev2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Brev2.Visible = False
        Me.Controls.Add(Me.Panel_Brev2)
        Me.Panel_Brev3.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Brev3.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Brev3.Visible = False
        Me.Controls.Add(Me.Panel_Brev3)
        Me.Panel_Brev4.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Brev4.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Brev4.Visible = False
        Me.Controls.Add(Me.Panel_Brev4)
        Me.Panel_Dröj.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Dröj.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Dröj.Visible = False
        Me.Controls.Add(Me.Panel_Dröj)
        Me.Panel_Dröj1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Dröj1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Dröj1.Visible = False
        Me.Controls.Add(Me.Panel_Dröj1)
        Me.Panel_Inb.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Inb.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Inb.Visible = False
        Me.Controls.Add(Me.Panel_Inb)
        Me.Panel_Inb1.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Inb1.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Inb1.Visible = False
        Me.Controls.Add(Me.Panel_Inb1)
        Me.Panel_Inb2.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Inb2.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Inb2.Visible = False
        Me.Controls.Add(Me.Panel_Inb2)
        Me.Panel_Inb3.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Inb3.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Inb3.Visible = False
        Me.Controls.Add(Me.Panel_Inb3)
        Me.Panel_Norjsö.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Norjsö.Size = New System.Drawing.Size(730, 400)
        Me.Panel_Norjsö.Visible = False
        Me.Controls.Add(Me.Panel_Norjsö)
        Me.Label1.Location = New System.Drawing.Point(8, 6)
        Me.Label1.Size = New System.Drawing.Size(600, 22)
        Me.Label1.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Me.Label1.Text = "Avisering"
        Me.Label33.Location = New System.Drawing.Point(8, 30)
        Me.Label33.Size = New System.Drawing.Size(600, 20)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label33)
        Me.PictureBox1.Location = New System.Drawing.Point(700, 6)
        Me.PictureBox12.Location = New System.Drawing.Point(700, 6)
        Me.PictureBox13.Location = New System.Drawing.Point(700, 6)
        For Each p As System.Windows.Forms.PictureBox In New System.Windows.Forms.PictureBox() {Me.PictureBox1, Me.PictureBox12, Me.PictureBox13}
            p.Size = New System.Drawing.Size(40, 40)
            Me.Controls.Add(p)
        Next
        Me.Button_Tillbaka.Text = "< Tillbaka"
        Me.Button_Nästa.Text = "Nästa >"
        Me.Button_Stäng.Text = "Stäng"
        Me.ButtonX5.Text = "Infoga fält"
        Me.Button_Tillbaka.Location = New System.Drawing.Point(8, 462)
        Me.Button_Nästa.Location = New System.Drawing.Point(126, 462)
        Me.Button_Stäng.Location = New System.Drawing.Point(244, 462)
        Me.ButtonX5.Location = New System.Drawing.Point(362, 462)
        Me.Label26.Location = New System.Drawing.Point(8, 496)
        Me.Label26.Size = New System.Drawing.Size(120, 20)
        Me.ProgressBar1.Location = New System.Drawing.Point(130, 496)
        Me.ProgressBar1.Size = New System.Drawing.Size(300, 18)
        Me.Label5.Location = New System.Drawing.Point(440, 496)
        Me.Label5.Size = New System.Drawing.Size(290, 20)
        For Each c As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.Button_Tillbaka, Me.Button_Nästa, Me.Button_Stäng, Me.ButtonX5, Me.Label26, Me.ProgressBar1, Me.Label5}
            If TypeOf c Is System.Windows.Forms.ButtonBase Then c.Size = New System.Drawing.Size(110, 26)
            Me.Controls.Add(c)
        Next
        Me.ListView2.CheckBoxes = True
        Me.ListView4.CheckBoxes = True
        Me.ListView3.CheckBoxes = True
        Me.ListView8.CheckBoxes = True
        Me.ListView10.CheckBoxes = True
        Me.TreeView1.CheckBoxes = True
        Me.TreeView2.CheckBoxes = True
        Me.TreeView3.CheckBoxes = True
        Me.ListView13.CheckBoxes = True
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader24, Me.ColumnHeader25})
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28, Me.ColumnHeader29})
        Me.ListView8.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader20, Me.ColumnHeader30, Me.ColumnHeader31, Me.ColumnHeader32, Me.ColumnHeader33, Me.ColumnHeader34})
        Me.ListView2.Columns.Add(Me.Avisätt)
        Me.ListView13.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {New System.Windows.Forms.ColumnHeader With {.Text = "Hyresobjekt", .Width = 250}, New System.Windows.Forms.ColumnHeader With {.Text = "Hyresgäst", .Width = 160}, New System.Windows.Forms.ColumnHeader With {.Text = "Avisätt", .Width = 100}, New System.Windows.Forms.ColumnHeader With {.Text = "Aviserad t.o.m.", .Width = 120}})
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Ägare, Me.Fast, Me.HO, Me.Avt, Me.MenuItem1})
        Me.Ägare.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Ägare_namn, Me.Ägare_orgnummer, Me.Ägare_adress, Me.Ägare_postnr, Me.Ägare_ort, Me.Ägare_telefon, Me.Ägare_telefax, Me.Ägare_Mobil, Me.Ägare_epost, Me.Ägare_Www, Me.Ägare_Pg, Me.Ägare_Bg})
        Me.Fast.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Fast_nr, Me.Fast_beteckning, Me.Fast_Kst, Me.Fast_Bg, Me.Fast_Pg, Me.Fast_Anteckning})
        Me.HO.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HO_namn, Me.HO_Lghnr, Me.HO_Gata, Me.HO_Postnr, Me.HO_Ort, Me.HO_storlek, Me.HO_kategori, Me.HO_typ, Me.HO_våning, Me.HO_Anteckning})
        Me.Avt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Avt_from, Me.Avt_tom, Me.Avt_upps, Me.Avt_förl, Me.Avt_Uppsagt, Me.Avt_hyresgäst, Me.Avt_avisätt, Me.Avt_betsätt, Me.Avt_Aviadress})
        Me.Avt_Aviadress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Avt_Aviadress1, Me.Avt_Aviadress2, Me.Avt_Aviadress3, Me.Avt_Aviadress4, Me.Avt_Aviadress5})
        Me.Avt_förl.Text = "förl"
        Me.Avt_hyresgäst.Text = "hyresgäst"
        Me.Avt_avisätt.Text = "avisätt"
        Me.Avt_betsätt.Text = "betsätt"
        Me.Ägare_Pg.Text = "Pg"
        Me.Ägare_Bg.Text = "Bg"
        Me.Ägare_Www.Text = "Www"
        Me.Ägare_Mobil.Text = "Mobil"
        Me.Fast_Kst.Text = "Kst"
        Me.Fast_Bg.Text = "Bg"
        Me.Fast_Pg.Text = "Pg"
        Me.Fast_Anteckning.Text = "Anteckning"
        Me.HO_Lghnr.Text = "Lghnr"
        Me.HO_Anteckning.Text = "Anteckning"
        Me.Avt_Aviadress.Text = "Aviadress"
        Me.Avt_Uppsagt.Text = "Uppsagt"
        Me.Avt_Aviadress1.Text = "Aviadress1"
        Me.Avt_Aviadress2.Text = "Aviadress2"
        Me.Avt_Aviadress3.Text = "Aviadress3"
        Me.Avt_Aviadress4.Text = "Aviadress4"
        Me.Avt_Aviadress5.Text = "Aviadress5"
        Me.HO_Gata.Text = "Gata"
        Me.HO_Postnr.Text = "Postnr"
        Me.HO_Ort.Text = "Ort"
        Me.Ägare.Text = "Ägare"
        Me.Fast.Text = "Fast"
        Me.HO.Text = "HO"
        Me.Avt.Text = "Avt"
        Me.Ägare_namn.Text = "namn"
        Me.Ägare_orgnummer.Text = "orgnummer"
        Me.Ägare_adress.Text = "adress"
        Me.Ägare_postnr.Text = "postnr"
        Me.Ägare_ort.Text = "ort"
        Me.Ägare_telefon.Text = "telefon"
        Me.Ägare_telefax.Text = "telefax"
        Me.Ägare_epost.Text = "epost"
        Me.Fast_nr.Text = "nr"
        Me.Fast_beteckning.Text = "beteckning"
        Me.HO_namn.Text = "namn"
        Me.HO_storlek.Text = "storlek"
        Me.HO_kategori.Text = "kategori"
        Me.HO_typ.Text = "typ"
        Me.HO_våning.Text = "våning"
        Me.Avt_from.Text = "from"
        Me.Avt_tom.Text = "tom"
        Me.Avt_upps.Text = "upps"
        Me.RichTextBox1.ContextMenu = Me.ContextMenu1
        Me.RichTextBox1.Size = New System.Drawing.Size(700, 300)
        Me.Timer1.Interval = 100
        Me.AviÅr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MenuItem1.Text = "Styrelsemedlem"
        Me.Button2.Text = "Aviseringsjournal"
        Me.Button3.Text = "Inbetalningsjournal"
        Me.Button4.Text = "Depositionsjournal"
        Me.Button17.Text = "Outhyrt"
        Me.Text = "Avisering"
        Me.ClientSize = New System.Drawing.Size(750, 525)
        Me.Name = "Avisera"
        Me.ResumeLayout(False)
    End Sub
End Class
