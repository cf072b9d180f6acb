Partial Public Class AddÄgare
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Namn As System.Windows.Forms.TextBox
    Friend WithEvents Orgnummer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Adress As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Postnr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Ort As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Epost As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Telefax As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Telefon As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AddÄgare))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Namn = New System.Windows.Forms.TextBox()
        Me.Orgnummer = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Adress = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Postnr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Ort = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Epost = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Telefax = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Telefon = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Namn:"
        '
        'Namn
        '
        Me.Namn.Location = New System.Drawing.Point(16, 24)
        Me.Namn.MaxLength = 50
        Me.Namn.Name = "Namn"
        Me.Namn.Size = New System.Drawing.Size(288, 21)
        Me.Namn.TabIndex = 0
        Me.Namn.Text = ""
        '
        'Orgnummer
        '
        Me.Orgnummer.Location = New System.Drawing.Point(16, 64)
        Me.Orgnummer.MaxLength = 15
        Me.Orgnummer.Name = "Orgnummer"
        Me.Orgnummer.Size = New System.Drawing.Size(144, 21)
        Me.Orgnummer.TabIndex = 1
        Me.Orgnummer.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Org.nummer:"
        '
        'Adress
        '
        Me.Adress.Location = New System.Drawing.Point(16, 112)
        Me.Adress.MaxLength = 35
        Me.Adress.Name = "Adress"
        Me.Adress.Size = New System.Drawing.Size(248, 21)
        Me.Adress.TabIndex = 2
        Me.Adress.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Adress:"
        '
        'Postnr
        '
        Me.Postnr.Location = New System.Drawing.Point(16, 160)
        Me.Postnr.MaxLength = 6
        Me.Postnr.Name = "Postnr"
        Me.Postnr.Size = New System.Drawing.Size(72, 21)
        Me.Postnr.TabIndex = 3
        Me.Postnr.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Postnr:"
        '
        'Ort
        '
        Me.Ort.Location = New System.Drawing.Point(96, 160)
        Me.Ort.MaxLength = 25
        Me.Ort.Name = "Ort"
        Me.Ort.Size = New System.Drawing.Size(144, 21)
        Me.Ort.TabIndex = 4
        Me.Ort.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(96, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 17)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Ort:"
        '
        'Epost
        '
        Me.Epost.Location = New System.Drawing.Point(16, 256)
        Me.Epost.MaxLength = 35
        Me.Epost.Name = "Epost"
        Me.Epost.Size = New System.Drawing.Size(296, 21)
        Me.Epost.TabIndex = 7
        Me.Epost.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 240)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 17)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "e-post:"
        '
        'Telefax
        '
        Me.Telefax.Location = New System.Drawing.Point(168, 208)
        Me.Telefax.MaxLength = 25
        Me.Telefax.Name = "Telefax"
        Me.Telefax.Size = New System.Drawing.Size(144, 21)
        Me.Telefax.TabIndex = 6
        Me.Telefax.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(168, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 17)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Telefax:"
        '
        'Telefon
        '
        Me.Telefon.Location = New System.Drawing.Point(16, 208)
        Me.Telefon.MaxLength = 25
        Me.Telefon.Name = "Telefon"
        Me.Telefon.Size = New System.Drawing.Size(144, 21)
        Me.Telefon.TabIndex = 5
        Me.Telefon.Text = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 192)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 17)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Telefon:"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(176, 344)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Avbryt"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(80, 344)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 32)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Spara"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(96, 304)
        Me.TextBox1.MaxLength = 25
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(144, 21)
        Me.TextBox1.TabIndex = 18
        Me.TextBox1.Text = ""
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(96, 288)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 17)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Ort:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 304)
        Me.TextBox2.MaxLength = 6
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(72, 21)
        Me.TextBox2.TabIndex = 17
        Me.TextBox2.Text = ""
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 288)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 17)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Bankgiro:"
        '
        'AddÄgare
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(328, 396)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Epost)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Telefax)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Telefon)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Ort)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Postnr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Adress)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Orgnummer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Namn)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddÄgare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Skapa Fastighetsägare"
        Me.ResumeLayout(False)

    End Sub

End Class
