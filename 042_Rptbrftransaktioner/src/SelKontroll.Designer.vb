<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelKontroll
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required designer variable.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboTree2 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents tom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents from As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        tom = New System.Windows.Forms.DateTimePicker()
        Label2 = New System.Windows.Forms.Label()
        from = New System.Windows.Forms.DateTimePicker()
        Label3 = New System.Windows.Forms.Label()
        RadioButton2 = New System.Windows.Forms.RadioButton()
        RadioButton1 = New System.Windows.Forms.RadioButton()
        ComboTree1 = New DevComponents.DotNetBar.Controls.ComboTree()
        ComboTree2 = New DevComponents.DotNetBar.Controls.ComboTree()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        '
        'GroupBox1
        '
        GroupBox1.Controls.Add(ComboTree2)
        GroupBox1.Controls.Add(ComboTree1)
        GroupBox1.Controls.Add(tom)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Controls.Add(from)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(RadioButton2)
        GroupBox1.Controls.Add(RadioButton1)
        GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GroupBox1.Location = New System.Drawing.Point(0, 0)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(240, 264)
        GroupBox1.TabIndex = 4
        GroupBox1.TabStop = False
        GroupBox1.Text = "Urval"
        '
        'tom
        '
        tom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        tom.Location = New System.Drawing.Point(119, 133)
        tom.Name = "tom"
        tom.Size = New System.Drawing.Size(92, 21)
        tom.TabIndex = 14
        '
        'Label2
        '
        Label2.Location = New System.Drawing.Point(119, 117)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(55, 18)
        Label2.TabIndex = 13
        Label2.Text = "T.o.m:"
        '
        'from
        '
        from.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        from.Location = New System.Drawing.Point(24, 133)
        from.Name = "from"
        from.Size = New System.Drawing.Size(92, 21)
        from.TabIndex = 12
        '
        'Label3
        '
        Label3.Location = New System.Drawing.Point(24, 117)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(55, 18)
        Label3.TabIndex = 11
        Label3.Text = "Fr.o.m:"
        '
        'RadioButton2
        '
        RadioButton2.Location = New System.Drawing.Point(8, 72)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New System.Drawing.Size(168, 17)
        RadioButton2.TabIndex = 2
        RadioButton2.Text = "Fastighet:"
        '
        'RadioButton1
        '
        RadioButton1.Checked = True
        RadioButton1.Location = New System.Drawing.Point(8, 25)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New System.Drawing.Size(126, 17)
        RadioButton1.TabIndex = 1
        RadioButton1.TabStop = True
        RadioButton1.Text = "Fastighetsägare:"
        '
        'ComboTree1
        '
        ComboTree1.BackColor = System.Drawing.SystemColors.Window
        ComboTree1.BackgroundStyle.Class = "TextBoxBorder"
        ComboTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        ComboTree1.ButtonDropDown.Visible = True
        ComboTree1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        ComboTree1.Location = New System.Drawing.Point(24, 43)
        ComboTree1.Name = "ComboTree1"
        ComboTree1.Size = New System.Drawing.Size(193, 23)
        ComboTree1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboTree1.TabIndex = 15
        '
        'ComboTree2
        '
        ComboTree2.BackColor = System.Drawing.SystemColors.Window
        ComboTree2.BackgroundStyle.Class = "TextBoxBorder"
        ComboTree2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        ComboTree2.ButtonDropDown.Visible = True
        ComboTree2.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        ComboTree2.Location = New System.Drawing.Point(24, 90)
        ComboTree2.Name = "ComboTree2"
        ComboTree2.Size = New System.Drawing.Size(193, 23)
        ComboTree2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboTree2.TabIndex = 16
        '
        'SelKontroll
        '
        Controls.Add(GroupBox1)
        Name = "SelKontroll"
        Size = New System.Drawing.Size(240, 264)
        GroupBox1.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

End Class
