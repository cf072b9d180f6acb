' Designer part of frmStadsdel: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStadsdel
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Owner_Namn = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Owner_Orgnummer = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Owner_Adress = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Owner_Postnr = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Owner_Ort = New MaxTextBox.MaxBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Owner_Telefon = New MaxTextBox.MaxBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Owner_Telefax = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Namn:"
        Me.Controls.Add(Me.Label1)
        'Owner_Namn
        Me.Owner_Namn.Name = "Owner_Namn"
        Me.Owner_Namn.Location = New System.Drawing.Point(100, 12)
        Me.Owner_Namn.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Namn.TabIndex = 0
        Me.Controls.Add(Me.Owner_Namn)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Direktör:"
        Me.Controls.Add(Me.Label2)
        'Owner_Orgnummer
        Me.Owner_Orgnummer.Name = "Owner_Orgnummer"
        Me.Owner_Orgnummer.Location = New System.Drawing.Point(100, 40)
        Me.Owner_Orgnummer.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Orgnummer.TabIndex = 1
        Me.Controls.Add(Me.Owner_Orgnummer)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Adress:"
        Me.Controls.Add(Me.Label3)
        'Owner_Adress
        Me.Owner_Adress.Name = "Owner_Adress"
        Me.Owner_Adress.Location = New System.Drawing.Point(100, 68)
        Me.Owner_Adress.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Adress.TabIndex = 2
        Me.Controls.Add(Me.Owner_Adress)
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Postnr:"
        Me.Controls.Add(Me.Label4)
        'Owner_Postnr
        Me.Owner_Postnr.Name = "Owner_Postnr"
        Me.Owner_Postnr.Location = New System.Drawing.Point(100, 96)
        Me.Owner_Postnr.Size = New System.Drawing.Size(80, 20)
        Me.Owner_Postnr.TabIndex = 3
        Me.Controls.Add(Me.Owner_Postnr)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Ort:"
        Me.Controls.Add(Me.Label5)
        'Owner_Ort
        Me.Owner_Ort.Name = "Owner_Ort"
        Me.Owner_Ort.Location = New System.Drawing.Point(100, 124)
        Me.Owner_Ort.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Ort.TabIndex = 4
        Me.Controls.Add(Me.Owner_Ort)
        'Label6
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Telefon:"
        Me.Controls.Add(Me.Label6)
        'Owner_Telefon
        Me.Owner_Telefon.Name = "Owner_Telefon"
        Me.Owner_Telefon.Location = New System.Drawing.Point(100, 152)
        Me.Owner_Telefon.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Telefon.TabIndex = 5
        Me.Controls.Add(Me.Owner_Telefon)
        'Label7
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Telefax:"
        Me.Controls.Add(Me.Label7)
        'Owner_Telefax
        Me.Owner_Telefax.Name = "Owner_Telefax"
        Me.Owner_Telefax.Location = New System.Drawing.Point(100, 180)
        Me.Owner_Telefax.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Telefax.TabIndex = 6
        Me.Controls.Add(Me.Owner_Telefax)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(124, 216)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 7
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(220, 216)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 8
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(320, 252)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmStadsdel"
        Me.Text = "Stadsdelsnämnd"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Owner_Namn As MaxTextBox.MaxBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Owner_Orgnummer As MaxTextBox.MaxBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Owner_Adress As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Owner_Postnr As MaxTextBox.MaxBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Owner_Ort As MaxTextBox.MaxBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefon As MaxTextBox.MaxBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefax As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
