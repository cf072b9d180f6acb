''' <summary>
''' A dialog for editing a rental object, where Button1 (OK) is enabled only while Kolla's checks
''' pass. The change handlers of every checked text box and combo box re-run Kolla. Before the form
''' is used, the caller must set ho, conn and prog, because the handlers read them. Choosing a
''' property in ComboBox4 reloads its addresses from the database into ComboBox3 and reselects the
''' one matching ho's address. Unchecking CheckBox2 queries for objects split from this one and
''' undoes the uncheck if any exist.
''' </summary>
Public Class HOinfo
    ''' <summary>
    ''' Button3 writes the broker text straight into this object, whatever the dialog result turns
    ''' out to be.
    ''' </summary>
    Private myho As hyresobjekt
    ''' <summary>
    ''' Used by both queries in this form, so it must be open before CheckBox2 or ComboBox4 change.
    ''' </summary>
    Private myconn As ADODB.Connection
    ''' <summary>
    ''' Handed to Class1 before GetMeddelande is called in Button3_Click.
    ''' </summary>
    Public prog As progsettings

    Private Sub HGinfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim [myclass] As New Class1

        BackColor = [myclass].Hämtafärg(2)
        Button1.BackColor = [myclass].Hämtafärg(1)
        Button2.BackColor = [myclass].Hämtafärg(1)
    End Sub

    Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        Button1.Enabled = Kolla()
    End Sub

    Public Property ho() As hyresobjekt
        Get
            Return (myho)
        End Get
        Set(ByVal value As hyresobjekt)
            myho = value
        End Set
    End Property

    Public Property conn() As ADODB.Connection
        Get
            Return (myconn)
        End Get
        Set(ByVal value As ADODB.Connection)
            myconn = value

        End Set
    End Property

    ''' <summary>
    ''' Returns False at the first failed check. The required fields are MaxBox1, MaxBox5 and all
    ''' four combo boxes. MaxBox6 and MaxBox7 are checked only when they are visible and enabled.
    ''' </summary>
    Public Function Kolla() As Boolean
        Dim [myclass] As New Class1

        If MaxBox1.Text.Trim = "" Then
            Return (False)
        End If
        If MaxBox5.Text.Trim = "" Then
            Return (False)
        End If
        If ComboBox1.SelectedItem Is Nothing Then
            Return (False)
        End If

        If ComboBox2.SelectedItem Is Nothing Then
            Return (False)
        End If

        If ComboBox3.SelectedItem Is Nothing Then
            Return (False)
        End If

        If ComboBox4.SelectedItem Is Nothing Then
            Return (False)
        End If
        ' MaxBox6 and MaxBox7 are enabled only for categories whose brf flag is set, so for other
        ' categories their contents never block OK.
        If MaxBox6.Visible And MaxBox6.Enabled And MaxBox6.Text.Trim = "" Then
            Return (False)
        End If
        ' VB's And does not short-circuit, so Ärnumerisk runs even on a disabled box; its result
        ' only matters when the box is visible and enabled. Focus moves to the box that blocks OK.
        If Not [myclass].Ärnumerisk(MaxBox6.Text) And (MaxBox6.Visible And MaxBox6.Enabled) Then
            MaxBox6.Focus()
            Return (False)
        End If
        ' MaxBox7 has no empty-text check of its own, so whether an empty value passes depends on
        ' Ärnumerisk.
        If Not [myclass].Ärnumerisk(MaxBox7.Text) And (MaxBox7.Visible And MaxBox7.Enabled) Then
            MaxBox7.Focus()
            Return (False)
        End If

        Return (True)
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim [myclass] As New Class1

        ' MaxBox3 is not part of Kolla, so any non-numeric text becomes "0" here before the dialog
        ' closes.
        If Not [myclass].Ärnumerisk(MaxBox3.Text) Then
            MaxBox3.Text = "0"
        End If
        ' Sets OK so that the code showing the dialog can tell acceptance from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub MaxBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox5.TextChanged
        Button1.Enabled = Kolla()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim tmpkat As Kategori
        tmpkat = ComboBox1.SelectedItem
        ' Both fields are disabled and Button3 is hidden first, so switching from a brf category
        ' to another one turns them off again.
        MaxBox6.Enabled = False
        MaxBox7.Enabled = False
        Button3.Visible = False
        If tmpkat.brf Then
            MaxBox6.Enabled = True
            MaxBox7.Enabled = True
            Button3.Visible = True
            Button3.Enabled = True
        End If
        Button1.Enabled = Kolla()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Button1.Enabled = Kolla()
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Button1.Enabled = Kolla()

    End Sub

    Private Sub MaxBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox3.LostFocus
        Dim [myclass] As New Class1

        If Not [myclass].Ärnumerisk(MaxBox3.Text) Then
            MaxBox3.Text = "0"
        End If
    End Sub

    Private Sub MaxBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox6.TextChanged
        Button1.Enabled = Kolla()
    End Sub

    Private Sub MaxBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox7.TextChanged
        Button1.Enabled = Kolla()
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

        ' The check runs only when unchecking and ho.tom differs from the blank mask, that is,
        ' when an end date is actually set.
        If CheckBox2.Checked = False And ho.tom <> "____-__-__" Then ' Returdatum skall sättas - kolla så att objektet inte delats upp
            Dim sql As String = ""
            Dim rs As ADODB.Recordset
            Dim meddelande As String = vbCrLf
            'DATA --------------------------------------------------------------
            sql = "SELECT Ombyggnationsobjekt.[Hyresobjekt-ID], Ombyggnationsobjekt.Relation, Ombyggnationsobjekt.[Hyresobjekt-ID1], Hyresobjekt.Namn, Hyresobjekt.[From]"
            sql = sql & " FROM Ombyggnationsobjekt INNER JOIN Hyresobjekt ON Ombyggnationsobjekt.[Hyresobjekt-ID1] = Hyresobjekt.[HyresObjekt-ID]"
            'DATA --------------------
            sql = sql & " WHERE (((Ombyggnationsobjekt.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Ombyggnationsobjekt.Relation)='Delades upp i'));"
            rs = New ADODB.Recordset
            rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                MsgBox("Det finns objekt som skapades genom en ombyggnation när detta objekt delades upp." & meddelande & "Dessa objekt måste först tas bort innan Ni kan återställa detta.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Återställ datum")
                rs.Close()
                rs = Nothing
                ' Re-checking raises CheckedChanged again, which takes the Else branch and
                ' re-enables the date picker and the Label8 text.
                CheckBox2.Checked = True
                Label8.Enabled = CheckBox2.Checked
                Exit Sub
            End If
            'END DATA-------------------------------------------------------
            rs.Close()
            rs = Nothing
            ' No split-off objects exist, so the date picker is turned off along with the
            ' checkbox.
            DateTimePicker1.Enabled = False
        Else
            DateTimePicker1.Enabled = CheckBox2.Checked
            ' The label shows the day before the picked date, as the last day the object is valid.
            Label8.Text = "Objektet gäller t.o.m.: " & DateTimePicker1.Value.AddDays(-1).ToShortDateString
        End If
        Label8.Enabled = CheckBox2.Checked
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Keeps the label in step with the picker, using the same one-day offset as the CheckBox2
        ' handler.
        Label8.Text = "Objektet gäller t.o.m.: " & DateTimePicker1.Value.AddDays(-1).ToShortDateString
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim txt As String = ""
        Dim [myclass] As New Class1

        txt = myho.mäklartext
        [myclass].progsetting = prog
        ' The text is limited to 255 characters. A return of "-1" leaves the existing text
        ' unchanged.
        txt = [myclass].GetMeddelande(txt, "Ange text till mäklarbilden", False, 255)
        If txt <> "-1" Then
            myho.mäklartext = txt
        End If
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        Dim sqlstr As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim fastigh As Fastighet = Nothing
        Dim fadr As Fastighetsadress = Nothing

        Try
            ' If the selected item cannot be cast to Fastighet, fastigh stays Nothing and no
            ' addresses are loaded.
            fastigh = ComboBox4.SelectedItem
        Catch ex As Exception
            fastigh = Nothing
        End Try

        ' Runs before the address list is rebuilt. Selecting a matching address below raises
        ' ComboBox3's handler, which runs Kolla again.
        Button1.Enabled = Kolla()

        ' Cleared even when no property is selected, so ComboBox3 never keeps addresses from the
        ' previous property.
        ComboBox3.Items.Clear()

        If fastigh IsNot Nothing Then
            sqlstr = "SELECT FastighetsAdresser.[Fastighets-ID], FastighetsAdresser.[Adress-ID], FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort"
            sqlstr = sqlstr & " FROM FastighetsAdresser WHERE (((FastighetsAdresser.[Fastighets-ID])=" & fastigh.ID & ")) ORDER BY FastighetsAdresser.Gata;"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While rs.EOF = False
                ' Each row becomes an address linked back to the chosen property. Its AdressID is
                ' stored so it can be matched against ho below.
                fadr = New Fastighetsadress(rs.Fields("gata").Value, rs.Fields("Postnr").Value, rs.Fields("Ort").Value, "", False)
                fadr.Fastighet = fastigh
                fadr.AdressID = rs.Fields("Adress-ID").Value
                ComboBox3.Items.Add(fadr)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing


            ' Preselects the address whose AdressID equals ho's. If none matches, ComboBox3 stays
            ' unselected and Kolla keeps OK disabled.
            For Each fadr In ComboBox3.Items
                If fadr.AdressID = ho.Adress.AdressID Then
                    ComboBox3.SelectedItem = fadr
                    Exit For
                End If
            Next


        End If

    End Sub
End Class
