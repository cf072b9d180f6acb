<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVisaOmsättning
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Size = New System.Drawing.Size(330, 125)
        Me.Panel1.Name = "Panel1"
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Size = New System.Drawing.Size(306, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = ""
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Size = New System.Drawing.Size(110, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Omsättning:"
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(130, 35)
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 64)
        Me.Label3.Size = New System.Drawing.Size(110, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Procent:"
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox2.Location = New System.Drawing.Point(130, 61)
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(12, 92)
        Me.Label4.Size = New System.Drawing.Size(306, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = ""
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel2.Location = New System.Drawing.Point(0, 125)
        Me.Panel2.Size = New System.Drawing.Size(330, 45)
        Me.Panel2.Name = "Panel2"
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(12, 10)
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Beräkna"
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(243, 10)
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Stäng"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button3.Location = New System.Drawing.Point(93, 10)
        Me.Button3.Size = New System.Drawing.Size(0, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = ""
        Me.Button3.Visible = False
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button4.Location = New System.Drawing.Point(93, 10)
        Me.Button4.Size = New System.Drawing.Size(0, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = ""
        Me.Button4.Visible = False
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(330, 170)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVisaOmsättning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Omsättningshyra"
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
