' Lays out up to three payment slips on one page. Each notice in the batch is rendered by its own
' pgocrkort subreport, placed in one of three fixed slots. Callers set avibatchen, inst and
' progsetting before the report formats, because Detail_Format reads all three. Each slot takes
' its position from its own margin pair in inst, which is passed to the subreport as the first
' margin pair.
Partial Public Class PGOCRAvi3delad
    Private curravi As Avisering.avi
    Private currpåm As Avisering.påmin
    Private currbatch As Avisering.Avibatch
    Dim mycl As New cl_skapa.Class1
    Dim myinst As Avisering.avimarginaler
    ''' <summary>
    ''' Read for the company checks in Detail_Format and set through progsetting, separately from
    ''' the settings given to mycl.
    ''' </summary>
    Dim myprog As cl_skapa.progsettings

    Public Sub New()
        InitializeComponent()
    End Sub

    Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property
    Property avibatchen() As Avisering.Avibatch
        Get
            Return currbatch
        End Get
        Set(ByVal value As Avisering.Avibatch)
            currbatch = value
        End Set
    End Property
    ''' <summary>
    ''' Holds one position pair per slot, avix1/aviy1 through avix3/aviy3.
    ''' </summary>
    Property inst() As Avisering.avimarginaler
        Get
            Return myinst
        End Get
        Set(ByVal value As Avisering.avimarginaler)
            myinst = value
        End Set
    End Property
    Property avi() As Avisering.avi
        Get
            Return curravi
        End Get
        Set(ByVal value As Avisering.avi)
            curravi = value
        End Set
    End Property
    

    Property påm() As Avisering.påmin
        Get
            Return currpåm
        End Get
        Set(ByVal value As Avisering.påmin)
            currpåm = value
        End Set
    End Property

    ''' <summary>
    ''' Walks currbatch.avier in order, with x counting the notices. Notices 1 to 3 fill SubReport,
    ''' SubReport1 and SubReport2. With fewer than three notices, the unused slots keep whatever
    ''' report they already had. If the batch is Nothing, the For Each throws.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim tab = Chr(13) + Chr(10)
        Me.mycl.Conn = Dalrorio.DalrorioMDI.connobj
        mycl.progsetting = Dalrorio.DalrorioMDI.progsetting
        Dim pgocrkäll As pgocrkort
        Dim x As Integer = 1
        Dim ua As Double
        Dim tmpavmarg As Avisering.avimarginaler
        For Each curavs As Avisering.avi In currbatch.avier
            If x = 1 Then
                pgocrkäll = New pgocrkort
                pgocrkäll.Label37.Text = "1"
                ' The slot number label is made visible only for two particular company names;
                ' otherwise its visibility stays as pgocrkort leaves it.
                If Me.progsetting.company = "Lindvik Bostäder KB" Or Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    pgocrkäll.Label37.Visible = True
                End If
                If Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    ' For one company the label shows the month of the notice's from date instead,
                    ' so a March date gives "3".
                    pgocrkäll.Label37.Text = CDate(curavs.from).Month
                End If
                pgocrkäll.conn = Dalrorio.DalrorioMDI.connobj
                pgocrkäll.progsetting = Me.progsetting
                pgocrkäll.avi = curavs
                ' A new margin object is built for each slot, and that slot's pair is always
                ' written into avix1/aviy1. As a result, pgocrkort reads the same fields whichever
                ' slot it fills.
                tmpavmarg = New Avisering.avimarginaler
                tmpavmarg.avix1 = inst.avix1
                tmpavmarg.aviy1 = inst.aviy1
                pgocrkäll.marginaler = tmpavmarg
                Me.SubReport.Report = pgocrkäll
            ElseIf x = 2 Then
                pgocrkäll = New pgocrkort
                pgocrkäll.Label37.Text = "2"
                If Me.progsetting.company = "Lindvik Bostäder KB" Or Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    pgocrkäll.Label37.Visible = True
                End If
                If Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    pgocrkäll.Label37.Text = CDate(curavs.from).Month
                End If
                pgocrkäll.conn = Dalrorio.DalrorioMDI.connobj
                pgocrkäll.progsetting = Me.progsetting
                pgocrkäll.avi = curavs
                tmpavmarg = New Avisering.avimarginaler
                ' The second slot moves the second margin pair into the first-pair fields.
                tmpavmarg.avix1 = inst.avix2
                tmpavmarg.aviy1 = inst.aviy2
                pgocrkäll.marginaler = tmpavmarg
                Me.SubReport1.Report = pgocrkäll
            ElseIf x = 3 Then
                pgocrkäll = New pgocrkort
                pgocrkäll.Label37.Text = "3"
                If Me.progsetting.company = "Lindvik Bostäder KB" Or Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    pgocrkäll.Label37.Visible = True
                End If
                If Me.progsetting.company = "Norrmark Hyreshus HB" Then
                    pgocrkäll.Label37.Text = CDate(curavs.from).Month
                End If
                pgocrkäll.conn = Dalrorio.DalrorioMDI.connobj
                pgocrkäll.progsetting = Me.progsetting
                pgocrkäll.avi = curavs
                tmpavmarg = New Avisering.avimarginaler
                ' The third slot likewise uses the third pair.
                tmpavmarg.avix1 = inst.avix3
                tmpavmarg.aviy1 = inst.aviy3
                pgocrkäll.marginaler = tmpavmarg
                Me.SubReport2.Report = pgocrkäll
            End If
            ' x keeps counting past 3, so a fourth or later notice matches no branch and gets no
            ' slot.
            x = x + 1
        Next
    End Sub
End Class
