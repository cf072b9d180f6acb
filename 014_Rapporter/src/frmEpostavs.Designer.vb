<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEpostavs
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEpostavs))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxDropDown1 = New DevComponents.DotNetBar.Controls.TextBoxDropDown
        Me.TextBoxDropDown2 = New DevComponents.DotNetBar.Controls.TextBoxDropDown
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.SuspendLayout()
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(12, 12)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(231, 16)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "Avsändare, namn:"
        '
        'TextBoxDropDown1
        '
        Me.TextBoxDropDown1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TextBoxDropDown1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        '
        '
        '
        Me.TextBoxDropDown1.BackgroundStyle.Class = "TextBoxBorder"
        Me.TextBoxDropDown1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxDropDown1.ButtonDropDown.Visible = True
        Me.TextBoxDropDown1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.TextBoxDropDown1.Location = New System.Drawing.Point(12, 29)
        Me.TextBoxDropDown1.Name = "TextBoxDropDown1"
        Me.TextBoxDropDown1.Size = New System.Drawing.Size(314, 21)
        Me.TextBoxDropDown1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.TextBoxDropDown1.TabIndex = 1
        Me.TextBoxDropDown1.Text = ""
        Me.TextBoxDropDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'TextBoxDropDown2
        '
        Me.TextBoxDropDown2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TextBoxDropDown2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        '
        '
        '
        Me.TextBoxDropDown2.BackgroundStyle.Class = "TextBoxBorder"
        Me.TextBoxDropDown2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxDropDown2.ButtonDropDown.Visible = True
        Me.TextBoxDropDown2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.TextBoxDropDown2.Location = New System.Drawing.Point(12, 74)
        Me.TextBoxDropDown2.Name = "TextBoxDropDown2"
        Me.TextBoxDropDown2.Size = New System.Drawing.Size(314, 21)
        Me.TextBoxDropDown2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.TextBoxDropDown2.TabIndex = 3
        Me.TextBoxDropDown2.Text = ""
        Me.TextBoxDropDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(12, 57)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(231, 16)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "Avsändare, epost:"
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonX1.Enabled = False
        Me.ButtonX1.Location = New System.Drawing.Point(75, 116)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(83, 35)
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX1.TabIndex = 4
        Me.ButtonX1.Text = "OK"
        '
        'ButtonX2
        '
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX2.Location = New System.Drawing.Point(175, 116)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Size = New System.Drawing.Size(83, 35)
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX2.TabIndex = 5
        Me.ButtonX2.Text = "Avbryt"
        '
        'frmEpostavs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 169)
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.TextBoxDropDown2)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.TextBoxDropDown1)
        Me.Controls.Add(Me.LabelX1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEpostavs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ange e-postavsändare"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxDropDown1 As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents TextBoxDropDown2 As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
End Class
