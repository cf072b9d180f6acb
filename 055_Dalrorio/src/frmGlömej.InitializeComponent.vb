Imports System.Data.SqlClient

' Plain designer body of the "Kom ihåg" window (its original is missing): the reminder tree with its
' image list, the "show all" box, the user label and the button row; and the checks the tree calls.
Partial Public Class frmGlömej
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private conn As ADODB.Connection
    Private newsnode As TreeNode

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        ' Fourteen blank 16x16 images: 0 plain, 1 marked, 2-13 the kinds the tree names by index.
        For i As Integer = 0 To 13
            Me.ImageList1.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Name = "TreeView1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Height = 40
        Me.CheckBox1.Text = "Visa alla"
        Me.CheckBox1.Location = New System.Drawing.Point(8, 10)
        Me.CheckBox1.Size = New System.Drawing.Size(120, 22)
        Me.Label2.Location = New System.Drawing.Point(136, 12)
        Me.Label2.Size = New System.Drawing.Size(200, 20)
        Me.Label2.Text = "Per användare"
        Me.Label2.Visible = False
        Dim x As Integer = 344
        For Each b As Button In New Button() {Me.Button1, Me.Button2, Me.Button3, Me.Button4, Me.Button5}
            b.Size = New System.Drawing.Size(40, 28)
            b.Location = New System.Drawing.Point(x, 6)
            x += 48
        Next
        Me.Button1.Text = "Uppdatera"
        Me.Button1.Width = 80
        Me.Button2.Text = "+"
        Me.Panel1.Controls.AddRange(New Control() {Me.CheckBox1, Me.Label2, Me.Button1, Me.Button2, Me.Button3, Me.Button4, Me.Button5})
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Panel1)
        Me.ClientSize = New System.Drawing.Size(600, 500)
        Me.Name = "frmGlömej"
        Me.Text = "Kom ihåg"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Visa()
    End Sub

    ''' <summary>
    ''' Mobile units: whether the mobile database holds actions not yet fetched (the tree's sentence), "" when
    ''' not, or the error text when it cannot be reached.
    ''' </summary>
    Public Function Kollaåtgärder() As String
        Try
            Using cn As New SqlConnection(GetSetting("Dalrorio", "Databas", "SQLconnstrMobildata", ""))
                cn.Open()
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM Åtgärder WHERE KundID = @kund AND Hämtad = 0", cn)
                    cmd.Parameters.AddWithValue("@kund", progsetting.intresseportal_kundid)
                    If CInt(cmd.ExecuteScalar()) > 0 Then Return "Det finns nya eller uppdaterade åtgärder som inte är hämtade."
                End Using
            End Using
            Return ""
        Catch ex As Exception
            Return "Kunde inte kontrollera mobila enheter: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Manager portal: the invoices waiting for attest as lines of text (heading first); empty when none or
    ''' when the portal cannot be reached.
    ''' </summary>
    Public Function Kollaattester() As Collection
        Dim res As New Collection
        Try
            Using cn As New SqlConnection(GetSetting("Dalrorio", "Databas", "SQLconnstrPortal", ""))
                cn.Open()
                Using cmd As New SqlCommand("SELECT Fakturanr, Leverantör, Belopp FROM Portal_Attester WHERE Kundnummer = @kund AND Attesterad = 0", cn)
                    cmd.Parameters.AddWithValue("@kund", progsetting.portalkundnummer)
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        Do While dr.Read()
                            If res.Count = 0 Then res.Add("Fakturor att attestera")
                            res.Add(dr("Fakturanr").ToString & ", " & dr("Leverantör").ToString & ", " & dr("Belopp").ToString & " kr")
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
        Return res
    End Function

    ''' <summary>Web fault reports waiting to be fetched: their number, or -1 when the server cannot be reached.</summary>
    Public Function Checkforwebfel() As Integer
        Try
            Using cn As New SqlConnection(GetSetting("Dalrorio", "Databas", "SQLconnstrMobildata", ""))
                cn.Open()
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM Felanmälan_Kö WHERE KundID = @kund", cn)
                    cmd.Parameters.AddWithValue("@kund", progsetting.intresseportal_kundid)
                    Return CInt(cmd.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            Return -1
        End Try
    End Function
End Class
