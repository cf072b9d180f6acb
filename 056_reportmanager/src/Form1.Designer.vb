' The designer piece of Form1 (the repo holds none): the plainest layout of the controls the code uses.
' TabPage1 lists the automatic reports (ListView1) above the tray and quit buttons; TabPage2 is the run log (ListView2).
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = System.Drawing.SystemIcons.Application
        Me.NotifyIcon1.Text = "Rapport Manager"
        Me.NotifyIcon1.BalloonTipTitle = "Rapport Manager"
        Me.NotifyIcon1.BalloonTipText = "Rapport Manager tar ut rapporterna i bakgrunden."
        '
        'Timer1: every minute Timer1_Tick runs the reports that are due.
        '
        Me.Timer1.Interval = 60000
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader6})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Name = "ListView1"
        Me.ColumnHeader1.Text = "Rapport"
        Me.ColumnHeader1.Width = 200
        Me.ColumnHeader2.Text = "Nästa gång"
        Me.ColumnHeader2.Width = 120
        Me.ColumnHeader3.Text = "Intervall"
        Me.ColumnHeader3.Width = 90
        Me.ColumnHeader6.Text = "Mottagare"
        Me.ColumnHeader6.Width = 160
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Height = 40
        Me.Panel1.Name = "Panel1"
        Me.Button2.Location = New System.Drawing.Point(8, 7)
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.Text = "Dölj"
        Me.Button3.Location = New System.Drawing.Point(126, 7)
        Me.Button3.Size = New System.Drawing.Size(110, 26)
        Me.Button3.Text = "Avsluta"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.Name = "ListView2"
        Me.ColumnHeader4.Text = "Tid"
        Me.ColumnHeader4.Width = 110
        Me.ColumnHeader5.Text = "Händelse"
        Me.ColumnHeader5.Width = 460
        '
        'TabControl1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Text = "Rapporter"
        Me.TabPage2.Controls.Add(Me.ListView2)
        Me.TabPage2.Text = "Logg"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(600, 360)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "Rapport Manager"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
