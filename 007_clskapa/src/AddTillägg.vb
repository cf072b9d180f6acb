Imports ADODB

''' <summary>
''' The charge (tillägg) dialog of Class1.Add_Tillägg, Change_Tillägg, Change_Debrad and
''' Tabort_Tillägg. The callers set the dates, amount and code and read them back after OK; the
''' dialog lists the charge codes, checks the entries and, in notice mode (tilläggsavisering),
''' turns the chosen month into the From/Tom period.
''' </summary>
Partial Public Class AddTillägg

    Public Conn As ADODB.Connection
    Public progsetting As progsettings
    Public ägare As Fastägare
    Public ägcol As ÄGCollection
    Public tillägg As tillägg
    Public tilläggsavisering As Boolean = False
    Public avtdat As Avtalsdatum
    Public Cancelfrm As Boolean = False

    ''' <summary>
    ''' Lists the charge codes (Tilläggskoder) of the owner äg and the shared ones, and selects valdkod.
    ''' A code the table doesn't hold (e.g. a contract line's own code) is added to the list.
    ''' </summary>
    Public Sub VisaKoder(ByVal valdkod As Koder, ByVal äg As Fastägare)
        Kod.Items.Clear()
        If Conn IsNot Nothing Then
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM Tilläggskoder ORDER BY Namn;", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim harÄgare As Boolean = HarFält(rs, "Fastighetsägare-ID")
            Do While rs.EOF = False
                Dim k As New Koder(Tx(rs.Fields("Namn").Value), Tx(rs.Fields("Konto").Value))
                k.KodID = rs.Fields("Kod-ID").Value
                If harÄgare AndAlso rs.Fields("Fastighetsägare-ID").Value IsNot DBNull.Value Then k.ägid = rs.Fields("Fastighetsägare-ID").Value
                If äg Is Nothing OrElse k.ägid = 0 OrElse k.ägid = äg.ID Then Kod.Items.Add(k)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        If valdkod IsNot Nothing Then
            For Each k As Koder In Kod.Items
                If k.KodID = valdkod.KodID Then
                    Kod.SelectedItem = k
                    Return
                End If
            Next
            Kod.Items.Add(valdkod)
            Kod.SelectedItem = valdkod
        End If
    End Sub

    Private Shared Function HarFält(ByVal rs As ADODB.Recordset, ByVal namn As String) As Boolean
        For i As Integer = 0 To rs.Fields.Count - 1
            If String.Equals(rs.Fields(i).Name, namn, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Shared Function Tx(ByVal v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return CStr(v)
    End Function

    ''' <summary>
    ''' Keeps the period pickers inside the contract: neither date after the contract's end, and
    ''' an open contract (or an open charge) shows the open-end box ticked.
    ''' </summary>
    Public Sub KollaAvtUppg()
        If avtdat Is Nothing Then Return
        If IsDate(avtdat.AvtalTom) AndAlso avtdat.AvtalTom <> "9998-12-31" Then
            Dim slut As Date = CDate(avtdat.AvtalTom)
            If slut >= From.MinDate AndAlso From.Value > slut Then From.Value = slut
            If slut >= Tom.MinDate AndAlso Tom.Value > slut Then Tom.Value = slut
        End If
        If CheckBox1.Checked Then Tom.Enabled = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If Not CheckBox1.Enabled Then Return
        Tom.Enabled = Not CheckBox1.Checked
        If CheckBox1.Checked Then
            Dim öppen As Date = CDate("9998-12-31")
            Tom.Value = If(öppen > Tom.MaxDate, Tom.MaxDate, öppen)
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Procent.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>A new charge code through Class1.Add_Kod, listed and selected.</summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim c As New Class1
        c.Conn = Conn
        c.progsetting = progsetting
        c.ägcol = ägcol
        Dim ny As Koder = c.Add_Kod(ägare)
        If ny IsNot Nothing Then
            Kod.Items.Add(ny)
            Kod.SelectedItem = ny
        End If
    End Sub

    ''' <summary>The index (KPI) terms of the charge, through Class1.AngeIndex; Tag marks that one was set.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim c As New Class1
        c.Conn = Conn
        c.progsetting = progsetting
        Dim hyra As Double = Val(Belopp.Text)
        Dim skillnad As Double = 0, proc As Double = 0
        Dim idx As indexuppräkning = c.AngeIndex(ComboBox3.SelectedIndex, hyra, skillnad, proc)
        If idx IsNot Nothing Then
            If tillägg IsNot Nothing Then tillägg.index = idx
            Button3.Tag = idx
        End If
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        If avtdat Is Nothing Then Return
        MsgBox("Avtalet gäller fr.o.m " & avtdat.AvtalFrom & " t.o.m " & avtdat.AvtalTom & "." & vbNewLine &
               If(avtdat.AviFrom <> "", "Aviserat t.o.m " & avtdat.AviFrom & ".", ""), MsgBoxStyle.Information, Me.Text)
    End Sub

    ''' <summary>
    ''' Checks the entries. In notice mode Button1 has no DialogResult of its own, so OK is set
    ''' here once the month's first and last day are in From and Tom.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If Kod.SelectedItem Is Nothing Then
            fel = "Välj en tilläggskod."
        ElseIf Not IsNumeric(Belopp.Text.Trim) Then
            fel = "Ange beloppet med siffror."
        ElseIf CheckBox2.Checked AndAlso Not IsNumeric(Procent.Text.Trim) Then
            fel = "Ange procentsatsen med siffror."
        ElseIf tilläggsavisering AndAlso ComboBox1.SelectedItem Is Nothing Then
            fel = "Välj period."
        ElseIf Not tilläggsavisering AndAlso Tom.Enabled AndAlso Tom.Value.Date < From.Value.Date Then
            fel = "T.o.m kan inte vara före fr.o.m."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
            Return
        End If
        If tilläggsavisering Then
            Dim första As Date = CType(ComboBox1.SelectedItem, cmddatum).dat
            första = New Date(första.Year, första.Month, 1)
            From.MinDate = DateTimePicker.MinimumDateTime
            From.MaxDate = DateTimePicker.MaximumDateTime
            Tom.MinDate = DateTimePicker.MinimumDateTime
            Tom.MaxDate = DateTimePicker.MaximumDateTime
            From.Value = första
            Tom.Value = första.AddMonths(1).AddDays(-1)
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
