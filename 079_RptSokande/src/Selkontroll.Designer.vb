<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox3 As System.Windows.Forms.CheckedListBox

    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckedListBox3 = New System.Windows.Forms.CheckedListBox
        Me.Label1.Location = New System.Drawing.Point(15, 20) : Me.Label1.Size = New System.Drawing.Size(210, 18)
        Me.Label1.Text = "Kategorier (ingen vald = alla):"
        Me.CheckedListBox1.Location = New System.Drawing.Point(15, 40) : Me.CheckedListBox1.Size = New System.Drawing.Size(210, 120)
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.CheckedListBox1})
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0) : Me.GroupBox1.Size = New System.Drawing.Size(240, 175)
        Me.GroupBox1.Text = "Urval"
        Me.GroupBox1.Name = "GroupBox1"
        Me.Label2.Location = New System.Drawing.Point(15, 20) : Me.Label2.Size = New System.Drawing.Size(210, 18)
        Me.Label2.Text = "Områden:"
        Me.CheckedListBox2.Location = New System.Drawing.Point(15, 40) : Me.CheckedListBox2.Size = New System.Drawing.Size(210, 100)
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.Label3.Location = New System.Drawing.Point(15, 145) : Me.Label3.Size = New System.Drawing.Size(210, 18)
        Me.Label3.Text = "Typer:"
        Me.CheckedListBox3.Location = New System.Drawing.Point(15, 165) : Me.CheckedListBox3.Size = New System.Drawing.Size(210, 100)
        Me.CheckedListBox3.CheckOnClick = True
        Me.CheckedListBox3.Name = "CheckedListBox3"
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.CheckedListBox2, Me.Label3, Me.CheckedListBox3})
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0) : Me.GroupBox2.Size = New System.Drawing.Size(240, 280)
        Me.GroupBox2.Text = "Intresseportalen"
        Me.GroupBox2.Name = "GroupBox2"
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Selkontroll"
        Me.Size = New System.Drawing.Size(240, 280)
    End Sub
End Class
