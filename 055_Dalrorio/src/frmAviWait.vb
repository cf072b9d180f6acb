''' <summary>
''' Waiting for the notice lock: ListView1 shows the queue in Settings.Avilåst. Timer1 reads the queue again;
''' when the current user stands first the dialog closes with OK. Button1 (Avbryt) leaves the queue: Cancel.
''' </summary>
Public Class frmAviWait
    Inherits Form

    Public conn As ADODB.Connection
    Public ListView1 As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
    Public Button1 As New Button With {.Text = "Avbryt", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
    Public WithEvents Timer1 As New Timer With {.Interval = 2000}

    Public Sub New()
        ListView1.Columns.Add("Nr", 50)
        ListView1.Columns.Add("Användare", 180)
        ListView1.Columns.Add("Status", 100)
        Controls.AddRange(New Control() {ListView1, Button1})
        ClientSize = New Size(360, 220)
        Text = "Avisering pågår"
        CancelButton = Button1
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If conn Is Nothing Or DalrorioMDI.progsetting.CurrentUser Is Nothing Then Exit Sub
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Avilåst FROM Settings;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim kö As String = ""
        If Not rs.EOF AndAlso Not rs.Fields("Avilåst").Value Is DBNull.Value Then kö = CStr(rs.Fields("Avilåst").Value)
        rs.Close()
        If kö.Split(","c)(0).Trim = CStr(DalrorioMDI.progsetting.CurrentUser.ID) Then
            Timer1.Enabled = False
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>A closed dialog stops reading the queue.</summary>
    Private Sub frmAviWait_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Timer1.Enabled = False
    End Sub
End Class
