' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckNyafel
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 30
        Me.Panel1.Name = "Panel1"
        Me.Controls.Add(Me.Panel1)
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Size = New System.Drawing.Size(600, 24)
        Me.Label1.Text = "Markera de felanmälningar som skall tas in:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ListView1.Location = New System.Drawing.Point(12, 78)
        Me.ListView1.Size = New System.Drawing.Size(600, 220)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.Controls.Add(Me.ListView1)
        Me.Button1.Location = New System.Drawing.Point(12, 304)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 336)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(640, 418)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckNyafel"
        Me.Text = "Nya felanmälningar"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
