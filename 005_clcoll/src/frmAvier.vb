' Lists the notices marked for debt collection that have not been sent, filtered by the owner
' picked in ComboBox1, and lets the user check which ones to include. Load restores the saved file
' path and triggers the first listing. Each owner change lists the notices again through Visaavier
' with a parameterised query. Button1 only checks that at least one notice is checked and a file
' is named, then returns OK. The checked items, whose Tag holds the Avi-ID, stay on the form
' together with the path and format for whoever opened it.
Imports ADODB

''' <summary>
''' Picks the unpaid notices to hand over for debt collection: the notices flagged Inkasso = 1
''' that have not been sent yet (inkassoskickat empty), for the owner chosen in ComboBox1 (ID 0 is
''' all owners). Each ListView1 item's Tag is the Avi-ID. TextBox1 is the file to write, ComboBox2
''' the file format. Button1 is OK, Button2 cancels, Button3 browses for the file.
''' </summary>
Public Class frmAvier
    Public conn As ADODB.Connection

    Private Sub frmAvier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = GetSetting("Dalrorio", "Användarinformation", "Colligentpath", "")
        ' Setting SelectedIndex fires SelectedIndexChanged, which already calls Visaavier, so the
        ' Else keeps the list from loading twice. An empty list or an existing selection loads
        ' directly.
        If ComboBox1.Items.Count > 0 And ComboBox1.SelectedIndex < 0 Then
            ComboBox1.SelectedIndex = 0
        Else
            Visaavier()
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Visaavier()
    End Sub

    ''' <summary>Lists the notices, all checked.</summary>
    Private Sub Visaavier()
        Dim ägid As Long = 0
        ' Any item that is not a Fastägare, or no selection at all, leaves ägid at 0, which the
        ' query treats as all owners.
        If TypeOf ComboBox1.SelectedItem Is cl_skapa.Fastägare Then ägid = DirectCast(ComboBox1.SelectedItem, cl_skapa.Fastägare).ID
        ListView1.Items.Clear()
        ' The list is cleared before this check, so with no connection the form shows no notices.
        If conn Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = "SELECT Avier.[Avi-ID], Avier.Avinummer, Avier.FFDatum, Avier.Belopp, Avier.Rest, Hyresgäster.Namn, Hyresobjekt.Namn AS HONamn" &
            " FROM (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID])" &
            " INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]" &
            " WHERE Avier.Inkasso = 1 AND Avier.inkassoskickat = '' AND (? = 0 OR Fastigheter.[Fastighetsägare-ID] = ?)" &
            " ORDER BY Avier.FFDatum, Avier.Avinummer;"
        ' ADO binds ? placeholders by position, so the same owner ID is appended twice. With ägid
        ' 0, "? = 0" is true and every owner's notices are listed. With ägid 5, only notices on
        ' properties of owner 5 are listed.
        cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, ägid))
        cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, ägid))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While rs.EOF = False
            ' Appending "" turns a database Null into an empty string before CStr.
            Dim item As New ListViewItem(CStr(rs.Fields("Avinummer").Value & ""))
            item.SubItems.Add(CStr(rs.Fields("Namn").Value & ""))
            item.SubItems.Add(CStr(rs.Fields("HONamn").Value & ""))
            item.SubItems.Add(CStr(rs.Fields("FFDatum").Value & ""))
            item.SubItems.Add(CStr(rs.Fields("Belopp").Value & ""))
            item.SubItems.Add(CStr(rs.Fields("Rest").Value & ""))
            item.Tag = CLng(rs.Fields("Avi-ID").Value)
            ' Every listed notice starts checked, so the user unticks the ones to leave out.
            item.Checked = True
            ListView1.Items.Add(item)
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListView1.CheckedItems.Count = 0 Then
            MsgBox("Markera de avier som skall med i filen.", MsgBoxStyle.Exclamation, "Inkasso")
        ElseIf TextBox1.Text.Trim = "" Then
            MsgBox("Ange filen som skall skapas.", MsgBoxStyle.Exclamation, "Inkasso")
        Else
            ' The file is not created or checked here. OK only closes the modal form.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim sfd As New SaveFileDialog
        ' The save dialog opens at the current path.
        sfd.FileName = TextBox1.Text
        If sfd.ShowDialog = DialogResult.OK Then TextBox1.Text = sfd.FileName
    End Sub
End Class
