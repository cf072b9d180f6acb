Imports System.IO
Imports Avisering

' The window's own steps: its list (LäsAvier, VisaAvier into Grid1), the file imports offered under
' "Läs in fil" with the review of a read file (frmBGMAX), and Spara.
Partial Public Class frmBetalningar
    Inherits System.Windows.Forms.Form

    ''' <summary>The imports offered, in the order of the menu under Button1.</summary>
    Private Shared ReadOnly Filtyper() As String = {"BgMax-fil", "Camt.054-fil (XML)", "Total-IN-fil", "Autogiro: medgivanden",
        "Autogiro: medgivanden via internetbank", "Autogiro: makuleringar/ändringar", "Autogiro: bevakningsregister",
        "Autogiro: betalningsspecifikation", "Autogiro: fellista"}

    Private Sub frmBetalningar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not progsetting.färg_linjer.IsEmpty Then Grid1.GridColor = progsetting.färg_linjer
        LäsAvier()
        VisaAvier(False, False, False, "", 0, "")
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ContextMenuStrip1.Show(Button1, 0, Button1.Height)
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        ContextMenuStrip1.Close()
        OpenFileDialog1.Title = e.ClickedItem.Text
        OpenFileDialog1.Filter = If(e.ClickedItem.Text.StartsWith("Camt"), "XML-filer|*.xml|Alla filer|*.*", "Alla filer|*.*")
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        LäsInFil(Array.IndexOf(Filtyper, e.ClickedItem.Text), OpenFileDialog1.FileName)
    End Sub

    ''' <summary>Reads a file of the given kind (its index in Filtyper) with the reader for it.</summary>
    Public Sub LäsInFil(ByVal filtyp As Integer, ByVal fil As String)
        Select Case filtyp
            Case 0 : LäsinBGMAXfil(fil)
            Case 1 : LäsinCamt054(fil)
            Case 2 : LäsinTOTfil(fil)
            Case 3 : LäsAGMedgfil(fil)
            Case 4 : LäsAGEMedgfil(fil)
            Case 5 : LäsMakBet(fil)
            Case 6 : LäsAGBevakning(fil)
            Case 7 : LäsBetSpec(fil)
            Case 8 : LäsFellistafil(fil)
        End Select
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        SparaInb()
    End Sub

    ''' <summary>Manual payments: Avisera's payment steps (Panel_Inb …), which put the ticked notices' payments in this list.</summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frm As New Avisera
        frm.Text = "Inbetalningar"
        frm.StartPanel = frm.Panel_Inb
        frm.CurrentPanel = frm.Panel_Inb
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A payment registered by hand (Avisera's Panel_Inb3): the listed notice numbered nr is paid its rest on datum, as a
    ''' read file's payment is, to be approved with Spara.
    ''' </summary>
    Public Sub AngeInbetalning(ByVal nr As String, ByVal datum As Date)
        For Each bet As betalning In mybetcoll
            If bet.avi.nr = nr Then
                bet.inbetalt = bet.rest
                bet.datum = datum
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' A copy of each file read is kept in the database folder (Inbetalningsfiler), named by the time
    ''' it was read, so the bank's files stay with the payments they gave.
    ''' </summary>
    Private Sub Registrerafil(ByVal fil As String)
        Dim mapp As String = Path.Combine(progsetting.databaspath, "Inbetalningsfiler")
        Directory.CreateDirectory(mapp)
        File.Copy(fil, Path.Combine(mapp, Now.ToString("yyyyMMdd_HHmmss_") & Path.GetFileName(fil)), True)
    End Sub

    ''' <summary>The review of a BgMax or camt.054 file's payments (frmBGMAX): True when they are to be paid.</summary>
    Private Function VisaBGMAXInläsning(ByVal betalningar As ArrayList, ByVal fil As String) As Boolean
        Dim frm As New frmBGMAX
        frm.Text = "Inläsning av " & Path.GetFileName(fil)
        frm.bgmaxcoll = betalningar
        frm.visabgmax()
        Dim svar As Boolean = frm.ShowDialog() = DialogResult.OK
        frm.Dispose()
        Return svar
    End Function

    ''' <summary>The same review for the payments of a Total-IN file.</summary>
    Private Function VisaTOTINInläsning(ByVal betalningar As ArrayList, ByVal fil As String) As Boolean
        Return VisaBGMAXInläsning(betalningar, fil)
    End Function

    ''' <summary>The notices of the SQL Server database: the same list, read through the program's connection.</summary>
    Private Sub LäsSQLAvier()
        LäsAvier()
    End Sub

    ''' <summary>
    ''' Shows the listed notices in Grid1, one row each: number, tenant, period, amount, rest, paid now
    ''' and the date paid. With endastinbetalda only the notices given a payment are shown; sök keeps the
    ''' rows whose number or tenant holds it, avtalsid those of one contract.
    ''' </summary>
    Public Sub VisaAvier(ByVal endastinbetalda As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal sök As String, ByVal avtalsid As Long, ByVal s2 As String)
        Dim rader As New List(Of betalning)
        If mybetcoll IsNot Nothing Then
            For Each bet As betalning In mybetcoll
                If endastinbetalda AndAlso bet.inbetalt = 0 Then Continue For
                If avtalsid <> 0 AndAlso (bet.avi.avtal Is Nothing OrElse bet.avi.avtal.ID <> avtalsid) Then Continue For
                If sök <> "" AndAlso bet.avi.nr.IndexOf(sök) < 0 AndAlso (bet.avi.hyresgäst Is Nothing OrElse bet.avi.hyresgäst.Namn.IndexOf(sök, StringComparison.CurrentCultureIgnoreCase) < 0) Then Continue For
                rader.Add(bet)
            Next
        End If
        Dim rubriker() As String = {"Avinr", "Hyresgäst", "Period", "Belopp", "Rest", "Inbetalt", "Datum"}
        Grid1.AutoRedraw = False
        Grid1.Cols = rubriker.Length + 1
        Grid1.Rows = rader.Count + 1
        For c As Integer = 1 To rubriker.Length
            Grid1.Cell(0, c).Text = rubriker(c - 1)
        Next
        summainbetalt = 0
        For r As Integer = 1 To rader.Count
            Dim bet As betalning = rader(r - 1)
            Dim värden() As String = {bet.avi.nr, If(bet.avi.hyresgäst Is Nothing, "", bet.avi.hyresgäst.Namn), bet.avi.period,
                Format(bet.belopp, "##,##0.00"), Format(bet.rest, "##,##0.00"), Format(bet.inbetalt, "##,##0.00"), If(bet.inbetalt <> 0, CStr(bet.datum), "")}
            For c As Integer = 1 To värden.Length
                Grid1.Cell(r, c).Text = värden(c - 1)
                Grid1.Cell(r, c).Locked = c < 6
            Next
            summainbetalt += bet.inbetalt
        Next
        Grid1.AutoRedraw = True
        visade = rader
        Label1.Text = rader.Count & " avier, inbetalt " & Format(summainbetalt, "##,##0.00") & " kr"
    End Sub

    ''' <summary>The payments shown in Grid1, row 1 first.</summary>
    Private visade As New List(Of betalning)

    ''' <summary>
    ''' An amount typed in a notice's row (Inbetalt) or its date (Datum) goes to its payment in
    ''' mybetcoll, which SparaInb saves; the row and the paid sum are shown anew.
    ''' </summary>
    Private Sub Grid1_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid1.CellEndEdit
        If e.RowIndex < 1 OrElse e.RowIndex > visade.Count Then Exit Sub
        Dim bet As betalning = visade(e.RowIndex - 1)
        Dim text As String = Grid1.Cell(e.RowIndex, e.ColumnIndex).Text.Replace(" ", "").Replace(ChrW(160), "")
        If e.ColumnIndex = 6 Then
            bet.inbetalt = If(IsNumeric(text), CDbl(text), 0)
        ElseIf e.ColumnIndex = 7 AndAlso IsDate(text) Then
            bet.datum = CDate(text)
        End If
        Grid1.Cell(e.RowIndex, 6).Text = Format(bet.inbetalt, "##,##0.00")
        Grid1.Cell(e.RowIndex, 7).Text = If(bet.inbetalt <> 0, CStr(bet.datum), "")
        summainbetalt = visade.Sum(Function(b) b.inbetalt)
        Label1.Text = visade.Count & " avier, inbetalt " & Format(summainbetalt, "##,##0.00") & " kr"
    End Sub
End Class
