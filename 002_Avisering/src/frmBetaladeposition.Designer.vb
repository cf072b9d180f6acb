<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBetaladeposition
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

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
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBoxAdv1 As DevComponents.DotNetBar.Controls.MaskedTextBoxAdv
    Friend WithEvents Betaldatum As DevComponents.DotNetBar.Controls.MaskedTextBoxAdv
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBetaladeposition))
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaskedTextBoxAdv1 = New DevComponents.DotNetBar.Controls.MaskedTextBoxAdv()
        Me.Betaldatum = New DevComponents.DotNetBar.Controls.MaskedTextBoxAdv()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Återbetalningsdatum:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Belopp:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Egen notering:"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(230, 471)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 42)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Avbryt"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(126, 471)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 42)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Återbetala"
        '
        'MaxBox1
        '
        Me.MaxBox1.Location = New System.Drawing.Point(8, 166)
        Me.MaxBox1.MaxLength = 255
        Me.MaxBox1.Multiline = True
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Size = New System.Drawing.Size(420, 54)
        Me.MaxBox1.TabIndex = 3
        '
        'MaxBox2
        '
        Me.MaxBox2.Location = New System.Drawing.Point(8, 28)
        Me.MaxBox2.MaxLength = 11
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Size = New System.Drawing.Size(104, 21)
        Me.MaxBox2.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Inbetalningsdatum:"
        '
        'MaskedTextBoxAdv1
        '
        '
        '
        '
        Me.MaskedTextBoxAdv1.BackgroundStyle.Class = "TextBoxBorder"
        Me.MaskedTextBoxAdv1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MaskedTextBoxAdv1.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludeLiterals
        Me.MaskedTextBoxAdv1.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Default
        Me.MaskedTextBoxAdv1.Location = New System.Drawing.Point(8, 75)
        Me.MaskedTextBoxAdv1.Mask = "0000-00-00"
        Me.MaskedTextBoxAdv1.Name = "MaskedTextBoxAdv1"
        Me.MaskedTextBoxAdv1.ReadOnly = True
        Me.MaskedTextBoxAdv1.Size = New System.Drawing.Size(98, 21)
        Me.MaskedTextBoxAdv1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.MaskedTextBoxAdv1.TabIndex = 1
        Me.MaskedTextBoxAdv1.Text = ""
        Me.MaskedTextBoxAdv1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.MaskedTextBoxAdv1.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludeLiterals
        '
        'Betaldatum
        '
        '
        '
        '
        Me.Betaldatum.BackgroundStyle.Class = "TextBoxBorder"
        Me.Betaldatum.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.Betaldatum.ButtonClear.Visible = True
        Me.Betaldatum.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludeLiterals
        Me.Betaldatum.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Default
        Me.Betaldatum.Location = New System.Drawing.Point(8, 119)
        Me.Betaldatum.Mask = "0000-00-00"
        Me.Betaldatum.Name = "Betaldatum"
        Me.Betaldatum.Size = New System.Drawing.Size(98, 21)
        Me.Betaldatum.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Betaldatum.TabIndex = 2
        Me.Betaldatum.Text = ""
        Me.Betaldatum.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Betaldatum.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludeLiterals
        '
        'MaxBox3
        '
        Me.MaxBox3.AcceptsReturn = True
        Me.MaxBox3.Enabled = False
        Me.MaxBox3.Location = New System.Drawing.Point(24, 270)
        Me.MaxBox3.MaxLength = 3500
        Me.MaxBox3.Multiline = True
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Size = New System.Drawing.Size(401, 111)
        Me.MaxBox3.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(24, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Text på avi:"
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(8, 400)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(157, 42)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Ta bort depositionsavin"
        '
        'Button4
        '
        Me.Button4.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(171, 400)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(189, 42)
        Me.Button4.TabIndex = 6
        Me.Button4.Text = "Kvitta deposition mot avier..."
        '
        'ButtonX5
        '
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX5.Image = CType(resources.GetObject("ButtonX5.Image"), System.Drawing.Image)
        Me.ButtonX5.Location = New System.Drawing.Point(389, 12)
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX5.Size = New System.Drawing.Size(36, 39)
        Me.ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX5.TabIndex = 87
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(118, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 13)
        Me.SuperTooltip1.SetSuperTooltip(Me.Label4, New DevComponents.DotNetBar.SuperTooltipInfo("Reskontra deposition:", "", vbCrLf, Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.System, True, False, New System.Drawing.Size(0, 0)))
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "(Ursprunglig deposition: 0 kr)"
        Me.Label4.Visible = False
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTooltip1.LicenseKey = "YOUR-LICENSE-KEY"
        Me.SuperTooltip1.MinimumTooltipSize = New System.Drawing.Size(300, 32)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(118, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(216, 13)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "(Betalning sker under Inbetalningar)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(118, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(166, 13)
        Me.Label6.TabIndex = 90
        Me.Label6.Text = "! Avin är inte inbetald ännu."
        Me.Label6.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(8, 234)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox1.TabIndex = 91
        Me.CheckBox1.Text = "Skapa en avi"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmBetaladeposition
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(437, 536)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ButtonX5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.MaxBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Betaldatum)
        Me.Controls.Add(Me.MaskedTextBoxAdv1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MaxBox2)
        Me.Controls.Add(Me.MaxBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBetaladeposition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Återbetala deposition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
