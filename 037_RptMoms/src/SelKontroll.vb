''' <summary>
''' Selection of the VAT report: all owners (RadioButton1) or all properties (RadioButton2) unless
''' one is picked through LinkLabel1 "Sök ägare/fastigheter", and the period dtFrom - dtTom.
''' </summary>
Partial Class SelKontroll
    Public ägcoll As cl_skapa.ÄGCollection
    Public fastcoll As cl_skapa.FastCollection
    ''' <summary>
    ''' Stored by Populate and handed to the search helper when LinkLabel1 is clicked, so Populate
    ''' must run before the link is used.
    ''' </summary>
    Private conn As ADODB.Connection

    Public Property progsettings As cl_skapa.progsettings

    ''' <summary>
    ''' From and tom return the picked dates as text in the current culture's short date format.
    ''' </summary>
    Public ReadOnly Property from As String
        Get
            Return dtFrom.Value.ToShortDateString
        End Get
    End Property

    Public ReadOnly Property tom As String
        Get
            Return dtTom.Value.ToShortDateString
        End Get
    End Property

    ''' <summary>Every owner and property of progsettings is chosen; the period is last month unless the stored selection gives one.</summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Me.conn = conn
        ägcoll = New cl_skapa.ÄGCollection
        For Each äg As cl_skapa.Fastägare In progsettings.ägcoll
            ägcoll.Add(äg)
        Next
        fastcoll = New cl_skapa.FastCollection
        For Each fast As cl_skapa.Fastighet In progsettings.fastcoll
            fastcoll.Add(fast)
        Next
        ' The default period is the whole previous month, from day 1 of last month to the day
        ' before day 1 of this month. In January, AddMonths rolls back to December of the previous
        ' year.
        Dim första As Date = New Date(Now.Year, Now.Month, 1).AddMonths(-1)
        dtFrom.Value = första
        dtTom.Value = första.AddMonths(1).AddDays(-1)
        If selektion <> "" Then
            Dim ägid, fastid, hoid, hgid, åtgkodid, dokid As Long
            Dim datum As String = "", frånstr As String = "", tomstr As String = ""
            Dim radio As Integer
            Dim ett As New cl_skapa.Class1
            ' Of the values taken from the stored selection, only frånstr and tomstr are used
            ' here. Each one replaces the default date only when IsDate accepts it.
            ett.GetValues(selektion, ägid, fastid, hoid, hgid, datum, frånstr, tomstr, radio, åtgkodid, dokid, Nothing, Nothing, False, False)
            If IsDate(frånstr) Then dtFrom.Value = CDate(frånstr)
            If IsDate(tomstr) Then dtTom.Value = CDate(tomstr)
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim ett As New cl_skapa.Class1
        ett.Conn = conn
        ' RadioButton1 selects an owner search, otherwise a property search is run. A Nothing
        ' result, when nothing is picked, keeps the current collection and link text.
        If RadioButton1.Checked Then
            Dim äg As cl_skapa.Fastägare = ett.SökÄgare("")
            If äg IsNot Nothing Then
                ägcoll = New cl_skapa.ÄGCollection
                ägcoll.Add(äg)
                LinkLabel1.Text = äg.Namn
            End If
        Else
            Dim fast As cl_skapa.Fastighet = ett.SökFastighet("")
            If fast IsNot Nothing Then
                fastcoll = New cl_skapa.FastCollection
                fastcoll.Add(fast)
                LinkLabel1.Text = fast.Nr & ", " & fast.Namn
            End If
        End If
    End Sub
End Class
