' A data-entry dialog whose eight text fields each turn an amber shade (224, 180, 81) while they
' have focus and go back to white when they lose it, so the field being edited stands out. On
' load, the form and its two buttons take their colour from Hämtafärg(1). Button1 closes the form
' with OK and Button2 with Cancel, which tells the opener whether to use the entered values.
' Cancelfrm keeps a flag that outside code can set and read.
Partial Public Class AddÄgare

    ''' <summary>
    ''' Backing field for Cancelfrm. As a Boolean it starts as False until something sets it.
    ''' </summary>
    Private MyCancelfrm As Boolean
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Builds a new Class1 and calls Hämtafärg(1) once for each control, so the form and both
    ''' buttons get the same colour on every load.
    ''' </summary>
    Private Sub AddÄgare_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myfärg As New Class1
        Me.BackColor = myfärg.Hämtafärg(1)
        Me.Button1.BackColor = myfärg.Hämtafärg(1)
        Me.Button2.BackColor = myfärg.Hämtafärg(1)


    End Sub

    ''' <summary>
    ''' Reads and writes MyCancelfrm directly, with no check and no side effect.
    ''' </summary>
    Public Property Cancelfrm() As Boolean
        Get
            Return MyCancelfrm
        End Get
        Set(ByVal Value As Boolean)
            MyCancelfrm = Value
        End Set
    End Property

    ''' <summary>
    ''' Each LostFocus handler puts the white background back, undoing the matching GotFocus
    ''' highlight.
    ''' </summary>
    Private Sub Adress_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Adress.LostFocus
        Adress.BackColor() = Color.White
    End Sub

    Private Sub Epost_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Epost.LostFocus
        Epost.BackColor() = Color.White
    End Sub

    Private Sub Namn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Namn.LostFocus
        Namn.BackColor() = Color.White
    End Sub

    Private Sub Orgnummer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Orgnummer.LostFocus
        Orgnummer.BackColor() = Color.White
    End Sub

    Private Sub Ort_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ort.LostFocus
        Ort.BackColor() = Color.White
    End Sub


    Private Sub Postnr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Postnr.LostFocus
        Postnr.BackColor() = Color.White
    End Sub

    Private Sub Telefax_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Telefax.LostFocus
        Telefax.BackColor() = Color.White
    End Sub

    Private Sub Telefon_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Telefon.LostFocus
        Telefon.BackColor() = Color.White
    End Sub

    ''' <summary>
    ''' Each GotFocus handler sets the same fixed amber colour, so only the focused field is tinted.
    ''' </summary>
    Private Sub Adress_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Adress.GotFocus
        Adress.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Telefon_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Telefon.GotFocus
        Telefon.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Telefax_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Telefax.GotFocus
        Telefax.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Postnr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Postnr.GotFocus
        Postnr.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Ort_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ort.GotFocus
        Ort.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Orgnummer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Orgnummer.GotFocus
        Orgnummer.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Namn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Namn.GotFocus
        Namn.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub

    Private Sub Epost_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Epost.GotFocus
        Epost.BackColor() = Color.FromArgb(224, 180, 81)

    End Sub
    ''' <summary>
    ''' DialogResult is set before Close, so a caller that opened the form with ShowDialog gets OK
    ''' back as the result.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Does the same as Button1 but returns Cancel, so the caller can ignore what was typed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

End Class
