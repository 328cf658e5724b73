''' <summary>015 CustomAuthentication: the identity is the visitor's address unless signed in by forms.</summary>
Public Class CustomAuthenticationTests
    <Fact>
    Public Sub TheIdentityIsTheAddressThenTheSignedInUserThenTheAddressAgain()
        Const page = "015_CustomAuthentication/default.aspx"
        Dim browser As New Browser()
        ' The page writes the identity name ahead of its html, so the body starts with it; a
        ' visitor who is not signed in is known by the local address 127.0.0.1.
        Assert.StartsWith("127.0.0.1<html>", browser.Get(page))
        Assert.Contains("SignIn1_UsernameTextBox", browser.Html)

        browser.SignIn(page, "demouser", "demopass")
        Assert.StartsWith("demouser<html>", browser.Html)
        Assert.Contains(">demouser</span>", browser.Html)

        ' Signing out drops the forms identity, and the page falls back to the address.
        browser.SignOut()
        Assert.StartsWith("127.0.0.1<html>", browser.Html)
        Assert.Contains("SignIn1_UsernameTextBox", browser.Html)
    End Sub
End Class
