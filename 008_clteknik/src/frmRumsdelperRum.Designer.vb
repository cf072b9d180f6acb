' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRumsdelperRum
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 30
        Me.Panel1.Name = "Panel1"
        Me.Controls.Add(Me.Panel1)
        Me.ComboBox1.Location = New System.Drawing.Point(12, 48)
        Me.ComboBox1.Size = New System.Drawing.Size(480, 24)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Controls.Add(Me.ComboBox1)
        Me.Label2.Location = New System.Drawing.Point(12, 78)
        Me.Label2.Size = New System.Drawing.Size(480, 24)
        Me.Label2.Text = "Rum:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.ComboBox2.Location = New System.Drawing.Point(12, 108)
        Me.ComboBox2.Size = New System.Drawing.Size(480, 24)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        Me.Controls.Add(Me.ComboBox2)
        Me.Label1.Location = New System.Drawing.Point(12, 138)
        Me.Label1.Size = New System.Drawing.Size(480, 24)
        Me.Label1.Text = "Rumsdelar som skall ingå i rummet:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ListView2.Location = New System.Drawing.Point(12, 168)
        Me.ListView2.Size = New System.Drawing.Size(480, 200)
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.FullRowSelect = True
        Me.ListView2.Name = "ListView2"
        Me.Controls.Add(Me.ListView2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Height = 40
        Me.Panel2.Name = "Panel2"
        Me.Controls.Add(Me.Panel2)
        Me.Button3.Location = New System.Drawing.Point(12, 374)
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Spara"
        Me.Button3.Name = "Button3"
        Me.Controls.Add(Me.Button3)
        Me.Button2.Location = New System.Drawing.Point(12, 406)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Markera alla"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button1.Location = New System.Drawing.Point(12, 438)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "Stäng"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(520, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRumsdelperRum"
        Me.Text = "Rumsdelar per rum"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
