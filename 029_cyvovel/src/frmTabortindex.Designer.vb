<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabortindex
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Size = New System.Drawing.Size(226, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Indexuppräkningen upphör:"
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.MaxSelectionCount = 1
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(82, 205)
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "OK"
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(163, 205)
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Avbryt"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(250, 240)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTabortindex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Avsluta index"
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
