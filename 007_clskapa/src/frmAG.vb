' Collects three digit-only numbers for a hyresgäst in a dialog and checks that the first one is
' not already used in the Autogiro table. The caller must set hg and conn before the user clicks
' Button1, because Button1 reads both. Button1 is disabled whenever any MaxBox field is blank. On
' success the dialog returns OK so the caller can read the boxes; Button2 returns Cancel. The two
' check boxes work as a pair, where checking one clears the other.
Imports ADODB
Public Class frmAG
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Supplied through hg. Its HyresgästID decides whether that tenant's own row is left out of
    ''' the duplicate check in Button1_Click.
    ''' </summary>
    Dim myhg As hyresgäst
    Dim myconn As ADODB.Connection

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Only checking a box clears the other, so both boxes can end up unchecked.
        If CheckBox1.Checked = True Then CheckBox2.Checked = False
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then CheckBox1.Checked = False
    End Sub

    Public Property hg() As hyresgäst
        Get
            hg = myhg
        End Get
        Set(ByVal Value As hyresgäst)
            myhg = Value
        End Set
    End Property

    Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        ' Starts enabled and lets any field that is blank after trimming switch it off. The same
        ' three tests repeat in each TextChanged handler, so the state is right whichever box
        ' changes.
        Button1.Enabled = True
        If MaxBox1.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox2.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button1.Enabled = False
    End Sub

    Private Sub MaxBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox2.TextChanged
        Button1.Enabled = True
        If MaxBox1.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox2.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button1.Enabled = False
    End Sub

    Private Sub MaxBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox3.TextChanged
        Button1.Enabled = True
        If MaxBox1.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox2.Text.Trim = "" Then Button1.Enabled = False
        If MaxBox3.Text.Trim = "" Then Button1.Enabled = False
    End Sub
    Private Sub frmAG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Property conn() As ADODB.Connection
        Get
            conn = myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim crlf As String = Chr(13) & Chr(10)

        Dim pattern As String = "^![0-9]$"
        Dim rgx As New System.Text.RegularExpressions.Regex(pattern)

        Dim i As Integer

        ' Every character must be a digit, so a leading or trailing space is rejected here even
        ' though the query below trims the text.
        For i = 0 To Me.MaxBox1.Text.Length - 1
            If Char.IsDigit(CChar((Me.MaxBox1.Text.Substring(i, 1)))) Then
            Else
                MsgBox("Betalarnummer innehåller felaktiga tecken. Enbart siffror är tillåtna.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If
        Next

        For i = 0 To Me.MaxBox2.Text.Length - 1
            If Char.IsDigit(CChar((Me.MaxBox2.Text.Substring(i, 1)))) Then
            Else
                MsgBox("Clearingnummer innehåller felaktiga tecken. Enbart siffror är tillåtna.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If

        Next
        For i = 0 To Me.MaxBox3.Text.Length - 1
            If Char.IsDigit(CChar((Me.MaxBox3.Text.Substring(i, 1)))) Then
            Else
                MsgBox("Kontonummer innehåller felaktiga tecken. Enbart siffror är tillåtna.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If

        Next

        'Kontrollera att det inte finns någon Hyresgäst i Autogiro. Om det görs ett försök att byta betalarnummer
        If hg.HyresgästID > 0 Then
            ' With an ID of, say, 5, rows belonging to tenant 5 are skipped, so keeping one's own
            ' number is not reported as a duplicate. An ID of 0 or less takes the other branch,
            ' which checks every row.
            SQL = "SELECT * FROM Autogiro WHERE [Hyresgäst-ID] <> " & hg.HyresgästID & " AND betnr = '" & Me.MaxBox1.Text.Trim & "';"
        Else
            SQL = "SELECT * FROM Autogiro WHERE betnr = '" & Me.MaxBox1.Text.Trim & "';"
        End If
        rs = New ADODB.Recordset
        ' Runs on the connection set through conn. Any row returned means another record already
        ' holds this betnr.
        rs.Open(SQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            ' The dialog stays open so the user can enter a different number.
            MsgBox("Det finns redan en hyresgäst med detta betalarnummer." & crlf & crlf & "Ange ett nytt.", MsgBoxStyle.Information, "Fel betalarnummer")
            rs.Close()
            rs = Nothing
        Else
            rs.Close()
            rs = Nothing
            ' The OK result tells the caller that the values passed both the digit checks and the
            ' uniqueness check.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
End Class
