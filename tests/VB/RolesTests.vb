''' <summary>012 Roles: the moderators folder opens by the roles that BusinessLogic gives.</summary>
Public Class RolesTests
    ''' <summary>
    ''' Only demouser opens the folder; guest and a visitor who is not signed in are both refused. A
    ''' refusal lands on 012_Roles/Default.aspx, whose sign-in box serves as the sign-in page, with
    ''' the refused path as ReturnUrl.
    ''' </summary>
    <Theory>
    <InlineData("demouser", "demopass", True)>
    <InlineData("guest", "guestpass", False)>
    <InlineData(Nothing, Nothing, False)>
    Public Sub OnlyModeratorsOpenTheModeratorsFolder(user As String, password As String, opens As Boolean)
        Dim browser As New Browser()
        If user IsNot Nothing Then
            browser.SignIn("012_Roles/Default.aspx", user, password)
            Assert.Contains(">" & user & "</span>", browser.Html)
        End If
        browser.Get("012_Roles/moderators/Default.aspx")
        Assert.Equal(opens, browser.Html.Contains("Moderators only."))
        If Not opens Then
            Assert.Equal("/012_Roles/Default.aspx", browser.Url.AbsolutePath)
            Assert.Contains("ReturnUrl=%2f012_Roles%2fmoderators%2fDefault.aspx", browser.Url.Query, StringComparison.OrdinalIgnoreCase)
        End If
    End Sub
End Class
