' Visa reads the unit's key rows into ListView1 and puts a fresh nyckel in each row's Tag. Vald
' passes the selected one to the buttons, which change it in place and save it straight away.
' Redigera is the shared edit step for new and existing keys, and it changes the key only when
' frmAddNyckel returns OK. Each save or delete ends with Visa, so the rows and their Tag objects
' are rebuilt from the database rather than patched. Without Conn or hyresobjekt the list stays
' empty.
Imports ADODB
''' <summary>
''' The keys of one rental unit (Nycklar rows with its Hyresobjekt-ID), listed in ListView1. Add
''' and change go through frmAddNyckel; lend out and return set today's date; each change is saved
''' at once with nyckel.Save / Delete.
''' </summary>
Public Class frmNycklar
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public hyresobjekt As cl_skapa.hyresobjekt = Nothing
    Public hocoll As cl_skapa.HOCollection = Nothing
    Public extcoll As cl_skapa.extkontaktColl = Nothing
    ''' <summary>
    ''' typer turns type IDs into types on load and fills the type list in Redigera; without it,
    ''' keys get no type.
    ''' </summary>
    Public typer As nyckeltypCollection = Nothing

    Public Sub New()
        InitializeComponent()
        For Each rubrik As String In New String() {"Typ", "Märkning 1", "Märkning 2", "Antal", "Utlämnad", "Återlämnad", "Borttappad"}
            ListView1.Columns.Add(rubrik, 75, HorizontalAlignment.Left)
        Next
        ' Single selection means Vald always refers to at most one row.
        ListView1.MultiSelect = False
    End Sub

    Private Sub frmNycklar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not hyresobjekt Is Nothing Then Label1.Text = "Nycklar för " & hyresobjekt.Namn
        Visa()
    End Sub

    ''' <summary>Reads the unit's keys from the database into ListView1 (Tag = nyckel).</summary>
    Public Sub Visa()
        ListView1.Items.Clear()
        If hyresobjekt Is Nothing Or Conn Is Nothing Then Exit Sub
        Dim rs As New ADODB.Recordset
        ' Rows come in Nyckel-ID order.
        rs.Open("SELECT * FROM Nycklar WHERE [Hyresobjekt-ID] = " & hyresobjekt.HyresobjektID & " ORDER BY [Nyckel-ID];", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim n As New nyckel
            n.id = rs.Fields("Nyckel-ID").Value
            n.hyresobjekt = hyresobjekt
            If Not typer Is Nothing Then n.typ = typer.GetObjektFromID(rs.Fields("Nyckeltyp-ID").Value)
            ' Appending an empty string turns each field value into text.
            n.märkning1 = rs.Fields("Märkning1").Value & ""
            n.märkning2 = rs.Fields("Märkning2").Value & ""
            ' Val reads the leading number and gives 0 for empty text.
            n.antal = Val(rs.Fields("antal").Value & "")
            n.utlämnad = rs.Fields("utlämnaddatum").Value & ""
            n.utlämnadav = rs.Fields("utlämnadav").Value & ""
            n.återlämnad = rs.Fields("återlämnaddatum").Value & ""
            n.utlämnadannanpersonnamn = rs.Fields("utlämnadannanpersonnamn").Value & ""
            n.utlämnadannanpersonnr = rs.Fields("utlämnadannanpersonnr").Value & ""
            ' Any nonzero stored number counts as true, e.g. -1 or 1; 0 or an empty field gives
            ' false.
            n.borttappad = Val(rs.Fields("borttappad").Value & "") <> 0
            n.visadleg = Val(rs.Fields("visadleg").Value & "") <> 0
            ' A key whose type did not resolve shows an empty type cell.
            Dim itm As ListViewItem = ListView1.Items.Add(If(n.typ Is Nothing, "", n.typ.namn))
            itm.SubItems.Add(n.märkning1)
            itm.SubItems.Add(n.märkning2)
            itm.SubItems.Add(CStr(n.antal))
            itm.SubItems.Add(n.utlämnad)
            itm.SubItems.Add(n.återlämnad)
            itm.SubItems.Add(If(n.borttappad, "Ja", ""))
            itm.Tag = n
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Function Vald() As nyckel
        If ListView1.SelectedItems.Count = 0 Then Return Nothing
        ' The Tag holds the nyckel that Visa stored for the row.
        Return ListView1.SelectedItems(0).Tag
    End Function

    ''' <summary>Opens frmAddNyckel for n and writes its controls back into n on OK.</summary>
    Private Function Redigera(ByVal n As nyckel) As Boolean
        Dim frm As New frmAddNyckel
        frm.conn = Conn
        frm.progsetting = progsetting
        ' The type list is filled again for each dialog from typer, before the dialog receives the
        ' key.
        If Not typer Is Nothing Then
            For Each t As nyckeltyp In typer
                frm.ComboBox1.Items.Add(t)
            Next
        End If
        frm.nyckel = n
        ' On cancel n is left untouched and the caller skips saving.
        If frm.ShowDialog <> DialogResult.OK Then Return False
        n.typ = frm.ComboBox1.SelectedItem
        n.märkning1 = frm.MaxBox1.Text.Trim
        n.märkning2 = frm.MaxBox2.Text.Trim
        ' Val takes the leading number and CInt rounds it, e.g. 3 st gives 3, 2.6 gives 3, and
        ' text without a number gives 0.
        n.antal = CInt(Val(frm.MaxBox3.Text))
        n.borttappad = frm.CheckBox1.Checked
        Return True
    End Function

    Private Sub Butt_add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_add.Click
        Dim n As New nyckel
        n.hyresobjekt = hyresobjekt
        ' The loan fields of a new key start as empty strings rather than Nothing.
        n.utlämnad = ""
        n.återlämnad = ""
        n.utlämnadav = ""
        n.utlämnadannanpersonnamn = ""
        n.utlämnadannanpersonnr = ""
        If Redigera(n) Then
            ' A new key is saved with the current user when progsetting has one; change, lend-out
            ' and return call Save with the connection only.
            n.Save(Conn, If(progsetting Is Nothing, Nothing, progsetting.CurrentUser))
            Visa()
        End If
    End Sub

    Private Sub Butt_cha_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_cha.Click
        Dim n As nyckel = Vald()
        If n Is Nothing Then Exit Sub
        If Redigera(n) Then
            n.Save(Conn)
            Visa()
        End If
    End Sub

    Private Sub Butt_del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_del.Click
        Dim n As nyckel = Vald()
        If n Is Nothing Then Exit Sub
        If MsgBox("Ta bort nyckeln?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
            ' The following Visa drops the deleted row from the list.
            n.Delete(Conn)
            Visa()
        End If
    End Sub

    Private Sub Butt_utl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_utl.Click
        Dim n As nyckel = Vald()
        If n Is Nothing Then Exit Sub
        Dim namn As String = InputBox("Utlämnad till:", Me.Text)
        ' A cancelled InputBox returns an empty string, so cancelling or giving a blank name
        ' leaves the key unchanged.
        If namn.Trim = "" Then Exit Sub
        n.utlämnad = Date.Today.ToShortDateString
        ' Lending clears an earlier return date, so the list shows the key as out.
        n.återlämnad = ""
        n.utlämnadannanpersonnamn = namn.Trim
        ' utlämnadav is overwritten only when a current user exists; otherwise it keeps its
        ' earlier value.
        If Not progsetting Is Nothing AndAlso Not progsetting.CurrentUser Is Nothing Then n.utlämnadav = progsetting.CurrentUser.Namn
        n.Save(Conn)
        Visa()
    End Sub

    Private Sub Butt_åter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Butt_åter.Click
        Dim n As nyckel = Vald()
        If n Is Nothing Then Exit Sub
        ' Only the return date is set; the lend-out date and the borrower stay on the key.
        n.återlämnad = Date.Today.ToShortDateString
        n.Save(Conn)
        Visa()
    End Sub
End Class
