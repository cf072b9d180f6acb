Partial Public Class frmAddNyckel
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
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        MaxBox1 = New MaxTextBox.MaxBox()
        MaxBox2 = New MaxTextBox.MaxBox()
        CheckBox1 = New System.Windows.Forms.CheckBox()
        ComboBox1 = New System.Windows.Forms.ComboBox()
        Button1 = New System.Windows.Forms.Button()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Button2 = New System.Windows.Forms.Button()
        Button3 = New System.Windows.Forms.Button()
        MaxBox3 = New MaxTextBox.MaxBox()
        Label4 = New System.Windows.Forms.Label()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label1.Location = New System.Drawing.Point(8, 8)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(76, 13)
        Label1.TabIndex = 0
        Label1.Text = "Nyckeltyp:"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label2.Location = New System.Drawing.Point(8, 56)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(83, 13)
        Label2.TabIndex = 1
        Label2.Text = "Märkning 1:"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(112, 56)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(75, 13)
        Label3.TabIndex = 2
        Label3.Text = "Märkning 2:"
        ' 
        ' MaxBox1
        ' 
        MaxBox1.Location = New System.Drawing.Point(8, 72)
        MaxBox1.MaxLength = 12
        MaxBox1.Name = "MaxBox1"
        MaxBox1.Size = New System.Drawing.Size(96, 21)
        MaxBox1.TabIndex = 2
        ' 
        ' MaxBox2
        ' 
        MaxBox2.Location = New System.Drawing.Point(112, 72)
        MaxBox2.MaxLength = 12
        MaxBox2.Name = "MaxBox2"
        MaxBox2.Size = New System.Drawing.Size(96, 21)
        MaxBox2.TabIndex = 3
        ' 
        ' CheckBox1
        ' 
        CheckBox1.Location = New System.Drawing.Point(8, 146)
        CheckBox1.Name = "CheckBox1"
        CheckBox1.Size = New System.Drawing.Size(104, 24)
        CheckBox1.TabIndex = 5
        CheckBox1.Text = "Borttappad"
        ' 
        ' ComboBox1
        ' 
        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox1.Location = New System.Drawing.Point(8, 24)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New System.Drawing.Size(208, 21)
        ComboBox1.TabIndex = 0
        ' 
        ' Button1
        ' 
        Button1.Location = New System.Drawing.Point(224, 24)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(32, 21)
        Button1.TabIndex = 1
        Button1.Text = "..."
        ToolTip1.SetToolTip(Button1, "Lägg till nyckeltyp")
        ' 
        ' Button2
        ' 
        Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Button2.Enabled = False
        Button2.Location = New System.Drawing.Point(48, 186)
        Button2.Name = "Button2"
        Button2.Size = New System.Drawing.Size(72, 32)
        Button2.TabIndex = 6
        Button2.Text = "OK"
        ' 
        ' Button3
        ' 
        Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Button3.Location = New System.Drawing.Point(144, 186)
        Button3.Name = "Button3"
        Button3.Size = New System.Drawing.Size(72, 32)
        Button3.TabIndex = 7
        Button3.Text = "Avbryt"
        ' 
        ' MaxBox3
        ' 
        MaxBox3.Location = New System.Drawing.Point(8, 113)
        MaxBox3.MaxLength = 3
        MaxBox3.Name = "MaxBox3"
        MaxBox3.Size = New System.Drawing.Size(45, 21)
        MaxBox3.TabIndex = 4
        MaxBox3.Text = "1"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label4.Location = New System.Drawing.Point(8, 97)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(45, 13)
        Label4.TabIndex = 7
        Label4.Text = "Antal:"
        ' 
        ' frmAddNyckel
        ' 
        AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        CancelButton = Button3
        ClientSize = New System.Drawing.Size(266, 238)
        Controls.Add(MaxBox3)
        Controls.Add(Label4)
        Controls.Add(Button3)
        Controls.Add(Button2)
        Controls.Add(Button1)
        Controls.Add(ComboBox1)
        Controls.Add(CheckBox1)
        Controls.Add(MaxBox2)
        Controls.Add(MaxBox1)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Name = "frmAddNyckel"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Lägg till nyckel"
        ResumeLayout(False)
        PerformLayout()
    End Sub
End Class
