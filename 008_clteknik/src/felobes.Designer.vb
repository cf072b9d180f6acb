Partial Class felobes
    Inherits System.Windows.Forms.UserControl

    'This call is required by the Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    'This form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ListView9 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(felobes))
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Button24
        '
        Me.Button24.Enabled = False
        Me.Button24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button24.ImageIndex = 8
        Me.Button24.ImageList = Me.ImageList2
        Me.Button24.Location = New System.Drawing.Point(512, 136)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(48, 42)
        Me.Button24.TabIndex = 23
        Me.Button24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button25
        '
        Me.Button25.Enabled = False
        Me.Button25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button25.ImageIndex = 3
        Me.Button25.ImageList = Me.ImageList2
        Me.Button25.Location = New System.Drawing.Point(512, 40)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(48, 42)
        Me.Button25.TabIndex = 22
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button26
        '
        Me.Button26.Enabled = False
        Me.Button26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button26.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button26.ImageIndex = 0
        Me.Button26.ImageList = Me.ImageList2
        Me.Button26.Location = New System.Drawing.Point(512, 88)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(48, 42)
        Me.Button26.TabIndex = 21
        Me.Button26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButton6
        '
        Me.RadioButton6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton6.Location = New System.Drawing.Point(352, 0)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabIndex = 20
        Me.RadioButton6.Text = "Visa åtgärder"
        '
        'RadioButton5
        '
        Me.RadioButton5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton5.Location = New System.Drawing.Point(208, 0)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(136, 24)
        Me.RadioButton5.TabIndex = 19
        Me.RadioButton5.Text = "Visa felanmälningar"
        '
        'RadioButton2
        '
        Me.RadioButton2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(80, 0)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(120, 24)
        Me.RadioButton2.TabIndex = 18
        Me.RadioButton2.Text = "Visa besiktningar"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(0, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(72, 24)
        Me.RadioButton1.TabIndex = 17
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Visa alla"
        '
        'ListView9
        '
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.ListView9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView9.FullRowSelect = True
        Me.ListView9.GridLines = True
        Me.ListView9.HideSelection = False
        Me.ListView9.Location = New System.Drawing.Point(0, 40)
        Me.ListView9.MultiSelect = False
        Me.ListView9.Name = "ListView9"
        Me.ListView9.Size = New System.Drawing.Size(504, 153)
        Me.ListView9.TabIndex = 15
        Me.ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = ""
        Me.ColumnHeader13.Width = 86
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Datum"
        Me.ColumnHeader14.Width = 83
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Beskrivning"
        Me.ColumnHeader15.Width = 222
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Status"
        Me.ColumnHeader16.Width = 90
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 17)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Besiktning/Felanmälningar/Åtgärder:"
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'felobes
        '
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button26)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.ListView9)
        Me.Controls.Add(Me.Label7)
        Me.Name = "felobes"
        Me.Size = New System.Drawing.Size(584, 200)
        Me.ResumeLayout(False)

    End Sub

End Class
