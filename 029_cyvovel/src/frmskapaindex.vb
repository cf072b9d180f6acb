Imports cl_skapa

''' <summary>
''' Enters or changes one year of KPI figures (År plus Index1 ... Index12). On OK CurrentKpi holds
''' the figures; the caller writes the KPI row. A new year must not already be in kpicoll.
''' </summary>
Public Class frmskapaindex
    Public kpicoll As kpicoll
    Public CurrentKpi As kpital

    Private Function Månadsrutor() As TextBox()
        Return New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox12}
    End Function

    Private Sub frmskapaindex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CurrentKpi Is Nothing Then Exit Sub
        ' A stored year is the row's key, so only its figures can be changed.
        basår.Text = CurrentKpi.år
        basår.Enabled = False
        Dim värden() As Double = {CurrentKpi.index1, CurrentKpi.index2, CurrentKpi.index3, CurrentKpi.index4, CurrentKpi.index5, CurrentKpi.index6, _
                                  CurrentKpi.index7, CurrentKpi.index8, CurrentKpi.index9, CurrentKpi.index10, CurrentKpi.index11, CurrentKpi.index12}
        Dim rutor() As TextBox = Månadsrutor()
        For i As Integer = 0 To 11
            ' A month without a figure (0) is shown empty.
            If värden(i) <> 0 Then rutor(i).Text = värden(i).ToString
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim år As String = basår.Text.Trim
        If år.Length <> 4 Or Not IsNumeric(år) Then
            MsgBox("Ange året med fyra siffror.", MsgBoxStyle.Exclamation, "KPI")
            Exit Sub
        End If
        If CurrentKpi Is Nothing And Not kpicoll Is Nothing Then
            If Not kpicoll.GetObjektFromID(år) Is Nothing Then
                MsgBox("Det finns redan kpi för " & år & ".", MsgBoxStyle.Exclamation, "KPI")
                Exit Sub
            End If
        End If
        Dim värden(11) As Double
        Dim rutor() As TextBox = Månadsrutor()
        For i As Integer = 0 To 11
            If rutor(i).Text.Trim <> "" Then
                If Not IsNumeric(rutor(i).Text) Then
                    MsgBox("Kpi för månad " & (i + 1) & " är inte ett tal.", MsgBoxStyle.Exclamation, "KPI")
                    Exit Sub
                End If
                värden(i) = CDbl(rutor(i).Text)
            End If
        Next
        If CurrentKpi Is Nothing Then CurrentKpi = New kpital
        CurrentKpi.år = år
        CurrentKpi.index1 = värden(0)
        CurrentKpi.index2 = värden(1)
        CurrentKpi.index3 = värden(2)
        CurrentKpi.index4 = värden(3)
        CurrentKpi.index5 = värden(4)
        CurrentKpi.index6 = värden(5)
        CurrentKpi.index7 = värden(6)
        CurrentKpi.index8 = värden(7)
        CurrentKpi.index9 = värden(8)
        CurrentKpi.index10 = värden(9)
        CurrentKpi.index11 = värden(10)
        CurrentKpi.index12 = värden(11)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
