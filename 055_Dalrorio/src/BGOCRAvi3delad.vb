' Lays out up to three payment cards from one notice batch on a single page. When the detail
' section formats, the code walks the batch's notices in order and builds a bgocrkort subreport
' for each of the first three. Each card gets the shared connection, the program settings and its
' own x/y offset from inst, and goes into SubReport, SubReport1 or SubReport2. The caller must set
' progsetting, avibatchen and inst before the report runs, because the format handler reads them
' directly.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Aggregates
Imports GrapeCity.ActiveReports.SectionReportModel
Public Class BGOCRAvi3delad

    Dim curravi As Avisering.avi
    Dim currpåm As Avisering.påmin
    Dim currbatch As Avisering.Avibatch
    Dim mycl As New cl_skapa.Class1
    Dim myinst As Avisering.avimarginaler
    Dim myprog As cl_skapa.progsettings
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property
    ''' <summary>
    ''' Supplies the notices that Detail_Format iterates; if it is still Nothing when the section
    ''' formats, the For Each throws a NullReferenceException.
    ''' </summary>
    Public Property avibatchen() As Avisering.Avibatch
        Get
            Return currbatch
        End Get
        Set(ByVal value As Avisering.Avibatch)
            currbatch = value
        End Set
    End Property
    ''' <summary>
    ''' Holds three offset pairs, one per card slot: avix1/aviy1 for the first, avix2/aviy2 for the
    ''' second and avix3/aviy3 for the third.
    ''' </summary>
    Public Property inst() As Avisering.avimarginaler
        Get
            Return myinst
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            myinst = value
        End Set
    End Property
    Public Property avi() As Avisering.avi
        Get
            Return curravi
        End Get
        Set(ByVal value As Avisering.avi)
            curravi = value
        End Set
    End Property
    Public Property påm() As Avisering.påmin
        Get
            Return currpåm
        End Get
        Set(ByVal value As Avisering.påmin)
            currpåm = value
        End Set
    End Property

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        Dim p4 As String = vbNewLine
        mycl.Conn = Dalrorio.DalrorioMDI.connobj
        mycl.progsetting = Dalrorio.DalrorioMDI.progsetting
        Dim rpt As bgocrkort
        ' One-based position of the current notice in the batch; it chooses which subreport
        ' control and which offset pair the notice gets.
        Dim i As Integer = 1
        For Each Avi As Avisering.avi In currbatch.avier

            If i = 1 Then
                rpt = New bgocrkort
                rpt.Label1.Text = "1"
                ' Label1 holds the slot number and is made visible only for the two company names
                ' tested here.
                If progsetting.company = "Demo Properties Co" Or progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Visible = True
                End If

                ' For this company the slot number is replaced by the month of the notice's from
                ' date, so a from value in March shows "3".
                If progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Text = CDate(Avi.from).Month
                End If
                rpt.conn = DalrorioMDI.connobj
                rpt.progsetting = progsetting
                rpt.avi = Avi
                ' A new margins object receives only this slot's pair, stored in avix1/aviy1, so
                ' each card reads its offset from those two fields whatever slot it fills.
                Dim marginaler As New Avisering.avimarginaler
                marginaler.avix1 = Me.inst.avix1
                marginaler.aviy1 = Me.inst.aviy1
                rpt.marginaler = marginaler
                Me.SubReport.Report = rpt
            ElseIf i = 2 Then
                rpt = New bgocrkort
                rpt.Label1.Text = "2"
                If progsetting.company = "Demo Properties Co" Or progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Visible = True
                End If

                If progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Text = CDate(Avi.from).Month
                End If
                rpt.conn = DalrorioMDI.connobj
                rpt.progsetting = progsetting
                rpt.avi = Avi
                Dim marginaler As New Avisering.avimarginaler
                marginaler.avix1 = Me.inst.avix2
                marginaler.aviy1 = Me.inst.aviy2
                rpt.marginaler = marginaler
                Me.SubReport1.Report = rpt
            ElseIf i = 3 Then
                rpt = New bgocrkort
                rpt.Label1.Text = "3"
                If progsetting.company = "Demo Properties Co" Or progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Visible = True
                End If

                If progsetting.company = "Sample Estates Co" Then
                    rpt.Label1.Text = CDate(Avi.from).Month
                End If
                rpt.conn = DalrorioMDI.connobj
                rpt.progsetting = progsetting
                rpt.avi = Avi
                Dim marginaler As New Avisering.avimarginaler
                marginaler.avix1 = Me.inst.avix3
                marginaler.aviy1 = Me.inst.aviy3
                rpt.marginaler = marginaler
                Me.SubReport2.Report = rpt
            End If
            ' After the third notice, i keeps growing but no branch matches, so the fourth and
            ' later notices get no card on this page.
            i = i + 1
        Next
    End Sub
End Class
