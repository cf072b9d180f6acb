<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmstyrelse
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Btn_läggtill As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmstyrelse))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Btn_brev = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Btn_epost = New System.Windows.Forms.Button
        Me.Btn_tabort = New System.Windows.Forms.Button
        Me.Btn_ändra = New System.Windows.Forms.Button
        Me.Btn_läggtill = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 280)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(418, 56)
        Me.Panel1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(152, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Stäng"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Btn_brev)
        Me.Panel2.Controls.Add(Me.Btn_epost)
        Me.Panel2.Controls.Add(Me.Btn_tabort)
        Me.Panel2.Controls.Add(Me.Btn_ändra)
        Me.Panel2.Controls.Add(Me.Btn_läggtill)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(354, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(64, 280)
        Me.Panel2.TabIndex = 1
        '
        'Btn_brev
        '
        Me.Btn_brev.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Btn_brev.ImageIndex = 4
        Me.Btn_brev.ImageList = Me.ImageList1
        Me.Btn_brev.Location = New System.Drawing.Point(11, 232)
        Me.Btn_brev.Name = "Btn_brev"
        Me.Btn_brev.Size = New System.Drawing.Size(40, 40)
        Me.Btn_brev.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Btn_brev, "Skapa ett brev")
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Btn_epost
        '
        Me.Btn_epost.ImageIndex = 3
        Me.Btn_epost.ImageList = Me.ImageList1
        Me.Btn_epost.Location = New System.Drawing.Point(11, 188)
        Me.Btn_epost.Name = "Btn_epost"
        Me.Btn_epost.Size = New System.Drawing.Size(40, 40)
        Me.Btn_epost.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Btn_epost, "Skapa och skicka ett epost-meddelande")
        '
        'Btn_tabort
        '
        Me.Btn_tabort.Enabled = False
        Me.Btn_tabort.ImageIndex = 1
        Me.Btn_tabort.ImageList = Me.ImageList1
        Me.Btn_tabort.Location = New System.Drawing.Point(11, 132)
        Me.Btn_tabort.Name = "Btn_tabort"
        Me.Btn_tabort.Size = New System.Drawing.Size(40, 40)
        Me.Btn_tabort.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Btn_tabort, "Ta bort")
        '
        'Btn_ändra
        '
        Me.Btn_ändra.Enabled = False
        Me.Btn_ändra.ImageIndex = 2
        Me.Btn_ändra.ImageList = Me.ImageList1
        Me.Btn_ändra.Location = New System.Drawing.Point(11, 86)
        Me.Btn_ändra.Name = "Btn_ändra"
        Me.Btn_ändra.Size = New System.Drawing.Size(40, 40)
        Me.Btn_ändra.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Btn_ändra, "Ändra")
        '
        'Btn_läggtill
        '
        Me.Btn_läggtill.ImageIndex = 0
        Me.Btn_läggtill.ImageList = Me.ImageList1
        Me.Btn_läggtill.Location = New System.Drawing.Point(11, 40)
        Me.Btn_läggtill.Name = "Btn_läggtill"
        Me.Btn_läggtill.Size = New System.Drawing.Size(40, 40)
        Me.Btn_läggtill.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Btn_läggtill, "Lägg till styrelsemedlem")
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(354, 16)
        Me.Panel3.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ListView1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(354, 264)
        Me.Panel4.TabIndex = 3
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(354, 264)
        Me.ListView1.TabIndex = 0
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Namn"
        Me.ColumnHeader1.Width = 129
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Uppgift"
        Me.ColumnHeader2.Width = 87
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Telefon"
        Me.ColumnHeader3.Width = 85
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "E-post"
        Me.ColumnHeader4.Width = 155
        '
        'frmstyrelse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(418, 336)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmstyrelse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Styrelse"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_ändra As System.Windows.Forms.Button
    Friend WithEvents Btn_tabort As System.Windows.Forms.Button
    Friend WithEvents Btn_epost As System.Windows.Forms.Button
    Friend WithEvents Btn_brev As System.Windows.Forms.Button
End Class
