' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlaneratUnderhåll
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(600, 24)
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ListView1.Location = New System.Drawing.Point(12, 42)
        Me.ListView1.Size = New System.Drawing.Size(600, 240)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.Controls.Add(Me.ListView1)
        Me.Button1.Location = New System.Drawing.Point(12, 288)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "Stäng"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(640, 370)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlaneratUnderhåll"
        Me.Text = "Planerat underhåll"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
