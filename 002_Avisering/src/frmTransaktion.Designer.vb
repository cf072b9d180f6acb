<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransaktion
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Konto As MaxTextBox.MaxBox
    Friend WithEvents Debet As MaxTextBox.MaxBox
    Friend WithEvents Kredit As MaxTextBox.MaxBox
    Friend WithEvents Notering As MaxTextBox.MaxBox
    Friend WithEvents Datum As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Get_Bokfkonto As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTransaktion))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Konto = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Debet = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Kredit = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Notering = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Datum = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Get_Bokfkonto = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Datum:"
        '
        'Konto
        '
        Me.Konto.Location = New System.Drawing.Point(8, 64)
        Me.Konto.Name = "Konto"
        Me.Konto.ReadOnly = True
        Me.Konto.Size = New System.Drawing.Size(48, 21)
        Me.Konto.TabIndex = 1
        Me.Konto.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Konto:"
        '
        'Debet
        '
        Me.Debet.Location = New System.Drawing.Point(8, 104)
        Me.Debet.Name = "Debet"
        Me.Debet.Size = New System.Drawing.Size(96, 21)
        Me.Debet.TabIndex = 2
        Me.Debet.Text = ""
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Debet:"
        '
        'Kredit
        '
        Me.Kredit.Location = New System.Drawing.Point(112, 104)
        Me.Kredit.Name = "Kredit"
        Me.Kredit.Size = New System.Drawing.Size(96, 21)
        Me.Kredit.TabIndex = 3
        Me.Kredit.Text = ""
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(112, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Kredit:"
        '
        'Notering
        '
        Me.Notering.Location = New System.Drawing.Point(8, 144)
        Me.Notering.Name = "Notering"
        Me.Notering.Size = New System.Drawing.Size(272, 21)
        Me.Notering.TabIndex = 4
        Me.Notering.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Notering:"
        '
        'Datum
        '
        Me.Datum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Datum.Location = New System.Drawing.Point(8, 24)
        Me.Datum.Name = "Datum"
        Me.Datum.Size = New System.Drawing.Size(96, 21)
        Me.Datum.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(56, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 32)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Spara"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(152, 184)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Avbryt"
        '
        'Get_Bokfkonto
        '
        Me.Get_Bokfkonto.Image = CType(resources.GetObject("Get_Bokfkonto.Image"), System.Drawing.Image)
        Me.Get_Bokfkonto.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Get_Bokfkonto.Location = New System.Drawing.Point(64, 64)
        Me.Get_Bokfkonto.Name = "Get_Bokfkonto"
        Me.Get_Bokfkonto.Size = New System.Drawing.Size(22, 22)
        Me.Get_Bokfkonto.TabIndex = 1
        '
        'frmTransaktion
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(290, 232)
        Me.Controls.Add(Me.Get_Bokfkonto)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Datum)
        Me.Controls.Add(Me.Notering)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Kredit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Debet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Konto)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTransaktion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ändra bokföringspost"
        Me.ResumeLayout(False)

    End Sub

End Class
