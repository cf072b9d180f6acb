<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvier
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
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Height = 40
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Ägare:"
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox1.Location = New System.Drawing.Point(100, 9)
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(315, 12)
        Me.Label2.Size = New System.Drawing.Size(60, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Format:"
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox2.Location = New System.Drawing.Point(380, 9)
        Me.ComboBox2.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Height = 75
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 12)
        Me.Label3.Size = New System.Drawing.Size(60, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Fil:"
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(80, 9)
        Me.TextBox1.Size = New System.Drawing.Size(470, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button3.Location = New System.Drawing.Point(556, 8)
        Me.Button3.Size = New System.Drawing.Size(32, 22)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "..."
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(412, 40)
        Me.Button1.Size = New System.Drawing.Size(85, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Skapa fil"
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(503, 40)
        Me.Button2.Size = New System.Drawing.Size(85, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Avbryt"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Name = "ListView1"
        Me.ListView1.CheckBoxes = True
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Columns.Add("Avinummer", 90)
        Me.ListView1.Columns.Add("Hyresgäst", 150)
        Me.ListView1.Columns.Add("Objekt", 100)
        Me.ListView1.Columns.Add("Förfaller", 80)
        Me.ListView1.Columns.Add("Belopp", 70)
        Me.ListView1.Columns.Add("Rest", 70)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ComboBox2)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAvier"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Avier för inkasso"
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
End Class
