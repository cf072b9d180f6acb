''' <summary>
''' Tracks a yes/no setting, exposed as visaalla, through two radio buttons: RadioButton1 sets it
''' True and RadioButton2 sets it False. Populate passes a selection string to
''' cl_skapa.Class1.GetValues and then uses the returned orgpers value to check one of the buttons.
''' Checking a button fires its CheckedChanged handler, which then updates the shared field.
''' </summary>
Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl
    Dim myvisaalla As Boolean

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)

        Dim P1 As New cl_skapa.Class1

        Dim fakid1 As Long = -2
        Dim fakid2 As Long = -2
        Dim koncernkoll As Long = -2
        Dim brfkoll As Long = -2
        Dim datum As String = Now.ToShortDateString
        Dim visuellt As String = ""
        Dim namn As String = ""
        Dim orgpers As Integer = 0
        Dim varnr As Long = 0
        Dim nummer As Long = 0
        Dim col5 As Collection = Nothing
        Dim col2 As Collection = Nothing
        Dim f1 As Boolean = False
        Dim avsluta As Boolean = False

        ' Of the values handed to GetValues, only orgpers is read afterwards.
        P1.GetValues(selektion, fakid1, fakid2, koncernkoll, brfkoll, datum, visuellt, namn, orgpers, nummer, varnr, col5, col2, f1, avsluta)

        ' Here 1 checks RadioButton1 and 2 checks RadioButton2, while zero or below falls back to
        ' RadioButton1. Any value above 2 leaves both buttons as they were.
        If orgpers > 0 Then
            If orgpers = 1 Then
                RadioButton1.Checked = True
            End If
            If orgpers = 2 Then
                RadioButton2.Checked = True
            End If
        Else
            RadioButton1.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Setting this changes only the field and does not check either button, so a later button
    ''' change overwrites it.
    ''' </summary>
    Public Property visaalla() As Boolean
        Get
            visaalla = myvisaalla
        End Get
        Set(ByVal myvalue As Boolean)
            myvisaalla = myvalue
        End Set
    End Property

    ''' <summary>
    ''' Each handler acts only when its own button becomes checked and ignores the unchecking of the
    ''' other, so the flag follows whichever button ends up checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            myvisaalla = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            myvisaalla = False
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
