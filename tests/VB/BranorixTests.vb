Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>The Branorix controls on their example pages: 004 GACSpinBox, 014 StandardSpinBox, 009 MaskEdit.</summary>
Public Class BranorixTests
    ''' <summary>
    ''' With this agent string the 004 page renders the script version of its spin box; a Browser
    ''' without it gets the table version, as the first test checks.
    ''' </summary>
    Private Const IE6 = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1)"

    ''' <summary>
    ''' The pattern needs the text input's attributes in the order type, value, name, and returns an
    ''' empty string when nothing matches; the name is escaped because names inside a user control
    ''' hold "$".
    ''' </summary>
    Private Shared Function SpinValue(browser As Browser, Optional name As String = "Spin1_textbox") As String
        Return Regex.Match(browser.Html, "<input type=""text"" value=""([^""]*)""[^>]* name=""" & Regex.Escape(name) & """").Groups(1).Value
    End Function

    ''' <summary>
    ''' The range is 0 to 10 with a step of 3, so going up gives 3, 6, 9, and then 10, clamped at
    ''' the top. Going down from 10 gives 7, 4, 1, and then 0, where it stays.
    ''' </summary>
    <Fact>
    Public Sub GACSpinBoxArrowsStepWithinTheRangeInAnOrdinaryBrowser()
        Dim browser As New Browser()
        browser.Get("004_Branorix/Default.aspx")
        Assert.Contains("<table", browser.Html)
        Assert.DoesNotContain("spinbox.js", browser.Html)
        Assert.Equal("0", SpinValue(browser))
        For Each expected In {"3", "6", "9", "10", "10"}
            ' An image button click posts its name with ".x" and ".y" coordinates, so the two
            ' fields alone say which arrow was pressed. The current value is posted with them, as
            ' a browser would send it.
            browser.PostBack("", "Spin1_textbox", SpinValue(browser), "Spin1_imageup.x", "4", "Spin1_imageup.y", "4")
            Assert.Equal(expected, SpinValue(browser))
        Next
        ' Another control's postback keeps the unchanged value.
        browser.PostBack("", "Spin1_textbox", "10", "Submit", "Submit")
        Assert.Equal("10", SpinValue(browser))
        browser.PostBack("", "Spin1_textbox", SpinValue(browser), "Spin1_imagedown.x", "4", "Spin1_imagedown.y", "4")
        Assert.Equal("7", SpinValue(browser))
        For Each expected In {"4", "1", "0", "0"}
            browser.PostBack("", "Spin1_textbox", SpinValue(browser), "Spin1_imagedown.x", "4", "Spin1_imagedown.y", "4")
            Assert.Equal(expected, SpinValue(browser))
        Next
    End Sub

    ''' <summary>
    ''' A typed value inside the range is kept, one above it is clamped to the top (50 gives 10),
    ''' one below is clamped to 0 (-5 gives 0), and text that is not a number gives the minimum.
    ''' </summary>
    <Theory>
    <InlineData("004_Branorix/Default.aspx", "7", "7")>
    <InlineData("004_Branorix/Default.aspx", "50", "10")>
    <InlineData("004_Branorix/Default.aspx", "abc", "0")>
    <InlineData("014_Branorix/Default.aspx", "7", "7")>
    <InlineData("014_Branorix/Default.aspx", "-5", "0")>
    <InlineData("014_Branorix/Default.aspx", "abc", "0")>
    Public Sub ATypedValueIsKeptClampedOrSetToTheMinimum(page As String, typed As String, shown As String)
        Dim browser As New Browser()
        browser.Get(page)
        browser.PostBack("", "Spin1_textbox", typed, "Submit", "Submit")
        Assert.Equal(shown, SpinValue(browser))
    End Sub

    <Theory>
    <InlineData("004_Branorix/Default.aspx", IE6)>
    <InlineData("014_Branorix/Default.aspx", Nothing)>
    Public Sub SpinBoxesRenderTheScriptAndItsHandlers(page As String, userAgent As String)
        Dim browser As New Browser(userAgent:=userAgent)
        browser.Get(page)
        Assert.Contains("src='/aspnet_client/custom/spinbox.js'", browser.Html)
        ' The arguments are the box's client id, the minimum, the maximum and the step, with the
        ' quotes HTML-encoded as &#39;.
        Const args = "(&#39;Spin1_textbox&#39;, 0, 10, 3, false)"
        Assert.Contains("onclick=""return incrementValue" & args, browser.Html)
        Assert.Contains("onclick=""return decrementValue" & args, browser.Html)
        Assert.Contains("onblur=""return checkValue" & args, browser.Html)
        Assert.Contains("onkeydown=""return keyDown(event, &#39;Spin1_textbox&#39;, 0, 10, 3, false)", browser.Html)
        Assert.Contains("position:relative", browser.Html)
        Assert.DoesNotContain("<table", browser.Html)
        ' Lengths carry their unit, which a page in standards mode needs.
        Assert.Contains("width:30px;", browser.Html)
        Assert.Contains("top:10px;left:30px;", browser.Html)
    End Sub

    ''' <summary>
    ''' With the agent, the box is rendered inside the user control Box1: its name takes the "Box1$"
    ''' prefix and its client id the "Box1_" prefix. On 004 the up arrow steps 0 to 3; on 014 the
    ''' typed 7 is kept.
    ''' </summary>
    <Theory>
    <InlineData("004_Branorix/Default.aspx", "Box1$Spin1_imageup.x", "4", "3")>
    <InlineData("014_Branorix/Default.aspx", "Box1$Spin1_textbox", "7", "7")>
    Public Sub ASpinBoxInsideAUserControlReadsItsOwnFields(page As String, field As String, value As String, shown As String)
        Dim browser As New Browser(userAgent:=IE6)
        browser.Get(page)
        Assert.Equal("0", SpinValue(browser, "Box1$Spin1_textbox"))
        Assert.Contains("id=""Box1_Spin1_textbox""", browser.Html)
        Assert.Contains("return checkValue(&#39;Box1_Spin1_textbox&#39;, 0, 10, 3, false)", browser.Html)
        ' The new Browser sends no agent string. Its PostBack stores fields in a dictionary, so a
        ' later pair with the same name, as in the 014 case, replaces the "0" posted before it.
        browser = New Browser()
        browser.Get(page)
        browser.PostBack("", "Box1$Spin1_textbox", "0", field, value)
        Assert.Equal(shown, SpinValue(browser, "Box1$Spin1_textbox"))
    End Sub

    <Fact>
    Public Sub MaskEditRendersItsMaskImageTooltipAndScript()
        Dim browser As New Browser()
        browser.Get("009_Branorix/Default.aspx")
        ' The mask "(nnn) nnn-nnnn" has its codes turned into "_" and its space encoded as "+".
        ' Its 14 characters match cols=14, and the ampersands appear as &amp; in the HTML.
        Dim image = "mask-image.aspx?mask=(___)+___-____&amp;font=Courier+New&amp;size=10&amp;cols=14"
        ' CSS reads a bracket in an unquoted url(...) as its end, so the address stands in quotes.
        Assert.Contains("font-family:Courier New;font-size:10pt;background-image:url(&quot;" & image & "&quot;)", browser.Html)
        Assert.Contains("title=""Mask: ([n][n][n]) [n][n][n]-[n][n][n][n]", browser.Html)
        Assert.Contains("[?] = any character""", browser.Html)
        For Each handler In {"onkeydown=""return doKeyDown", "onkeypress=""return doKeyPress", "onkeyup=""return doKeyUp", "onfocus=""return doFocus"}
            Assert.Contains(handler & "(event, this, &#39;(nnn) nnn-nnnn&#39;)""", browser.Html)
        Next
        Assert.Contains("src='/aspnet_client/custom/maskedit.js'", browser.Html)

        Using client As New HttpClient()
            ' The address is HTML-decoded before the request and resolved against the page's URL,
            ' so it lands in the 009_Branorix folder beside Default.aspx.
            Using response = client.GetAsync(New Uri(browser.Url, WebUtility.HtmlDecode(image))).Result
                Assert.Equal("image/png", response.Content.Headers.ContentType.MediaType)
                Dim png = response.Content.ReadAsByteArrayAsync().Result
                ' Besides the content type header, the body's first four bytes are checked, so an
                ' error page sent with the right header still fails.
                Assert.Equal({137, 80, 78, 71}, png.Take(4).Select(Function(b) CInt(b)).ToArray())
                ' The mask's underscores ink one row across most of the image.
                Using bitmap As New Bitmap(New MemoryStream(png))
                    ' For each row, the non-white pixels are counted and the largest count is
                    ' kept; the gray underscores drawn on the white background should make one row
                    ' more than half inked.
                    Dim inked = Enumerable.Range(0, bitmap.Height).Max(Function(y) Enumerable.Range(0, bitmap.Width).Count(Function(x) bitmap.GetPixel(x, y).ToArgb() <> Color.White.ToArgb()))
                    Assert.True(inked > bitmap.Width \ 2, $"no row of underscores in the {bitmap.Width}x{bitmap.Height} image")
                End Using
            End Using
        End Using
    End Sub
End Class
