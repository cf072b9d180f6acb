' Designer part of Lista: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lista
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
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
        Me.ListView1.MultiSelect = False
        Me.Controls.Add(Me.ListView1)
        'Panel1
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(200, 48)
        Me.Controls.Add(Me.Panel1)
        'PictureBox1
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(48, 16)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Lista"
        Me.Panel1.Controls.Add(Me.Label1)
        'Panel2
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Size = New System.Drawing.Size(200, 48)
        Me.Controls.Add(Me.Panel2)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(124, 10)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 1
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Panel2.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(220, 10)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Stäng"
        Me.Button2.TabIndex = 2
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Panel2.Controls.Add(Me.Button2)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(320, 360)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Lista"
        Me.Text = "Lista"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
