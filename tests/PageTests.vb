' Calls the site that ./run test serves, on the rows of data.sql; each test's client has its own session.
Public Class PageTests
    ''' <summary>
    ''' HttpClientHandler keeps cookies by default, so the session cookie set by the sign-in call
    ''' goes with later calls from the same client.
    ''' </summary>
    Private ReadOnly client As New Net.Http.HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    ''' <summary>
    ''' Blocks on the request and fails the test on any other status before the caller reads the
    ''' body.
    ''' </summary>
    Private Function GetReply(ByVal path As String, ByVal status As Integer) As Net.Http.HttpContent
        Dim response = client.GetAsync(path).Result
        Assert.Equal(status, CInt(response.StatusCode))
        Return response.Content
    End Function

    <Fact>
    Public Sub PageRendersThemedForm()
        Dim body = GetReply("lc.aspx", 200).ReadAsStringAsync().Result
        Assert.Contains("id=""form1""", body)
        Assert.Contains("App_Themes/bank_theme1/bank_theme1.css", body)
    End Sub

    <Theory>
    <InlineData("getnotifications", "newer of account 1.*older of account 1")>
    <InlineData("getevents&year=2026&month=12", "early December of account 1.*late December of account 1")>
    Public Sub ReplyHasTheAccountsRowsInOrder(ByVal param As String, ByVal rows As String)
        ' Stores account 1 and the branch name in the session; the branch name must match a
        ' connectionStrings entry for the data call to reach a database.
        GetReply("signin.axd?account=1&branch=BranchConnectionString", 200)
        Dim content = GetReply("lc.aspx?param=" & param, 200)
        Assert.Equal("text/plain", content.Headers.ContentType.MediaType)
        ' A missing Expires header gives Nothing here, which Assert.True fails as well.
        Assert.True(content.Headers.Expires < DateTimeOffset.Now)
        Dim body = content.ReadAsStringAsync().Result
        ' The body must be one "Table" array; the rows pattern's ".*" makes the first row named
        ' appear before the second.
        Assert.Matches("^{""Table"":\[{.*" & rows & ".*}\]}$", body)
        Assert.DoesNotContain("account 2", body)
        Assert.DoesNotContain("November", body)
    End Sub

    ''' <summary>
    ''' This client never signs in, so its session holds no account or branch.
    ''' </summary>
    <Fact>
    Public Sub DataCallWithoutSignInAnswersItsMessage()
        ' The exception's message alone, not the host's error page.
        Assert.DoesNotContain("<", GetReply("lc.aspx?param=getnotifications", 500).ReadAsStringAsync().Result)
    End Sub
End Class
