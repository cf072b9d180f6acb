' Provides Class1 helpers for tenant and resident-portal data. One method reads a tenant's contact
' details from the Hyresgäster table through the shared connobj ADO connection. Another sends a
' SQL statement to the portal database. Two others collect a new portal admin or board member
' through the frmaddstymedlem dialog. The dialog methods colour the form from progsetting, read
' its text boxes after an OK result and dispose the form whether the user confirms or cancels.
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.Odbc

Partial Public Class Class1

    Public Function UppdateraHG(hg As hyresgäst) As hyresgäst
        Dim uptr As String = ""

        ' Looks up a single tenant row by the tenant's ID, opened with a dynamic cursor and
        ' optimistic locking.
        uptr = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & hg.HyresgästID & ";"
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open(uptr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' When no row matches, the recordset is closed and Nothing is returned instead of hg, so
        ' callers must test for Nothing; otherwise hg itself is filled in place and returned.
        If rs.EOF = False Then
            hg.Personnummer = rs.Fields("Personnummer").Value
            hg.Företag = rs.Fields("Företag").Value
            ' Each optional contact field is reset to an empty string first, so a DBNull column
            ' clears any older value on hg instead of leaving it in place.
            hg.Hemtelefon = ""
            If rs.Fields("Telefon_hem").Value IsNot DBNull.Value Then hg.Hemtelefon = rs.Fields("Telefon_hem").Value
            hg.fax = ""
            If rs.Fields("Telefax").Value IsNot DBNull.Value Then hg.fax = rs.Fields("Telefax").Value
            hg.Arbetstelefon = ""
            If rs.Fields("Telefon_arbete").Value IsNot DBNull.Value Then hg.Arbetstelefon = rs.Fields("Telefon_arbete").Value
            hg.Mobil = ""
            If rs.Fields("Mobil").Value IsNot DBNull.Value Then hg.Mobil = rs.Fields("Mobil").Value
            hg.epost = ""
            If rs.Fields("epost").Value IsNot DBNull.Value Then hg.epost = rs.Fields("epost").Value
            hg.anteckning = ""
            If rs.Fields("Anteckningar").Value IsNot DBNull.Value Then hg.anteckning = rs.Fields("Anteckningar").Value
            rs.Close()
            Return hg
        Else
            rs.Close()
            Return Nothing

        End If

    End Function

    Public Function UppdateraBoendeportal(uttryck As String, Optional banv As String = "") As Boolean
        banv = ""
        If banv <> "" Then

            Dim connection As SqlClient.SqlConnection = Nothing
            Dim _MKFSync As Integer = 0
            ' Any failure opening the connection or executing uttryck is caught and reported only
            ' as False; the affected-row count from ExecuteNonQuery is kept in _MKFSync.
            Try
                If connection Is Nothing Then
                    connection = New SqlClient.SqlConnection
                    connection.ConnectionString = "server=data.portal.example;PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=portaluser;pwd=<password>;database=Boendeportal"
                    connection.Open()
                End If

                Dim commando As SqlClient.SqlCommand
                commando = connection.CreateCommand
                commando.CommandText = uttryck
                _MKFSync = commando.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else

        End If

    End Function

    Public Function AddBoendeportalAdmin() As hyresgäst
        Dim nform As New frmaddstymedlem
        nform.BackColor = progsetting.col2
        nform.Button1.BackColor = progsetting.col1
        nform.Button2.BackColor = progsetting.col1
        ' Hides the tenant picker and both radio buttons and checks RadioButton2, so only the
        ' free-text name in TextBox1 applies.
        nform.ComboBox1.Visible = False
        nform.TextBox1.Visible = True
        nform.RadioButton1.Visible = False
        nform.RadioButton2.Visible = False
        nform.RadioButton2.Checked = True
        If nform.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The new tenant has ID 0, is not saved here, and carries only the name, phone from
            ' TextBox4 and e-mail from TextBox3; Cancel returns Nothing.
            Dim hg As New hyresgäst(nform.TextBox1.Text.Trim)
            hg.HyresgästID = 0
            hg.Hemtelefon = nform.TextBox4.Text.Trim
            hg.epost = nform.TextBox3.Text.Trim
            nform.Dispose()
            nform = Nothing
            Return hg
        End If
        nform.Dispose()
        nform = Nothing
        Return Nothing

    End Function
    Public Function AddStyrelseMedlem(ägare As Fastägare, hgcoll As HGCollection) As styrelsemedlem
        Dim form1 As New frmaddstymedlem
        form1.BackColor = progsetting.col2
        form1.Button1.BackColor = progsetting.col1
        form1.Button2.BackColor = progsetting.col1
        Dim hg As hyresgäst
        ' Each tenant in hgcoll becomes a ComboBox item, so the selected item can be read back as
        ' a hyresgäst after the dialog closes.
        For Each hg In hgcoll
            form1.ComboBox1.Items.Add(hg)
        Next

        If form1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sm As New styrelsemedlem
            ' RadioButton1 links the member to the chosen tenant and takes its name; otherwise the
            ' member has no tenant and is named from TextBox1.
            If form1.RadioButton1.Checked = True Then
                hg = form1.ComboBox1.SelectedItem
                sm.ärhyresgäst = hg
                sm.namn = hg.Namn
            Else
                sm.ärhyresgäst = Nothing
                sm.namn = form1.TextBox1.Text.Trim
            End If
            sm.roll = form1.TextBox2.Text.Trim
            sm.telefon = form1.TextBox4.Text.Trim
            sm.epost = form1.TextBox3.Text.Trim
            sm.ägareid = ägare.ID
            ' The member gets ID 0 and the owner's ID before Save writes it through Conn.
            sm.id = 0
            sm.Save(Conn, progsetting)
            ' The owner's styrelse list is created on first use so the saved member can be
            ' appended to it.
            If ägare.styrelse Is Nothing Then ägare.styrelse = New ArrayList

            ägare.styrelse.Add(sm)
            form1.Dispose()
            form1 = Nothing
            Return sm
        End If

        ' On cancel no member is built or saved, and the function ends with Nothing as its default
        ' return value.
        form1.Dispose()
        form1 = Nothing

    End Function

End Class
