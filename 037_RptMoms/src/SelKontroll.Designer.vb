<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelKontroll
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.dtFrom = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.dtTom = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        CType(Me.dtFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtTom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkVisited = True
        Me.LinkLabel1.Location = New System.Drawing.Point(209, 45)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(161, 17)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Sök ägare/fastigheter"
        '
        'dtFrom
        '
        Me.dtFrom.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtFrom.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dtFrom.ButtonDropDown.Visible = True
        Me.dtFrom.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.dtFrom.ButtonFreeText.Visible = True
        Me.dtFrom.Location = New System.Drawing.Point(42, 45)
        Me.dtFrom.MonthCalendar.BackgroundStyle.Class = "MonthCalendar"
        Me.dtFrom.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.dtFrom.MonthCalendar.BackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtFrom.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dtFrom.MonthCalendar.ClearButtonVisible = True
        Me.dtFrom.MonthCalendar.CommandsBackgroundStyle.Class = "TabStripCommandsBackground"
        Me.dtFrom.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtFrom.MonthCalendar.CommandsBackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtFrom.MonthCalendar.NavigationBackgroundStyle.Class = "TabStripNavigationBackground"
        Me.dtFrom.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtFrom.MonthCalendar.NavigationBackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtFrom.MonthCalendar.TodayButtonVisible = True
        Me.dtFrom.MonthCalendar.WeekNumbersVisible = True
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Size = New System.Drawing.Size(114, 20)
        Me.dtFrom.TabIndex = 2
        '
        'dtTom
        '
        Me.dtTom.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtTom.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dtTom.ButtonDropDown.Visible = True
        Me.dtTom.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.dtTom.ButtonFreeText.Visible = True
        Me.dtTom.Location = New System.Drawing.Point(42, 71)
        Me.dtTom.MonthCalendar.BackgroundStyle.Class = "MonthCalendar"
        Me.dtTom.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.dtTom.MonthCalendar.BackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtTom.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dtTom.MonthCalendar.ClearButtonVisible = True
        Me.dtTom.MonthCalendar.CommandsBackgroundStyle.Class = "TabStripCommandsBackground"
        Me.dtTom.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtTom.MonthCalendar.CommandsBackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtTom.MonthCalendar.NavigationBackgroundStyle.Class = "TabStripNavigationBackground"
        Me.dtTom.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dtTom.MonthCalendar.NavigationBackgroundStyle.TextColor = System.Drawing.SystemColors.ControlText
        Me.dtTom.MonthCalendar.TodayButtonVisible = True
        Me.dtTom.MonthCalendar.WeekNumbersVisible = True
        Me.dtTom.Name = "dtTom"
        Me.dtTom.Size = New System.Drawing.Size(114, 20)
        Me.dtTom.TabIndex = 3
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(42, 22)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(67, 17)
        Me.RadioButton2.TabIndex = 19
        Me.RadioButton2.Text = "Fastighet"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(42, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton1.TabIndex = 17
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Ägare"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'SelKontroll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.dtTom)
        Me.Controls.Add(Me.dtFrom)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Name = "SelKontroll"
        Me.Size = New System.Drawing.Size(388, 104)
        CType(Me.dtFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtTom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents dtFrom As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents dtTom As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton

End Class
