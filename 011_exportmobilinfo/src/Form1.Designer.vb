' The designer piece of Form1 (the repo holds none): the plainest layout of the controls the code uses.
' TabPage1 shows the run list (ListView1) above the export time (Label1-4, DateTimeInput1) and the buttons; TabPage3
' lists the rows the mobile server refused (ListView2).
Partial Public Class Form1

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = System.Drawing.SystemIcons.Application
        Me.NotifyIcon1.Text = "Export Mobil info"
        Me.NotifyIcon1.BalloonTipTitle = "Export Mobil info"
        Me.NotifyIcon1.BalloonTipText = "Export Mobil info körs i bakgrunden"
        '
        'Timer1: every minute Timer1_Tick compares the time with the next export time.
        '
        Me.Timer1.Interval = 60000
        '
        'Timer2: once, shortly after the start.
        '
        Me.Timer2.Interval = 2000
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Name = "ListView1"
        Me.ColumnHeader1.Text = "Tid"
        Me.ColumnHeader1.Width = 110
        Me.ColumnHeader2.Text = "Händelse"
        Me.ColumnHeader2.Width = 420
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.DateTimeInput1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Height = 96
        Me.Panel1.Name = "Panel1"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Text = "Nästa export:"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(130, 10)
        Me.Label3.Text = "Ej ännu utförd"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.Text = "Exportera varje dag kl:"
        Me.DateTimeInput1.Format = DevComponents.Editors.eDateTimePickerFormat.Time
        Me.DateTimeInput1.Location = New System.Drawing.Point(170, 34)
        Me.DateTimeInput1.Size = New System.Drawing.Size(80, 22)
        Me.DateTimeInput1.Value = Today.AddHours(2)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 66)
        Me.Label4.Text = "Exporten körs mot servern för Mobil info."
        Me.Button1.Location = New System.Drawing.Point(300, 8)
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.Text = "Exportera nu"
        Me.Button2.Location = New System.Drawing.Point(300, 40)
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.Text = "Dölj"
        Me.Button3.Location = New System.Drawing.Point(420, 40)
        Me.Button3.Size = New System.Drawing.Size(110, 26)
        Me.Button3.Text = "Avsluta"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.Name = "ListView2"
        Me.ColumnHeader3.Text = "Tid"
        Me.ColumnHeader3.Width = 110
        Me.ColumnHeader4.Text = "Objekt"
        Me.ColumnHeader4.Width = 180
        Me.ColumnHeader5.Text = "Fel"
        Me.ColumnHeader5.Width = 260
        '
        'TabControl1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Text = "Export"
        Me.TabPage3.Controls.Add(Me.ListView2)
        Me.TabPage3.Text = "Fel"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(560, 380)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "Export Mobil info"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
