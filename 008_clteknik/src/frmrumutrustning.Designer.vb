' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmrumutrustning
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DateTimeInput2 = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MaxBox4 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 40
        Me.Panel1.Name = "Panel1"
        Me.Controls.Add(Me.Panel1)
        Me.Label7.Location = New System.Drawing.Point(12, 58)
        Me.Label7.Size = New System.Drawing.Size(380, 24)
        Me.Label7.Text = "Ny installation efter utförd åtgärd"
        Me.Label7.Name = "Label7"
        Me.Controls.Add(Me.Label7)
        Me.Label8.Location = New System.Drawing.Point(12, 88)
        Me.Label8.Size = New System.Drawing.Size(380, 24)
        Me.Label8.Text = "I vilket rum finns utrustningen:"
        Me.Label8.Name = "Label8"
        Me.Controls.Add(Me.Label8)
        Me.ComboBox1.Location = New System.Drawing.Point(12, 118)
        Me.ComboBox1.Size = New System.Drawing.Size(380, 24)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Controls.Add(Me.ComboBox1)
        Me.Label1.Location = New System.Drawing.Point(12, 148)
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.Text = "Utrustning:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.Label2.Location = New System.Drawing.Point(12, 178)
        Me.Label2.Size = New System.Drawing.Size(380, 24)
        Me.Label2.Text = "Modell:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.TextBoxX1.Location = New System.Drawing.Point(12, 208)
        Me.TextBoxX1.Size = New System.Drawing.Size(380, 24)
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.Controls.Add(Me.TextBoxX1)
        Me.Label3.Location = New System.Drawing.Point(12, 238)
        Me.Label3.Size = New System.Drawing.Size(380, 24)
        Me.Label3.Text = "Leverantör:"
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.TextBoxX2.Location = New System.Drawing.Point(12, 268)
        Me.TextBoxX2.Size = New System.Drawing.Size(380, 24)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.Controls.Add(Me.TextBoxX2)
        Me.Label4.Location = New System.Drawing.Point(12, 298)
        Me.Label4.Size = New System.Drawing.Size(380, 24)
        Me.Label4.Text = "Installerad:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.DateTimeInput1.Location = New System.Drawing.Point(12, 328)
        Me.DateTimeInput1.Size = New System.Drawing.Size(380, 24)
        Me.DateTimeInput1.Name = "DateTimeInput1"
        Me.Controls.Add(Me.DateTimeInput1)
        Me.Label5.Location = New System.Drawing.Point(12, 358)
        Me.Label5.Size = New System.Drawing.Size(380, 24)
        Me.Label5.Text = "Garanti förfaller:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.DateTimeInput2.Location = New System.Drawing.Point(12, 388)
        Me.DateTimeInput2.Size = New System.Drawing.Size(380, 24)
        Me.DateTimeInput2.Name = "DateTimeInput2"
        Me.Controls.Add(Me.DateTimeInput2)
        Me.Label6.Location = New System.Drawing.Point(12, 418)
        Me.Label6.Size = New System.Drawing.Size(380, 24)
        Me.Label6.Text = "Notering:"
        Me.Label6.Name = "Label6"
        Me.Controls.Add(Me.Label6)
        Me.MaxBox4.Location = New System.Drawing.Point(12, 448)
        Me.MaxBox4.Size = New System.Drawing.Size(380, 22)
        Me.MaxBox4.Name = "MaxBox4"
        Me.Controls.Add(Me.MaxBox4)
        Me.Button1.Location = New System.Drawing.Point(12, 476)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 508)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(420, 590)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmrumutrustning"
        Me.Text = "Utrustning"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DateTimeInput2 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
