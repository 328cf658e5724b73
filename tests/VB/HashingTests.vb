''' <summary>
''' Posts a password, including the empty one, to the 013 page and checks that the page shows the
''' expected MD5 and SHA1 digests in upper-case hex after their labels.
''' </summary>
Public Class HashingTests
    <Theory>
    <InlineData("password", "MD5: 5F4DCC3B5AA765D61D8327DEB882CF99", "SHA1: 5BAA61E4C9B93F3F0682250B6CF8331B7EE68FD8")>
    <InlineData("", "MD5: D41D8CD98F00B204E9800998ECF8427E", "SHA1: DA39A3EE5E6B4B0D3255BFEF95601890AFD80709")>
    Public Sub GenerateHashesShowsTheMd5AndSha1OfThePassword(password As String, md5 As String, sha1 As String)
        Dim browser As New Browser()
        browser.Get("013_Hashing/Default.aspx")
        browser.PostBack("", "PasswordTextBox", password, "GenerateHashes", "Generate hashes")
        Assert.Contains(md5, browser.Html)
        Assert.Contains(sha1, browser.Html)
    End Sub
End Class
