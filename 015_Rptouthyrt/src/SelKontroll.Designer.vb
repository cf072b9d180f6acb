<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelKontroll
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.ComboTree1 = New DevComponents.DotNetBar.Controls.ComboTree
        Me.ComboTree2 = New DevComponents.DotNetBar.Controls.ComboTree
        Me.SuspendLayout()
        '
        'RadioButton2
        '
        Me.RadioButton2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(155, 17)
        Me.RadioButton2.TabIndex = 10
        Me.RadioButton2.Text = "Fastighet:"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(8, 25)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(147, 17)
        Me.RadioButton1.TabIndex = 9
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Fastighetsägare:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(27, 126)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(146, 21)
        Me.DateTimePicker1.TabIndex = 13
        '
        'ComboTree1
        '
        Me.ComboTree1.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.ComboTree1.BackgroundStyle.Class = "TextBoxBorder"
        Me.ComboTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ComboTree1.ButtonDropDown.Visible = True
        Me.ComboTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.ComboTree1.Location = New System.Drawing.Point(27, 44)
        Me.ComboTree1.Name = "ComboTree1"
        Me.ComboTree1.Size = New System.Drawing.Size(198, 22)
        Me.ComboTree1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.ComboTree1.TabIndex = 14
        '
        'ComboTree2
        '
        Me.ComboTree2.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.ComboTree2.BackgroundStyle.Class = "TextBoxBorder"
        Me.ComboTree2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ComboTree2.ButtonDropDown.Visible = True
        Me.ComboTree2.Enabled = False
        Me.ComboTree2.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.ComboTree2.Location = New System.Drawing.Point(27, 92)
        Me.ComboTree2.Name = "ComboTree2"
        Me.ComboTree2.Size = New System.Drawing.Size(198, 22)
        Me.ComboTree2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.ComboTree2.TabIndex = 15
        '
        'SelKontroll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboTree2)
        Me.Controls.Add(Me.ComboTree1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SelKontroll"
        Me.Size = New System.Drawing.Size(240, 264)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents ComboTree2 As DevComponents.DotNetBar.Controls.ComboTree

End Class
