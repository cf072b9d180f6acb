Imports Dalrorio.ModuleFörvaltarportalen
Imports System.Data.SqlClient
Imports ADODB
Imports DevComponents.DotNetBar
Imports Dalrorio.ModuleKontrakt
Imports Dalrorio.cl_CreateInvoiceBase

Partial Public Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label

    Private Sub Button23_Click(sender As System.Object, e As System.EventArgs) Handles Button23.Click
        Dim Add_Edit As New frmAddportalNews
        Dim lvItem As ListViewItem
        Dim portalkund As cl_skapa.portalkund
        Dim sKund As String = ""
        Dim vData As Recordset = Nothing
        Dim LänkID As Long = 0
        Dim counter As Integer = 0
        Dim counter2 As Integer = 0
        Dim counter3 As Integer = 0
        Dim userlist As String = ","

        Me.Cursor = Cursors.WaitCursor

        Try
            If testconn Is Nothing Then
                testconn = New SqlClient.SqlConnection
                testconn.ConnectionString = "server=sqlserver.example;PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=DB_USER;pwd=DB_PASSWORD;database=portaldb"
                testconn.Open()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
            Exit Sub
        End Try

        LänkID = Me.ListView3.SelectedItems.Item(0).Tag

        Add_Edit.Text = "Ändra länk"
        Add_Edit.Label1.Text = "Rubrik: (Visas på portalen)"
        Add_Edit.Label2.Text = "URL: (Komplett adress t.ex http://www.foretaget.example)"

        Add_Edit.BackColor = progsetting.col2
        Add_Edit.Button1.BackColor = progsetting.col1
        Add_Edit.Button2.BackColor = progsetting.col1


        For Each portalkund In Database_Portalkunder
            If userlist.IndexOf(portalkund.fastighetsägare.ID & ",") < 0 Then
                lvItem = Add_Edit.ListView1.Items.Add(portalkund.fastighetsägare.Namn)
                lvItem.Checked = False
                lvItem.Tag = portalkund
                userlist = userlist & portalkund.fastighetsägare.ID & ","
            End If
        Next

        'nu läser vi in den fil som användaren valt ur databasen.
        sKund = "SELECT * FROM Portal_Filer " & "WHERE [ID] = " & LänkID & ";"

        dr = ÖppnaSQLTabell(testconn, sKund)
        If dr.HasRows = True Then

            dr.Read()
            Add_Edit.TextBox1.Text = dr.Item("Filnamn")
            Add_Edit.TextBox2.Text = dr.Item("Sökväg")

            If dr.Item("UserID") Is DBNull.Value Then
                Add_Edit.CheckBox1.Checked = True
                For Each lvItem In Add_Edit.ListView1.Items
                    lvItem.Checked = True
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False

            ElseIf dr.Item("UserID") = 0 Then

                Add_Edit.CheckBox1.Checked = True
                For Each lvItem In Add_Edit.ListView1.Items
                    lvItem.Checked = True
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False
            Else

                Add_Edit.CheckBox1.Checked = False

                For Each lvItem In Add_Edit.ListView1.Items
                    If CType(lvItem.Tag, cl_skapa.portalkund).fastighetsägare.ID = dr.Item("UserID") Then
                        lvItem.Checked = True
                        Exit For
                    End If
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False

            End If

            Add_Edit.Button1.Enabled = Add_Edit.Visa()
        End If
        dr.Close()
        dr.Dispose()

        Me.Cursor = Cursors.Default

        If Add_Edit.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            sKund = "SELECT * FROM Portal_Filer WHERE KundID = " & progsetting.portalkundnummer & " AND ID = " & LänkID & ";"
            dr = ÖppnaSQLTabell(testconn, sKund)
            If dr.HasRows Then
                UtförSQLUttryck("UPDATE Portal_Filer SET [Filnamn] = '" & Add_Edit.TextBox1.Text.Trim.Replace("'", "''") & "', [Sökväg] = '" & Add_Edit.TextBox2.Text.Trim.Replace("'", "''") & "' WHERE (ID = " & LänkID & ")", testconn)
            End If
            dr.Close()
            dr.Dispose()
            Me.Cursor = Cursors.Default

            Visalänkar()

        End If
    End Sub

    Private Sub Button22_Click(sender As System.Object, e As System.EventArgs) Handles Button22.Click
        Dim LänkID As Long = 0
        Dim sSökFil As String = ""
        Dim vDatx As Recordset = Nothing
        If ListView3.SelectedItems.Count > 0 Then
            If MsgBox("Vill Ni verkligen ta bort markerad länk från portalen?", MsgBoxStyle.Question + vbYesNo, "Ta bort") = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                Try
                    If testconn Is Nothing Then
                        testconn = New SqlClient.SqlConnection
                        testconn.ConnectionString = "server=sqlserver.example;PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=DB_USER;pwd=DB_PASSWORD;database=portaldb"
                        testconn.Open()
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
                    Exit Sub
                End Try
                Dim lvItem As ListViewItem
                For Each lvItem In ListView3.SelectedItems
                    LänkID = lvItem.Tag


                    If Not UtförSQLUttryck("DELETE FROM Portal_Filer WHERE [ID] = " & LänkID, testconn) Then
                        MsgBox("Kunde inte radera länken från Er portal.", MsgBoxStyle.Critical, "Fel")
                    End If
                    Me.Cursor = Cursors.Default

                Next
                MsgBox("Markerade länkar är nu borttagna.", MsgBoxStyle.Information, "Klart")

                Visalänkar()

            End If
        End If

    End Sub

    Private Sub ListView3_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        Dim ID As Long = 0
        Button23.Enabled = False
        Button22.Enabled = False
        Try
            ID = ListView3.SelectedItems.Item(0).Tag
        Catch ex As Exception
        End Try

        If ID > 0 Then
            Button23.Enabled = True
            Button22.Enabled = True
        End If
    End Sub

    Private Sub Button19_Click(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        Call Visalänkar()

        Panel_addlink.Visible = True
        Panel_Add.Visible = False
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim lvi As ListViewItem
        Dim Fastighetsägare As cl_skapa.Fastägare = Nothing
        Try
            Fastighetsägare = ComboBox1.SelectedItem
        Catch ex As Exception
            Fastighetsägare = Nothing
        End Try

        Button17.Enabled = False
        Try
            lvi = ListView1.SelectedItems(0)
        Catch ex As Exception
            lvi = Nothing
        End Try
        If lvi IsNot Nothing And Fastighetsägare IsNot Nothing Then Button17.Enabled = True
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim lvi As ListViewItem
        Dim Fastighetsägare As cl_skapa.Fastägare = Nothing
        Try
            Fastighetsägare = ComboBox1.SelectedItem
        Catch ex As Exception
            Fastighetsägare = Nothing
        End Try

        Button17.Enabled = False
        Try
            lvi = ListView1.SelectedItems(0)
        Catch ex As Exception
            lvi = Nothing
        End Try

        If TabControl1.SelectedTab.Name = "TabPage1" Then
            If lvi IsNot Nothing And Fastighetsägare IsNot Nothing Then Button17.Enabled = True
        ElseIf TabControl1.SelectedTab.Name = "TabPage2" Then
        End If

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs)

    End Sub
End Class
