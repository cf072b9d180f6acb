' Designer part of Kalender: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Kalender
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
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Ange datum."
        Me.Controls.Add(Me.Label1)
        'MonthCalendar1
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.Location = New System.Drawing.Point(12, 28)
        Me.MonthCalendar1.Size = New System.Drawing.Size(230, 162)
        Me.MonthCalendar1.TabIndex = 0
        Me.MonthCalendar1.MaxSelectionCount = 1
        Me.Controls.Add(Me.MonthCalendar1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(44, 220)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 1
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(140, 220)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 2
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(260, 260)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Kalender"
        Me.Text = "Kalender"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
