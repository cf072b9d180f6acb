''' <summary>
''' Names a responsible party. ToString prefers the user's Namn, then the external contact's Namn,
''' and falls back to the plain namn field.
''' </summary>
Public Class ansvarig
    Public användare As user = Nothing
    Public extern As extkontakt = Nothing
    Public namn As String = ""
    Public Overrides Function ToString() As String
        If Not Me.användare Is Nothing Then
            Return Me.användare.Namn
        ElseIf Not Me.extern Is Nothing Then
            Return Me.extern.Namn
        Else
            Return Me.namn
        End If
    End Function
End Class
