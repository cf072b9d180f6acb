' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddÅtgKod
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.Text = "Namn:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 42)
        Me.MaxBox1.Size = New System.Drawing.Size(380, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.Label2.Location = New System.Drawing.Point(12, 70)
        Me.Label2.Size = New System.Drawing.Size(380, 24)
        Me.Label2.Text = "Beskrivning:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.MaxBox2.Location = New System.Drawing.Point(12, 100)
        Me.MaxBox2.Size = New System.Drawing.Size(380, 22)
        Me.MaxBox2.Name = "MaxBox2"
        Me.Controls.Add(Me.MaxBox2)
        Me.Button1.Location = New System.Drawing.Point(12, 128)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "Regel..."
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Label3.Location = New System.Drawing.Point(12, 160)
        Me.Label3.Size = New System.Drawing.Size(380, 24)
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.Button2.Location = New System.Drawing.Point(12, 190)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "OK"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button3.Location = New System.Drawing.Point(12, 222)
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Avbryt"
        Me.Button3.Name = "Button3"
        Me.Controls.Add(Me.Button3)
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(420, 304)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddÅtgKod"
        Me.Text = "Åtgärdskod"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
