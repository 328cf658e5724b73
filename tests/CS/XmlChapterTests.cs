/*
 * Requests the XML chapter pages and checks the headlines, settings, books and XML they render,
 * many of them through InOrder, which requires given texts to appear in a given order. It also
 * calls the two validator classes and the CDATA data set directly. Validate(vb, ...) runs either
 * validator on the same inputs, so one theory covers both, while the other Validate overload
 * drives the C# validator's logging path. Schemas builds a fresh schema collection from the Schema
 * constant for each call. The DTD and log tests write temporary files that their finally blocks
 * delete.
 */
using System;
using System.Data;
using System.IO;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Schema;
using Xunit;

namespace SiteTests
{
    /// <summary>005 XMLChapterCS and 011 XMLChapterVB: the XML listing pages and the schema validator.</summary>
    public class XmlChapterTests
    {
        /// <summary>
        /// Common start of the headline links; expected hrefs are built by appending file names to
        /// it.
        /// </summary>
        private const string Feed = "http://localhost/XMLChapterVB/news/";

        private static string Page(string path)
        {
            return new Browser().Get(path);
        }

        /// <summary>
        /// Each text's first occurrence must lie after the previous text's; a missing text gives
        /// -1, which can never be greater than at, so it fails too.
        /// </summary>
        private static void InOrder(string html, params string[] texts)
        {
            int at = -1;
            foreach (string text in texts)
            {
                // Searching the whole page each time means a text that also occurs earlier is
                // found at that earlier place.
                int next = html.IndexOf(text, StringComparison.Ordinal);
                Assert.True(next > at, text + " is missing or out of order");
                at = next;
            }
        }

        [Fact]
        public void HeadlinesSortedAtoZWithTheirLinks()
        {
            // Both chapters' Listing9 must give the same A to Z order, with the first and last
            // headlines carrying their links and & encoded as &amp;.
            foreach (string page in new[] { "005_XMLChapterCS/Listing9.aspx", "XMLChapterVB/Listing9.aspx" })
                InOrder(Page(page), "<a href=\"" + Feed + "feeds.htm\">Feeds &amp; readers: why xml won</a>", "Markets close higher",
                    "New XSLT processor released", "<a href=\"" + Feed + "schemas.htm\">XML schemas in practice</a>");
        }

        [Fact]
        public void TheFeedNewestFirstAsLinksAndInAGrid()
        {
            // Newest first: each headline's time follows it in the next cell.
            InOrder(Page("XMLChapterVB/Listing1.1.aspx"),
                "<a href=\"" + Feed + "feeds.htm\">Feeds &amp; readers: why xml won</a></td><td>12/15/26 3:04:05 PM</td>",
                "Markets close higher</a></td><td>12/15/26 8:45:10 AM", "XML schemas in practice", "New XSLT processor released");
            // In this grid the header cell comes before the rows, and the ampersand is expected as
            // the plain character.
            InOrder(Page("XMLChapterVB/Listing1.2.aspx"), "<td>harvest_time</td>", "<td>Feeds & readers: why xml won</td>",
                "<td>Markets close higher</td>", "<td>XML schemas in practice</td>", "<td>New XSLT processor released</td>");
        }

        [Fact]
        public void FeedDatesSortTheSameUnderADayFirstCulture()
        {
            // The thread's culture is saved and restored in finally so later tests on this thread
            // keep their culture.
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-GB");
            try
            {
                var newestFirst = new XMLChapterVB.DateComparer();
                // The first value parses only month first; in the second pair month-first reading
                // makes the first value the older one, so a result above zero shows the comparer
                // kept month-first reading and newest-first order, while day-first reading would
                // flip it.
                Assert.True(newestFirst.Compare("12/15/26 3:04:05 PM", "12/14/26 9:15:00 AM") < 0);
                Assert.True(newestFirst.Compare("1/2/26 9:00:00 AM", "2/1/26 9:00:00 AM") > 0);
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void NamespacedQueriesFindTheHeadlinesAndPlainOnesNone()
        {
            InOrder(Page("XMLChapterVB/Listing1.3.aspx"), "<span id=\"lblOutput\">XML schemas in practice<br />Feeds &amp; readers", "Markets close higher<br /></span>");
            foreach (string page in new[] { "Listing1.4.aspx", "Listing1.5.aspx" })
            {
                string html = Page("XMLChapterVB/" + page);
                Assert.Contains("<span id=\"lblLocalNS\">XML schemas in practice<br />Feeds &amp; readers: why xml won<br />", html);
                // An empty label shows that the query without a namespace found no headlines.
                Assert.Contains("<span id=\"lblNoNamespace\"></span>", html);
            }
        }

        [Theory]
        [InlineData("Listing1.6.aspx", "localhost", "Prod<br />Connection String: server=prod-db.example.test;database=Northwind;user id=web")]
        [InlineData("Listing1.6.aspx", "dev.example.test", "Dev<br />Connection String: server=dev-db.example.test;database=Northwind;user id=dev")]
        [InlineData("Listing1.7.aspx", "localhost", "server=prod-db.example.test;database=Northwind;user id=web<br />SMTP Server: smtp.example.test<br />Proxy Server: proxy.example.test")]
        [InlineData("Listing1.7.aspx", "dev.example.test", "server=dev-db.example.test;database=Northwind;user id=dev<br />SMTP Server: smtp.example.test<br />Proxy Server: proxy.example.test")]
        public void TheButtonShowsTheSettingsOfTheServerTheRequestIsFor(string page, string host, string shown)
        {
            // Both readers cache the configuration; each must find its own object after the other ran.
            foreach (string first in new[] { "Listing1.6.aspx", "Listing1.7.aspx", page })
            {
                var browser = new Browser();
                browser.Get("XMLChapterVB/" + first);
                browser.PostBack("", "btnSubmit", "Read the configuration");
                Assert.Contains("<span id=\"lblOutput\">", browser.Html);
            }
            // The visitor is this machine in every case; only the server the request names differs.
            var reader = new Browser { Host = host };
            reader.Get("XMLChapterVB/" + page);
            reader.PostBack("", "btnSubmit", "Read the configuration");
            Assert.Contains("<span id=\"lblOutput\">" + shown + "</span>", reader.Html);
            // The shown settings must not include any password.
            Assert.DoesNotContain("password", reader.Html);
        }

        [Fact]
        public void ListAndDataListShowTheHeadlinesAboutXml()
        {
            string list = Page("XMLChapterVB/Listing2.aspx");
            // Exactly two list items: only the headlines about XML are listed.
            Assert.Equal(2, Regex.Matches(list, "<li>").Count);
            InOrder(list, "<a href=\"" + Feed + "schemas.htm\" target=\"_blank\">XML schemas in practice</a>", "why xml won</a>");
            string dataList = Page("XMLChapterVB/Listing3.aspx");
            Assert.Equal(2, Regex.Matches(dataList, "<a href=").Count);
            InOrder(dataList, "<a href=\"" + Feed + "schemas.htm\">XML schemas in practice</a>", "why xml won</a>");
            // An empty error label means the page reported no error.
            Assert.Contains("<span id=\"lblError\"></span>", dataList);
        }

        [Fact]
        public void AttributesAndTheSecuredDocumentAreRead()
        {
            Assert.Contains("<span id=\"lblOutput\">id = 2<br />name = John Doe<br /></span>", Page("XMLChapterVB/Listing4.aspx"));
            Assert.Contains("<span id=\"lblOutput\">Parsed secured document.</span>", Page("XMLChapterVB/Listing5.aspx"));
        }

        [Fact]
        public void TheTransformedFormPostsBackItsValuesEncoded()
        {
            var browser = new Browser();
            browser.Get("XMLChapterVB/Listing6.aspx");
            Assert.Contains("<form method=\"post\" action=\"Listing6.aspx\">", browser.Html);
            Assert.Contains("<label>E-mail: <input type=\"text\" name=\"email\"></label>", browser.Html);
            // The first name holds an ampersand, so the echo below must show it encoded.
            browser.PostBack("", "firstName", "Ann & Bob", "email", "ann@example.test");
            Assert.Contains("firstName=Ann &amp; Bob<br />", browser.Html);
            Assert.Contains("email=ann@example.test<br />", browser.Html);
        }

        [Fact]
        public void BooksWithTheirAuthorsPricesAndOtherBooks()
        {
            // Each book's block ends in <p />; the last has two authors and None for other books.
            InOrder(Page("XMLChapterVB/Listing8.aspx"),
                "The Quiet Harbour<br />Ada Marlow<br />$8.99<br /><i>Other Books:</i> <br />Winter Lights<br /><p />",
                "Winter Lights<br />Ada Marlow<br />$11.50<br /><i>Other Books:</i> <br />The Quiet Harbour<br /><p />",
                "Markup for Everyone<br />Tom Reyes<br />Lena Ortiz<br />$29.95<br /><i>Other Books:</i> <br />None<p />");
        }

        [Fact]
        public void TheCdataVersionHoldsTheSameRowsAsGetXml()
        {
            var ds = new XMLChapterVB.CDataSet();
            DataTable page = ds.Tables.Add("page");
            page.Columns.Add("note");
            page.Columns.Add("title");
            // The title with & needs CDATA, and the empty note checks that an empty value comes
            // back unchanged.
            page.Rows.Add("", "One & two");
            page.Rows.Add("b", "Three");
            // The array names the columns to wrap in CDATA, here only title.
            string cdata = ds.GetXml(new[] { "title" });
            Assert.Contains("<![CDATA[One & two]]>", cdata);

            // Clone copies the tables and columns without rows, so reading the CDATA text back
            // must rebuild exactly the rows GetXml writes.
            DataSet back = ds.Clone();
            back.ReadXml(new StringReader(cdata));
            Assert.Equal(ds.GetXml(), back.GetXml());
        }

        [Fact]
        public void ValidationAndCdataPages()
        {
            Assert.Contains("<b>Validation was SUCCESSFUL!</b>", Page("XMLChapterVB/Listing18.aspx"));
            string html = Page("XMLChapterVB/Listing23.aspx");
            // The page prints the same text escaped and in CDATA; both come HTML-encoded, so the
            // escaped ampersand shows as &amp;amp;.
            Assert.Contains("&lt;headElement&gt;Welcome &amp;amp; hello&lt;/headElement&gt;", html);
            Assert.Contains("&lt;headElement&gt;&lt;![CDATA[Welcome &amp; hello]]&gt;&lt;/headElement&gt;", html);
            Assert.Contains("&lt;bodyElement&gt;&lt;![CDATA[Prices start at &lt;10 dollars&gt;]]&gt;&lt;/bodyElement&gt;", html);
        }

        /// <summary>
        /// An order must hold one or more qty elements, each an integer.
        /// </summary>
        private const string Schema =
            "<xs:schema xmlns:xs='http://www.w3.org/2001/XMLSchema'><xs:element name='order'><xs:complexType><xs:sequence>" +
            "<xs:element name='qty' type='xs:int' maxOccurs='unbounded' /></xs:sequence></xs:complexType></xs:element></xs:schema>";

        private static XmlSchemaCollection Schemas()
        {
            var schemas = new XmlSchemaCollection();
            // A null namespace URI makes the collection take the namespace from the schema itself,
            // which declares none.
            schemas.Add(null, new XmlTextReader(new StringReader(Schema)));
            return schemas;
        }

        /// <summary>
        /// Runs only the C# validator, with no DTD, letting a test switch logging on and pick the
        /// log file.
        /// </summary>
        private static XMLChapterCS.XmlValidationStatus Validate(string xml, bool logError, string logFile)
        {
            return new XMLChapterCS.XmlValidator().Validate(new StringReader(xml), Schemas(), null, logError, logFile);
        }

        // 005's validator or 011's (vb), on a document given as text; gives its status and messages.
        private static Tuple<bool, string> Validate(bool vb, string xml, XmlSchemaCollection schemas, string[] dtdInfo)
        {
            if (vb)
            {
                var status = new XMLChapterVB.XmlValidator().Validate(new StringReader(xml), schemas, dtdInfo, false, null);
                // Both validators' status and messages go into one tuple so the theories assert
                // the same way for either.
                return Tuple.Create(status.Status, status.ErrorMessages);
            }
            var cs = new XMLChapterCS.XmlValidator().Validate(new StringReader(xml), schemas, dtdInfo, false, null);
            return Tuple.Create(cs.Status, cs.ErrorMessages);
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void TheValidatorPassesAValidDocumentAndReportsEachFault(bool vb)
        {
            var valid = Validate(vb, "<order><qty>1</qty><qty>2</qty></order>", Schemas(), null);
            Assert.True(valid.Item1);
            Assert.Equal("", valid.Item2);

            var invalid = Validate(vb, "<order>\n<qty>one</qty>\n<qty>two</qty>\n</order>", Schemas(), null);
            Assert.False(invalid.Item1);
            Assert.Equal(2, Regex.Matches(invalid.Item2, @" Line: \d+ Column:\d+").Count);
            Assert.Contains(" Line: 2 Column:", invalid.Item2);
            Assert.Contains(" Line: 3 Column:", invalid.Item2);
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void TheValidatorReadsTheDtdItIsGiven(bool vb)
        {
            string dtd = Path.GetTempFileName();
            try
            {
                File.WriteAllText(dtd, "<!ELEMENT order (qty+)>\n<!ELEMENT qty (#PCDATA)>\n");
                // Holds the root element name and then the DTD file's path.
                var dtdInfo = new[] { "order", dtd };
                var valid = Validate(vb, "<order><qty>1</qty><qty>2</qty></order>", null, dtdInfo);
                Assert.True(valid.Item1);
                Assert.Equal("", valid.Item2);

                var invalid = Validate(vb, "<order><qty>1</qty><note /></order>", null, dtdInfo);
                Assert.False(invalid.Item1);
                Assert.Contains("'order' has invalid child element 'note'", invalid.Item2);
                // The error must be about note, not about order being undeclared, which shows the
                // DTD was applied.
                Assert.DoesNotContain("'order' element is not declared", invalid.Item2);
            }
            finally
            {
                File.Delete(dtd);
            }
        }

        [Fact]
        public void WithLogErrorTheFaultsGoToTheLogFile()
        {
            string log = Path.GetTempFileName();
            try
            {
                var status = Validate("<order><qty>one</qty></order>", true, log);
                Assert.False(status.Status);
                // With logging on, the messages go to the file and ErrorMessages stays empty; the
                // log writes Position where the returned messages write Column.
                Assert.Equal("", status.ErrorMessages);
                string written = File.ReadAllText(log);
                Assert.Contains("Validation error in XML: ", written);
                Assert.Contains("Line: 1 Position: ", written);
            }
            finally
            {
                File.Delete(log);
            }
        }

        [Fact]
        public void ADocumentThatIsNoXmlFailsValidation()
        {
            // The missing end tag makes the text not well-formed, and that alone must fail
            // validation.
            Assert.False(Validate("<order><qty>1</qty>", false, null).Status);
        }
    }
}
