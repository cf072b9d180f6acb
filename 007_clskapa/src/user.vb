''' <summary>
''' A program user (Användare table): the logged-in user is progsettings.CurrentUser, the users are
''' kept in userColl. ID 0 means a user not yet stored.
''' </summary>
Public Class user
    Public Property ID As Long
    Public Property Namn As String = ""
    Public Property Usernamn As String = ""
    Public Property password As String = ""
    Public Property epost As String = ""
    Public Property admin As Boolean
    Public Property inloggad As Boolean
    Public Property baraläs As Boolean
    Public Property utloggningstid As Integer
    Public Property Meddelande As String = ""
    Public Property Meddelandefrån As Long
    Public Property rights As rights

    Public Overrides Function ToString() As String
        Return Namn
    End Function
End Class
