''' <summary>
''' Wraps a Fastighet and a Fastägare so that one object can serve as a list entry whose display
''' text comes from ToString. ToString uses the Fastighet first, giving " - " then its Nr, a comma
''' and its Namn. With no Fastighet it gives the Fastägare's Namn, and with neither it gives
''' "[Alla]".
''' </summary>
Public Class cb_item
    Sub New(ByVal fa As Fastighet, ByVal äg As Fastägare)
        Me.fa = fa
        Me.äg = äg
    End Sub
    Overrides Function ToString() As String
        If fa IsNot Nothing Then
            Return " - " & fa.Nr & ", " & fa.Namn
        ElseIf äg IsNot Nothing Then
            Return äg.Namn
        Else
            Return "[Alla]"
        End If
    End Function
    Private myfa As Fastighet
    Property fa() As Fastighet
        Get
            Return myfa
        End Get
        Set(ByVal Value As Fastighet)
            myfa = Value
        End Set
    End Property
    Private myäg As Fastägare
    Property äg() As Fastägare
        Get
            Return myäg
        End Get
        Set(ByVal Value As Fastägare)
            myäg = Value
        End Set
    End Property
End Class
