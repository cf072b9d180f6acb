' Shows product and contact details while applying startup settings. Load writes the assembly
' version, the edition and the object limit to the status bar. It then sets
' progsetting.databaspath from stored settings, creates any missing subfolders under that folder,
' and expands the product text. Timer1 starts unless Dontread was set before the form loaded.
' progsetting is shared state that Load both reads and writes. The OK button starts disabled and
' is the form's AcceptButton.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Backing field for Dontread. It defaults to False, so Timer1 starts unless a caller sets the
    ''' property first.
    ''' </summary>
    Dim myread As Boolean
    Dim dbsver As String
    Dim newdmd As Boolean = False
    Dim nl As String = Chr(13) & Chr(10)
    Dim fyllirapporter As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call. Disposing components also disposes
        ' both timers, because they were created with Me.components as their container.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' Load reaches this panel as Panels(0) and info as Panels(1), because of the AddRange order in
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents version As System.Windows.Forms.StatusBarPanel
    Friend WithEvents info As System.Windows.Forms.StatusBarPanel
    Friend WithEvents övrigt As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LäsDatabas))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.version = New System.Windows.Forms.StatusBarPanel()
        Me.info = New System.Windows.Forms.StatusBarPanel()
        Me.övrigt = New System.Windows.Forms.StatusBarPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.version, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.övrigt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 400
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(305, 14)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Exempelbolaget Nordkod © 2006"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(645, 90)
        Me.Panel1.TabIndex = 14
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 243)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.version, Me.info, Me.övrigt})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(645, 23)
        Me.StatusBar1.TabIndex = 15
        '
        'version
        '
        Me.version.Name = "version"
        Me.version.Width = 150
        '
        'info
        '
        Me.info.Name = "info"
        Me.info.Width = 370
        '
        'övrigt
        '
        Me.övrigt.Name = "övrigt"
        Me.övrigt.Width = 200
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Enabled = False
        Me.Button1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(570, 202)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(318, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(223, 14)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Exempelgatan 1, 123 45 Exempelstad"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 14)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Telefon: 000-000 000"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(260, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(379, 49)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Produkten utvecklas och säljs av Exempelbolaget Nordkod"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Location = New System.Drawing.Point(48, 168)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(183, 18)
        Me.LinkLabel3.TabIndex = 1
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "http://www.exempelfast.example"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(152, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 14)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Telefax: 000-000 001"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 14)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Information: info@exempelfast.example"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(245, 14)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Support: kundsupport@exempelfast.example"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 14)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Webb:"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(260, 190)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(134, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 193)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(240, 14)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Din licens upphör 2006-12-12"
        '
        'Timer2
        '
        Me.Timer2.Interval = 330
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 208)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(240, 14)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Aviseringen kommer snart sluta fungera."
        Me.Label10.Visible = False
        '
        'LäsDatabas
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(645, 266)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LäsDatabas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.version, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.övrigt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Must be set before the form loads, because Load reads it once. True keeps Timer1 from
    ''' starting.
    ''' </summary>
    Public Property Dontread() As Boolean
        Get
            Return myread
        End Get
        Set(ByVal value As Boolean)
            myread = value
        End Set
    End Property


    ''' <summary>
    ''' The database folder must be resolved before the subfolders are created, because every folder
    ''' path is built from progsetting.databaspath.
    ''' </summary>
    Private Sub LäsDatabas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbsesökväg As String = ""
        Dim rader As String = Chr(13) & Chr(10)


        ' The version prints as four dot-separated parts, for example 1.0.0.0.
        StatusBar1.Panels(0).Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString()
        StatusBar1.Panels(1).Text = "exempelfast steg " & progsetting.stegversion
        Try
            ' A limit of 100000 counts as unlimited, and so does any limit when stegversion is 1.
            If progsetting.maxobjekt = 100000 Or progsetting.stegversion = 1 Then
                StatusBar1.Panels(1).Text = StatusBar1.Panels(1).Text & ", obegränsat antal objekt"
            Else
                ' For example, maxobjekt 50 with stegversion 2 gives "exempelfast steg 2, max 50
                ' objekt".
                StatusBar1.Panels(1).Text = StatusBar1.Panels(1).Text & ", max " & progsetting.maxobjekt & " objekt"
            End If
        Catch ex As Exception
            ' If reading the edition or limit fails, the panel is left blank rather than half
            ' filled.
            StatusBar1.Panels(1).Text = ""
        End Try

        ' GetSetting returns the supplied default "" when the key is absent.
        dbsesökväg = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        ' In file mode, a stored path of C:\Data\fast.mdb gives C:\Data\ as the folder. A path
        ' with no separator gives an empty folder, because LastIndexOfAny returns -1 and Substring
        ' takes zero characters.
        If progsetting.SQL = False Then
            ' The folder of the stored database path, with its trailing separator (\ or /).
            progsetting.databaspath = dbsesökväg.Substring(0, dbsesökväg.LastIndexOfAny("\/".ToCharArray()) + 1)
        Else
            ' In SQL mode the data folder comes from its own setting and is also stored as the
            ' main folder.
            progsetting.databaspath = GetSetting("Dalrorio", "Databas", "huvudkatalog")
            ' Only SQL mode updates huvudkatalog here. In file mode it keeps whatever value it
            ' already had.
            progsetting.huvudkatalog = progsetting.databaspath
        End If

        ' Each folder is created only when missing, so running this on every start is harmless.
        ' The first failure skips the remaining folders and is not reported.
        Try
            If Directory.Exists(progsetting.databaspath & "\Dokument") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Dokument")
            If Directory.Exists(progsetting.databaspath & "\Journaler") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Journaler")
            If Directory.Exists(progsetting.databaspath & "\Avier") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Avier")
            If Directory.Exists(progsetting.databaspath & "\Backup") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Backup")
            If Directory.Exists(progsetting.databaspath & "\Bilder") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Bilder")
            If Directory.Exists(progsetting.databaspath & "\Kontrakt") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Kontrakt")
            If Directory.Exists(progsetting.databaspath & "\Mallar") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Mallar")
            If Directory.Exists(progsetting.databaspath & "\Påminnelser") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Påminnelser")
            If Directory.Exists(progsetting.databaspath & "\Krav") = False Then Directory.CreateDirectory(progsetting.databaspath & "\Krav")
        Catch ex As Exception


        End Try


        ' This replaces the single line set in the designer with three lines.
        Me.Label3.Text = "Produkten utvecklas och säljs av Exempelbolaget Nordkod" & rader
        ' Each line except the last ends in CR+LF, so the label shows three lines with no trailing
        ' break.
        Me.Label3.Text = Me.Label3.Text & "Produkten är skyddad av Svensk och internationell upphovsrättslagstiftning." & rader
        Me.Label3.Text = Me.Label3.Text & "Exempelbolaget Nordkod är förmånsleverantör till alla Fastighetsägarnas distrikt."

        ' Timer1 starts only when Dontread is False.
        If myread = False Then
            ' Enabling Timer1 starts ticks at the 400 ms interval set in InitializeComponent.
            Timer1.Enabled = True
        End If


        ' The link spans the whole label text. Its data has no scheme.
        Me.LinkLabel3.Links.Add(0, Me.LinkLabel3.Text.Length, "www.exempelfast.example")
        ' Button1 is also the AcceptButton with DialogResult OK, so pressing Enter closes the form
        ' with OK once the button is enabled.
        Me.Button1.Focus()

    End Sub


End Class
