''' <summary>
''' An applicant's wishes (Sökande table): the tenant, the time it holds, wanted category, types,
''' area, rent and size, the priority and the registration fees of the two queues.
''' </summary>
Public Class sökande
    Public Property id As Long
    Public Property hyresgäst As hyresgäst
    Public Property inlagd As String = ""
    Public Property tom As String = "____-__-__"
    Public Property webönskemål As String = ""
    Public Property område As område
    Public Property kategori As Kategori
    Public Property typcoll As TypCollection
    Public Property maxhyra As Double
    Public Property minstorlek As Double
    Public Property prio As kyrkan_prio
    Public Property sk_regavgift_kö1_betald As String = ""
    Public Property sk_regavgift_kö2_betald As String = ""
    Public Property sk_regavgift_kö1namn As String = ""
    Public Property sk_regavgift_kö2namn As String = ""
End Class
