<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeställavier
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Ord_Adress As System.Windows.Forms.TextBox
    Friend WithEvents Ord_Postadress As System.Windows.Forms.TextBox
    Friend WithEvents Ord_Tel As System.Windows.Forms.TextBox
    Friend WithEvents Ord_epost As System.Windows.Forms.TextBox
    Friend WithEvents Ord_Företag As System.Windows.Forms.TextBox
    Friend WithEvents Ord_Namn As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBeställavier))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Ord_Adress = New System.Windows.Forms.TextBox()
        Me.Ord_Postadress = New System.Windows.Forms.TextBox()
        Me.Ord_Tel = New System.Windows.Forms.TextBox()
        Me.Ord_epost = New System.Windows.Forms.TextBox()
        Me.Ord_Företag = New System.Windows.Forms.TextBox()
        Me.Ord_Namn = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Här kan Ni beställa aviblanketter direkt från programmet. Ett mail kommer skickas" &
    " till vår leverantör och Ni borde få blanketterna levererade på 2-3 dagar."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(352, 32)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "För att leveransen skall fungera måste Ni ange en adress där någon kan ta emot lev" &
    "eransen."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Namn:"
        Me.ToolTip1.SetToolTip(Me.Label3, "Namn och/eller företag måste anges")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Företag:"
        Me.ToolTip1.SetToolTip(Me.Label4, "Namn och/eller företag måste anges")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 17)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Leveransadress:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(208, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 17)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Postnummer och ort:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 216)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 17)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Telefon:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(144, 216)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 17)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "e-post:"
        '
        'Ord_Adress
        '
        Me.Ord_Adress.Location = New System.Drawing.Point(8, 192)
        Me.Ord_Adress.MaxLength = 50
        Me.Ord_Adress.Name = "Ord_Adress"
        Me.Ord_Adress.Size = New System.Drawing.Size(192, 21)
        Me.Ord_Adress.TabIndex = 2
        Me.Ord_Adress.Text = ""
        '
        'Ord_Postadress
        '
        Me.Ord_Postadress.Location = New System.Drawing.Point(208, 192)
        Me.Ord_Postadress.MaxLength = 50
        Me.Ord_Postadress.Name = "Ord_Postadress"
        Me.Ord_Postadress.Size = New System.Drawing.Size(152, 21)
        Me.Ord_Postadress.TabIndex = 3
        Me.Ord_Postadress.Text = ""
        '
        'Ord_Tel
        '
        Me.Ord_Tel.Location = New System.Drawing.Point(8, 232)
        Me.Ord_Tel.MaxLength = 25
        Me.Ord_Tel.Name = "Ord_Tel"
        Me.Ord_Tel.Size = New System.Drawing.Size(127, 21)
        Me.Ord_Tel.TabIndex = 4
        Me.Ord_Tel.Text = ""
        '
        'Ord_epost
        '
        Me.Ord_epost.Location = New System.Drawing.Point(144, 232)
        Me.Ord_epost.MaxLength = 50
        Me.Ord_epost.Name = "Ord_epost"
        Me.Ord_epost.Size = New System.Drawing.Size(216, 21)
        Me.Ord_epost.TabIndex = 5
        Me.Ord_epost.Text = ""
        '
        'Ord_Företag
        '
        Me.Ord_Företag.Location = New System.Drawing.Point(8, 152)
        Me.Ord_Företag.MaxLength = 50
        Me.Ord_Företag.Name = "Ord_Företag"
        Me.Ord_Företag.Size = New System.Drawing.Size(352, 21)
        Me.Ord_Företag.TabIndex = 1
        Me.Ord_Företag.Text = ""
        '
        'Ord_Namn
        '
        Me.Ord_Namn.Location = New System.Drawing.Point(8, 112)
        Me.Ord_Namn.MaxLength = 50
        Me.Ord_Namn.Name = "Ord_Namn"
        Me.Ord_Namn.Size = New System.Drawing.Size(352, 21)
        Me.Ord_Namn.TabIndex = 0
        Me.Ord_Namn.Text = ""
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 264)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(344, 17)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Jag vill beställa följande antal förpackningar om 500 ex A4:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.ComboBox1.Location = New System.Drawing.Point(8, 280)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(72, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 32)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Skicka beställning"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(208, 376)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Stäng"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(88, 283)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(0, 17)
        Me.Label10.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 304)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(185, 17)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Moms tillkommer på alla priser."
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 344)
        Me.TextBox1.MaxLength = 50
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(200, 21)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Text = ""
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 328)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(148, 17)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Ugående smtp-adress:"
        '
        'frmBeställavier
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(370, 424)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Ord_Namn)
        Me.Controls.Add(Me.Ord_Företag)
        Me.Controls.Add(Me.Ord_epost)
        Me.Controls.Add(Me.Ord_Tel)
        Me.Controls.Add(Me.Ord_Postadress)
        Me.Controls.Add(Me.Ord_Adress)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBeställavier"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Beställ Aviblanketter"
        Me.ResumeLayout(False)

    End Sub

End Class
