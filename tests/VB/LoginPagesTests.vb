''' <summary>001 FailedAuthorization and 006 MultipleLoginPages: a sign-in page per folder.</summary>
Public Class LoginPagesTests
    ''' <summary>
    ''' A refused request under admin goes to that folder's own signin.aspx. The ReturnUrl keeps the
    ''' original path and its query encoded, and case is ignored because the hex escapes may be
    ''' upper or lower case.
    ''' </summary>
    <Theory>
    <InlineData("001_FailedAuthorization")>
    <InlineData("006_MultipleLoginPages")>
    Public Sub AFolderWithItsOwnSignInPageGetsTheRefusedRequest(part As String)
        Dim browser As New Browser()
        browser.Get(part & "/admin/Default.aspx?a=1&b=2")
        Assert.Equal("/" & part & "/admin/signin.aspx", browser.Url.AbsolutePath)
        Assert.Equal("?ReturnUrl=%2f" & part & "%2fadmin%2fDefault.aspx%3fa%3d1%26b%3d2", browser.Url.Query, StringComparer.OrdinalIgnoreCase)
        Assert.Contains("Admin sign-in page", browser.Html)
    End Sub

    ''' <summary>
    ''' The members folder has no sign-in page of its own, so the root one answers; the two sites
    ''' show different text on it.
    ''' </summary>
    <Theory>
    <InlineData("001_FailedAuthorization", "Please sign in.")>
    <InlineData("006_MultipleLoginPages", "name=""UsernameTextBox""")>
    Public Sub AFolderWithoutOneGetsTheRootSignInPage(part As String, shown As String)
        Dim browser As New Browser()
        browser.Get(part & "/members/Default.aspx")
        Assert.Equal("/" & part & "/signin.aspx", browser.Url.AbsolutePath)
        Assert.Contains(shown, browser.Html)
    End Sub

    <Theory>
    <InlineData("001_FailedAuthorization", "Please sign in.")>
    <InlineData("006_MultipleLoginPages", "name=""UsernameTextBox""")>
    Public Sub ARefusedPageBesideTheRootSignInPageGetsItsForm(part As String, shown As String)
        ' Without following redirects, a further redirect would show as a non-OK status. The root
        ' sign-in page must answer the request itself even though its ReturnUrl names a refused
        ' page.
        Dim browser As New Browser(followRedirects:=False)
        browser.Get(part & "/signin.aspx?ReturnUrl=%2f" & part & "%2fDefault.aspx")
        Assert.Equal(HttpStatusCode.OK, browser.Status)
        Assert.Contains(shown, browser.Html)
    End Sub

    <Fact>
    Public Sub TheFormSignsInAndReturnsToTheRefusedPage()
        Dim browser As New Browser()
        browser.Get("006_MultipleLoginPages/members/Default.aspx")
        ' A wrong password leaves the browser on the same sign-in page with its form. The right
        ' one then returns to the members page that was refused.
        browser.PostBack("", "UsernameTextBox", "demouser", "PasswordTextBox", "wrong", "SignInButton", "Sign in")
        Assert.Equal("/006_MultipleLoginPages/signin.aspx", browser.Url.AbsolutePath)
        Assert.Contains("name=""UsernameTextBox""", browser.Html)

        browser.PostBack("", "UsernameTextBox", "demouser", "PasswordTextBox", "demopass", "SignInButton", "Sign in")
        Assert.Equal("/006_MultipleLoginPages/members/Default.aspx", browser.Url.AbsolutePath)
        Assert.Contains("Members page", browser.Html)
    End Sub

    <Fact>
    Public Sub ASignedInUserRefusedAPageGetsNotAuthorized()
        Dim browser As New Browser()
        browser.Get("006_MultipleLoginPages/members/Default.aspx")
        ' The sign-in made under 006 is still honoured under 001. There the guests folder refuses
        ' this user and sends them to NotAuthorized.aspx instead of a sign-in page.
        browser.PostBack("", "UsernameTextBox", "demouser", "PasswordTextBox", "demopass", "SignInButton", "Sign in")
        browser.Get("001_FailedAuthorization/guests/Default.aspx")
        Assert.Equal("/001_FailedAuthorization/NotAuthorized.aspx", browser.Url.AbsolutePath)
        Assert.Contains("not allowed to open that page", browser.Html)
    End Sub
End Class
