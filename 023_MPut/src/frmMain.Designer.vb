Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents gbFTPServer As System.Windows.Forms.GroupBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents ProgressTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressCurrent As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCurrentFile As System.Windows.Forms.Label
    Friend WithEvents lblTotalProgress As System.Windows.Forms.Label
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents cmdPut As System.Windows.Forms.Button
    Friend WithEvents chkPassive As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecursive As System.Windows.Forms.CheckBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents txtRemoteRoot As System.Windows.Forms.TextBox
    Friend WithEvents txtWildcard As System.Windows.Forms.TextBox
    Friend WithEvents Ftp1 As Dart.PowerTCP.Ftp.Ftp
    Friend WithEvents lblRemoteDirectory As System.Windows.Forms.Label
    Friend WithEvents lblLocalFiles As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.gbFTPServer = New System.Windows.Forms.GroupBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblHost = New System.Windows.Forms.Label()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.ProgressTotal = New System.Windows.Forms.ProgressBar()
        Me.ProgressCurrent = New System.Windows.Forms.ProgressBar()
        Me.lblCurrentFile = New System.Windows.Forms.Label()
        Me.lblTotalProgress = New System.Windows.Forms.Label()
        Me.cmdAbort = New System.Windows.Forms.Button()
        Me.cmdPut = New System.Windows.Forms.Button()
        Me.txtRemoteRoot = New System.Windows.Forms.TextBox()
        Me.lblRemoteDirectory = New System.Windows.Forms.Label()
        Me.txtWildcard = New System.Windows.Forms.TextBox()
        Me.lblLocalFiles = New System.Windows.Forms.Label()
        Me.chkPassive = New System.Windows.Forms.CheckBox()
        Me.chkRecursive = New System.Windows.Forms.CheckBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Ftp1 = New Dart.PowerTCP.Ftp.Ftp(Me.components)
        Me.gbFTPServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbFTPServer
        '
        Me.gbFTPServer.Controls.Add(Me.lblPort)
        Me.gbFTPServer.Controls.Add(Me.txtPort)
        Me.gbFTPServer.Controls.Add(Me.lblPass)
        Me.gbFTPServer.Controls.Add(Me.txtPass)
        Me.gbFTPServer.Controls.Add(Me.lblUser)
        Me.gbFTPServer.Controls.Add(Me.txtUser)
        Me.gbFTPServer.Controls.Add(Me.lblHost)
        Me.gbFTPServer.Controls.Add(Me.txtHost)
        Me.gbFTPServer.Location = New System.Drawing.Point(390, 53)
        Me.gbFTPServer.Name = "gbFTPServer"
        Me.gbFTPServer.Size = New System.Drawing.Size(184, 128)
        Me.gbFTPServer.TabIndex = 0
        Me.gbFTPServer.TabStop = False
        Me.gbFTPServer.Text = "FTP Server"
        Me.gbFTPServer.Visible = False
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(16, 48)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(40, 16)
        Me.lblPort.TabIndex = 22
        Me.lblPort.Text = "Port:"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(72, 48)
        Me.txtPort.MaxLength = 5
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(56, 21)
        Me.txtPort.TabIndex = 1
        '
        'lblPass
        '
        Me.lblPass.Location = New System.Drawing.Point(16, 94)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(56, 16)
        Me.lblPass.TabIndex = 18
        Me.lblPass.Text = "Pass:"
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(72, 94)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(96, 21)
        Me.txtPass.TabIndex = 3
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(16, 72)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(56, 16)
        Me.lblUser.TabIndex = 14
        Me.lblUser.Text = "User:"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(72, 70)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(96, 21)
        Me.txtUser.TabIndex = 2
        '
        'lblHost
        '
        Me.lblHost.Location = New System.Drawing.Point(16, 24)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.Size = New System.Drawing.Size(40, 16)
        Me.lblHost.TabIndex = 10
        Me.lblHost.Text = "Host:"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(72, 24)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(96, 21)
        Me.txtHost.TabIndex = 0
        '
        'ProgressTotal
        '
        Me.ProgressTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressTotal.Location = New System.Drawing.Point(2, 197)
        Me.ProgressTotal.Name = "ProgressTotal"
        Me.ProgressTotal.Size = New System.Drawing.Size(518, 16)
        Me.ProgressTotal.TabIndex = 27
        '
        'ProgressCurrent
        '
        Me.ProgressCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressCurrent.Location = New System.Drawing.Point(2, 163)
        Me.ProgressCurrent.Name = "ProgressCurrent"
        Me.ProgressCurrent.Size = New System.Drawing.Size(518, 16)
        Me.ProgressCurrent.TabIndex = 29
        '
        'lblCurrentFile
        '
        Me.lblCurrentFile.Location = New System.Drawing.Point(8, 144)
        Me.lblCurrentFile.Name = "lblCurrentFile"
        Me.lblCurrentFile.Size = New System.Drawing.Size(120, 16)
        Me.lblCurrentFile.TabIndex = 30
        Me.lblCurrentFile.Text = "Nuvarande fil"
        '
        'lblTotalProgress
        '
        Me.lblTotalProgress.Location = New System.Drawing.Point(8, 181)
        Me.lblTotalProgress.Name = "lblTotalProgress"
        Me.lblTotalProgress.Size = New System.Drawing.Size(192, 16)
        Me.lblTotalProgress.TabIndex = 31
        Me.lblTotalProgress.Text = "Total uppladdning"
        '
        'cmdAbort
        '
        Me.cmdAbort.Location = New System.Drawing.Point(157, 101)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(56, 31)
        Me.cmdAbort.TabIndex = 9
        Me.cmdAbort.Text = "Avbryt"
        '
        'cmdPut
        '
        Me.cmdPut.Location = New System.Drawing.Point(15, 101)
        Me.cmdPut.Name = "cmdPut"
        Me.cmdPut.Size = New System.Drawing.Size(123, 31)
        Me.cmdPut.TabIndex = 8
        Me.cmdPut.Text = "Skicka databas"
        '
        'txtRemoteRoot
        '
        Me.txtRemoteRoot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemoteRoot.Location = New System.Drawing.Point(15, 68)
        Me.txtRemoteRoot.Name = "txtRemoteRoot"
        Me.txtRemoteRoot.Size = New System.Drawing.Size(314, 21)
        Me.txtRemoteRoot.TabIndex = 5
        '
        'lblRemoteDirectory
        '
        Me.lblRemoteDirectory.Location = New System.Drawing.Point(12, 51)
        Me.lblRemoteDirectory.Name = "lblRemoteDirectory"
        Me.lblRemoteDirectory.Size = New System.Drawing.Size(112, 16)
        Me.lblRemoteDirectory.TabIndex = 37
        Me.lblRemoteDirectory.Text = "Supportnyckel:"
        '
        'txtWildcard
        '
        Me.txtWildcard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWildcard.Location = New System.Drawing.Point(15, 25)
        Me.txtWildcard.Name = "txtWildcard"
        Me.txtWildcard.ReadOnly = True
        Me.txtWildcard.Size = New System.Drawing.Size(314, 21)
        Me.txtWildcard.TabIndex = 4
        '
        'lblLocalFiles
        '
        Me.lblLocalFiles.Location = New System.Drawing.Point(12, 9)
        Me.lblLocalFiles.Name = "lblLocalFiles"
        Me.lblLocalFiles.Size = New System.Drawing.Size(168, 16)
        Me.lblLocalFiles.TabIndex = 35
        Me.lblLocalFiles.Text = "Databas:"
        '
        'chkPassive
        '
        Me.chkPassive.Location = New System.Drawing.Point(352, 23)
        Me.chkPassive.Name = "chkPassive"
        Me.chkPassive.Size = New System.Drawing.Size(56, 24)
        Me.chkPassive.TabIndex = 6
        Me.chkPassive.Text = "PASV"
        Me.chkPassive.Visible = False
        '
        'chkRecursive
        '
        Me.chkRecursive.Location = New System.Drawing.Point(416, 23)
        Me.chkRecursive.Name = "chkRecursive"
        Me.chkRecursive.Size = New System.Drawing.Size(80, 24)
        Me.chkRecursive.TabIndex = 7
        Me.chkRecursive.Text = "Recursive"
        Me.chkRecursive.Visible = False
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(2, 224)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(518, 112)
        Me.txtLog.TabIndex = 41
        Me.txtLog.TabStop = False
        Me.txtLog.WordWrap = False
        '
        'Ftp1
        '
        Me.Ftp1.ClientDataPort = ""
        Me.Ftp1.Connection.DoEvents = False
        Me.Ftp1.Connection.SynchronizingObject = Me
        Me.Ftp1.Editor = Me.Ftp1
        Me.Ftp1.Password = ""
        Me.Ftp1.Server = ""
        Me.Ftp1.SynchronizingObject = Me
        Me.Ftp1.Username = ""
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(522, 338)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.chkRecursive)
        Me.Controls.Add(Me.chkPassive)
        Me.Controls.Add(Me.txtRemoteRoot)
        Me.Controls.Add(Me.lblRemoteDirectory)
        Me.Controls.Add(Me.txtWildcard)
        Me.Controls.Add(Me.lblLocalFiles)
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.cmdPut)
        Me.Controls.Add(Me.lblTotalProgress)
        Me.Controls.Add(Me.lblCurrentFile)
        Me.Controls.Add(Me.ProgressCurrent)
        Me.Controls.Add(Me.ProgressTotal)
        Me.Controls.Add(Me.gbFTPServer)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(528, 300)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Skicka databas till support"
        Me.gbFTPServer.ResumeLayout(False)
        Me.gbFTPServer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
