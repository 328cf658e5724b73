/*
 * Fetches each page of the master-pages part and checks its markup with regular expressions. Every
 * page must show the shared header, the menu, its own content and the footer in that order. On the
 * pages that carry the subscribe form, it must sit in the cell after the menu. Content aimed at
 * the menu region must land under the menu.
 */
using System.Text.RegularExpressions;
using Xunit;

namespace SiteTests
{
    /// <summary>016 MasterPages: every page shows the header, the menu, its own content and the footer.</summary>
    public class MasterPagesTests
    {
        [Theory]
        [InlineData("default.aspx", "<li><a href=\"UsingMasterPage.aspx\">A MasterPage with Content regions</a></li>")]
        [InlineData("WebForm1.aspx", "<td>Content laid into the template by MasterPageControl.</td>")]
        [InlineData("WebForm2.aspx", "<p>Content of a layout that MasterPageControlDynamic built at run time.</p>")]
        [InlineData("WebForm3.aspx", "<p>Content of a layout given by the templates in this page.</p>")]
        [InlineData("UsingMasterPage.aspx", "<p>Content laid into the regions of the master page.</p>")]
        public void ThePageSitsInTheSiteLayout(string page, string content)
        {
            string html = new Browser().Get("016_MasterPages/" + page);
            // Singleline lets each .* cross line breaks; ad[12] and (one|two) accept either
            // advertisement, and the page's own content is escaped so its markup matches
            // literally.
            var layout = new Regex(
                "<div class=\"header\">\\s*<img [^>]*src=\"images/logo.gif\" alt=\"Site logo\" />\\s*" +
                "<a [^>]*><img src=\"/016_MasterPages/images/ad[12].gif\" alt=\"Example advertisement (one|two)\" border=\"0\" /></a>" +
                ".*<ul class=\"menu\">.*<li><a href=\"WebForm2.aspx\">Template built at run time</a></li>.*</ul>" +
                ".*" + Regex.Escape(content) + ".*<div class=\"footer\">Page templates example site</div>", RegexOptions.Singleline);
            Assert.Matches(layout, html);
        }

        [Theory]
        [InlineData("WebForm1.aspx")]
        [InlineData("UsingMasterPage.aspx")]
        public void TheSubscribeFormStandsInThePageRegion(string page)
        {
            string html = new Browser().Get("016_MasterPages/" + page);
            // The [^\"]* before email and btnSubscribe accepts any prefix the page puts on the
            // control names.
            Assert.Matches(new Regex("</ul>.*</td>\\s*<td>.*<input type=\"text\" name=\"[^\"]*email\"[^>]*/> <input type=\"submit\" name=\"[^\"]*btnSubscribe\" value=\"Subscribe\"", RegexOptions.Singleline), html);
        }

        [Fact]
        public void MenuContentJoinsTheMenuRegion()
        {
            string html = new Browser().Get("016_MasterPages/UsingMasterPage.aspx");
            // The back link must follow the menu inside the same cell, before the cell holding the
            // page content.
            Assert.Matches(new Regex("<ul class=\"menu\">.*</ul>\\s*<p><a href=\"default.aspx\">Back to the start</a></p>\\s*</td>\\s*<td>\\s*<p>Content laid into the regions", RegexOptions.Singleline), html);
        }
    }
}
