' Designer part of frmAviadresser: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAviadresser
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'ListView1
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Location = New System.Drawing.Point(12, 12)
        Me.ListView1.Size = New System.Drawing.Size(436, 236)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.TabIndex = 0
        Me.ListView1.Columns.Add("Namn", 140)
        Me.ListView1.Columns.Add("Adress", 180)
        Me.ListView1.Columns.Add("Referens", 100)
        Me.ListView1.MultiSelect = False
        Me.Controls.Add(Me.ListView1)
        'Button4
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(264, 260)
        Me.Button4.Size = New System.Drawing.Size(88, 28)
        Me.Button4.Text = "Välj"
        Me.Button4.TabIndex = 1
        Me.Button4.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button4)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(360, 260)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "Avbryt"
        Me.Button1.TabIndex = 2
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button1)
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(460, 300)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAviadresser"
        Me.Text = "Aviseringsadresser"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
