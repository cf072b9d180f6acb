Imports System.Text.RegularExpressions

''' <summary>
''' Chooses or creates the program's SQL Server database. Button1 creates a new database with all
''' tables (DialogResult Yes), Button2 uses an existing one (DialogResult No), Button3 cancels. The
''' fields start from progsetting's SQL settings; CurrentDatabase holds the result.
''' </summary>
Public Class frmSQL
    Public progsetting As cl_skapa.progsettings
    Public CurrentDatabase As databas

    Private Sub frmSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If progsetting Is Nothing Then Exit Sub
        TextBox1.Text = progsetting.SQLserver
        TextBox2.Text = progsetting.SQLuser
        TextBox3.Text = progsetting.SQLpassword
        TextBox4.Text = progsetting.SQLdatabas
    End Sub

    ''' <summary>The entered database, or Nothing (after a message) when the server or name is missing.</summary>
    Private Function Angiven() As databas
        ' The name goes into CREATE DATABASE, where no parameter can stand, so only plain names
        ' are taken.
        If TextBox1.Text.Trim = "" Or Not Regex.IsMatch(TextBox4.Text.Trim, "^[A-Za-z0-9_åäöÅÄÖ]+$") Then
            MsgBox("Ange server och ett databasnamn av bokstäver, siffror och _.", MsgBoxStyle.Exclamation, "Databas")
            Return Nothing
        End If
        Dim d As New databas
        d.server = TextBox1.Text.Trim
        d.user = TextBox2.Text
        d.password = TextBox3.Text
        d.namn = TextBox4.Text.Trim
        Return d
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim d As databas = Angiven()
        If d Is Nothing Then Exit Sub
        Dim conn As New ADODB.Connection
        Try
            conn.Open(d.Anslutning("master"))
            conn.Execute("CREATE DATABASE [" & d.namn & "]")
            conn.Close()
            conn = New ADODB.Connection
            conn.Open(d.Anslutning())
            Dim dc As New DatabaseCreator
            If dc.Skapatabeller(conn) = False Then Throw New Exception("Tabellerna kunde inte skapas.")
            conn.Close()
        Catch ex As Exception
            MsgBox("Kunde inte skapa databasen " & d.namn & "." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Databas")
            Exit Sub
        End Try
        d.ny = True
        CurrentDatabase = d
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim d As databas = Angiven()
        If d Is Nothing Then Exit Sub
        Dim conn As New ADODB.Connection
        Try
            ' A database of the program has the Settings table.
            conn.Open(d.Anslutning())
            conn.Execute("SELECT * FROM Settings").Close()
            conn.Close()
        Catch ex As Exception
            MsgBox("Databasen " & d.namn & " finns inte eller är ingen databas för programmet." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Databas")
            Exit Sub
        End Try
        CurrentDatabase = d
        Me.DialogResult = DialogResult.No
    End Sub
End Class
