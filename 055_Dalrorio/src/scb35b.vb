Namespace scb35b

    ''' <summary>
    ''' The statistics service's consumer price index (KPI) query, as minahyresgäster calls it: one
    ''' series per base year, answered as the service's JSON text (rows "key" [year-month] and
    ''' "values"). The service address is the setting Dalrorio/KPI/Tjänst (by default this machine, the web stand-in stubs/WebApiStandIn).
    ''' </summary>
    Public Class GetKPI
        Public Url As String = GetSetting("Dalrorio", "KPI", "Tjänst", "http://127.0.0.1:8780/kpi")

        Public Function hämtaKPI(ByVal basår As Integer) As String
            Dim fråga As String = "{""query"":[{""code"":""Basår"",""selection"":{""filter"":""item"",""values"":[""" & basår & """]}}],""response"":{""format"":""json""}}"
            Using w As New System.Net.WebClient
                w.Encoding = System.Text.Encoding.UTF8
                w.Headers(System.Net.HttpRequestHeader.ContentType) = "application/json"
                Return w.UploadString(Url, "POST", fråga)
            End Using
        End Function
    End Class

End Namespace
