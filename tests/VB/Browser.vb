Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Requests pages from the running server as a browser would: keeps its cookies (unless told not
''' to), remembers the last page and posts it back with the page's hidden fields.
''' </summary>
Public Class Browser
    Public Const Site As String = "http://localhost/"
    ' The forms authentication cookie's name under Mono.
    Public Const AuthCookie As String = ".MONOAUTH"
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly client As HttpClient
    Public Property Url As Uri
    Public Property Html As String
    Public Property Status As HttpStatusCode

    Public Sub New(Optional keepCookies As Boolean = True, Optional followRedirects As Boolean = True, Optional userAgent As String = Nothing)
        Dim handler As New HttpClientHandler() With {.CookieContainer = Cookies, .UseCookies = keepCookies, .AllowAutoRedirect = followRedirects}
        client = New HttpClient(handler)
        If userAgent IsNot Nothing Then client.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", userAgent)
    End Sub

    Public Function [Get](path As String) As String
        Return Send(New HttpRequestMessage(HttpMethod.Get, New Uri(New Uri(Site), path)))
    End Function

    ''' <summary>Posts the last page's form back with __EVENTTARGET set and the given name, value pairs.</summary>
    Public Function PostBack(eventTarget As String, ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]*)""[^>]*? value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        form("__EVENTTARGET") = eventTarget
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form [^>]*action=""([^""]*)""").Groups(1).Value)
        Return Send(New HttpRequestMessage(HttpMethod.Post, New Uri(Url, action)) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    ''' <summary>Opens a page that hosts the SignIn user control as SignIn1 and signs in with it.</summary>
    Public Function SignIn(page As String, user As String, password As String) As String
        [Get](page)
        Return PostBack("SignIn1$SignInButton", "SignIn1$UsernameTextBox", user, "SignIn1$PasswordTextBox", password)
    End Function

    Public Function SignOut() As String
        Return PostBack("SignIn1$SignOutButton")
    End Function

    Public Function Cookie(name As String) As Cookie
        Return Cookies.GetCookies(New Uri(Site))(name)
    End Function

    Private Function Send(request As HttpRequestMessage) As String
        Using response = client.SendAsync(request).Result
            Url = response.RequestMessage.RequestUri
            Status = response.StatusCode
            Html = response.Content.ReadAsStringAsync().Result
        End Using
        Return Html
    End Function
End Class
