''' <summary>
''' Requests the page from the site that ./start serves, without following redirects.
''' </summary>
Public Class SamlPageTests

    Private Const PageUrl As String = "http://127.0.0.1:8080/logins/saml.aspx"

    ''' <summary>
    ''' Redirects are not followed, so the test sees the 302 and its Location rather than the
    ''' identity provider's own response.
    ''' </summary>
    Private Shared ReadOnly client As New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False})

    ''' <summary>
    ''' The path climbs from the test output folder to src/web.config, so the expected values come
    ''' from the same settings the site copies into the session.
    ''' </summary>
    Private Shared ReadOnly config As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/web.config"))

    Private Shared Function Setting(ByVal name As String) As String
        ' The first add element anywhere in the file whose key matches wins; First throws if no
        ' add element has that key.
        Return config...<add>.First(Function(add) add.@key = name).@value
    End Function

    <Fact>
    Public Sub FirstRequestRedirectsToTheIdentityProviderWithAFreshAuthnRequest()
        Dim prefix As String = Setting("idp_sso_target_url") & "?SAMLRequest="
        Dim ids As New List(Of String)
        ' Two requests are made so their IDs can be compared at the end.
        For i As Integer = 1 To 2
            Dim response As HttpResponseMessage = client.GetAsync(PageUrl).Result
            Assert.Equal(HttpStatusCode.Found, response.StatusCode)
            Dim location As String = response.Headers.Location.OriginalString
            Assert.StartsWith(prefix, location)
            ' Decoding undoes the redirect step by step: strip the prefix, reverse the
            ' percent-encoding, Base64-decode, read as UTF-8, then parse the XML.
            Dim request As XElement = XElement.Parse(Text.Encoding.UTF8.GetString(Convert.FromBase64String(Uri.UnescapeDataString(location.Substring(prefix.Length)))))
            Assert.Equal("{urn:oasis:names:tc:SAML:2.0:protocol}AuthnRequest", request.Name.ToString())
            Assert.Equal(Setting("idp_sso_target_url"), request.@Destination)
            Assert.Equal(Setting("assertionConsumerServiceUrl"), request.@AssertionConsumerServiceURL)
            Assert.Equal(Setting("issuer"), request.Element(XName.Get("Issuer", "urn:oasis:names:tc:SAML:2.0:assertion")).Value)
            Assert.Matches("^\d{4}-\d\d-\d\dT\d\d:\d\d:\d\dZ$", request.@IssueInstant)
            ' An xs:ID must begin with an underscore or a letter, which is why the constructor
            ' puts an underscore before the GUID.
            Assert.Matches("^[_A-Za-z]", request.@ID)
            ids.Add(request.@ID)
        Next
        ' Different IDs show that each page hit builds a new AuthRequest.
        Assert.NotEqual(ids(0), ids(1))
    End Sub

    <Fact>
    Public Sub PostbackRendersTheEmptyFormWithoutRedirecting()
        ' Posting a __VIEWSTATE field makes ASP.NET treat the request as a postback, even when the
        ' value is empty.
        Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"__VIEWSTATE", ""}})
        Dim response As HttpResponseMessage = client.PostAsync(PageUrl, form).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Assert.Null(response.Headers.Location)
        Assert.Contains("id=""form1""", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub MarkupInTheQueryStringIsRefused()
        ' The query value decodes to <b>, which ASP.NET request validation refuses before the page
        ' code runs, so there is no redirect.
        Dim response As HttpResponseMessage = client.GetAsync(PageUrl & "?x=%3Cb%3E").Result
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        Assert.Null(response.Headers.Location)
        Assert.Contains("HttpRequestValidationException", response.Content.ReadAsStringAsync().Result)
    End Sub
End Class
