' Runs a local HTTP test server and checks what the HomeQ5, eavt35 and JalroNex client classes
' send to it. WebStandInFixture starts the server.py script with python3 on a local port and waits
' until the port accepts connections. It then points HOMEQ_URL and EAVTAL_URL at that address, so
' the clients reach the server when the tests call them. Each test makes its call, then reads back
' the requests the server recorded through Received. xUnit shares one fixture across all
' BridgeTests, so recorded requests pile up from test to test; assertions therefore take the
' Last() match, or compare counts taken before and after a call.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>Starts the web stand-in server (stubs/WebApiStandIn/server.py) on a free local port
''' and points the HomeQ and e-signing clients at it through their settings.</summary>
Public Class WebStandInFixture
    Implements IDisposable

    ''' <summary>
    ''' Scheme, loopback host and port, with no trailing slash; request paths such as "/_requests"
    ''' are appended to it directly.
    ''' </summary>
    Public ReadOnly BaseUrl As String
    Private ReadOnly proc As Process

    Public Sub New()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "stubs", "WebApiStandIn", "server.py"))
            ' The base directory ends with a separator, and GetDirectoryName("/a/b/") returns
            ' "/a/b" itself; trimming first makes each pass climb one real level.
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        ' The script path is quoted so a directory with spaces stays one argument, and the port is
        ' the script's second argument; UseShellExecute False starts python3 directly.
        proc = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(dir, "stubs", "WebApiStandIn", "server.py") & """ " & port) With {.UseShellExecute = False})
        BaseUrl = "http://127.0.0.1:" & port
        ' Polls up to 100 times, 100 ms apart (about 10 s); a plain TCP connect that succeeds is
        ' taken as the server being ready. If it never succeeds, the loop ends quietly and the
        ' first request of a test fails instead.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' The variables are set for the whole test process, after the server is reachable, so
        ' every client created later in any test picks them up.
        Environment.SetEnvironmentVariable("HOMEQ_URL", BaseUrl)
        Environment.SetEnvironmentVariable("EAVTAL_URL", BaseUrl)
    End Sub

    ''' <summary>The requests the server received for a method and path.</summary>
    Public Function Received(method As String, path As String) As List(Of JObject)
        ' "/_requests" yields a JSON array of every request since the server started; each entry
        ' has method, path, headers and the body as text, which callers parse again. UTF-8 keeps
        ' names like "Björken 3" intact.
        Dim all As JArray = JArray.Parse(New WebClient With {.Encoding = Text.Encoding.UTF8}.DownloadString(BaseUrl & "/_requests"))
        ' Method and path are compared exactly, case-sensitively, and the path includes any query
        ' string (see "/authenticate?webticket=true"); array elements that aren't objects are
        ' skipped.
        Return all.OfType(Of JObject).Where(Function(r) r("method").ToString() = method AndAlso r("path").ToString() = path).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill is called only while the process still runs.
        If Not proc.HasExited Then proc.Kill()
    End Sub
End Class

Public Class BridgeTests
    Implements IClassFixture(Of WebStandInFixture)

    Private ReadOnly srv As WebStandInFixture

    Public Sub New(fixture As WebStandInFixture)
        srv = fixture
    End Sub

    ' Publish a vacant object to HomeQ as 055 frmUppsägning.SäguppAvtal does: the estate, then its apartment.
    <Fact>
    Public Sub HomeQ_creates_estate_and_apartment_with_their_data()
        Dim homeq As New HomeQ5.Class1
        Dim auth As New HomeQ5.Models.Records.Authentication("hyresvärd", "hemligt")
        Dim svar = homeq.SkapaFastighet(New HomeQ5.Models.Records.Estate("Björken 3", "Västerås"), auth)
        Assert.True(svar.id > 0)
        ' The empty positions leave those optional parameters at their defaults; the asserts below
        ' check street, zip code, a rent of 6200 and apartment number "1102" in the posted body.
        Dim apart As New HomeQ5.Models.Records.Apartment(svar.id, "Storgatan", "12", "72211", 1, 1,,, 1, 0, 54.5, 6200, , "1102", "Lgh 1102")
        Dim svar2 = homeq.SkapaHyresobjekt(svar.id, apart, auth)
        Assert.True(svar2.id > 0)

        ' Last() picks this test's request, because earlier tests in the class posted to the same
        ' path on the same server.
        Dim est As JObject = JObject.Parse(srv.Received("POST", "/api/v4/estate").Last()("body").ToString())
        Assert.Equal("Björken 3", est("legal_name").ToString())
        Assert.Equal("Västerås", est("city").ToString())
        Dim ap As JObject = JObject.Parse(srv.Received("POST", "/api/v4/apartment").Last()("body").ToString())
        Assert.Equal(svar.id, CInt(ap("estate")))
        Assert.Equal("Storgatan", ap("street").ToString())
        Assert.Equal("72211", ap("zip_code").ToString())
        Assert.Equal(6200.0, CDbl(ap("rent")))
        Assert.Equal("1102", ap("apartment_number").ToString())
        ' The apartment request must carry a Bearer token in its Authorization header.
        Assert.StartsWith("Bearer ", srv.Received("POST", "/api/v4/apartment").Last()("headers")("Authorization").ToString())
    End Sub

    ' An estate with the same name and town is not created twice: its existing id comes back.
    <Fact>
    Public Sub HomeQ_reuses_an_existing_estate()
        Dim homeq As New HomeQ5.Class1
        Dim auth As New HomeQ5.Models.Records.Authentication("hyresvärd", "hemligt")
        Dim first = homeq.SkapaFastighet(New HomeQ5.Models.Records.Estate("Linden 7", "Köping"), auth)
        ' The POST count is taken between the two calls; an unchanged count afterwards shows that
        ' the second call found the estate without posting it again.
        Dim posts As Integer = srv.Received("POST", "/api/v4/estate").Count
        Dim again = homeq.SkapaFastighet(New HomeQ5.Models.Records.Estate("Linden 7", "Köping"), auth)
        Assert.Equal(first.id, again.id)
        Assert.Equal(posts, srv.Received("POST", "/api/v4/estate").Count)
    End Sub

    ' Send an agreement for e-signing as 055 frm_minaobjekt does; the reply comes back.
    <Fact>
    Public Sub Eavtal_sends_agreement_and_returns_reply()
        Dim eavtal As New eavt35.Class1
        Dim inst As New eavt35.Inställningar With {.accessKey = "nyckel", .accountId = "konto1", .name = "hyresavtal.pdf", .type = "FREE_TEXT", .expireIn = "14"}
        Dim parties As New eavt35.Parties With {.companies = New List(Of eavt35.Company), .privates = New List(Of eavt35.Hyresgäst)}
        parties.companies.Add(New eavt35.Company With {.orgNo = "556677-8899", .email = "ag@example.org", .firstName = "Eva", .lastName = "Ek"})
        parties.privates.Add(New eavt35.Hyresgäst With {.personNo = "19800101-1234", .firstName = "Anna", .lastName = "Svensson", .email = "anna@example.org"})
        ' The attachment travels as Base64 text, and the test checks that the same string reaches
        ' the request body unchanged.
        Dim data As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("%PDF avtal"))
        Dim atts As New List(Of eavt35.Attachment) From {New eavt35.Attachment With {.name = "hyresavtal.pdf", .optType = "ATTACH", .data = data}}

        Dim reply As String = eavtal.SkickaEavtal(atts, parties, inst)

        Assert.Contains("referenceNumber", reply)
        Dim sent As JObject = srv.Received("POST", "/v2/agreements.json").Last()
        ' The access key from the settings must arrive as an HTTP header named accessKey.
        Assert.Equal("nyckel", sent("headers")("accessKey").ToString())
        Dim body As JObject = JObject.Parse(sent("body").ToString())
        Assert.Equal(data, body("attachments")(0)("data").ToString())
        Assert.Equal("19800101-1234", body("parties")("privates")(0)("personNo").ToString())
        Assert.Equal("556677-8899", body("parties")("companies")(0)("orgNo").ToString())
    End Sub

    ' A rejected agreement returns the service's field-error messages, joined with ";".
    <Fact>
    Public Sub Eavtal_rejected_returns_field_errors()
        Dim eavtal As New eavt35.Class1
        ' An empty name and a tenant without e-mail make the server reject the agreement; the
        ' expected reply holds the two messages in that order.
        Dim inst As New eavt35.Inställningar With {.accessKey = "nyckel", .accountId = "konto1", .name = ""}
        Dim parties As New eavt35.Parties With {.privates = New List(Of eavt35.Hyresgäst) From {New eavt35.Hyresgäst With {.firstName = "Utan", .lastName = "Epost"}}}
        Dim reply As String = eavtal.SkickaEavtal(New List(Of eavt35.Attachment), parties, inst)
        Assert.Equal("Namn saknas;E-post saknas", reply)
    End Sub

    ' Sign in to the document service as JalroNex.Class1 does before opening a contract: the server reads back the
    ' user name and password as typed, also when they hold characters that a form body gives a meaning.
    <Fact>
    Public Sub JalroNex_login_sends_user_and_password_as_typed()
        ' The password holds &, =, + and %, which in a form body would separate fields, split name
        ' from value, stand for a space and start an escape; the user name holds a +.
        Dim lf As New JalroNex.LoginForm("anna.berg+hyra@exempel.se", "hemligt&1=2+3%", srv.BaseUrl)
        lf.Login()
        Dim body As String = srv.Received("POST", "/authenticate?webticket=true").Last()("body").ToString()
        ' Decodes the body as a form: pairs split on &, name from value on =, + turned into a
        ' space before unescaping. Only a client that escapes all four characters (for example +
        ' as %2B) gets "hemligt&1=2+3%" back intact.
        Dim fält As Dictionary(Of String, String) = body.Split("&"c).Select(Function(p) p.Split("="c)).ToDictionary(Function(p) p(0), Function(p) Uri.UnescapeDataString(p(1).Replace("+", " ")))
        Assert.Equal("anna.berg+hyra@exempel.se", fält("username"))
        Assert.Equal("hemligt&1=2+3%", fält("password"))
    End Sub
End Class
