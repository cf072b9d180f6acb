''' <summary>
''' Holds a rental object, a property and an ADODB connection, which the caller supplies through the
''' three properties. The class does not open or close the connection. On every resize, ListView9 is
''' set 47 pixels shorter than the window, so a 400-pixel-high window gets a 353-pixel list. Visa
''' tests RadioButton1, 2, 5 and 6 in that order, and only the first checked button counts.
''' </summary>
Public Class felobes
    Private myho As cl_skapa.hyresobjekt
    Private myfa As cl_skapa.Fastighet
    Private myconn As ADODB.Connection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub felobes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ListView9.Height = Me.Height - 47
    End Sub
    Public Property hyresobjekt() As cl_skapa.hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho = Value
        End Set
    End Property
    Public Property fastighet() As cl_skapa.Fastighet
        Get
            Return myfa
        End Get
        Set(ByVal Value As cl_skapa.Fastighet)
            myfa = Value
        End Set
    End Property
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property
    Public Sub Visa()
        If RadioButton1.Checked = True Then
        ElseIf RadioButton2.Checked = True Then
        ElseIf RadioButton5.Checked = True Then
        ElseIf RadioButton6.Checked = True Then
        End If

    End Sub
End Class
