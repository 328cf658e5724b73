''' <summary>002 SignInControl and 003 PersistentCookies: the sign-in box on default.aspx.</summary>
Public Class SignInBoxTests
    ''' <summary>
    ''' Both sites host the same SignIn1 box, so each theory runs the same steps against each page.
    ''' </summary>
    Public Shared ReadOnly Pages As New TheoryData(Of String) From {"002_SignInControl/default.aspx", "003_PersistentCookies/Default.aspx"}

    <Theory, MemberData(NameOf(Pages))>
    Public Sub SignInShowsTheUserThenSignOutShowsTheFormAgain(page As String)
        Dim browser As New Browser()
        Assert.Contains("SignIn1_UsernameTextBox", browser.Get(page))
        Assert.DoesNotContain("Signed in as", browser.Html)

        browser.SignIn(page, "demouser", "demopass")
        Assert.Contains("Signed in as <span id=""SignIn1_UsernameLabel"">demouser</span>", browser.Html)
        Assert.Contains("SignIn1$SignOutButton", browser.Html)
        Assert.DoesNotContain("SignIn1_UsernameTextBox", browser.Html)

        browser.SignOut()
        Assert.Contains("SignIn1_UsernameTextBox", browser.Html)
        Assert.DoesNotContain("Signed in as", browser.Html)
        ' Signing out must also remove the forms cookie from the container, not just show the form
        ' again.
        Assert.Null(browser.Cookie(Browser.AuthCookie))
    End Sub

    <Theory>
    <InlineData("002_SignInControl/default.aspx", "demouser", "wrong", False)>
    <InlineData("002_SignInControl/default.aspx", "demo user!", "demopass", True)>
    <InlineData("003_PersistentCookies/Default.aspx", "demouser", "wrong", False)>
    <InlineData("003_PersistentCookies/Default.aspx", "demo user!", "demopass", True)>
    Public Sub AWrongPasswordOrARefusedUserNameDoesNotSignIn(page As String, user As String, password As String, refused As Boolean)
        Dim browser As New Browser()
        browser.SignIn(page, user, password)
        Assert.Contains("SignIn1_UsernameTextBox", browser.Html)
        Assert.DoesNotContain("Signed in as", browser.Html)
        Assert.Null(browser.Cookie(Browser.AuthCookie))
        ' Both cases stay signed out and leave no cookie; only the name with a space and "!" also
        ' shows the validation message, which a wrong password does not.
        Assert.Equal(refused, browser.Html.Contains("Letters and digits only"))
    End Sub

    <Fact>
    Public Sub PersistentCookiesLastSevenDaysAndSignInANewClient()
        Const page = "003_PersistentCookies/Default.aspx"
        Dim browser As New Browser()
        browser.SignIn(page, "demouser", "demopass")
        For Each name In {Browser.AuthCookie, "test"}
            Dim cookie = browser.Cookie(name)
            ' Both the forms cookie and the "test" cookie must expire seven days ahead, within a
            ' window of five minutes either side to allow for request time.
            Assert.InRange(cookie.Expires, Date.Now.AddDays(7).AddMinutes(-5), Date.Now.AddDays(7).AddMinutes(5))
        Next
        ' Page script cannot read the ticket.
        Assert.True(browser.Cookie(Browser.AuthCookie).HttpOnly)

        Dim later As New Browser()
        ' A fresh Browser holding only the two copied cookies is signed in on its first request,
        ' so the sign-in lives in the cookies rather than in a server session.
        later.Cookies.Add(browser.Cookie(Browser.AuthCookie))
        later.Cookies.Add(browser.Cookie("test"))
        Assert.Contains(">demouser</span>", later.Get(page))

        ' Signing out from the new client removes its forms cookie too.
        later.SignOut()
        Assert.Null(later.Cookie(Browser.AuthCookie))
        Assert.Contains("SignIn1_UsernameTextBox", later.Html)
    End Sub
End Class
