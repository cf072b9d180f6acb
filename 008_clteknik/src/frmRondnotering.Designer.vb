' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRondnotering
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.Text = "Notering:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.TextBox1.Location = New System.Drawing.Point(12, 42)
        Me.TextBox1.Size = New System.Drawing.Size(380, 80)
        Me.TextBox1.Name = "TextBox1"
        Me.Controls.Add(Me.TextBox1)
        Me.Label2.Location = New System.Drawing.Point(12, 128)
        Me.Label2.Size = New System.Drawing.Size(380, 24)
        Me.Label2.Text = "Dokument:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.ListView2.Location = New System.Drawing.Point(12, 158)
        Me.ListView2.Size = New System.Drawing.Size(380, 80)
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.FullRowSelect = True
        Me.ListView2.Name = "ListView2"
        Me.Controls.Add(Me.ListView2)
        Me.Button3.Location = New System.Drawing.Point(12, 244)
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Lägg till dokument..."
        Me.Button3.Name = "Button3"
        Me.Controls.Add(Me.Button3)
        Me.Button1.Location = New System.Drawing.Point(12, 276)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 308)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(420, 390)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRondnotering"
        Me.Text = "Notering"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
