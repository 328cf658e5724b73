Imports System.Text.RegularExpressions

''' <summary>010 ListUsers: the default page counts anonymous sessions and lists signed-in users.</summary>
Public Class ListUsersTests
    Private Const Page = "010_ListUsers/Default.aspx"

    Private Shared Function Anonymous(browser As Browser) As Integer
        ' CInt throws when the label is missing, which fails the test rather than giving a count.
        Return CInt(Regex.Match(browser.Html, "id=""AnonymousUsersLabel"">(\d+)<").Groups(1).Value)
    End Function

    Private Shared Function SignedIn(browser As Browser) As String
        ' Joining the list items with commas lets one assertion compare whole lists; no items give
        ' an empty string.
        Return String.Join(",", Regex.Matches(browser.Html, "<li>([^<]*)</li>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
    End Function

    ''' <summary>
    ''' The server counts sessions from every client, so each count is taken relative to the one a
    ''' first browser saw. The visitor's new session adds one, a wrong password leaves it anonymous,
    ''' and signing in as guest moves it from the count to the list.
    ''' </summary>
    <Fact>
    Public Sub SigningInMovesAVisitorFromTheCountToTheListAndSigningOutMovesItBack()
        Dim first As New Browser()
        first.Get(Page)
        Dim before = Anonymous(first)
        Dim users = SignedIn(first)

        Dim visitor As New Browser()
        visitor.Get(Page)
        Assert.Equal(before + 1, Anonymous(visitor))

        visitor.SignIn(Page, "demouser", "wrong")
        Assert.Equal(before + 1, Anonymous(visitor))
        Assert.Equal(users, SignedIn(visitor))

        visitor.SignIn(Page, "guest", "guestpass")
        Assert.Equal(before, Anonymous(visitor))
        Assert.Contains("<li>guest</li>", visitor.Html)

        visitor.SignOut()
        Assert.Equal(before + 1, Anonymous(visitor))
        Assert.Equal(users, SignedIn(visitor))
    End Sub

    <Fact>
    Public Sub SigningInAgainFromASecondTabCountsTheVisitorOnce()
        Dim visitor As New Browser()
        visitor.Get(Page)
        Dim before = Anonymous(visitor)
        ' Keeping the first page's html stands for a second tab still showing the sign-in form,
        ' with the hidden fields it was served with.
        Dim secondTab = visitor.Html

        visitor.SignIn(Page, "guest", "guestpass")
        visitor.Html = secondTab
        ' The old form signs in as demouser while the session is already signed in as guest. The
        ' visitor then leaves the count once (before - 1) and guest leaves the list, rather than
        ' being counted twice.
        visitor.PostBack("SignIn1$SignInButton", "SignIn1$UsernameTextBox", "demouser", "SignIn1$PasswordTextBox", "demopass")
        Assert.Equal(HttpStatusCode.OK, visitor.Status)
        Assert.Contains("Signed in as <span id=""SignIn1_UsernameLabel"">demouser</span>", visitor.Html)
        Assert.Equal(before - 1, Anonymous(visitor))
        Assert.DoesNotContain("<li>guest</li>", visitor.Html)
        visitor.SignOut()
        Assert.Equal(before, Anonymous(visitor))
    End Sub
End Class
