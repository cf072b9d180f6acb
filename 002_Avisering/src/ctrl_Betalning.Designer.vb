<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrl_Betalning
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents HG As System.Windows.Forms.Label
    Friend WithEvents HO As System.Windows.Forms.Label
    Friend WithEvents AVI As System.Windows.Forms.Label
    Friend WithEvents REST As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FFDATUM As System.Windows.Forms.Label
    Friend WithEvents PERIOD As System.Windows.Forms.Label
    Friend WithEvents Periodlabel As System.Windows.Forms.Label
    Public WithEvents FULLBET As System.Windows.Forms.CheckBox
    Public WithEvents DATUM As System.Windows.Forms.DateTimePicker
    Public WithEvents BELOPP As MaxTextBox.MaxBox
    Public WithEvents DELBET As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrl_Betalning))
        Me.HG = New System.Windows.Forms.Label()
        Me.HO = New System.Windows.Forms.Label()
        Me.AVI = New System.Windows.Forms.Label()
        Me.REST = New System.Windows.Forms.Label()
        Me.DATUM = New System.Windows.Forms.DateTimePicker()
        Me.BELOPP = New MaxTextBox.MaxBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.FFDATUM = New System.Windows.Forms.Label()
        Me.PERIOD = New System.Windows.Forms.Label()
        Me.FULLBET = New System.Windows.Forms.CheckBox()
        Me.DELBET = New System.Windows.Forms.CheckBox()
        Me.Periodlabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HG
        '
        Me.HG.Location = New System.Drawing.Point(0, 2)
        Me.HG.Name = "HG"
        Me.HG.Size = New System.Drawing.Size(138, 16)
        Me.HG.TabIndex = 0
        '
        'HO
        '
        Me.HO.Location = New System.Drawing.Point(139, 2)
        Me.HO.Name = "HO"
        Me.HO.Size = New System.Drawing.Size(84, 16)
        Me.HO.TabIndex = 1
        '
        'AVI
        '
        Me.AVI.Location = New System.Drawing.Point(224, 2)
        Me.AVI.Name = "AVI"
        Me.AVI.Size = New System.Drawing.Size(84, 16)
        Me.AVI.TabIndex = 2
        '
        'REST
        '
        Me.REST.Location = New System.Drawing.Point(496, 2)
        Me.REST.Name = "REST"
        Me.REST.Size = New System.Drawing.Size(84, 16)
        Me.REST.TabIndex = 3
        Me.REST.Text = "0,00 kr"
        Me.REST.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DATUM
        '
        Me.DATUM.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DATUM.Location = New System.Drawing.Point(800, 0)
        Me.DATUM.Name = "DATUM"
        Me.DATUM.Size = New System.Drawing.Size(96, 21)
        Me.DATUM.TabIndex = 3
        '
        'BELOPP
        '
        Me.BELOPP.BackColor = System.Drawing.SystemColors.Window
        Me.BELOPP.Enabled = False
        Me.BELOPP.Location = New System.Drawing.Point(736, 0)
        Me.BELOPP.Name = "BELOPP"
        Me.BELOPP.Size = New System.Drawing.Size(59, 21)
        Me.BELOPP.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(896, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(107, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1004, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(23, 20)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "klicka för att lägga till anteckning")
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(309, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "Klicka här för att se fördelning av inbetalning på samaviserade avier")
        Me.PictureBox2.Visible = False
        '
        'FFDATUM
        '
        Me.FFDATUM.Location = New System.Drawing.Point(344, 2)
        Me.FFDATUM.Name = "FFDATUM"
        Me.FFDATUM.Size = New System.Drawing.Size(75, 16)
        Me.FFDATUM.TabIndex = 7
        '
        'PERIOD
        '
        Me.PERIOD.Location = New System.Drawing.Point(420, 2)
        Me.PERIOD.Name = "PERIOD"
        Me.PERIOD.Size = New System.Drawing.Size(75, 16)
        Me.PERIOD.TabIndex = 8
        '
        'FULLBET
        '
        Me.FULLBET.Location = New System.Drawing.Point(584, 2)
        Me.FULLBET.Name = "FULLBET"
        Me.FULLBET.Size = New System.Drawing.Size(79, 16)
        Me.FULLBET.TabIndex = 9
        Me.FULLBET.Text = "Fullbetald"
        '
        'DELBET
        '
        Me.DELBET.Location = New System.Drawing.Point(662, 2)
        Me.DELBET.Name = "DELBET"
        Me.DELBET.Size = New System.Drawing.Size(77, 16)
        Me.DELBET.TabIndex = 10
        Me.DELBET.Text = "Delbetald"
        '
        'Periodlabel
        '
        Me.Periodlabel.Font = New System.Drawing.Font("Verdana", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Periodlabel.Location = New System.Drawing.Point(23, 2)
        Me.Periodlabel.Name = "Periodlabel"
        Me.Periodlabel.Size = New System.Drawing.Size(359, 16)
        Me.Periodlabel.TabIndex = 11
        Me.Periodlabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Periodlabel.Visible = False
        '
        'Button1
        '
        Me.Button1.ImageIndex = 0
        Me.Button1.ImageList = Me.ImageList1
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(22, 22)
        Me.Button1.TabIndex = 13
        Me.Button1.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "Warning.ico")
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(326, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 14
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Klicka här för att ta bort markeringen om inkasso")
        Me.PictureBox3.Visible = False
        '
        'ctrl_Betalning
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.AVI)
        Me.Controls.Add(Me.BELOPP)
        Me.Controls.Add(Me.DELBET)
        Me.Controls.Add(Me.PERIOD)
        Me.Controls.Add(Me.FFDATUM)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.DATUM)
        Me.Controls.Add(Me.REST)
        Me.Controls.Add(Me.HO)
        Me.Controls.Add(Me.HG)
        Me.Controls.Add(Me.FULLBET)
        Me.Controls.Add(Me.Periodlabel)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrl_Betalning"
        Me.Size = New System.Drawing.Size(1029, 22)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
