/*
 * Drives the cookieless sign-in page with a browser that keeps no cookies, so the ticket can
 * travel only in the address. The tests check that a good sign-in puts the ticket in the query
 * string and in the page's links, and that a wrong password gives no ticket. They also check that
 * signing out drops the ticket while keeping other query values.
 */
using System;
using System.Net;
using System.Text.RegularExpressions;
using System.Web;
using Xunit;

namespace SiteTests
{
    /// <summary>008 CookielessAuthentication with 007's LinkWithTicket: sign-in kept in the query string.</summary>
    public class CookielessAuthenticationTests
    {
        /// <summary>
        /// The x=1 value is a marker that later asserts expect to survive both sign-in and
        /// sign-out.
        /// </summary>
        private const string Page = "008_CookielessAuthentication/default.aspx?x=1";

        private static Browser SignIn(string password)
        {
            // With cookies off, the sign-in can only persist if the ticket is carried in the URL.
            var browser = new Browser(keepCookies: false);
            browser.Get(Page);
            browser.PostBack("SignIn1$SignInButton", "SignIn1$UsernameTextBox", "demouser", "SignIn1$PasswordTextBox", password);
            return browser;
        }

        private static string Ticket(Browser browser)
        {
            // Reads the ticket from the query string of the address the last response came from,
            // after any redirects. It gives null when the ticket is absent.
            return HttpUtility.ParseQueryString(browser.Url.Query)[Browser.AuthCookie];
        }

        [Fact]
        public void SignInPutsTheTicketInTheAddressAndTheLinksKeepIt()
        {
            var browser = SignIn("demopass");
            string ticket = Ticket(browser);
            Assert.NotNull(ticket);
            Assert.Equal("1", HttpUtility.ParseQueryString(browser.Url.Query)["x"]);
            Assert.Contains(">demouser</span>", browser.Html);

            string encoded = Regex.Escape(Browser.AuthCookie + "=" + HttpUtility.UrlEncode(ticket));
            // LinkWithTicket adds it, and the filter adds it to the plain link to the site.
            Assert.Matches("id=\"LinkWithTicket1\" href=\"default.aspx\\?page=2&amp;" + encoded + "\"", browser.Html);
            Assert.Matches("href=\"default.aspx\\?page=3&amp;" + encoded + "\"", browser.Html);
            Assert.Contains("href=\"http://localhost/\"", browser.Html);

            // The href is HTML-decoded so that &amp; becomes &. The result is a relative link,
            // which is then requested from the application's folder.
            string link = WebUtility.HtmlDecode(Regex.Match(browser.Html, "id=\"LinkWithTicket1\" href=\"([^\"]*)\"").Groups[1].Value);
            browser.Get("008_CookielessAuthentication/" + link);
            Assert.Contains(">demouser</span>", browser.Html);
        }

        [Fact]
        public void AWrongPasswordGivesNoTicket()
        {
            var browser = SignIn("wrong");
            Assert.Null(Ticket(browser));
            Assert.Contains("SignIn1_UsernameTextBox", browser.Html);
        }

        [Fact]
        public void SignOutDropsTheTicketAndKeepsTheOtherValues()
        {
            var browser = SignIn("demopass");
            browser.PostBack("SignIn1$SignOutButton");
            Assert.Equal("?x=1", browser.Url.Query);
            Assert.Contains("SignIn1_UsernameTextBox", browser.Html);
            Assert.DoesNotContain(Browser.AuthCookie, browser.Html);
        }
    }
}
