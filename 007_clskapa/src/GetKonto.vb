' Dialog form that records whether the user confirmed or cancelled, then hides rather than closes,
' so the caller can still read Cancelfrm; on load it takes its colors from Class1.
Imports Adint

Partial Public Class GetKonto

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private mycancelfrm As Boolean

    Public Property Cancelfrm() As Boolean
        Get
            Return mycancelfrm
        End Get
        Set(ByVal value As Boolean)
            mycancelfrm = value
        End Set
    End Property

    ''' <summary>
    ''' Button2 cancels and Button1 confirms; hiding keeps the instance and its Cancelfrm value
    ''' alive for the caller.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        mycancelfrm = True
        Me.Hide()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        mycancelfrm = False
        Me.Hide()
    End Sub

    Private Sub GetKonto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cl As New Class1
        Me.BackColor = cl.Hämtafärg(2)
        Button1.BackColor = cl.Hämtafärg(1)
        Button2.BackColor = cl.Hämtafärg(1)
    End Sub
End Class
