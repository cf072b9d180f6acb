' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRumOchUtr
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.AdvTree3 = New DevComponents.AdvTree.AdvTree()
        Me.Add_Rum = New System.Windows.Forms.Button()
        Me.Add_Rumsdel = New System.Windows.Forms.Button()
        Me.Del_Rum = New System.Windows.Forms.Button()
        Me.Add_Utr = New System.Windows.Forms.Button()
        Me.Change_Utr = New System.Windows.Forms.Button()
        Me.AdvTree2 = New DevComponents.AdvTree.AdvTree()
        Me.Add_Utrymme = New System.Windows.Forms.Button()
        Me.Add_delutrymme = New System.Windows.Forms.Button()
        Me.Del_Utrymme = New System.Windows.Forms.Button()
        Me.Add_FAUtr = New System.Windows.Forms.Button()
        Me.Change_FAUtr = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 34
        Me.Panel1.Name = "Panel1"
        Me.Controls.Add(Me.Panel1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 52)
        Me.TabControl1.Size = New System.Drawing.Size(520, 330)
        Me.TabControl1.Name = "TabControl1"
        Me.Controls.Add(Me.TabControl1)
        Me.TabPage1.Text = "Hyresobjekt"
        Me.TabPage1.Name = "TabPage1"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabPage2.Text = "Fastighet"
        Me.TabPage2.Name = "TabPage2"
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.AdvTree3.Location = New System.Drawing.Point(12, 12)
        Me.AdvTree3.Size = New System.Drawing.Size(520, 180)
        Me.AdvTree3.Name = "AdvTree3"
        Me.TabPage1.Controls.Add(Me.AdvTree3)
        Me.Add_Rum.Location = New System.Drawing.Point(12, 198)
        Me.Add_Rum.Size = New System.Drawing.Size(160, 26)
        Me.Add_Rum.Text = "Lägg till rum"
        Me.Add_Rum.Name = "Add_Rum"
        Me.TabPage1.Controls.Add(Me.Add_Rum)
        Me.Add_Rumsdel.Location = New System.Drawing.Point(12, 230)
        Me.Add_Rumsdel.Size = New System.Drawing.Size(160, 26)
        Me.Add_Rumsdel.Text = "Lägg till rumsdel"
        Me.Add_Rumsdel.Name = "Add_Rumsdel"
        Me.TabPage1.Controls.Add(Me.Add_Rumsdel)
        Me.Del_Rum.Location = New System.Drawing.Point(12, 262)
        Me.Del_Rum.Size = New System.Drawing.Size(160, 26)
        Me.Del_Rum.Text = "Ta bort"
        Me.Del_Rum.Name = "Del_Rum"
        Me.TabPage1.Controls.Add(Me.Del_Rum)
        Me.Add_Utr.Location = New System.Drawing.Point(12, 294)
        Me.Add_Utr.Size = New System.Drawing.Size(160, 26)
        Me.Add_Utr.Text = "Lägg till utrustning"
        Me.Add_Utr.Name = "Add_Utr"
        Me.TabPage1.Controls.Add(Me.Add_Utr)
        Me.Change_Utr.Location = New System.Drawing.Point(12, 326)
        Me.Change_Utr.Size = New System.Drawing.Size(160, 26)
        Me.Change_Utr.Text = "Ändra utrustning"
        Me.Change_Utr.Name = "Change_Utr"
        Me.TabPage1.Controls.Add(Me.Change_Utr)
        Me.AdvTree2.Location = New System.Drawing.Point(12, 12)
        Me.AdvTree2.Size = New System.Drawing.Size(520, 180)
        Me.AdvTree2.Name = "AdvTree2"
        Me.TabPage2.Controls.Add(Me.AdvTree2)
        Me.Add_Utrymme.Location = New System.Drawing.Point(12, 198)
        Me.Add_Utrymme.Size = New System.Drawing.Size(160, 26)
        Me.Add_Utrymme.Text = "Lägg till utrymme"
        Me.Add_Utrymme.Name = "Add_Utrymme"
        Me.TabPage2.Controls.Add(Me.Add_Utrymme)
        Me.Add_delutrymme.Location = New System.Drawing.Point(12, 230)
        Me.Add_delutrymme.Size = New System.Drawing.Size(160, 26)
        Me.Add_delutrymme.Text = "Lägg till rumsdel"
        Me.Add_delutrymme.Name = "Add_delutrymme"
        Me.TabPage2.Controls.Add(Me.Add_delutrymme)
        Me.Del_Utrymme.Location = New System.Drawing.Point(12, 262)
        Me.Del_Utrymme.Size = New System.Drawing.Size(160, 26)
        Me.Del_Utrymme.Text = "Ta bort"
        Me.Del_Utrymme.Name = "Del_Utrymme"
        Me.TabPage2.Controls.Add(Me.Del_Utrymme)
        Me.Add_FAUtr.Location = New System.Drawing.Point(12, 294)
        Me.Add_FAUtr.Size = New System.Drawing.Size(160, 26)
        Me.Add_FAUtr.Text = "Lägg till utrustning"
        Me.Add_FAUtr.Name = "Add_FAUtr"
        Me.TabPage2.Controls.Add(Me.Add_FAUtr)
        Me.Change_FAUtr.Location = New System.Drawing.Point(12, 326)
        Me.Change_FAUtr.Size = New System.Drawing.Size(160, 26)
        Me.Change_FAUtr.Text = "Ändra utrustning"
        Me.Change_FAUtr.Name = "Change_FAUtr"
        Me.TabPage2.Controls.Add(Me.Change_FAUtr)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Height = 40
        Me.Panel4.Name = "Panel4"
        Me.Controls.Add(Me.Panel4)
        Me.Button1.Location = New System.Drawing.Point(12, 390)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 422)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button3.Location = New System.Drawing.Point(12, 454)
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Hjälp"
        Me.Button3.Name = "Button3"
        Me.Controls.Add(Me.Button3)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(560, 536)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRumOchUtr"
        Me.Text = "Rum och utrustning"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents AdvTree3 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Add_Rum As System.Windows.Forms.Button
    Friend WithEvents Add_Rumsdel As System.Windows.Forms.Button
    Friend WithEvents Del_Rum As System.Windows.Forms.Button
    Friend WithEvents Add_Utr As System.Windows.Forms.Button
    Friend WithEvents Change_Utr As System.Windows.Forms.Button
    Friend WithEvents AdvTree2 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Add_Utrymme As System.Windows.Forms.Button
    Friend WithEvents Add_delutrymme As System.Windows.Forms.Button
    Friend WithEvents Del_Utrymme As System.Windows.Forms.Button
    Friend WithEvents Add_FAUtr As System.Windows.Forms.Button
    Friend WithEvents Change_FAUtr As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
