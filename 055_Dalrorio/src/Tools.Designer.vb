<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tools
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Skapa_Hyresobjekt As System.Windows.Forms.Button
    Friend WithEvents Skapa_Ägare As System.Windows.Forms.Button
    Friend WithEvents Skapa_Fastighet As System.Windows.Forms.Button
    Friend WithEvents Skapa_Hyresgäst As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Skapa_Avtal As System.Windows.Forms.Button
    Friend WithEvents Utföra_Avisering As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Utför_Uppsägning As System.Windows.Forms.Button
    Friend WithEvents Utför_Påminnelse As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Tools))
        Me.Skapa_Hyresobjekt = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Skapa_Ägare = New System.Windows.Forms.Button()
        Me.Skapa_Fastighet = New System.Windows.Forms.Button()
        Me.Skapa_Hyresgäst = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Utföra_Avisering = New System.Windows.Forms.Button()
        Me.Utför_Uppsägning = New System.Windows.Forms.Button()
        Me.Skapa_Avtal = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Utför_Påminnelse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Skapa_Hyresobjekt
        '
        Me.Skapa_Hyresobjekt.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Skapa_Hyresobjekt.ImageIndex = 4
        Me.Skapa_Hyresobjekt.ImageList = Me.ImageList1
        Me.Skapa_Hyresobjekt.Location = New System.Drawing.Point(249, 3)
        Me.Skapa_Hyresobjekt.Name = "Skapa_Hyresobjekt"
        Me.Skapa_Hyresobjekt.Size = New System.Drawing.Size(81, 50)
        Me.Skapa_Hyresobjekt.TabIndex = 0
        Me.Skapa_Hyresobjekt.Text = "Hyresobjekt"
        Me.Skapa_Hyresobjekt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Skapa_Ägare
        '
        Me.Skapa_Ägare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Skapa_Ägare.ImageIndex = 2
        Me.Skapa_Ägare.ImageList = Me.ImageList1
        Me.Skapa_Ägare.Location = New System.Drawing.Point(104, 3)
        Me.Skapa_Ägare.Name = "Skapa_Ägare"
        Me.Skapa_Ägare.Size = New System.Drawing.Size(64, 50)
        Me.Skapa_Ägare.TabIndex = 1
        Me.Skapa_Ägare.Text = "Ägare"
        Me.Skapa_Ägare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Skapa_Fastighet
        '
        Me.Skapa_Fastighet.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Skapa_Fastighet.ImageIndex = 3
        Me.Skapa_Fastighet.ImageList = Me.ImageList1
        Me.Skapa_Fastighet.Location = New System.Drawing.Point(174, 3)
        Me.Skapa_Fastighet.Name = "Skapa_Fastighet"
        Me.Skapa_Fastighet.Size = New System.Drawing.Size(69, 50)
        Me.Skapa_Fastighet.TabIndex = 2
        Me.Skapa_Fastighet.Text = "Fastighet"
        Me.Skapa_Fastighet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Skapa_Hyresgäst
        '
        Me.Skapa_Hyresgäst.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Skapa_Hyresgäst.ImageIndex = 9
        Me.Skapa_Hyresgäst.ImageList = Me.ImageList1
        Me.Skapa_Hyresgäst.Location = New System.Drawing.Point(336, 3)
        Me.Skapa_Hyresgäst.Name = "Skapa_Hyresgäst"
        Me.Skapa_Hyresgäst.Size = New System.Drawing.Size(73, 50)
        Me.Skapa_Hyresgäst.TabIndex = 3
        Me.Skapa_Hyresgäst.Text = "Hyresgäst"
        Me.Skapa_Hyresgäst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Skapa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Utföra:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.ImageIndex = 1
        Me.Button1.ImageList = Me.ImageList1
        Me.Button1.Location = New System.Drawing.Point(181, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(125, 50)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Hyresförändring"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Utföra_Avisering
        '
        Me.Utföra_Avisering.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Utföra_Avisering.ImageIndex = 5
        Me.Utföra_Avisering.ImageList = Me.ImageList1
        Me.Utföra_Avisering.Location = New System.Drawing.Point(104, 56)
        Me.Utföra_Avisering.Name = "Utföra_Avisering"
        Me.Utföra_Avisering.Size = New System.Drawing.Size(72, 50)
        Me.Utföra_Avisering.TabIndex = 5
        Me.Utföra_Avisering.Text = "Avisering"
        Me.Utföra_Avisering.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Utför_Uppsägning
        '
        Me.Utför_Uppsägning.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Utför_Uppsägning.ImageIndex = 6
        Me.Utför_Uppsägning.ImageList = Me.ImageList1
        Me.Utför_Uppsägning.Location = New System.Drawing.Point(311, 56)
        Me.Utför_Uppsägning.Name = "Utför_Uppsägning"
        Me.Utför_Uppsägning.Size = New System.Drawing.Size(82, 50)
        Me.Utför_Uppsägning.TabIndex = 8
        Me.Utför_Uppsägning.Text = "Uppsägning"
        Me.Utför_Uppsägning.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Skapa_Avtal
        '
        Me.Skapa_Avtal.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Skapa_Avtal.ImageIndex = 7
        Me.Skapa_Avtal.ImageList = Me.ImageList1
        Me.Skapa_Avtal.Location = New System.Drawing.Point(415, 3)
        Me.Skapa_Avtal.Name = "Skapa_Avtal"
        Me.Skapa_Avtal.Size = New System.Drawing.Size(65, 50)
        Me.Skapa_Avtal.TabIndex = 9
        Me.Skapa_Avtal.Text = "Avtal"
        Me.Skapa_Avtal.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(104, 112)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(288, 16)
        Me.CheckBox1.TabIndex = 10
        Me.CheckBox1.Text = "Visa alltid detta fönster vi start av program"
        '
        'Utför_Påminnelse
        '
        Me.Utför_Påminnelse.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Utför_Påminnelse.ImageIndex = 10
        Me.Utför_Påminnelse.ImageList = Me.ImageList1
        Me.Utför_Påminnelse.Location = New System.Drawing.Point(400, 56)
        Me.Utför_Påminnelse.Name = "Utför_Påminnelse"
        Me.Utför_Påminnelse.Size = New System.Drawing.Size(80, 50)
        Me.Utför_Påminnelse.TabIndex = 11
        Me.Utför_Påminnelse.Text = "Påminnelse"
        Me.Utför_Påminnelse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Tools
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(490, 136)
        Me.Controls.Add(Me.Utför_Påminnelse)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Skapa_Avtal)
        Me.Controls.Add(Me.Utför_Uppsägning)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Utföra_Avisering)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Skapa_Hyresgäst)
        Me.Controls.Add(Me.Skapa_Fastighet)
        Me.Controls.Add(Me.Skapa_Ägare)
        Me.Controls.Add(Me.Skapa_Hyresobjekt)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Tools"
        Me.Text = "Skapa/Utföra"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
