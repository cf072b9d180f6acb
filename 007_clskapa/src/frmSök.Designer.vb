<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSök
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSök))
        Me.chkWholeWord = New System.Windows.Forms.CheckBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.lblFindComm = New System.Windows.Forms.Label()
        Me.txtFindThis = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnFindNext = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkWholeWord
        '
        Me.chkWholeWord.AutoSize = True
        Me.chkWholeWord.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWholeWord.Location = New System.Drawing.Point(12, 90)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.Size = New System.Drawing.Size(141, 17)
        Me.chkWholeWord.TabIndex = 12
        Me.chkWholeWord.Text = "Sök efter hela ordet"
        Me.chkWholeWord.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkMatchCase.Location = New System.Drawing.Point(12, 67)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(193, 17)
        Me.chkMatchCase.TabIndex = 11
        Me.chkMatchCase.Text = "Matcha Stora/Små bokstäver"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'lblFindComm
        '
        Me.lblFindComm.AutoSize = True
        Me.lblFindComm.Location = New System.Drawing.Point(12, 19)
        Me.lblFindComm.Name = "lblFindComm"
        Me.lblFindComm.Size = New System.Drawing.Size(65, 13)
        Me.lblFindComm.TabIndex = 10
        Me.lblFindComm.Text = "Sök efter:"
        '
        'txtFindThis
        '
        Me.txtFindThis.Location = New System.Drawing.Point(12, 35)
        Me.txtFindThis.Name = "txtFindThis"
        Me.txtFindThis.Size = New System.Drawing.Size(325, 21)
        Me.txtFindThis.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.Location = New System.Drawing.Point(262, 113)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 33)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Stäng"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnFindNext
        '
        Me.btnFindNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFindNext.Location = New System.Drawing.Point(150, 113)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(106, 33)
        Me.btnFindNext.TabIndex = 7
        Me.btnFindNext.Text = "Hitta nästa"
        Me.btnFindNext.UseVisualStyleBackColor = True
        '
        'frmSök
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 175)
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.lblFindComm)
        Me.Controls.Add(Me.txtFindThis)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFindNext)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSök"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sök"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents chkWholeWord As System.Windows.Forms.CheckBox
    Private WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Private WithEvents lblFindComm As System.Windows.Forms.Label
    Friend WithEvents txtFindThis As System.Windows.Forms.TextBox
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents btnFindNext As System.Windows.Forms.Button
End Class
