' Partial frmBRF code that handles the co-op card's events and reads program settings through
' properties that fall back to defaults when prog is Nothing. The co-op picked in ComboBox1 is
' stored in ägare, and the member, portal-export, footer and share-ratio handlers all act on it
' through the shared conn. New members are added by asking Class1 for tenants, then inserting
' Medlemsregister rows through LäggTillMedlem. The share-ratio handlers change Andelstal, refresh
' the list with Visaandelstal, and then set Button1's DialogResult to OK so that closing the card
' reports that data changed.
Imports ADODB

''' <summary>
''' frmBRF's handlers for the events its designer declares and nothing joined, and the program
''' settings its code reads by their own names (boendeportal*, stegversion come from prog).
''' </summary>
Partial Public Class frmBRF

    Private ReadOnly Property boendeportal As Boolean
        Get
            ' Without a prog object the portal counts as off, the credentials are empty strings,
            ' and stegversion is 1.
            Return prog IsNot Nothing AndAlso prog.boendeportal
        End Get
    End Property

    Private ReadOnly Property boendeportal_användarnamn As String
        Get
            Return If(prog Is Nothing, "", prog.boendeportal_användarnamn)
        End Get
    End Property

    Private ReadOnly Property boendeportal_lösenord As String
        Get
            Return If(prog Is Nothing, "", prog.boendeportal_lösenord)
        End Get
    End Property

    Private ReadOnly Property stegversion As Integer
        Get
            Return If(prog Is Nothing, 1, prog.stegversion)
        End Get
    End Property

    Private Sub frmBRF_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' nl is set once here, before any other handler on this card runs.
        nl = vbNewLine
        ' This matches the export button to the checkbox's starting state, because CheckedChanged
        ' does not fire for the value the designer sets.
        Button9.Enabled = CheckBox4.Checked
    End Sub

    ''' <summary>Stäng stays centred in the bottom panel as the card is resized.</summary>
    Private Sub frmBRF_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' This centres the button in the panel, for example a 300-pixel panel and a 100-pixel
        ' button give Left = 100.
        Button1.Left = CInt((Panel2.Width - Button1.Width) / 2)
    End Sub

    ''' <summary>The co-op picked in the list is the one the card shows; the open tab's list follows it.</summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedItem Is Nothing Then Return
        ägare = ComboBox1.SelectedItem
        ' It re-runs the tab handler by hand so the open tab reloads its list for the new ägare.
        If TabControl1.SelectedTab IsNot Nothing Then TabControl1_SelectedIndexChanged(TabControl1, EventArgs.Empty)
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        Button9.Enabled = CheckBox4.Checked
    End Sub

    ''' <summary>Exports the co-op's information to the residents' portal.</summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If ägare Is Nothing Then Return
        API.API_Conn = conn
        ' Val makes the user name numeric, so a name such as "abc" becomes 0. The API call uses
        ' the card's connection, which is set on the line before.
        API.Exportertillboendeportal(ägare.ID, CLng(Val(boendeportal_användarnamn)), boendeportal_lösenord)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Nothing happens until a co-op has been picked.
        If ägare IsNot Nothing Then SidfotDialog.Ändra(ägare, conn)
    End Sub

    Private Sub ListView5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView5.SelectedIndexChanged
        ' Deleting needs a selected row, while e-mail and letters accept either selected or
        ' checked rows.
        Btn_delmedlem.Enabled = ListView5.SelectedItems.Count > 0
        Btn_epostmedlemmar.Enabled = ListView5.SelectedItems.Count > 0 Or ListView5.CheckedItems.Count > 0
        Btn_brevmedlemmar.Enabled = Btn_epostmedlemmar.Enabled
    End Sub

    ''' <summary>Adds a tenant to the member register (Medlemsregister) from today, open-ended.</summary>
    Private Sub LäggTillMedlem(ByVal hg As hyresgäst)
        Dim rs As New Recordset
        ' The rows are ordered by Medlem-ID so that MoveLast below lands on the highest ID, which
        ' is read as the new member's.
        rs.Open("SELECT * FROM Medlemsregister ORDER BY [Medlem-ID];", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
        rs.Fields("Fastighetsägare-ID").Value = ägare.ID
        ' Hyresobjekt-ID 0 means the membership is not yet tied to a unit. The Tom placeholder
        ' string marks it as open-ended.
        rs.Fields("Hyresobjekt-ID").Value = 0
        rs.Fields("From").Value = Now.ToShortDateString
        rs.Fields("Tom").Value = "____-__-__"
        rs.Update()
        rs.MoveLast()
        Dim id As Long = rs.Fields("Medlem-ID").Value
        rs.Close()
        ' The list is redrawn with the new member's ID passed in.
        Visamedlemmar(id)
    End Sub

    ''' <summary>
    ''' Each call returns a new Class1 that shares this card's connection and settings.
    ''' </summary>
    Private Function NyClass1() As Class1
        Dim c As New Class1
        c.Conn = conn
        c.progsetting = prog
        Return c
    End Function

    ''' <summary>A new person (not yet a tenant) becomes a member.</summary>
    Private Sub Btn_addmedlem_Click(sender As Object, e As EventArgs) Handles Btn_addmedlem.Click
        Dim hg As hyresgäst = NyClass1().AddBoendeportalAdmin()
        If hg Is Nothing Then Return
        hg.Save(conn)
        ' The new tenant is also added to the card's in-memory collection, when one exists, so
        ' later tenant pickers include it.
        If hgcol IsNot Nothing Then hgcol.Add(hg)
        LäggTillMedlem(hg)
    End Sub

    ''' <summary>An existing tenant becomes a member.</summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' When the picker returns Nothing, no member is added. Otherwise every chosen tenant gets
        ' its own membership row.
        Dim valda As HGCollection = NyClass1().HämtaHyresgäst(hgcol, False)
        If valda Is Nothing Then Return
        For Each hg As hyresgäst In valda
            LäggTillMedlem(hg)
        Next
    End Sub

    ''' <summary>Removes the selected unit's share ratio.</summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' valt_atid must be a positive ID before anything is deleted.
        If valt_atid <= 0 Then Return
        If MsgBox("Vill Ni ta bort andelstalet?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") <> MsgBoxResult.Yes Then Return
        Dim rs As New Recordset
        rs.Open("SELECT * FROM Andelstal;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' The scan deletes only the first row whose AT-ID matches, then stops.
        Do While rs.EOF = False
            If CLng(rs.Fields("AT-ID").Value) = valt_atid Then
                rs.Delete(AffectEnum.adAffectCurrent)
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Visaandelstal(0)
        Button1.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' New share ratios from the deposits (insats): each co-op unit's current ratio becomes its
    ''' deposit's part of the total (the co-op's total deposit, or else the sum of the deposits).
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim insatser As New Dictionary(Of Long, Double)
        Dim summa As Double = 0
        Dim rs As New Recordset
        rs.Open("SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.insats, Kategorier.Brf, Fastigheter.[Fastighetsägare-ID] FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID];", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Only this co-op's units whose category Brf flag is -1 are counted. A missing insats
            ' counts as 0.
            If CLng(rs.Fields("Fastighetsägare-ID").Value) = ägare.ID AndAlso CLng(rs.Fields("Brf").Value) = -1 Then
                Dim insats As Double = If(rs.Fields("insats").Value Is DBNull.Value, 0, CDbl(rs.Fields("insats").Value))
                insatser(CLng(rs.Fields("HyresObjekt-ID").Value)) = insats
                summa += insats
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' A positive total deposit on the co-op replaces the summed deposits. For example,
        ' deposits of 200 and 300 give ratios 0.4 and 0.6, but a total of 1000 gives 0.2 and 0.3.
        If ägare.totalinsats > 0 Then summa = ägare.totalinsats
        If summa <= 0 Then
            MsgBox("Det finns ingen insats att fördela andelstalen efter.", MsgBoxStyle.Information, "Andelstal")
            Return
        End If
        If MsgBox("Vill Ni räkna om andelstalen efter insatserna?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Andelstal") <> MsgBoxResult.Yes Then Return
        Dim kvar As New Dictionary(Of Long, Double)(insatser)
        rs = New Recordset
        rs.Open("SELECT * FROM Andelstal;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            Dim hoid As Long = CLng(rs.Fields("Hyresobjekt-ID").Value)
            ' Only open rows, marked by the Tomdatum placeholder, get their Värde rewritten.
            ' Closed rows keep their old ratios.
            If insatser.ContainsKey(hoid) AndAlso CStr(rs.Fields("Tomdatum").Value) = "____-__-__" Then
                rs.Fields("Värde").Value = Math.Round(insatser(hoid) / summa, 6)
                rs.Update()
                ' kvar starts as a copy of every counted unit, so whatever is left after this loop
                ' has no open ratio yet.
                kvar.Remove(hoid)
            End If
            rs.MoveNext()
        Loop
        ' Each unit still in kvar gets a new open row starting today, rounded to six decimals like
        ' the updated rows. SkapadAv is 0 when there is no current user.
        For Each hoid As Long In kvar.Keys
            rs.AddNew()
            rs.Fields("Hyresobjekt-ID").Value = hoid
            rs.Fields("Värde").Value = Math.Round(kvar(hoid) / summa, 6)
            rs.Fields("Fromdatum").Value = Now.ToShortDateString
            rs.Fields("Tomdatum").Value = "____-__-__"
            rs.Fields("SkapadNär").Value = Now.ToString
            rs.Fields("SkapadAv").Value = If(prog IsNot Nothing AndAlso prog.CurrentUser IsNot Nothing, prog.CurrentUser.ID, 0)
            rs.Fields("LåstAv").Value = 0
            rs.Update()
        Next
        rs.Close()
        Visaandelstal(0)
        Button1.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
