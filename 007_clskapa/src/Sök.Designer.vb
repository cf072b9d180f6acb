' Designer part of Sök: creates the controls its callers and code use, in a plain layout.
' The controls are Public: cl_teknik (008) fills this dialog too.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sök
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.DataGridViewX1 = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        ' Blank placeholder images; the callers pick them by index.
        Me.ImageList1.ImageSize = New System.Drawing.Size(32, 32)
        For i As Integer = 0 To 9
            Me.ImageList1.Images.Add(New System.Drawing.Bitmap(32, 32))
        Next
        'ListView1
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Size = New System.Drawing.Size(200, 160)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.TabIndex = 0
        Me.Controls.Add(Me.ListView1)
        'DataGridViewX1
        Me.DataGridViewX1.Name = "DataGridViewX1"
        Me.DataGridViewX1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewX1.Size = New System.Drawing.Size(10, 10)
        Me.DataGridViewX1.TabIndex = 1
        Me.DataGridViewX1.Visible = False
        Me.DataGridViewX1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewX1.AllowUserToAddRows = False
        Me.DataGridViewX1.ReadOnly = True
        Me.Controls.Add(Me.DataGridViewX1)
        'Panel1
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(200, 56)
        Me.Controls.Add(Me.Panel1)
        'PictureBox1
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Location = New System.Drawing.Point(8, 12)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(48, 20)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Sökresultat"
        Me.Panel1.Controls.Add(Me.Label1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 63)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Sök:"
        Me.Label2.Visible = False
        Me.Panel1.Controls.Add(Me.Label2)
        'MaxBox1
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(48, 60)
        Me.MaxBox1.Size = New System.Drawing.Size(240, 20)
        Me.MaxBox1.TabIndex = 2
        Me.MaxBox1.Visible = False
        Me.Panel1.Controls.Add(Me.MaxBox1)
        'Panel2
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Size = New System.Drawing.Size(200, 48)
        Me.Controls.Add(Me.Panel2)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(8, 14)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Markera alla"
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Visible = False
        Me.Panel2.Controls.Add(Me.CheckBox1)
        'Button3
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(8, 10)
        Me.Button3.Size = New System.Drawing.Size(60, 28)
        Me.Button3.Text = "Ny"
        Me.Button3.TabIndex = 4
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        Me.Panel2.Controls.Add(Me.Button3)
        'Button4
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(72, 10)
        Me.Button4.Size = New System.Drawing.Size(60, 28)
        Me.Button4.Text = "Ändra"
        Me.Button4.TabIndex = 5
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        Me.Panel2.Controls.Add(Me.Button4)
        'Button5
        Me.Button5.Name = "Button5"
        Me.Button5.Location = New System.Drawing.Point(136, 10)
        Me.Button5.Size = New System.Drawing.Size(60, 28)
        Me.Button5.Text = "Ta bort"
        Me.Button5.TabIndex = 6
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        Me.Panel2.Controls.Add(Me.Button5)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(244, 10)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 7
        Me.Button1.UseVisualStyleBackColor = True
        Me.Panel2.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(340, 10)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 8
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Panel2.Controls.Add(Me.Button2)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(440, 420)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Sök"
        Me.Text = "Sök"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents DataGridViewX1 As DevComponents.DotNetBar.Controls.DataGridViewX
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents MaxBox1 As MaxTextBox.MaxBox
    Public WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
End Class
