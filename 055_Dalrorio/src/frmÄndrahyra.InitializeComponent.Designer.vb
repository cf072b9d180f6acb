Partial Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÄndrahyra))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label33 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button_Nästa = New System.Windows.Forms.Button
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Tillbaka = New System.Windows.Forms.Button
        Me.Button_Stäng = New System.Windows.Forms.Button
        Me.Panel_Avt = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.DelAvtTill = New System.Windows.Forms.Button
        Me.AddAvtTill = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.Panel_Avt1 = New System.Windows.Forms.Panel
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ListView5 = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ListView6 = New System.Windows.Forms.ListView
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel_Avt2 = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.From = New System.Windows.Forms.DateTimePicker
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.MaxBox1 = New MaxTextBox.MaxBox
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel_Avt3 = New System.Windows.Forms.Panel
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_Idx2 = New System.Windows.Forms.Panel
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.Label5 = New System.Windows.Forms.Label
        Me.ListView7 = New System.Windows.Forms.ListView
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.Label17 = New System.Windows.Forms.Label
        Me.Panel_Idx = New System.Windows.Forms.Panel
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Panel_Idx3 = New System.Windows.Forms.Panel
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Idx1 = New System.Windows.Forms.Panel
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel_Till = New System.Windows.Forms.Panel
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Panel_Till1 = New System.Windows.Forms.Panel
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.ListView8 = New System.Windows.Forms.ListView
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader
        Me.Label42 = New System.Windows.Forms.Label
        Me.ListView9 = New System.Windows.Forms.ListView
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader
        Me.Label43 = New System.Windows.Forms.Label
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Till3 = New System.Windows.Forms.Panel
        Me.Label44 = New System.Windows.Forms.Label
        Me.ListView10 = New System.Windows.Forms.ListView
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader
        Me.Moms = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader
        Me.Panel_Till2 = New System.Windows.Forms.Panel
        Me.ListView11 = New System.Windows.Forms.ListView
        Me.ColumnHeader30 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader33 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader31 = New System.Windows.Forms.ColumnHeader
        Me.Label47 = New System.Windows.Forms.Label
        Me.Panel_Ret = New System.Windows.Forms.Panel
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox14 = New System.Windows.Forms.PictureBox
        Me.PictureBox15 = New System.Windows.Forms.PictureBox
        Me.PictureBox16 = New System.Windows.Forms.PictureBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Panel_Ret1 = New System.Windows.Forms.Panel
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.ListView12 = New System.Windows.Forms.ListView
        Me.ColumnHeader32 = New System.Windows.Forms.ColumnHeader
        Me.ListView13 = New System.Windows.Forms.ListView
        Me.ColumnHeader34 = New System.Windows.Forms.ColumnHeader
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.ListView14 = New System.Windows.Forms.ListView
        Me.ColumnHeader35 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader36 = New System.Windows.Forms.ColumnHeader
        Me.Label58 = New System.Windows.Forms.Label
        Me.Panel_Ret2 = New System.Windows.Forms.Panel
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.MaxBox3 = New MaxTextBox.MaxBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.Label59 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label60 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.MaxBox2 = New MaxTextBox.MaxBox
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.Label62 = New System.Windows.Forms.Label
        Me.Panel_Ret3 = New System.Windows.Forms.Panel
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.ListView15 = New System.Windows.Forms.ListView
        Me.ColumnHeader37 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader39 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader40 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader42 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader41 = New System.Windows.Forms.ColumnHeader
        Me.Panel_Förd = New System.Windows.Forms.Panel
        Me.PictureBox17 = New System.Windows.Forms.PictureBox
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.PictureBox18 = New System.Windows.Forms.PictureBox
        Me.PictureBox19 = New System.Windows.Forms.PictureBox
        Me.PictureBox20 = New System.Windows.Forms.PictureBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Panel_Förd1 = New System.Windows.Forms.Panel
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.ListView16 = New System.Windows.Forms.ListView
        Me.ColumnHeader38 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader43 = New System.Windows.Forms.ColumnHeader
        Me.Label73 = New System.Windows.Forms.Label
        Me.ListView17 = New System.Windows.Forms.ListView
        Me.ColumnHeader44 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader45 = New System.Windows.Forms.ColumnHeader
        Me.Label79 = New System.Windows.Forms.Label
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Förd2 = New System.Windows.Forms.Panel
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker
        Me.Label117 = New System.Windows.Forms.Label
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
        Me.Label86 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.MaxBox6 = New MaxTextBox.MaxBox
        Me.Label85 = New System.Windows.Forms.Label
        Me.MaxBox5 = New MaxTextBox.MaxBox
        Me.Label83 = New System.Windows.Forms.Label
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.RadioButton11 = New System.Windows.Forms.RadioButton
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.Label81 = New System.Windows.Forms.Label
        Me.MaxBox4 = New MaxTextBox.MaxBox
        Me.ListView18 = New System.Windows.Forms.ListView
        Me.ColumnHeader46 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader47 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader48 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader49 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader57 = New System.Windows.Forms.ColumnHeader
        Me.Label80 = New System.Windows.Forms.Label
        Me.Panel_Förd3 = New System.Windows.Forms.Panel
        Me.Label84 = New System.Windows.Forms.Label
        Me.ListView19 = New System.Windows.Forms.ListView
        Me.ColumnHeader50 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader51 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader52 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader53 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader54 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader55 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader74 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader56 = New System.Windows.Forms.ColumnHeader
        Me.Panel_Höjtill = New System.Windows.Forms.Panel
        Me.PictureBox21 = New System.Windows.Forms.PictureBox
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.PictureBox23 = New System.Windows.Forms.PictureBox
        Me.PictureBox24 = New System.Windows.Forms.PictureBox
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.Panel_Höjtill1 = New System.Windows.Forms.Panel
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.ListView20 = New System.Windows.Forms.ListView
        Me.ColumnHeader58 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader59 = New System.Windows.Forms.ColumnHeader
        Me.Label97 = New System.Windows.Forms.Label
        Me.ListView21 = New System.Windows.Forms.ListView
        Me.ColumnHeader60 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader61 = New System.Windows.Forms.ColumnHeader
        Me.Label98 = New System.Windows.Forms.Label
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Höjtill2 = New System.Windows.Forms.Panel
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label103 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.MaxBox7 = New MaxTextBox.MaxBox
        Me.RadioButton13 = New System.Windows.Forms.RadioButton
        Me.RadioButton14 = New System.Windows.Forms.RadioButton
        Me.Label102 = New System.Windows.Forms.Label
        Me.Panel_Höjtill3 = New System.Windows.Forms.Panel
        Me.ListView22 = New System.Windows.Forms.ListView
        Me.ColumnHeader62 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader63 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader64 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader65 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader66 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader67 = New System.Windows.Forms.ColumnHeader
        Me.Panel_proc = New System.Windows.Forms.Panel
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.PictureBox25 = New System.Windows.Forms.PictureBox
        Me.PictureBox26 = New System.Windows.Forms.PictureBox
        Me.PictureBox27 = New System.Windows.Forms.PictureBox
        Me.Label107 = New System.Windows.Forms.Label
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Panel_proc1 = New System.Windows.Forms.Panel
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.Label114 = New System.Windows.Forms.Label
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.ListView23 = New System.Windows.Forms.ListView
        Me.ColumnHeader68 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader69 = New System.Windows.Forms.ColumnHeader
        Me.Label112 = New System.Windows.Forms.Label
        Me.ListView24 = New System.Windows.Forms.ListView
        Me.ColumnHeader70 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader71 = New System.Windows.Forms.ColumnHeader
        Me.Label113 = New System.Windows.Forms.Label
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_proc2 = New System.Windows.Forms.Panel
        Me.ListView25 = New System.Windows.Forms.ListView
        Me.ColumnHeader72 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader73 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader75 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader76 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader77 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel_Avt.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Avt1.SuspendLayout()
        Me.Panel_Avt2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_Avt3.SuspendLayout()
        Me.Panel_Idx2.SuspendLayout()
        Me.Panel_Idx.SuspendLayout()
        Me.Panel_Idx3.SuspendLayout()
        Me.Panel_Idx1.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Till.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Till1.SuspendLayout()
        Me.Panel_Till3.SuspendLayout()
        Me.Panel_Till2.SuspendLayout()
        Me.Panel_Ret.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Ret1.SuspendLayout()
        Me.Panel_Ret2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel_Ret3.SuspendLayout()
        Me.Panel_Förd.SuspendLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Förd1.SuspendLayout()
        Me.Panel_Förd2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_Förd3.SuspendLayout()
        Me.Panel_Höjtill.SuspendLayout()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Höjtill1.SuspendLayout()
        Me.Panel_Höjtill2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel_Höjtill3.SuspendLayout()
        Me.Panel_proc.SuspendLayout()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox27, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_proc1.SuspendLayout()
        Me.Panel_proc2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 80)
        Me.Panel1.TabIndex = 16
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(95, 59)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(455, 14)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Avtal"
        Me.Label33.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(92, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(455, 40)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Hyresförändring"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 444)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(560, 88)
        Me.Panel2.TabIndex = 18
        '
        'Button_Nästa
        '
        Me.Button_Nästa.ImageIndex = 1
        Me.Button_Nästa.ImageList = Me.ImageList3
        Me.Button_Nästa.Location = New System.Drawing.Point(496, 8)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(44, 44)
        Me.Button_Nästa.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Button_Nästa, "Nästa sida")
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        Me.ImageList3.Images.SetKeyName(3, "")
        '
        'Button_Tillbaka
        '
        Me.Button_Tillbaka.Enabled = False
        Me.Button_Tillbaka.ImageIndex = 0
        Me.Button_Tillbaka.ImageList = Me.ImageList3
        Me.Button_Tillbaka.Location = New System.Drawing.Point(440, 8)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Size = New System.Drawing.Size(44, 44)
        Me.Button_Tillbaka.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Button_Tillbaka, "Föregående sida")
        '
        'Button_Stäng
        '
        Me.Button_Stäng.Location = New System.Drawing.Point(232, 40)
        Me.Button_Stäng.Name = "Button_Stäng"
        Me.Button_Stäng.Size = New System.Drawing.Size(104, 32)
        Me.Button_Stäng.TabIndex = 13
        Me.Button_Stäng.Text = "Stäng"
        '
        'Panel_Avt
        '
        Me.Panel_Avt.Controls.Add(Me.Label3)
        Me.Panel_Avt.Controls.Add(Me.Label7)
        Me.Panel_Avt.Controls.Add(Me.Label4)
        Me.Panel_Avt.Controls.Add(Me.PictureBox5)
        Me.Panel_Avt.Controls.Add(Me.PictureBox4)
        Me.Panel_Avt.Controls.Add(Me.PictureBox3)
        Me.Panel_Avt.Controls.Add(Me.PictureBox2)
        Me.Panel_Avt.Controls.Add(Me.Label13)
        Me.Panel_Avt.Controls.Add(Me.Label12)
        Me.Panel_Avt.Controls.Add(Me.Label15)
        Me.Panel_Avt.Controls.Add(Me.Label16)
        Me.Panel_Avt.Controls.Add(Me.Label8)
        Me.Panel_Avt.Controls.Add(Me.Label2)
        Me.Panel_Avt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt.Name = "Panel_Avt"
        Me.Panel_Avt.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Avt.TabIndex = 3
        Me.Panel_Avt.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(16, 243)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(466, 16)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "En backup-kopia kommer automatiskt att tas innan en hyresförändring."
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(305, 16)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(525, 34)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Hyresförändring sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni " & _
            "vill ändra något."
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(32, 174)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox5.TabIndex = 45
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(32, 149)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox4.TabIndex = 44
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(32, 124)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox3.TabIndex = 43
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox2.TabIndex = 42
        Me.PictureBox2.TabStop = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(56, 174)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(305, 16)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "Klart"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(56, 149)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(305, 16)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "Visa utfall."
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(56, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(305, 16)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "Ange hyresförändring."
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(56, 99)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(305, 16)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "Välj hyresobjekt vars hyra skall förändras."
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 310)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(484, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "2006 © Exempelföretaget AB"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(398, 20)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Ni har valt att utföra en hyresförändring."
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "")
        Me.ImageList2.Images.SetKeyName(12, "")
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'Button3
        '
        Me.Button3.ImageIndex = 3
        Me.Button3.ImageList = Me.ImageList3
        Me.Button3.Location = New System.Drawing.Point(498, 285)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(44, 44)
        Me.Button3.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button3, "Skriv ut")
        '
        'Button4
        '
        Me.Button4.ImageIndex = 3
        Me.Button4.ImageList = Me.ImageList3
        Me.Button4.Location = New System.Drawing.Point(498, 285)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(44, 44)
        Me.Button4.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button4, "Skriv ut")
        '
        'Button2
        '
        Me.Button2.ImageIndex = 9
        Me.Button2.ImageList = Me.ImageList2
        Me.Button2.Location = New System.Drawing.Point(16, 256)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 56)
        Me.Button2.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button2, "Indexuppräkning")
        '
        'Button1
        '
        Me.Button1.ImageIndex = 8
        Me.Button1.ImageList = Me.ImageList2
        Me.Button1.Location = New System.Drawing.Point(16, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 56)
        Me.Button1.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Button1, "Hyresförändring")
        '
        'Button5
        '
        Me.Button5.ImageIndex = 10
        Me.Button5.ImageList = Me.ImageList2
        Me.Button5.Location = New System.Drawing.Point(16, 184)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(64, 56)
        Me.Button5.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Button5, "Skapa tillägg/avdrag")
        '
        'Button6
        '
        Me.Button6.ImageIndex = 3
        Me.Button6.ImageList = Me.ImageList3
        Me.Button6.Location = New System.Drawing.Point(498, 285)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(44, 44)
        Me.Button6.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button6, "Skriv ut")
        Me.Button6.Visible = False
        '
        'DelAvtTill
        '
        Me.DelAvtTill.Enabled = False
        Me.DelAvtTill.ImageIndex = 4
        Me.DelAvtTill.ImageList = Me.ImageList1
        Me.DelAvtTill.Location = New System.Drawing.Point(510, 64)
        Me.DelAvtTill.Name = "DelAvtTill"
        Me.DelAvtTill.Size = New System.Drawing.Size(38, 36)
        Me.DelAvtTill.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.DelAvtTill, "Ta bort markerat tillägg från avtalet")
        '
        'AddAvtTill
        '
        Me.AddAvtTill.ImageIndex = 0
        Me.AddAvtTill.ImageList = Me.ImageList1
        Me.AddAvtTill.Location = New System.Drawing.Point(510, 24)
        Me.AddAvtTill.Name = "AddAvtTill"
        Me.AddAvtTill.Size = New System.Drawing.Size(38, 36)
        Me.AddAvtTill.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.AddAvtTill, "Lägg till ett tillägg till avtalet")
        '
        'Button7
        '
        Me.Button7.ImageIndex = 11
        Me.Button7.ImageList = Me.ImageList2
        Me.Button7.Location = New System.Drawing.Point(16, 112)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(64, 56)
        Me.Button7.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.Button7, "Utför en retroaktiv hyresförändring")
        '
        'Button8
        '
        Me.Button8.ImageIndex = 3
        Me.Button8.ImageList = Me.ImageList3
        Me.Button8.Location = New System.Drawing.Point(498, 309)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(44, 44)
        Me.Button8.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button8, "Skriv ut")
        '
        'Button10
        '
        Me.Button10.ImageIndex = 0
        Me.Button10.ImageList = Me.ImageList1
        Me.Button10.Location = New System.Drawing.Point(309, 152)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(33, 33)
        Me.Button10.TabIndex = 78
        Me.ToolTip1.SetToolTip(Me.Button10, "Lägg till ny tilläggskod")
        '
        'Button9
        '
        Me.Button9.ImageIndex = 12
        Me.Button9.ImageList = Me.ImageList2
        Me.Button9.Location = New System.Drawing.Point(300, 40)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(64, 56)
        Me.Button9.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.Button9, "Fördela t.ex. energikostnad på ett urval av hyresobjekt.")
        '
        'Button11
        '
        Me.Button11.ImageIndex = 0
        Me.Button11.ImageList = Me.ImageList1
        Me.Button11.Location = New System.Drawing.Point(214, 296)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(33, 33)
        Me.Button11.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.Button11, "Skapa ny tilläggskod")
        '
        'Button12
        '
        Me.Button12.ImageList = Me.ImageList1
        Me.Button12.Location = New System.Drawing.Point(400, 72)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(144, 32)
        Me.Button12.TabIndex = 52
        Me.Button12.Text = "Uppdatera fördelning"
        Me.ToolTip1.SetToolTip(Me.Button12, "Uppdatera fördelning")
        '
        'Button13
        '
        Me.Button13.Enabled = False
        Me.Button13.ImageList = Me.ImageList1
        Me.Button13.Location = New System.Drawing.Point(8, 120)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(72, 32)
        Me.Button13.TabIndex = 65
        Me.Button13.Text = "Spara"
        Me.ToolTip1.SetToolTip(Me.Button13, "Uppdatera fördelning")
        '
        'Button14
        '
        Me.Button14.ImageIndex = 3
        Me.Button14.ImageList = Me.ImageList3
        Me.Button14.Location = New System.Drawing.Point(498, 285)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(44, 44)
        Me.Button14.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button14, "Skriv ut")
        Me.Button14.Visible = False
        '
        'Button15
        '
        Me.Button15.ImageIndex = 8
        Me.Button15.ImageList = Me.ImageList2
        Me.Button15.Location = New System.Drawing.Point(300, 112)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 56)
        Me.Button15.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Button15, "Hyresförändring")
        '
        'Button16
        '
        Me.Button16.ImageIndex = 3
        Me.Button16.ImageList = Me.ImageList3
        Me.Button16.Location = New System.Drawing.Point(498, 285)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(44, 44)
        Me.Button16.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button16, "Skriv ut")
        '
        'Button17
        '
        Me.Button17.ImageIndex = 9
        Me.Button17.ImageList = Me.ImageList2
        Me.Button17.Location = New System.Drawing.Point(300, 256)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(64, 56)
        Me.Button17.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.Button17, "Hyresförändring")
        '
        'Button18
        '
        Me.Button18.ImageIndex = 3
        Me.Button18.ImageList = Me.ImageList3
        Me.Button18.Location = New System.Drawing.Point(506, 314)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(44, 44)
        Me.Button18.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.Button18, "Skriv ut")
        '
        'Button19
        '
        Me.Button19.Image = CType(resources.GetObject("Button19.Image"), System.Drawing.Image)
        Me.Button19.Location = New System.Drawing.Point(300, 184)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(64, 56)
        Me.Button19.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.Button19, "Hyresförändring")
        Me.Button19.Visible = False
        '
        'Panel_Avt1
        '
        Me.Panel_Avt1.Controls.Add(Me.ComboBox5)
        Me.Panel_Avt1.Controls.Add(Me.ComboBox4)
        Me.Panel_Avt1.Controls.Add(Me.CheckBox1)
        Me.Panel_Avt1.Controls.Add(Me.ListView5)
        Me.Panel_Avt1.Controls.Add(Me.ListView6)
        Me.Panel_Avt1.Controls.Add(Me.Label25)
        Me.Panel_Avt1.Controls.Add(Me.Label9)
        Me.Panel_Avt1.Controls.Add(Me.ListView4)
        Me.Panel_Avt1.Controls.Add(Me.Label6)
        Me.Panel_Avt1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt1.Name = "Panel_Avt1"
        Me.Panel_Avt1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Avt1.TabIndex = 23
        Me.Panel_Avt1.Visible = False
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox5.TabIndex = 8
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(312, 24)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(240, 21)
        Me.ComboBox4.TabIndex = 7
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(312, 340)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Markera/Avmarkera alla"
        '
        'ListView5
        '
        Me.ListView5.CheckBoxes = True
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.ListView5.GridLines = True
        Me.ListView5.HideSelection = False
        Me.ListView5.Location = New System.Drawing.Point(192, 24)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(112, 310)
        Me.ListView5.TabIndex = 2
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Kategori"
        Me.ColumnHeader7.Width = 100
        '
        'ListView6
        '
        Me.ListView6.CheckBoxes = True
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8})
        Me.ListView6.GridLines = True
        Me.ListView6.HideSelection = False
        Me.ListView6.Location = New System.Drawing.Point(312, 48)
        Me.ListView6.Name = "ListView6"
        Me.ListView6.Size = New System.Drawing.Size(240, 286)
        Me.ListView6.TabIndex = 4
        Me.ListView6.UseCompatibleStateImageBehavior = False
        Me.ListView6.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Hyresobjekt"
        Me.ColumnHeader8.Width = 190
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(312, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(106, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Välj hyresobjekt:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(192, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Välj kategori(er):"
        '
        'ListView4
        '
        Me.ListView4.CheckBoxes = True
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader5})
        Me.ListView4.GridLines = True
        Me.ListView4.HideSelection = False
        Me.ListView4.Location = New System.Drawing.Point(8, 24)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(176, 310)
        Me.ListView4.TabIndex = 0
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Nr"
        Me.ColumnHeader6.Width = 50
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Beteckning"
        Me.ColumnHeader5.Width = 120
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Välj Fastighet(er):"
        '
        'Panel_Avt2
        '
        Me.Panel_Avt2.Controls.Add(Me.Label11)
        Me.Panel_Avt2.Controls.Add(Me.GroupBox1)
        Me.Panel_Avt2.Controls.Add(Me.Label14)
        Me.Panel_Avt2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt2.Name = "Panel_Avt2"
        Me.Panel_Avt2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Avt2.TabIndex = 24
        Me.Panel_Avt2.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 230)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(539, 17)
        Me.Label11.TabIndex = 62
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.From)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.MaxBox1)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 202)
        Me.GroupBox1.TabIndex = 61
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hyresförändring skall ske med"
        '
        'From
        '
        Me.From.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.From.Location = New System.Drawing.Point(10, 168)
        Me.From.Name = "From"
        Me.From.Size = New System.Drawing.Size(108, 21)
        Me.From.TabIndex = 67
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(10, 152)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(151, 20)
        Me.Label28.TabIndex = 68
        Me.Label28.Text = "Förändring gäller fr.o.m:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(112, 127)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(19, 13)
        Me.Label29.TabIndex = 66
        Me.Label29.Text = "kr"
        '
        'MaxBox1
        '
        Me.MaxBox1.Location = New System.Drawing.Point(10, 124)
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Size = New System.Drawing.Size(101, 21)
        Me.MaxBox1.TabIndex = 65
        Me.MaxBox1.Text = "0"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(10, 98)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(126, 20)
        Me.RadioButton4.TabIndex = 64
        Me.RadioButton4.Text = "procent på kr/m²"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(10, 72)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton3.TabIndex = 63
        Me.RadioButton3.Text = "fast belopp kr/år"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(10, 46)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(174, 20)
        Me.RadioButton2.TabIndex = 62
        Me.RadioButton2.Text = "procent på årshyran"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton1.TabIndex = 61
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "kr per m²"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 272)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(542, 54)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'Panel_Avt3
        '
        Me.Panel_Avt3.Controls.Add(Me.CheckBox2)
        Me.Panel_Avt3.Controls.Add(Me.Button3)
        Me.Panel_Avt3.Controls.Add(Me.ListView2)
        Me.Panel_Avt3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt3.Name = "Panel_Avt3"
        Me.Panel_Avt3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Avt3.TabIndex = 25
        Me.Panel_Avt3.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(8, 286)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(258, 19)
        Me.CheckBox2.TabIndex = 60
        Me.CheckBox2.Text = "Korrigera även hyran på hyresobjektet"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader1, Me.ColumnHeader9})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(8, 8)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(544, 269)
        Me.ListView2.TabIndex = 58
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Hyresobjekt"
        Me.ColumnHeader2.Width = 95
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Nuv.hyra"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 95
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Förändring"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 90
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Ny hyra"
        Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader1.Width = 95
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Gäller fr.o.m"
        Me.ColumnHeader9.Width = 100
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "")
        '
        'Panel_Idx2
        '
        Me.Panel_Idx2.Controls.Add(Me.ComboBox8)
        Me.Panel_Idx2.Controls.Add(Me.CheckBox13)
        Me.Panel_Idx2.Controls.Add(Me.CheckBox3)
        Me.Panel_Idx2.Controls.Add(Me.ListView3)
        Me.Panel_Idx2.Controls.Add(Me.Label5)
        Me.Panel_Idx2.Controls.Add(Me.ListView7)
        Me.Panel_Idx2.Controls.Add(Me.Label17)
        Me.Panel_Idx2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Idx2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Idx2.Name = "Panel_Idx2"
        Me.Panel_Idx2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Idx2.TabIndex = 26
        Me.Panel_Idx2.Visible = False
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox8.TabIndex = 11
        Me.ComboBox8.Visible = False
        '
        'CheckBox13
        '
        Me.CheckBox13.Location = New System.Drawing.Point(8, 334)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(173, 16)
        Me.CheckBox13.TabIndex = 7
        Me.CheckBox13.Text = "Markera/Avmarkera alla"
        '
        'CheckBox3
        '
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(192, 334)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox3.TabIndex = 6
        Me.CheckBox3.Text = "Markera/Avmarkera alla"
        '
        'ListView3
        '
        Me.ListView3.CheckBoxes = True
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader10})
        Me.ListView3.GridLines = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(192, 24)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(360, 302)
        Me.ListView3.TabIndex = 4
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Hyresobjekt"
        Me.ColumnHeader11.Width = 145
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Hyresgäst"
        Me.ColumnHeader10.Width = 189
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(192, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Välj hyresobjekt:"
        '
        'ListView7
        '
        Me.ListView7.CheckBoxes = True
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader12, Me.ColumnHeader13})
        Me.ListView7.GridLines = True
        Me.ListView7.HideSelection = False
        Me.ListView7.Location = New System.Drawing.Point(8, 24)
        Me.ListView7.Name = "ListView7"
        Me.ListView7.Size = New System.Drawing.Size(176, 302)
        Me.ListView7.TabIndex = 0
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Nr"
        Me.ColumnHeader12.Width = 50
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Beteckning"
        Me.ColumnHeader13.Width = 120
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(110, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Välj Fastighet(er):"
        '
        'Panel_Idx
        '
        Me.Panel_Idx.Controls.Add(Me.Label116)
        Me.Panel_Idx.Controls.Add(Me.Button19)
        Me.Panel_Idx.Controls.Add(Me.Label115)
        Me.Panel_Idx.Controls.Add(Me.Label99)
        Me.Panel_Idx.Controls.Add(Me.Button17)
        Me.Panel_Idx.Controls.Add(Me.Label87)
        Me.Panel_Idx.Controls.Add(Me.Button15)
        Me.Panel_Idx.Controls.Add(Me.Label69)
        Me.Panel_Idx.Controls.Add(Me.Button9)
        Me.Panel_Idx.Controls.Add(Me.Label45)
        Me.Panel_Idx.Controls.Add(Me.Button7)
        Me.Panel_Idx.Controls.Add(Me.Label20)
        Me.Panel_Idx.Controls.Add(Me.Button5)
        Me.Panel_Idx.Controls.Add(Me.Label19)
        Me.Panel_Idx.Controls.Add(Me.Label10)
        Me.Panel_Idx.Controls.Add(Me.Button2)
        Me.Panel_Idx.Controls.Add(Me.Button1)
        Me.Panel_Idx.Controls.Add(Me.Label18)
        Me.Panel_Idx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Idx.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Idx.Name = "Panel_Idx"
        Me.Panel_Idx.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Idx.TabIndex = 27
        Me.Panel_Idx.Visible = False
        '
        'Label116
        '
        Me.Label116.Location = New System.Drawing.Point(369, 190)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(181, 46)
        Me.Label116.TabIndex = 18
        Me.Label116.Text = "Ändra belopp för hyres- omkostnader och gemensamma ytor"
        Me.Label116.Visible = False
        '
        'Label115
        '
        Me.Label115.ForeColor = System.Drawing.Color.Red
        Me.Label115.Location = New System.Drawing.Point(85, 144)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(216, 19)
        Me.Label115.TabIndex = 16
        Me.Label115.Text = "(Vanlig + retroaktiv)"
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(369, 256)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(181, 56)
        Me.Label99.TabIndex = 15
        Me.Label99.Text = "Procentuell uppräkning. Utför uppräkning på hyresobjekt/avtal med %-uppräkning."
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(369, 122)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(181, 36)
        Me.Label87.TabIndex = 13
        Me.Label87.Text = "Gör en hyresförändring på en viss tilläggskod."
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(368, 56)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(184, 27)
        Me.Label69.TabIndex = 11
        Me.Label69.Text = "Fördela ett belopp via andelstal på ett urval av hyresobjekt."
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(85, 128)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(216, 19)
        Me.Label45.TabIndex = 9
        Me.Label45.Text = "Utför en retroaktiv hyresförändring"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(85, 200)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(176, 27)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Skapa tillägg/avdrag till flera hyresobjekt samtidigt."
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(85, 264)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(208, 48)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Indexuppräkning. Utför uppräkning på de hyresobjekt/avtal som har indexuppräkning." & _
            ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(85, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(208, 48)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Vanlig hyresförändring, där Ni kan förändra hyran med procent på årshyra, area mm" & _
            "."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(16, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(222, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Vad för hyresförändring vill Ni utföra?"
        '
        'Panel_Idx3
        '
        Me.Panel_Idx3.Controls.Add(Me.CheckBox11)
        Me.Panel_Idx3.Controls.Add(Me.Button4)
        Me.Panel_Idx3.Controls.Add(Me.ListView1)
        Me.Panel_Idx3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Idx3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Idx3.Name = "Panel_Idx3"
        Me.Panel_Idx3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Idx3.TabIndex = 28
        Me.Panel_Idx3.Visible = False
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(8, 290)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(319, 17)
        Me.CheckBox11.TabIndex = 60
        Me.CheckBox11.Text = "Skriv ut och spara anvisning till indexuppräkningen"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(8, 8)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(545, 269)
        Me.ListView1.TabIndex = 58
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Hyresobjekt"
        Me.ColumnHeader14.Width = 88
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Bashyra"
        Me.ColumnHeader15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader15.Width = 85
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Basår"
        Me.ColumnHeader16.Width = 47
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Skillnad"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader17.Width = 58
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Nuv. index"
        Me.ColumnHeader18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader18.Width = 125
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Nytt index"
        Me.ColumnHeader19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader19.Width = 125
        '
        'Timer2
        '
        Me.Timer2.Interval = 50
        '
        'Panel_Idx1
        '
        Me.Panel_Idx1.Controls.Add(Me.Label21)
        Me.Panel_Idx1.Controls.Add(Me.Label22)
        Me.Panel_Idx1.Controls.Add(Me.Label23)
        Me.Panel_Idx1.Controls.Add(Me.PictureBox6)
        Me.Panel_Idx1.Controls.Add(Me.PictureBox7)
        Me.Panel_Idx1.Controls.Add(Me.PictureBox9)
        Me.Panel_Idx1.Controls.Add(Me.Label24)
        Me.Panel_Idx1.Controls.Add(Me.Label26)
        Me.Panel_Idx1.Controls.Add(Me.Label30)
        Me.Panel_Idx1.Controls.Add(Me.Label31)
        Me.Panel_Idx1.Controls.Add(Me.Label32)
        Me.Panel_Idx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Idx1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Idx1.Name = "Panel_Idx1"
        Me.Panel_Idx1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Idx1.TabIndex = 29
        Me.Panel_Idx1.Visible = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(16, 243)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(466, 16)
        Me.Label21.TabIndex = 49
        Me.Label21.Text = "En backup-kopia kommer automatiskt att tas innan indexuppräkningen."
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 220)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(305, 16)
        Me.Label22.TabIndex = 47
        Me.Label22.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(16, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(525, 34)
        Me.Label23.TabIndex = 46
        Me.Label23.Text = "Hyresförändring sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni " & _
            "vill ändra något."
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(32, 147)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox6.TabIndex = 45
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(32, 123)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox7.TabIndex = 44
        Me.PictureBox7.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox9.TabIndex = 42
        Me.PictureBox9.TabStop = False
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(56, 147)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(305, 16)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "Klart"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(56, 123)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(305, 16)
        Me.Label26.TabIndex = 40
        Me.Label26.Text = "Visa utfall."
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(56, 99)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(400, 16)
        Me.Label30.TabIndex = 38
        Me.Label30.Text = "Välj hyresobjekt/avtal vars index skall räknas upp."
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(16, 310)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(484, 16)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "2006 © Exempelföretaget AB"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(16, 29)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(398, 20)
        Me.Label32.TabIndex = 14
        Me.Label32.Text = "Ni har valt att utföra en indexuppräkning."
        '
        'Panel_Till
        '
        Me.Panel_Till.Controls.Add(Me.PictureBox12)
        Me.Panel_Till.Controls.Add(Me.Label41)
        Me.Panel_Till.Controls.Add(Me.Label27)
        Me.Panel_Till.Controls.Add(Me.Label34)
        Me.Panel_Till.Controls.Add(Me.Label35)
        Me.Panel_Till.Controls.Add(Me.PictureBox8)
        Me.Panel_Till.Controls.Add(Me.PictureBox10)
        Me.Panel_Till.Controls.Add(Me.PictureBox11)
        Me.Panel_Till.Controls.Add(Me.Label36)
        Me.Panel_Till.Controls.Add(Me.Label37)
        Me.Panel_Till.Controls.Add(Me.Label38)
        Me.Panel_Till.Controls.Add(Me.Label39)
        Me.Panel_Till.Controls.Add(Me.Label40)
        Me.Panel_Till.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Till.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Till.Name = "Panel_Till"
        Me.Panel_Till.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Till.TabIndex = 30
        Me.Panel_Till.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(32, 172)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox12.TabIndex = 51
        Me.PictureBox12.TabStop = False
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(56, 172)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(305, 16)
        Me.Label41.TabIndex = 50
        Me.Label41.Text = "Klart"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Location = New System.Drawing.Point(16, 243)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(466, 29)
        Me.Label27.TabIndex = 49
        Me.Label27.Text = "En backup-kopia kommer automatiskt att tas innan tillägget/avdraget skapas på avta" & _
            "len."
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(16, 220)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(305, 16)
        Me.Label34.TabIndex = 47
        Me.Label34.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(16, 52)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(525, 34)
        Me.Label35.TabIndex = 46
        Me.Label35.Text = "Skapa tillägg sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vi" & _
            "ll ändra något."
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(32, 147)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox8.TabIndex = 45
        Me.PictureBox8.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(32, 123)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox10.TabIndex = 44
        Me.PictureBox10.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox11.TabIndex = 42
        Me.PictureBox11.TabStop = False
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(56, 147)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(305, 16)
        Me.Label36.TabIndex = 41
        Me.Label36.Text = "Visa utfall."
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(56, 123)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(305, 16)
        Me.Label37.TabIndex = 40
        Me.Label37.Text = "Skapa tillägget/avdraget.."
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(56, 99)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(400, 16)
        Me.Label38.TabIndex = 38
        Me.Label38.Text = "Välj hyresobjekt/avtal som NI vill skapa ett tillägg/avdrag för."
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(16, 310)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(484, 16)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "2006 © Exempelföretaget AB"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(16, 29)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(398, 20)
        Me.Label40.TabIndex = 14
        Me.Label40.Text = "Ni har valt att skapa tillägg för flera hyraobjekt."
        '
        'Panel_Till1
        '
        Me.Panel_Till1.Controls.Add(Me.ComboBox11)
        Me.Panel_Till1.Controls.Add(Me.CheckBox4)
        Me.Panel_Till1.Controls.Add(Me.ListView8)
        Me.Panel_Till1.Controls.Add(Me.Label42)
        Me.Panel_Till1.Controls.Add(Me.ListView9)
        Me.Panel_Till1.Controls.Add(Me.Label43)
        Me.Panel_Till1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Till1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Till1.Name = "Panel_Till1"
        Me.Panel_Till1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Till1.TabIndex = 31
        Me.Panel_Till1.Visible = False
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox11.TabIndex = 10
        '
        'CheckBox4
        '
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(192, 337)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox4.TabIndex = 6
        Me.CheckBox4.Text = "Markera/Avmarkera alla"
        '
        'ListView8
        '
        Me.ListView8.CheckBoxes = True
        Me.ListView8.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader20, Me.ColumnHeader21})
        Me.ListView8.GridLines = True
        Me.ListView8.HideSelection = False
        Me.ListView8.Location = New System.Drawing.Point(192, 24)
        Me.ListView8.Name = "ListView8"
        Me.ListView8.Size = New System.Drawing.Size(360, 304)
        Me.ListView8.TabIndex = 4
        Me.ListView8.UseCompatibleStateImageBehavior = False
        Me.ListView8.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Hyresobjekt"
        Me.ColumnHeader20.Width = 145
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Hyresgäst"
        Me.ColumnHeader21.Width = 189
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(192, 8)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(106, 13)
        Me.Label42.TabIndex = 5
        Me.Label42.Text = "Välj hyresobjekt:"
        '
        'ListView9
        '
        Me.ListView9.CheckBoxes = True
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader22, Me.ColumnHeader23})
        Me.ListView9.GridLines = True
        Me.ListView9.HideSelection = False
        Me.ListView9.Location = New System.Drawing.Point(8, 24)
        Me.ListView9.Name = "ListView9"
        Me.ListView9.Size = New System.Drawing.Size(176, 304)
        Me.ListView9.TabIndex = 0
        Me.ListView9.UseCompatibleStateImageBehavior = False
        Me.ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Nr"
        Me.ColumnHeader22.Width = 50
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Beteckning"
        Me.ColumnHeader23.Width = 120
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(8, 8)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(110, 13)
        Me.Label43.TabIndex = 1
        Me.Label43.Text = "Välj Fastighet(er):"
        '
        'Timer3
        '
        Me.Timer3.Interval = 50
        '
        'Panel_Till3
        '
        Me.Panel_Till3.Controls.Add(Me.Label44)
        Me.Panel_Till3.Controls.Add(Me.Button6)
        Me.Panel_Till3.Controls.Add(Me.ListView10)
        Me.Panel_Till3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Till3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Till3.Name = "Panel_Till3"
        Me.Panel_Till3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Till3.TabIndex = 32
        Me.Panel_Till3.Visible = False
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 8)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 16)
        Me.Label44.TabIndex = 60
        Me.Label44.Text = "Utfall:"
        '
        'ListView10
        '
        Me.ListView10.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader24, Me.ColumnHeader25, Me.ColumnHeader26, Me.ColumnHeader27, Me.Moms, Me.ColumnHeader28, Me.ColumnHeader29})
        Me.ListView10.FullRowSelect = True
        Me.ListView10.GridLines = True
        Me.ListView10.HideSelection = False
        Me.ListView10.Location = New System.Drawing.Point(8, 24)
        Me.ListView10.MultiSelect = False
        Me.ListView10.Name = "ListView10"
        Me.ListView10.Size = New System.Drawing.Size(544, 256)
        Me.ListView10.TabIndex = 58
        Me.ListView10.UseCompatibleStateImageBehavior = False
        Me.ListView10.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Hyresobjekt"
        Me.ColumnHeader24.Width = 88
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Hyresgäst"
        Me.ColumnHeader25.Width = 133
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Tillägg"
        Me.ColumnHeader26.Width = 100
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Belopp"
        Me.ColumnHeader27.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader27.Width = 75
        '
        'Moms
        '
        Me.Moms.Text = "Moms"
        Me.Moms.Width = 47
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Fr.o.m."
        Me.ColumnHeader28.Width = 83
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "Notering"
        Me.ColumnHeader29.Width = 160
        '
        'Panel_Till2
        '
        Me.Panel_Till2.Controls.Add(Me.DelAvtTill)
        Me.Panel_Till2.Controls.Add(Me.AddAvtTill)
        Me.Panel_Till2.Controls.Add(Me.ListView11)
        Me.Panel_Till2.Controls.Add(Me.Label47)
        Me.Panel_Till2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Till2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Till2.Name = "Panel_Till2"
        Me.Panel_Till2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Till2.TabIndex = 33
        Me.Panel_Till2.Visible = False
        '
        'ListView11
        '
        Me.ListView11.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader30, Me.ColumnHeader33, Me.ColumnHeader31})
        Me.ListView11.FullRowSelect = True
        Me.ListView11.GridLines = True
        Me.ListView11.HideSelection = False
        Me.ListView11.Location = New System.Drawing.Point(8, 24)
        Me.ListView11.MultiSelect = False
        Me.ListView11.Name = "ListView11"
        Me.ListView11.Size = New System.Drawing.Size(496, 248)
        Me.ListView11.TabIndex = 51
        Me.ListView11.UseCompatibleStateImageBehavior = False
        Me.ListView11.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "Tilläggsnamn"
        Me.ColumnHeader30.Width = 194
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Text = "Årsbelopp"
        Me.ColumnHeader33.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader33.Width = 110
        '
        'ColumnHeader31
        '
        Me.ColumnHeader31.Text = "Läggs på avtal tidigast:"
        Me.ColumnHeader31.Width = 160
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(8, 8)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(222, 16)
        Me.Label47.TabIndex = 50
        Me.Label47.Text = "Lägg till ett eller fler tillägg/avdrag:"
        '
        'Panel_Ret
        '
        Me.Panel_Ret.Controls.Add(Me.Label46)
        Me.Panel_Ret.Controls.Add(Me.Label48)
        Me.Panel_Ret.Controls.Add(Me.Label49)
        Me.Panel_Ret.Controls.Add(Me.PictureBox13)
        Me.Panel_Ret.Controls.Add(Me.PictureBox14)
        Me.Panel_Ret.Controls.Add(Me.PictureBox15)
        Me.Panel_Ret.Controls.Add(Me.PictureBox16)
        Me.Panel_Ret.Controls.Add(Me.Label50)
        Me.Panel_Ret.Controls.Add(Me.Label51)
        Me.Panel_Ret.Controls.Add(Me.Label52)
        Me.Panel_Ret.Controls.Add(Me.Label53)
        Me.Panel_Ret.Controls.Add(Me.Label54)
        Me.Panel_Ret.Controls.Add(Me.Label55)
        Me.Panel_Ret.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Ret.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Ret.Name = "Panel_Ret"
        Me.Panel_Ret.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Ret.TabIndex = 34
        Me.Panel_Ret.Visible = False
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Red
        Me.Label46.Location = New System.Drawing.Point(16, 243)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(466, 16)
        Me.Label46.TabIndex = 49
        Me.Label46.Text = "En backup-kopia kommer automatiskt att tas innan en hyresförändring."
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(16, 220)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(305, 16)
        Me.Label48.TabIndex = 47
        Me.Label48.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(16, 52)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(525, 34)
        Me.Label49.TabIndex = 46
        Me.Label49.Text = "Hyresförändring sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni " & _
            "vill ändra något."
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(32, 174)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox13.TabIndex = 45
        Me.PictureBox13.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = CType(resources.GetObject("PictureBox14.Image"), System.Drawing.Image)
        Me.PictureBox14.Location = New System.Drawing.Point(32, 149)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox14.TabIndex = 44
        Me.PictureBox14.TabStop = False
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(32, 124)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox15.TabIndex = 43
        Me.PictureBox15.TabStop = False
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = CType(resources.GetObject("PictureBox16.Image"), System.Drawing.Image)
        Me.PictureBox16.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox16.TabIndex = 42
        Me.PictureBox16.TabStop = False
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(56, 174)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(305, 16)
        Me.Label50.TabIndex = 41
        Me.Label50.Text = "Klart"
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(56, 149)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(305, 16)
        Me.Label51.TabIndex = 40
        Me.Label51.Text = "Visa utfall."
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(56, 124)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(305, 16)
        Me.Label52.TabIndex = 39
        Me.Label52.Text = "Ange hyresförändring."
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(56, 99)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(305, 16)
        Me.Label53.TabIndex = 38
        Me.Label53.Text = "Välj hyresobjekt vars hyra skall förändras."
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(16, 310)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(484, 16)
        Me.Label54.TabIndex = 20
        Me.Label54.Text = "2006 © Exempelföretaget AB"
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(16, 29)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(398, 20)
        Me.Label55.TabIndex = 14
        Me.Label55.Text = "Ni har valt att utföra en retroaktiv hyresförändring."
        '
        'Panel_Ret1
        '
        Me.Panel_Ret1.Controls.Add(Me.ComboBox10)
        Me.Panel_Ret1.Controls.Add(Me.CheckBox5)
        Me.Panel_Ret1.Controls.Add(Me.ListView12)
        Me.Panel_Ret1.Controls.Add(Me.ListView13)
        Me.Panel_Ret1.Controls.Add(Me.Label56)
        Me.Panel_Ret1.Controls.Add(Me.Label57)
        Me.Panel_Ret1.Controls.Add(Me.ListView14)
        Me.Panel_Ret1.Controls.Add(Me.Label58)
        Me.Panel_Ret1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Ret1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Ret1.Name = "Panel_Ret1"
        Me.Panel_Ret1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Ret1.TabIndex = 35
        Me.Panel_Ret1.Visible = False
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox10.TabIndex = 11
        '
        'CheckBox5
        '
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Location = New System.Drawing.Point(312, 337)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox5.TabIndex = 6
        Me.CheckBox5.Text = "Markera/Avmarkera alla"
        '
        'ListView12
        '
        Me.ListView12.CheckBoxes = True
        Me.ListView12.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader32})
        Me.ListView12.GridLines = True
        Me.ListView12.HideSelection = False
        Me.ListView12.Location = New System.Drawing.Point(192, 24)
        Me.ListView12.Name = "ListView12"
        Me.ListView12.Size = New System.Drawing.Size(112, 301)
        Me.ListView12.TabIndex = 2
        Me.ListView12.UseCompatibleStateImageBehavior = False
        Me.ListView12.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Text = "Kategori"
        Me.ColumnHeader32.Width = 100
        '
        'ListView13
        '
        Me.ListView13.CheckBoxes = True
        Me.ListView13.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader34})
        Me.ListView13.GridLines = True
        Me.ListView13.HideSelection = False
        Me.ListView13.Location = New System.Drawing.Point(312, 24)
        Me.ListView13.Name = "ListView13"
        Me.ListView13.Size = New System.Drawing.Size(240, 301)
        Me.ListView13.TabIndex = 4
        Me.ListView13.UseCompatibleStateImageBehavior = False
        Me.ListView13.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Text = "Hyresobjekt"
        Me.ColumnHeader34.Width = 190
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(312, 8)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(106, 13)
        Me.Label56.TabIndex = 5
        Me.Label56.Text = "Välj hyresobjekt:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(192, 8)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(107, 13)
        Me.Label57.TabIndex = 3
        Me.Label57.Text = "Välj kategori(er):"
        '
        'ListView14
        '
        Me.ListView14.CheckBoxes = True
        Me.ListView14.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader35, Me.ColumnHeader36})
        Me.ListView14.GridLines = True
        Me.ListView14.HideSelection = False
        Me.ListView14.Location = New System.Drawing.Point(8, 24)
        Me.ListView14.Name = "ListView14"
        Me.ListView14.Size = New System.Drawing.Size(176, 301)
        Me.ListView14.TabIndex = 0
        Me.ListView14.UseCompatibleStateImageBehavior = False
        Me.ListView14.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader35
        '
        Me.ColumnHeader35.Text = "Nr"
        Me.ColumnHeader35.Width = 50
        '
        'ColumnHeader36
        '
        Me.ColumnHeader36.Text = "Beteckning"
        Me.ColumnHeader36.Width = 120
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(8, 8)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(110, 13)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Välj Fastighet(er):"
        '
        'Panel_Ret2
        '
        Me.Panel_Ret2.Controls.Add(Me.Label67)
        Me.Panel_Ret2.Controls.Add(Me.Label66)
        Me.Panel_Ret2.Controls.Add(Me.Label65)
        Me.Panel_Ret2.Controls.Add(Me.GroupBox3)
        Me.Panel_Ret2.Controls.Add(Me.GroupBox2)
        Me.Panel_Ret2.Controls.Add(Me.Label62)
        Me.Panel_Ret2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Ret2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Ret2.Name = "Panel_Ret2"
        Me.Panel_Ret2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Ret2.TabIndex = 36
        Me.Panel_Ret2.Visible = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(10, 304)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(470, 13)
        Me.Label67.TabIndex = 65
        Me.Label67.Text = "Om Ni vill fördela hyresförändringen på flera månader anger Ni antalet månader."
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(10, 272)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(528, 32)
        Me.Label66.TabIndex = 64
        Me.Label66.Text = "Ange när tillägget för hyresförändringen skall läggas till på avtalet. Är avtalen" & _
            " aviserade för denna perod, väljs automatiskt nästkommande ej aviserade period."
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(10, 248)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(377, 13)
        Me.Label65.TabIndex = 63
        Me.Label65.Text = "Ange från vilket datum den retroaktiva hyresförändringen gäller."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button10)
        Me.GroupBox3.Controls.Add(Me.ComboBox1)
        Me.GroupBox3.Controls.Add(Me.Label68)
        Me.GroupBox3.Controls.Add(Me.Label64)
        Me.GroupBox3.Controls.Add(Me.MaxBox3)
        Me.GroupBox3.Controls.Add(Me.Label63)
        Me.GroupBox3.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox3.Controls.Add(Me.Label59)
        Me.GroupBox3.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox3.Controls.Add(Me.Label60)
        Me.GroupBox3.Location = New System.Drawing.Point(200, 17)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(352, 199)
        Me.GroupBox3.TabIndex = 62
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Ange datum och fördelning"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(16, 160)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(288, 21)
        Me.ComboBox1.TabIndex = 77
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(16, 144)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(288, 20)
        Me.Label68.TabIndex = 76
        Me.Label68.Text = "Hyresförändringen skall debiteras med:"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(224, 120)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(76, 20)
        Me.Label64.TabIndex = 75
        Me.Label64.Text = "månader."
        '
        'MaxBox3
        '
        Me.MaxBox3.Location = New System.Drawing.Point(196, 117)
        Me.MaxBox3.MaxLength = 1
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Size = New System.Drawing.Size(28, 21)
        Me.MaxBox3.TabIndex = 74
        Me.MaxBox3.Text = "3"
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(16, 120)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(184, 20)
        Me.Label63.TabIndex = 73
        Me.Label63.Text = "Fördela hyresförändringen på:"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(16, 85)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(108, 21)
        Me.DateTimePicker2.TabIndex = 71
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(16, 69)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(168, 20)
        Me.Label59.TabIndex = 72
        Me.Label59.Text = "Lägg till på avtalen tidigast:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(16, 40)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(108, 21)
        Me.DateTimePicker1.TabIndex = 69
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(16, 24)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(288, 20)
        Me.Label60.TabIndex = 70
        Me.Label60.Text = "Den retroaktiva hyresförändringen gäller fr.o.m:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label61)
        Me.GroupBox2.Controls.Add(Me.MaxBox2)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.GroupBox2.Controls.Add(Me.RadioButton7)
        Me.GroupBox2.Controls.Add(Me.RadioButton8)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(182, 167)
        Me.GroupBox2.TabIndex = 61
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Ange hyresförändring"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(112, 127)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(19, 13)
        Me.Label61.TabIndex = 66
        Me.Label61.Text = "kr"
        '
        'MaxBox2
        '
        Me.MaxBox2.Location = New System.Drawing.Point(10, 124)
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Size = New System.Drawing.Size(101, 21)
        Me.MaxBox2.TabIndex = 65
        Me.MaxBox2.Text = "0"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(10, 98)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(126, 20)
        Me.RadioButton5.TabIndex = 64
        Me.RadioButton5.Text = "procent på kr/m²"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(10, 72)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton6.TabIndex = 63
        Me.RadioButton6.Text = "fast belopp kr/år"
        '
        'RadioButton7
        '
        Me.RadioButton7.Location = New System.Drawing.Point(10, 46)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(138, 20)
        Me.RadioButton7.TabIndex = 62
        Me.RadioButton7.Text = "procent på årshyran"
        '
        'RadioButton8
        '
        Me.RadioButton8.Checked = True
        Me.RadioButton8.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton8.TabIndex = 61
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "kr per m²"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(10, 224)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(396, 13)
        Me.Label62.TabIndex = 53
        Me.Label62.Text = "Kryssa för det alternativ av retroaktiv hyresförändring Ni vill utföra."
        '
        'Panel_Ret3
        '
        Me.Panel_Ret3.Controls.Add(Me.CheckBox8)
        Me.Panel_Ret3.Controls.Add(Me.Button8)
        Me.Panel_Ret3.Controls.Add(Me.ListView15)
        Me.Panel_Ret3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Ret3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Ret3.Name = "Panel_Ret3"
        Me.Panel_Ret3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Ret3.TabIndex = 37
        Me.Panel_Ret3.Visible = False
        '
        'CheckBox8
        '
        Me.CheckBox8.Checked = True
        Me.CheckBox8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox8.Location = New System.Drawing.Point(8, 312)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(258, 19)
        Me.CheckBox8.TabIndex = 61
        Me.CheckBox8.Text = "Korrigera även hyran på hyresobjektet"
        '
        'ListView15
        '
        Me.ListView15.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader37, Me.ColumnHeader39, Me.ColumnHeader40, Me.ColumnHeader42, Me.ColumnHeader41})
        Me.ListView15.FullRowSelect = True
        Me.ListView15.GridLines = True
        Me.ListView15.HideSelection = False
        Me.ListView15.Location = New System.Drawing.Point(8, 8)
        Me.ListView15.MultiSelect = False
        Me.ListView15.Name = "ListView15"
        Me.ListView15.Size = New System.Drawing.Size(544, 295)
        Me.ListView15.TabIndex = 58
        Me.ListView15.UseCompatibleStateImageBehavior = False
        Me.ListView15.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader37
        '
        Me.ColumnHeader37.Text = "Hyresobjekt"
        Me.ColumnHeader37.Width = 95
        '
        'ColumnHeader39
        '
        Me.ColumnHeader39.Text = "Hyresförändring"
        Me.ColumnHeader39.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader39.Width = 108
        '
        'ColumnHeader40
        '
        Me.ColumnHeader40.Text = "Ny hyra"
        Me.ColumnHeader40.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader40.Width = 107
        '
        'ColumnHeader42
        '
        Me.ColumnHeader42.Text = "Fördelning"
        Me.ColumnHeader42.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader42.Width = 116
        '
        'ColumnHeader41
        '
        Me.ColumnHeader41.Text = "Gäller fr.o.m"
        Me.ColumnHeader41.Width = 111
        '
        'Panel_Förd
        '
        Me.Panel_Förd.Controls.Add(Me.PictureBox17)
        Me.Panel_Förd.Controls.Add(Me.Label70)
        Me.Panel_Förd.Controls.Add(Me.Label71)
        Me.Panel_Förd.Controls.Add(Me.Label72)
        Me.Panel_Förd.Controls.Add(Me.PictureBox18)
        Me.Panel_Förd.Controls.Add(Me.PictureBox19)
        Me.Panel_Förd.Controls.Add(Me.PictureBox20)
        Me.Panel_Förd.Controls.Add(Me.Label74)
        Me.Panel_Förd.Controls.Add(Me.Label75)
        Me.Panel_Förd.Controls.Add(Me.Label76)
        Me.Panel_Förd.Controls.Add(Me.Label77)
        Me.Panel_Förd.Controls.Add(Me.Label78)
        Me.Panel_Förd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Förd.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Förd.Name = "Panel_Förd"
        Me.Panel_Förd.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Förd.TabIndex = 38
        Me.Panel_Förd.Visible = False
        '
        'PictureBox17
        '
        Me.PictureBox17.Image = CType(resources.GetObject("PictureBox17.Image"), System.Drawing.Image)
        Me.PictureBox17.Location = New System.Drawing.Point(32, 172)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox17.TabIndex = 51
        Me.PictureBox17.TabStop = False
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(56, 172)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(305, 16)
        Me.Label70.TabIndex = 50
        Me.Label70.Text = "Klart"
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Red
        Me.Label71.Location = New System.Drawing.Point(16, 243)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(466, 29)
        Me.Label71.TabIndex = 49
        Me.Label71.Text = "En backup-kopia kommer automatiskt att tas innan tillägget/avdraget skapas på avta" & _
            "len."
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(16, 220)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(305, 16)
        Me.Label72.TabIndex = 47
        Me.Label72.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'PictureBox18
        '
        Me.PictureBox18.Image = CType(resources.GetObject("PictureBox18.Image"), System.Drawing.Image)
        Me.PictureBox18.Location = New System.Drawing.Point(32, 147)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox18.TabIndex = 45
        Me.PictureBox18.TabStop = False
        '
        'PictureBox19
        '
        Me.PictureBox19.Image = CType(resources.GetObject("PictureBox19.Image"), System.Drawing.Image)
        Me.PictureBox19.Location = New System.Drawing.Point(32, 123)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox19.TabIndex = 44
        Me.PictureBox19.TabStop = False
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = CType(resources.GetObject("PictureBox20.Image"), System.Drawing.Image)
        Me.PictureBox20.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox20.TabIndex = 42
        Me.PictureBox20.TabStop = False
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(56, 147)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(305, 16)
        Me.Label74.TabIndex = 41
        Me.Label74.Text = "Visa utfall."
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(56, 123)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(305, 16)
        Me.Label75.TabIndex = 40
        Me.Label75.Text = "Ange belopp och fördelning."
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(56, 99)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(400, 16)
        Me.Label76.TabIndex = 38
        Me.Label76.Text = "Välj hyresobjekt/avtal som NI vill skapa ett tillägg/avdrag för."
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(16, 310)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(484, 16)
        Me.Label77.TabIndex = 20
        Me.Label77.Text = "2006 © Exempelföretaget AB"
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(16, 29)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(528, 43)
        Me.Label78.TabIndex = 14
        Me.Label78.Text = "Ni har valt att fördela en kostnad via andelstal eller m² på ett urval av hyresob" & _
            "jekt. Detta sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vil" & _
            "l ändra något."
        '
        'Panel_Förd1
        '
        Me.Panel_Förd1.Controls.Add(Me.ComboBox6)
        Me.Panel_Förd1.Controls.Add(Me.CheckBox6)
        Me.Panel_Förd1.Controls.Add(Me.ListView16)
        Me.Panel_Förd1.Controls.Add(Me.Label73)
        Me.Panel_Förd1.Controls.Add(Me.ListView17)
        Me.Panel_Förd1.Controls.Add(Me.Label79)
        Me.Panel_Förd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Förd1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Förd1.Name = "Panel_Förd1"
        Me.Panel_Förd1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Förd1.TabIndex = 39
        Me.Panel_Förd1.Visible = False
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox6.TabIndex = 9
        '
        'CheckBox6
        '
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.Location = New System.Drawing.Point(192, 337)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox6.TabIndex = 6
        Me.CheckBox6.Text = "Markera/Avmarkera alla"
        '
        'ListView16
        '
        Me.ListView16.CheckBoxes = True
        Me.ListView16.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader38, Me.ColumnHeader43})
        Me.ListView16.GridLines = True
        Me.ListView16.HideSelection = False
        Me.ListView16.Location = New System.Drawing.Point(192, 24)
        Me.ListView16.Name = "ListView16"
        Me.ListView16.Size = New System.Drawing.Size(360, 307)
        Me.ListView16.TabIndex = 4
        Me.ListView16.UseCompatibleStateImageBehavior = False
        Me.ListView16.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader38
        '
        Me.ColumnHeader38.Text = "Hyresobjekt"
        Me.ColumnHeader38.Width = 145
        '
        'ColumnHeader43
        '
        Me.ColumnHeader43.Text = "Hyresgäst"
        Me.ColumnHeader43.Width = 189
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(192, 8)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(106, 13)
        Me.Label73.TabIndex = 5
        Me.Label73.Text = "Välj hyresobjekt:"
        '
        'ListView17
        '
        Me.ListView17.CheckBoxes = True
        Me.ListView17.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader44, Me.ColumnHeader45})
        Me.ListView17.GridLines = True
        Me.ListView17.HideSelection = False
        Me.ListView17.Location = New System.Drawing.Point(8, 48)
        Me.ListView17.Name = "ListView17"
        Me.ListView17.Size = New System.Drawing.Size(176, 283)
        Me.ListView17.TabIndex = 0
        Me.ListView17.UseCompatibleStateImageBehavior = False
        Me.ListView17.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader44
        '
        Me.ColumnHeader44.Text = "Nr"
        Me.ColumnHeader44.Width = 50
        '
        'ColumnHeader45
        '
        Me.ColumnHeader45.Text = "Beteckning"
        Me.ColumnHeader45.Width = 120
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(8, 8)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(110, 13)
        Me.Label79.TabIndex = 1
        Me.Label79.Text = "Välj Fastighet(er):"
        '
        'Timer4
        '
        Me.Timer4.Interval = 50
        '
        'Panel_Förd2
        '
        Me.Panel_Förd2.Controls.Add(Me.CheckBox12)
        Me.Panel_Förd2.Controls.Add(Me.DateTimePicker5)
        Me.Panel_Förd2.Controls.Add(Me.Label117)
        Me.Panel_Förd2.Controls.Add(Me.DateTimePicker3)
        Me.Panel_Förd2.Controls.Add(Me.Label86)
        Me.Panel_Förd2.Controls.Add(Me.GroupBox4)
        Me.Panel_Förd2.Controls.Add(Me.Label82)
        Me.Panel_Förd2.Controls.Add(Me.ComboBox2)
        Me.Panel_Förd2.Controls.Add(Me.RadioButton11)
        Me.Panel_Förd2.Controls.Add(Me.RadioButton10)
        Me.Panel_Förd2.Controls.Add(Me.RadioButton9)
        Me.Panel_Förd2.Controls.Add(Me.Label81)
        Me.Panel_Förd2.Controls.Add(Me.MaxBox4)
        Me.Panel_Förd2.Controls.Add(Me.Button11)
        Me.Panel_Förd2.Controls.Add(Me.Button12)
        Me.Panel_Förd2.Controls.Add(Me.ListView18)
        Me.Panel_Förd2.Controls.Add(Me.Label80)
        Me.Panel_Förd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Förd2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Förd2.Name = "Panel_Förd2"
        Me.Panel_Förd2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Förd2.TabIndex = 40
        Me.Panel_Förd2.Visible = False
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(414, 331)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(84, 17)
        Me.CheckBox12.TabIndex = 68
        Me.CheckBox12.Text = "Tillsvidare"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker5.Location = New System.Drawing.Point(414, 304)
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.Size = New System.Drawing.Size(113, 21)
        Me.DateTimePicker5.TabIndex = 67
        '
        'Label117
        '
        Me.Label117.Location = New System.Drawing.Point(414, 288)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(85, 16)
        Me.Label117.TabIndex = 66
        Me.Label117.Text = "T.o.m.:"
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker3.Location = New System.Drawing.Point(264, 304)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(144, 21)
        Me.DateTimePicker3.TabIndex = 65
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(264, 288)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(169, 16)
        Me.Label86.TabIndex = 64
        Me.Label86.Text = "Lägg på avtalen tidigast:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.MaxBox6)
        Me.GroupBox4.Controls.Add(Me.Label85)
        Me.GroupBox4.Controls.Add(Me.Button13)
        Me.GroupBox4.Controls.Add(Me.MaxBox5)
        Me.GroupBox4.Controls.Add(Me.Label83)
        Me.GroupBox4.Controls.Add(Me.CheckBox7)
        Me.GroupBox4.Location = New System.Drawing.Point(400, 120)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(152, 160)
        Me.GroupBox4.TabIndex = 63
        Me.GroupBox4.TabStop = False
        '
        'MaxBox6
        '
        Me.MaxBox6.Enabled = False
        Me.MaxBox6.Location = New System.Drawing.Point(8, 66)
        Me.MaxBox6.Name = "MaxBox6"
        Me.MaxBox6.Size = New System.Drawing.Size(64, 21)
        Me.MaxBox6.TabIndex = 67
        Me.MaxBox6.Text = "0"
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(8, 50)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(120, 16)
        Me.Label85.TabIndex = 66
        Me.Label85.Text = "Fördelningsbelopp:"
        '
        'MaxBox5
        '
        Me.MaxBox5.Enabled = False
        Me.MaxBox5.Location = New System.Drawing.Point(8, 24)
        Me.MaxBox5.Name = "MaxBox5"
        Me.MaxBox5.Size = New System.Drawing.Size(64, 21)
        Me.MaxBox5.TabIndex = 64
        Me.MaxBox5.Text = "0"
        '
        'Label83
        '
        Me.Label83.Location = New System.Drawing.Point(8, 8)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(64, 16)
        Me.Label83.TabIndex = 63
        Me.Label83.Text = "Andelstal:"
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(8, 96)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox7.TabIndex = 64
        Me.CheckBox7.Text = "Moms tillkommer"
        '
        'Label82
        '
        Me.Label82.Location = New System.Drawing.Point(8, 288)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(184, 16)
        Me.Label82.TabIndex = 60
        Me.Label82.Text = "Lägg på avtal med tilläggskod:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(8, 304)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox2.TabIndex = 59
        '
        'RadioButton11
        '
        Me.RadioButton11.Location = New System.Drawing.Point(264, 48)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(96, 24)
        Me.RadioButton11.TabIndex = 58
        Me.RadioButton11.Text = "Fördela fritt"
        '
        'RadioButton10
        '
        Me.RadioButton10.Location = New System.Drawing.Point(120, 48)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(144, 24)
        Me.RadioButton10.TabIndex = 57
        Me.RadioButton10.Text = "Fördela via andelstal"
        '
        'RadioButton9
        '
        Me.RadioButton9.Checked = True
        Me.RadioButton9.Location = New System.Drawing.Point(8, 48)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(112, 24)
        Me.RadioButton9.TabIndex = 56
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "Fördela via m²"
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(102, 28)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(21, 16)
        Me.Label81.TabIndex = 55
        Me.Label81.Text = "kr"
        '
        'MaxBox4
        '
        Me.MaxBox4.Location = New System.Drawing.Point(8, 24)
        Me.MaxBox4.Name = "MaxBox4"
        Me.MaxBox4.Size = New System.Drawing.Size(88, 21)
        Me.MaxBox4.TabIndex = 54
        Me.MaxBox4.Text = "0"
        '
        'ListView18
        '
        Me.ListView18.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader46, Me.ColumnHeader47, Me.ColumnHeader48, Me.ColumnHeader49, Me.ColumnHeader57})
        Me.ListView18.FullRowSelect = True
        Me.ListView18.GridLines = True
        Me.ListView18.HideSelection = False
        Me.ListView18.Location = New System.Drawing.Point(8, 72)
        Me.ListView18.MultiSelect = False
        Me.ListView18.Name = "ListView18"
        Me.ListView18.Size = New System.Drawing.Size(384, 208)
        Me.ListView18.TabIndex = 51
        Me.ListView18.UseCompatibleStateImageBehavior = False
        Me.ListView18.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader46
        '
        Me.ColumnHeader46.Text = "Hyresobjekt"
        Me.ColumnHeader46.Width = 91
        '
        'ColumnHeader47
        '
        Me.ColumnHeader47.Text = "m²"
        Me.ColumnHeader47.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader47.Width = 54
        '
        'ColumnHeader48
        '
        Me.ColumnHeader48.Text = "Andelstal"
        Me.ColumnHeader48.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader48.Width = 64
        '
        'ColumnHeader49
        '
        Me.ColumnHeader49.Text = "Förd. belopp"
        Me.ColumnHeader49.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader49.Width = 88
        '
        'ColumnHeader57
        '
        Me.ColumnHeader57.Text = "Moms tillk."
        Me.ColumnHeader57.Width = 82
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(8, 8)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(160, 16)
        Me.Label80.TabIndex = 50
        Me.Label80.Text = "Belopp som skall fördelas:"
        '
        'Panel_Förd3
        '
        Me.Panel_Förd3.Controls.Add(Me.Label84)
        Me.Panel_Förd3.Controls.Add(Me.Button14)
        Me.Panel_Förd3.Controls.Add(Me.ListView19)
        Me.Panel_Förd3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Förd3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Förd3.Name = "Panel_Förd3"
        Me.Panel_Förd3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Förd3.TabIndex = 41
        Me.Panel_Förd3.Visible = False
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(8, 8)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(56, 16)
        Me.Label84.TabIndex = 60
        Me.Label84.Text = "Utfall:"
        '
        'ListView19
        '
        Me.ListView19.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader50, Me.ColumnHeader51, Me.ColumnHeader52, Me.ColumnHeader53, Me.ColumnHeader54, Me.ColumnHeader55, Me.ColumnHeader74, Me.ColumnHeader56})
        Me.ListView19.FullRowSelect = True
        Me.ListView19.GridLines = True
        Me.ListView19.HideSelection = False
        Me.ListView19.Location = New System.Drawing.Point(8, 24)
        Me.ListView19.MultiSelect = False
        Me.ListView19.Name = "ListView19"
        Me.ListView19.Size = New System.Drawing.Size(544, 256)
        Me.ListView19.TabIndex = 58
        Me.ListView19.UseCompatibleStateImageBehavior = False
        Me.ListView19.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader50
        '
        Me.ColumnHeader50.Text = "Hyresobjekt"
        Me.ColumnHeader50.Width = 88
        '
        'ColumnHeader51
        '
        Me.ColumnHeader51.Text = "Hyresgäst"
        Me.ColumnHeader51.Width = 133
        '
        'ColumnHeader52
        '
        Me.ColumnHeader52.Text = "Tillägg"
        Me.ColumnHeader52.Width = 100
        '
        'ColumnHeader53
        '
        Me.ColumnHeader53.Text = "Belopp"
        Me.ColumnHeader53.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader53.Width = 75
        '
        'ColumnHeader54
        '
        Me.ColumnHeader54.Text = "Moms"
        Me.ColumnHeader54.Width = 47
        '
        'ColumnHeader55
        '
        Me.ColumnHeader55.Text = "Fr.o.m."
        Me.ColumnHeader55.Width = 83
        '
        'ColumnHeader74
        '
        Me.ColumnHeader74.Text = "T.o.m."
        Me.ColumnHeader74.Width = 83
        '
        'ColumnHeader56
        '
        Me.ColumnHeader56.Text = "Notering"
        Me.ColumnHeader56.Width = 160
        '
        'Panel_Höjtill
        '
        Me.Panel_Höjtill.Controls.Add(Me.PictureBox21)
        Me.Panel_Höjtill.Controls.Add(Me.Label88)
        Me.Panel_Höjtill.Controls.Add(Me.Label89)
        Me.Panel_Höjtill.Controls.Add(Me.Label90)
        Me.Panel_Höjtill.Controls.Add(Me.Label91)
        Me.Panel_Höjtill.Controls.Add(Me.PictureBox22)
        Me.Panel_Höjtill.Controls.Add(Me.PictureBox23)
        Me.Panel_Höjtill.Controls.Add(Me.PictureBox24)
        Me.Panel_Höjtill.Controls.Add(Me.Label92)
        Me.Panel_Höjtill.Controls.Add(Me.Label93)
        Me.Panel_Höjtill.Controls.Add(Me.Label94)
        Me.Panel_Höjtill.Controls.Add(Me.Label95)
        Me.Panel_Höjtill.Controls.Add(Me.Label96)
        Me.Panel_Höjtill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Höjtill.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Höjtill.Name = "Panel_Höjtill"
        Me.Panel_Höjtill.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Höjtill.TabIndex = 42
        Me.Panel_Höjtill.Visible = False
        '
        'PictureBox21
        '
        Me.PictureBox21.Image = CType(resources.GetObject("PictureBox21.Image"), System.Drawing.Image)
        Me.PictureBox21.Location = New System.Drawing.Point(32, 172)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox21.TabIndex = 51
        Me.PictureBox21.TabStop = False
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.Location = New System.Drawing.Point(56, 172)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(305, 16)
        Me.Label88.TabIndex = 50
        Me.Label88.Text = "Klart"
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.ForeColor = System.Drawing.Color.Red
        Me.Label89.Location = New System.Drawing.Point(16, 243)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(512, 29)
        Me.Label89.TabIndex = 49
        Me.Label89.Text = "En backup-kopia kommer automatiskt att tas innan hyresförändringen."
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(16, 220)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(305, 16)
        Me.Label90.TabIndex = 47
        Me.Label90.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(16, 52)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(525, 34)
        Me.Label91.TabIndex = 46
        Me.Label91.Text = "Hyresförändring sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni " & _
            "vill ändra något."
        '
        'PictureBox22
        '
        Me.PictureBox22.Image = CType(resources.GetObject("PictureBox22.Image"), System.Drawing.Image)
        Me.PictureBox22.Location = New System.Drawing.Point(32, 147)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox22.TabIndex = 45
        Me.PictureBox22.TabStop = False
        '
        'PictureBox23
        '
        Me.PictureBox23.Image = CType(resources.GetObject("PictureBox23.Image"), System.Drawing.Image)
        Me.PictureBox23.Location = New System.Drawing.Point(32, 123)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox23.TabIndex = 44
        Me.PictureBox23.TabStop = False
        '
        'PictureBox24
        '
        Me.PictureBox24.Image = CType(resources.GetObject("PictureBox24.Image"), System.Drawing.Image)
        Me.PictureBox24.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox24.TabIndex = 42
        Me.PictureBox24.TabStop = False
        '
        'Label92
        '
        Me.Label92.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(56, 147)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(305, 16)
        Me.Label92.TabIndex = 41
        Me.Label92.Text = "Visa utfall."
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(56, 123)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(402, 16)
        Me.Label93.TabIndex = 40
        Me.Label93.Text = "Välj vilken tilläggskod som skall förändras och ange förändring."
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(56, 99)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(429, 16)
        Me.Label94.TabIndex = 38
        Me.Label94.Text = "Gör urvalet för vilka objekt/avtal som hyresförändringar skall påverka."
        '
        'Label95
        '
        Me.Label95.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(16, 310)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(484, 16)
        Me.Label95.TabIndex = 20
        Me.Label95.Text = "2006 © Exempelföretaget AB"
        '
        'Label96
        '
        Me.Label96.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.Location = New System.Drawing.Point(16, 29)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(464, 20)
        Me.Label96.TabIndex = 14
        Me.Label96.Text = "Ni har valt att utföra en hyresförändring på en viss tilläggskod."
        '
        'Panel_Höjtill1
        '
        Me.Panel_Höjtill1.Controls.Add(Me.ComboBox7)
        Me.Panel_Höjtill1.Controls.Add(Me.CheckBox9)
        Me.Panel_Höjtill1.Controls.Add(Me.ListView20)
        Me.Panel_Höjtill1.Controls.Add(Me.Label97)
        Me.Panel_Höjtill1.Controls.Add(Me.ListView21)
        Me.Panel_Höjtill1.Controls.Add(Me.Label98)
        Me.Panel_Höjtill1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Höjtill1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Höjtill1.Name = "Panel_Höjtill1"
        Me.Panel_Höjtill1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Höjtill1.TabIndex = 43
        Me.Panel_Höjtill1.Visible = False
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox7.TabIndex = 10
        '
        'CheckBox9
        '
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Location = New System.Drawing.Point(192, 337)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox9.TabIndex = 6
        Me.CheckBox9.Text = "Markera/Avmarkera alla"
        '
        'ListView20
        '
        Me.ListView20.CheckBoxes = True
        Me.ListView20.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader58, Me.ColumnHeader59})
        Me.ListView20.GridLines = True
        Me.ListView20.HideSelection = False
        Me.ListView20.Location = New System.Drawing.Point(192, 24)
        Me.ListView20.Name = "ListView20"
        Me.ListView20.Size = New System.Drawing.Size(360, 307)
        Me.ListView20.TabIndex = 4
        Me.ListView20.UseCompatibleStateImageBehavior = False
        Me.ListView20.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader58
        '
        Me.ColumnHeader58.Text = "Hyresobjekt"
        Me.ColumnHeader58.Width = 145
        '
        'ColumnHeader59
        '
        Me.ColumnHeader59.Text = "Hyresgäst"
        Me.ColumnHeader59.Width = 189
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(192, 8)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(106, 13)
        Me.Label97.TabIndex = 5
        Me.Label97.Text = "Välj hyresobjekt:"
        '
        'ListView21
        '
        Me.ListView21.CheckBoxes = True
        Me.ListView21.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader60, Me.ColumnHeader61})
        Me.ListView21.GridLines = True
        Me.ListView21.HideSelection = False
        Me.ListView21.Location = New System.Drawing.Point(8, 24)
        Me.ListView21.Name = "ListView21"
        Me.ListView21.Size = New System.Drawing.Size(176, 307)
        Me.ListView21.TabIndex = 0
        Me.ListView21.UseCompatibleStateImageBehavior = False
        Me.ListView21.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader60
        '
        Me.ColumnHeader60.Text = "Nr"
        Me.ColumnHeader60.Width = 50
        '
        'ColumnHeader61
        '
        Me.ColumnHeader61.Text = "Beteckning"
        Me.ColumnHeader61.Width = 120
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(8, 8)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(110, 13)
        Me.Label98.TabIndex = 1
        Me.Label98.Text = "Välj Fastighet(er):"
        '
        'Timer5
        '
        Me.Timer5.Interval = 50
        '
        'Panel_Höjtill2
        '
        Me.Panel_Höjtill2.Controls.Add(Me.ComboBox3)
        Me.Panel_Höjtill2.Controls.Add(Me.Label103)
        Me.Panel_Höjtill2.Controls.Add(Me.GroupBox5)
        Me.Panel_Höjtill2.Controls.Add(Me.Label102)
        Me.Panel_Höjtill2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Höjtill2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Höjtill2.Name = "Panel_Höjtill2"
        Me.Panel_Höjtill2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Höjtill2.TabIndex = 64
        Me.Panel_Höjtill2.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(19, 30)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(260, 21)
        Me.ComboBox3.TabIndex = 64
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(20, 14)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(193, 13)
        Me.Label103.TabIndex = 63
        Me.Label103.Text = "Tilläggskod som skall förändras:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DateTimePicker4)
        Me.GroupBox5.Controls.Add(Me.Label100)
        Me.GroupBox5.Controls.Add(Me.Label101)
        Me.GroupBox5.Controls.Add(Me.MaxBox7)
        Me.GroupBox5.Controls.Add(Me.RadioButton13)
        Me.GroupBox5.Controls.Add(Me.RadioButton14)
        Me.GroupBox5.Location = New System.Drawing.Point(20, 60)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(208, 156)
        Me.GroupBox5.TabIndex = 61
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Hyresförändring skall ske med"
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker4.Location = New System.Drawing.Point(10, 118)
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.Size = New System.Drawing.Size(108, 21)
        Me.DateTimePicker4.TabIndex = 67
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(10, 102)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(151, 20)
        Me.Label100.TabIndex = 68
        Me.Label100.Text = "Förändring gäller fr.o.m:"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(112, 77)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(19, 13)
        Me.Label101.TabIndex = 66
        Me.Label101.Text = "%"
        '
        'MaxBox7
        '
        Me.MaxBox7.Location = New System.Drawing.Point(10, 74)
        Me.MaxBox7.Name = "MaxBox7"
        Me.MaxBox7.Size = New System.Drawing.Size(101, 21)
        Me.MaxBox7.TabIndex = 65
        Me.MaxBox7.Text = "0"
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(10, 49)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(89, 20)
        Me.RadioButton13.TabIndex = 63
        Me.RadioButton13.Text = "fast belopp kr/år"
        '
        'RadioButton14
        '
        Me.RadioButton14.Checked = True
        Me.RadioButton14.Location = New System.Drawing.Point(10, 23)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(182, 20)
        Me.RadioButton14.TabIndex = 62
        Me.RadioButton14.TabStop = True
        Me.RadioButton14.Text = "procent på beloppet"
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(10, 272)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(542, 54)
        Me.Label102.TabIndex = 53
        Me.Label102.Text = resources.GetString("Label102.Text")
        '
        'Panel_Höjtill3
        '
        Me.Panel_Höjtill3.Controls.Add(Me.Button16)
        Me.Panel_Höjtill3.Controls.Add(Me.ListView22)
        Me.Panel_Höjtill3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Höjtill3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Höjtill3.Name = "Panel_Höjtill3"
        Me.Panel_Höjtill3.Size = New System.Drawing.Size(560, 364)
        Me.Panel_Höjtill3.TabIndex = 65
        Me.Panel_Höjtill3.Visible = False
        '
        'ListView22
        '
        Me.ListView22.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader62, Me.ColumnHeader63, Me.ColumnHeader64, Me.ColumnHeader65, Me.ColumnHeader66, Me.ColumnHeader67})
        Me.ListView22.FullRowSelect = True
        Me.ListView22.GridLines = True
        Me.ListView22.HideSelection = False
        Me.ListView22.Location = New System.Drawing.Point(8, 8)
        Me.ListView22.MultiSelect = False
        Me.ListView22.Name = "ListView22"
        Me.ListView22.Size = New System.Drawing.Size(545, 269)
        Me.ListView22.TabIndex = 58
        Me.ListView22.UseCompatibleStateImageBehavior = False
        Me.ListView22.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader62
        '
        Me.ColumnHeader62.Text = "Hyresobjekt"
        Me.ColumnHeader62.Width = 95
        '
        'ColumnHeader63
        '
        Me.ColumnHeader63.Text = "Belopp på tillägg"
        Me.ColumnHeader63.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader63.Width = 112
        '
        'ColumnHeader64
        '
        Me.ColumnHeader64.Text = "Förändring"
        Me.ColumnHeader64.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader64.Width = 90
        '
        'ColumnHeader65
        '
        Me.ColumnHeader65.Text = "Nytt belopp"
        Me.ColumnHeader65.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader65.Width = 95
        '
        'ColumnHeader66
        '
        Me.ColumnHeader66.Text = "Gäller fr.o.m"
        Me.ColumnHeader66.Width = 100
        '
        'ColumnHeader67
        '
        Me.ColumnHeader67.Text = ""
        '
        'Panel_proc
        '
        Me.Panel_proc.Controls.Add(Me.Label104)
        Me.Panel_proc.Controls.Add(Me.Label105)
        Me.Panel_proc.Controls.Add(Me.Label106)
        Me.Panel_proc.Controls.Add(Me.PictureBox25)
        Me.Panel_proc.Controls.Add(Me.PictureBox26)
        Me.Panel_proc.Controls.Add(Me.PictureBox27)
        Me.Panel_proc.Controls.Add(Me.Label107)
        Me.Panel_proc.Controls.Add(Me.Label108)
        Me.Panel_proc.Controls.Add(Me.Label109)
        Me.Panel_proc.Controls.Add(Me.Label110)
        Me.Panel_proc.Controls.Add(Me.Label111)
        Me.Panel_proc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_proc.Location = New System.Drawing.Point(0, 80)
        Me.Panel_proc.Name = "Panel_proc"
        Me.Panel_proc.Size = New System.Drawing.Size(560, 364)
        Me.Panel_proc.TabIndex = 66
        Me.Panel_proc.Visible = False
        '
        'Label104
        '
        Me.Label104.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Red
        Me.Label104.Location = New System.Drawing.Point(16, 243)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(466, 16)
        Me.Label104.TabIndex = 49
        Me.Label104.Text = "En backup-kopia kommer automatiskt att tas innan indexuppräkningen."
        '
        'Label105
        '
        Me.Label105.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label105.Location = New System.Drawing.Point(16, 220)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(305, 16)
        Me.Label105.TabIndex = 47
        Me.Label105.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label106
        '
        Me.Label106.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106.Location = New System.Drawing.Point(16, 52)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(525, 34)
        Me.Label106.TabIndex = 46
        Me.Label106.Text = "Hyresförändring sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni " & _
            "vill ändra något."
        '
        'PictureBox25
        '
        Me.PictureBox25.Image = CType(resources.GetObject("PictureBox25.Image"), System.Drawing.Image)
        Me.PictureBox25.Location = New System.Drawing.Point(32, 147)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox25.TabIndex = 45
        Me.PictureBox25.TabStop = False
        '
        'PictureBox26
        '
        Me.PictureBox26.Image = CType(resources.GetObject("PictureBox26.Image"), System.Drawing.Image)
        Me.PictureBox26.Location = New System.Drawing.Point(32, 123)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox26.TabIndex = 44
        Me.PictureBox26.TabStop = False
        '
        'PictureBox27
        '
        Me.PictureBox27.Image = CType(resources.GetObject("PictureBox27.Image"), System.Drawing.Image)
        Me.PictureBox27.Location = New System.Drawing.Point(32, 99)
        Me.PictureBox27.Name = "PictureBox27"
        Me.PictureBox27.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox27.TabIndex = 42
        Me.PictureBox27.TabStop = False
        '
        'Label107
        '
        Me.Label107.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label107.Location = New System.Drawing.Point(56, 147)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(305, 16)
        Me.Label107.TabIndex = 41
        Me.Label107.Text = "Klart"
        '
        'Label108
        '
        Me.Label108.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(56, 123)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(305, 16)
        Me.Label108.TabIndex = 40
        Me.Label108.Text = "Visa utfall."
        '
        'Label109
        '
        Me.Label109.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label109.Location = New System.Drawing.Point(56, 99)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(400, 16)
        Me.Label109.TabIndex = 38
        Me.Label109.Text = "Välj hyresobjekt/avtal som skall räknas upp."
        '
        'Label110
        '
        Me.Label110.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(16, 310)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(484, 16)
        Me.Label110.TabIndex = 20
        Me.Label110.Text = "2006 © Exempelföretaget AB"
        '
        'Label111
        '
        Me.Label111.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label111.Location = New System.Drawing.Point(16, 29)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(398, 20)
        Me.Label111.TabIndex = 14
        Me.Label111.Text = "Ni har valt att utföra en procentuell uppräkning."
        '
        'Panel_proc1
        '
        Me.Panel_proc1.Controls.Add(Me.ComboBox9)
        Me.Panel_proc1.Controls.Add(Me.Label114)
        Me.Panel_proc1.Controls.Add(Me.CheckBox10)
        Me.Panel_proc1.Controls.Add(Me.ListView23)
        Me.Panel_proc1.Controls.Add(Me.Label112)
        Me.Panel_proc1.Controls.Add(Me.ListView24)
        Me.Panel_proc1.Controls.Add(Me.Label113)
        Me.Panel_proc1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_proc1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_proc1.Name = "Panel_proc1"
        Me.Panel_proc1.Size = New System.Drawing.Size(560, 364)
        Me.Panel_proc1.TabIndex = 67
        Me.Panel_proc1.Visible = False
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Location = New System.Drawing.Point(8, 24)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(176, 21)
        Me.ComboBox9.TabIndex = 11
        '
        'Label114
        '
        Me.Label114.ForeColor = System.Drawing.Color.Red
        Me.Label114.Location = New System.Drawing.Point(8, 332)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(543, 28)
        Me.Label114.TabIndex = 7
        Me.Label114.Text = "! Bara objekt vars avtal har procentuell uppräkning visas i listan och uppräkning" & _
            " skall ske inom"
        '
        'CheckBox10
        '
        Me.CheckBox10.Checked = True
        Me.CheckBox10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox10.Location = New System.Drawing.Point(192, 315)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox10.TabIndex = 6
        Me.CheckBox10.Text = "Markera/Avmarkera alla"
        '
        'ListView23
        '
        Me.ListView23.CheckBoxes = True
        Me.ListView23.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader68, Me.ColumnHeader69})
        Me.ListView23.GridLines = True
        Me.ListView23.HideSelection = False
        Me.ListView23.Location = New System.Drawing.Point(192, 24)
        Me.ListView23.Name = "ListView23"
        Me.ListView23.Size = New System.Drawing.Size(360, 285)
        Me.ListView23.TabIndex = 4
        Me.ListView23.UseCompatibleStateImageBehavior = False
        Me.ListView23.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader68
        '
        Me.ColumnHeader68.Text = "Hyresobjekt"
        Me.ColumnHeader68.Width = 145
        '
        'ColumnHeader69
        '
        Me.ColumnHeader69.Text = "Hyresgäst"
        Me.ColumnHeader69.Width = 189
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(192, 8)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(106, 13)
        Me.Label112.TabIndex = 5
        Me.Label112.Text = "Välj hyresobjekt:"
        '
        'ListView24
        '
        Me.ListView24.CheckBoxes = True
        Me.ListView24.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader70, Me.ColumnHeader71})
        Me.ListView24.GridLines = True
        Me.ListView24.HideSelection = False
        Me.ListView24.Location = New System.Drawing.Point(8, 24)
        Me.ListView24.Name = "ListView24"
        Me.ListView24.Size = New System.Drawing.Size(176, 285)
        Me.ListView24.TabIndex = 0
        Me.ListView24.UseCompatibleStateImageBehavior = False
        Me.ListView24.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader70
        '
        Me.ColumnHeader70.Text = "Nr"
        Me.ColumnHeader70.Width = 50
        '
        'ColumnHeader71
        '
        Me.ColumnHeader71.Text = "Beteckning"
        Me.ColumnHeader71.Width = 120
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Location = New System.Drawing.Point(8, 8)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(110, 13)
        Me.Label113.TabIndex = 1
        Me.Label113.Text = "Välj Fastighet(er):"
        '
        'Timer6
        '
        Me.Timer6.Interval = 50
        '
        'Panel_proc2
        '
        Me.Panel_proc2.Controls.Add(Me.Button18)
        Me.Panel_proc2.Controls.Add(Me.ListView25)
        Me.Panel_proc2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_proc2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_proc2.Name = "Panel_proc2"
        Me.Panel_proc2.Size = New System.Drawing.Size(560, 364)
        Me.Panel_proc2.TabIndex = 68
        Me.Panel_proc2.Visible = False
        '
        'ListView25
        '
        Me.ListView25.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader72, Me.ColumnHeader73, Me.ColumnHeader75, Me.ColumnHeader76, Me.ColumnHeader77})
        Me.ListView25.FullRowSelect = True
        Me.ListView25.GridLines = True
        Me.ListView25.HideSelection = False
        Me.ListView25.Location = New System.Drawing.Point(8, 8)
        Me.ListView25.MultiSelect = False
        Me.ListView25.Name = "ListView25"
        Me.ListView25.Size = New System.Drawing.Size(542, 301)
        Me.ListView25.TabIndex = 58
        Me.ListView25.UseCompatibleStateImageBehavior = False
        Me.ListView25.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader72
        '
        Me.ColumnHeader72.Text = "Hyresobjekt"
        Me.ColumnHeader72.Width = 88
        '
        'ColumnHeader73
        '
        Me.ColumnHeader73.Text = "Bashyra"
        Me.ColumnHeader73.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader73.Width = 85
        '
        'ColumnHeader75
        '
        Me.ColumnHeader75.Text = "%"
        Me.ColumnHeader75.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader75.Width = 58
        '
        'ColumnHeader76
        '
        Me.ColumnHeader76.Text = "Nuv. % tillägg"
        Me.ColumnHeader76.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader76.Width = 125
        '
        'ColumnHeader77
        '
        Me.ColumnHeader77.Text = "Nytt % tillägg"
        Me.ColumnHeader77.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader77.Width = 125
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'frmÄndrahyra
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(560, 532)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Avt2)
        Me.Controls.Add(Me.Panel_Avt1)
        Me.Controls.Add(Me.Panel_Avt)
        Me.Controls.Add(Me.Panel_Till)
        Me.Controls.Add(Me.Panel_Till2)
        Me.Controls.Add(Me.Panel_Till1)
        Me.Controls.Add(Me.Panel_Avt3)
        Me.Controls.Add(Me.Panel_proc1)
        Me.Controls.Add(Me.Panel_proc2)
        Me.Controls.Add(Me.Panel_Ret3)
        Me.Controls.Add(Me.Panel_Ret2)
        Me.Controls.Add(Me.Panel_Ret1)
        Me.Controls.Add(Me.Panel_Idx)
        Me.Controls.Add(Me.Panel_Höjtill2)
        Me.Controls.Add(Me.Panel_Höjtill1)
        Me.Controls.Add(Me.Panel_Höjtill)
        Me.Controls.Add(Me.Panel_Idx3)
        Me.Controls.Add(Me.Panel_Förd2)
        Me.Controls.Add(Me.Panel_Förd1)
        Me.Controls.Add(Me.Panel_Förd)
        Me.Controls.Add(Me.Panel_Idx2)
        Me.Controls.Add(Me.Panel_Idx1)
        Me.Controls.Add(Me.Panel_Förd3)
        Me.Controls.Add(Me.Panel_Höjtill3)
        Me.Controls.Add(Me.Panel_Till3)
        Me.Controls.Add(Me.Panel_proc)
        Me.Controls.Add(Me.Panel_Ret)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmÄndrahyra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hyresförändring"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel_Avt.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Avt1.ResumeLayout(False)
        Me.Panel_Avt1.PerformLayout()
        Me.Panel_Avt2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel_Avt3.ResumeLayout(False)
        Me.Panel_Idx2.ResumeLayout(False)
        Me.Panel_Idx2.PerformLayout()
        Me.Panel_Idx.ResumeLayout(False)
        Me.Panel_Idx.PerformLayout()
        Me.Panel_Idx3.ResumeLayout(False)
        Me.Panel_Idx3.PerformLayout()
        Me.Panel_Idx1.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Till.ResumeLayout(False)
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Till1.ResumeLayout(False)
        Me.Panel_Till1.PerformLayout()
        Me.Panel_Till3.ResumeLayout(False)
        Me.Panel_Till2.ResumeLayout(False)
        Me.Panel_Ret.ResumeLayout(False)
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Ret1.ResumeLayout(False)
        Me.Panel_Ret1.PerformLayout()
        Me.Panel_Ret2.ResumeLayout(False)
        Me.Panel_Ret2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel_Ret3.ResumeLayout(False)
        Me.Panel_Förd.ResumeLayout(False)
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Förd1.ResumeLayout(False)
        Me.Panel_Förd1.PerformLayout()
        Me.Panel_Förd2.ResumeLayout(False)
        Me.Panel_Förd2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel_Förd3.ResumeLayout(False)
        Me.Panel_Höjtill.ResumeLayout(False)
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Höjtill1.ResumeLayout(False)
        Me.Panel_Höjtill1.PerformLayout()
        Me.Panel_Höjtill2.ResumeLayout(False)
        Me.Panel_Höjtill2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel_Höjtill3.ResumeLayout(False)
        Me.Panel_proc.ResumeLayout(False)
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox27, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_proc1.ResumeLayout(False)
        Me.Panel_proc1.PerformLayout()
        Me.Panel_proc2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ' The controls InitializeComponent creates that no piece declared.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel_Idx2 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel_Idx As System.Windows.Forms.Panel
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel_Idx3 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Panel_Idx1 As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel_Till As System.Windows.Forms.Panel
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_Höjtill As System.Windows.Forms.Panel
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Panel_Höjtill1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents ListView20 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader58 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader59 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader60 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader61 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Panel_Höjtill2 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents MaxBox7 As MaxTextBox.MaxBox
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Panel_Höjtill3 As System.Windows.Forms.Panel
    Friend WithEvents ListView22 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader62 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader63 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader64 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader65 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader66 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader67 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel_proc As System.Windows.Forms.Panel
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents PictureBox25 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox26 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox27 As System.Windows.Forms.PictureBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Panel_proc1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader68 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader69 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader70 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader71 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label113 As System.Windows.Forms.Label
End Class
