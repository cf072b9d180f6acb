<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAInfo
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
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label199 As System.Windows.Forms.Label
    Friend WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents taxvärde_mark As MaxTextBox.MaxBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents taxvärde_byggnad As MaxTextBox.MaxBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents taxvärde As MaxTextBox.MaxBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAInfo))
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Kst = New MaxTextBox.MaxBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaxBox4 = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label139 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.Label199 = New System.Windows.Forms.Label()
        Me.ComboTree1 = New DevComponents.DotNetBar.Controls.ComboTree()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.taxvärde_mark = New MaxTextBox.MaxBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.taxvärde_byggnad = New MaxTextBox.MaxBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.taxvärde = New MaxTextBox.MaxBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MaxBox2
        '
        Me.MaxBox2.Location = New System.Drawing.Point(8, 64)
        Me.MaxBox2.MaxLength = 50
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Size = New System.Drawing.Size(352, 21)
        Me.MaxBox2.TabIndex = 4
        '
        'MaxBox1
        '
        Me.MaxBox1.Location = New System.Drawing.Point(8, 24)
        Me.MaxBox1.MaxLength = 5
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Size = New System.Drawing.Size(96, 21)
        Me.MaxBox1.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(232, 347)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 32)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Avbryt"
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(128, 347)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 32)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Spara"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Nummer:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 179)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Adresser:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Beteckning:"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(8, 195)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(368, 132)
        Me.ListView1.TabIndex = 8
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Adress"
        Me.ColumnHeader1.Width = 135
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Postnr"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Ort"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Kommun"
        Me.ColumnHeader4.Width = 80
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.ImageIndex = 2
        Me.Button5.ImageList = Me.ImageList1
        Me.Button5.Location = New System.Drawing.Point(384, 251)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(38, 36)
        Me.Button5.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.Button5, "Ändra adress")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        '
        'Button3
        '
        Me.Button3.ImageIndex = 0
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(384, 211)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 36)
        Me.Button3.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.Button3, "Lägg till adress")
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.ImageIndex = 1
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(384, 291)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(38, 36)
        Me.Button4.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Button4, "Ta bort adress")
        '
        'Button27
        '
        Me.Button27.ImageIndex = 0
        Me.Button27.ImageList = Me.ImageList1
        Me.Button27.Location = New System.Drawing.Point(216, 96)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(36, 36)
        Me.Button27.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Button27, "Lägg till område")
        '
        'Kst
        '
        Me.Kst.Location = New System.Drawing.Point(112, 24)
        Me.Kst.MaxLength = 6
        Me.Kst.Name = "Kst"
        Me.Kst.Size = New System.Drawing.Size(72, 21)
        Me.Kst.TabIndex = 1
        Me.Kst.Visible = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(112, 8)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(94, 13)
        Me.Label70.TabIndex = 123
        Me.Label70.Text = "Kostnadsställe:"
        Me.Label70.Visible = False
        '
        'MaxBox3
        '
        Me.MaxBox3.Location = New System.Drawing.Point(208, 24)
        Me.MaxBox3.MaxLength = 15
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Size = New System.Drawing.Size(72, 21)
        Me.MaxBox3.TabIndex = 2
        Me.MaxBox3.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(208, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 125
        Me.Label3.Text = "Bankgiro:"
        Me.Label3.Visible = False
        '
        'MaxBox4
        '
        Me.MaxBox4.Location = New System.Drawing.Point(288, 24)
        Me.MaxBox4.MaxLength = 15
        Me.MaxBox4.Name = "MaxBox4"
        Me.MaxBox4.Size = New System.Drawing.Size(72, 21)
        Me.MaxBox4.TabIndex = 3
        Me.MaxBox4.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(288, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 127
        Me.Label4.Text = "Plusgiro:"
        Me.Label4.Visible = False
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label139.Location = New System.Drawing.Point(8, 88)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(58, 13)
        Me.Label139.TabIndex = 133
        Me.Label139.Text = "Område:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.Location = New System.Drawing.Point(8, 144)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(328, 21)
        Me.ComboBox1.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 135
        Me.Label5.Text = "Fastighetsägare:"
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.Location = New System.Drawing.Point(8, 351)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(283, 21)
        Me.ComboBox11.TabIndex = 137
        Me.ComboBox11.Visible = False
        '
        'Label199
        '
        Me.Label199.AutoSize = True
        Me.Label199.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label199.Location = New System.Drawing.Point(8, 335)
        Me.Label199.Name = "Label199"
        Me.Label199.Size = New System.Drawing.Size(113, 13)
        Me.Label199.TabIndex = 136
        Me.Label199.Text = "Tekniskt ansvarig:"
        Me.Label199.Visible = False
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
        Me.ComboTree1.Location = New System.Drawing.Point(8, 104)
        Me.ComboTree1.Name = "ComboTree1"
        Me.ComboTree1.Size = New System.Drawing.Size(200, 21)
        Me.ComboTree1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboTree1.TabIndex = 138
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.taxvärde_mark)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.taxvärde_byggnad)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.taxvärde)
        Me.GroupBox1.Location = New System.Drawing.Point(384, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 145)
        Me.GroupBox1.TabIndex = 139
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fastighetstaxering"
        Me.GroupBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(15, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 13)
        Me.Label6.TabIndex = 124
        Me.Label6.Text = "- varav mark:"
        '
        'taxvärde_mark
        '
        Me.taxvärde_mark.Location = New System.Drawing.Point(18, 116)
        Me.taxvärde_mark.MaxLength = 15
        Me.taxvärde_mark.Name = "taxvärde_mark"
        Me.taxvärde_mark.Size = New System.Drawing.Size(120, 21)
        Me.taxvärde_mark.TabIndex = 123
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 122
        Me.Label7.Text = "- varav byggnad:"
        '
        'taxvärde_byggnad
        '
        Me.taxvärde_byggnad.Location = New System.Drawing.Point(18, 76)
        Me.taxvärde_byggnad.MaxLength = 15
        Me.taxvärde_byggnad.Name = "taxvärde_byggnad"
        Me.taxvärde_byggnad.Size = New System.Drawing.Size(120, 21)
        Me.taxvärde_byggnad.TabIndex = 121
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 13)
        Me.Label8.TabIndex = 120
        Me.Label8.Text = "Taxeringsvärde:"
        '
        'taxvärde
        '
        Me.taxvärde.Location = New System.Drawing.Point(9, 35)
        Me.taxvärde.MaxLength = 15
        Me.taxvärde.Name = "taxvärde"
        Me.taxvärde.Size = New System.Drawing.Size(120, 21)
        Me.taxvärde.TabIndex = 3
        '
        'FAInfo
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(430, 395)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboTree1)
        Me.Controls.Add(Me.ComboBox11)
        Me.Controls.Add(Me.Label199)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Label139)
        Me.Controls.Add(Me.MaxBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MaxBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Kst)
        Me.Controls.Add(Me.Label70)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.MaxBox2)
        Me.Controls.Add(Me.MaxBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FAInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ändra fastighet"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Kst As MaxTextBox.MaxBox
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label139 As System.Windows.Forms.Label

End Class
