''' <summary>
''' The registration details the start reads from the registry (Dalrorio\Användarinformation):
''' user name, company and product id. It holds them only; the licence check reads them itself.
''' </summary>
Public Class registerinfo
    Public Property username As String = ""
    Public Property company As String = ""
    Public Property productid As String = ""
End Class
