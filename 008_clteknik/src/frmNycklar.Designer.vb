' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNycklar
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
        Me.Butt_add = New System.Windows.Forms.Button()
        Me.Butt_cha = New System.Windows.Forms.Button()
        Me.Butt_del = New System.Windows.Forms.Button()
        Me.Butt_utl = New System.Windows.Forms.Button()
        Me.Butt_åter = New System.Windows.Forms.Button()
        Me.Butt_stäng = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(520, 24)
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ListView1.Location = New System.Drawing.Point(12, 42)
        Me.ListView1.Size = New System.Drawing.Size(520, 200)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.Controls.Add(Me.ListView1)
        Me.Butt_add.Location = New System.Drawing.Point(12, 248)
        Me.Butt_add.Size = New System.Drawing.Size(160, 26)
        Me.Butt_add.Text = "Lägg till..."
        Me.Butt_add.Name = "Butt_add"
        Me.Controls.Add(Me.Butt_add)
        Me.Butt_cha.Location = New System.Drawing.Point(12, 280)
        Me.Butt_cha.Size = New System.Drawing.Size(160, 26)
        Me.Butt_cha.Text = "Ändra..."
        Me.Butt_cha.Name = "Butt_cha"
        Me.Controls.Add(Me.Butt_cha)
        Me.Butt_del.Location = New System.Drawing.Point(12, 312)
        Me.Butt_del.Size = New System.Drawing.Size(160, 26)
        Me.Butt_del.Text = "Ta bort"
        Me.Butt_del.Name = "Butt_del"
        Me.Controls.Add(Me.Butt_del)
        Me.Butt_utl.Location = New System.Drawing.Point(12, 344)
        Me.Butt_utl.Size = New System.Drawing.Size(160, 26)
        Me.Butt_utl.Text = "Lämna ut..."
        Me.Butt_utl.Name = "Butt_utl"
        Me.Controls.Add(Me.Butt_utl)
        Me.Butt_åter.Location = New System.Drawing.Point(12, 376)
        Me.Butt_åter.Size = New System.Drawing.Size(160, 26)
        Me.Butt_åter.Text = "Återlämna"
        Me.Butt_åter.Name = "Butt_åter"
        Me.Controls.Add(Me.Butt_åter)
        Me.Butt_stäng.Location = New System.Drawing.Point(12, 408)
        Me.Butt_stäng.Size = New System.Drawing.Size(160, 26)
        Me.Butt_stäng.Text = "Stäng"
        Me.Butt_stäng.Name = "Butt_stäng"
        Me.Controls.Add(Me.Butt_stäng)
        Me.Butt_stäng.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Butt_stäng
        Me.ClientSize = New System.Drawing.Size(560, 490)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNycklar"
        Me.Text = "Nycklar"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Butt_add As System.Windows.Forms.Button
    Friend WithEvents Butt_cha As System.Windows.Forms.Button
    Friend WithEvents Butt_del As System.Windows.Forms.Button
    Friend WithEvents Butt_utl As System.Windows.Forms.Button
    Friend WithEvents Butt_åter As System.Windows.Forms.Button
    Friend WithEvents Butt_stäng As System.Windows.Forms.Button
End Class
