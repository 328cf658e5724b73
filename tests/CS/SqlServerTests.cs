/*
 * Requests two XML listing pages and checks the HTML-encoded XML they print: one customer with its
 * ID as an element, and the same customer with its orders nested inside.
 */
using Xunit;

namespace SiteTests
{
    /// <summary>011's Listing19 and Listing20 through SqlClient and the SQL Server stand-in.</summary>
    public class SqlServerTests
    {
        [Fact]
        public void TheCustomerAsXmlWithItsIdAsAnElement()
        {
            string html = new Browser().Get("XMLChapterVB/Listing19.aspx");
            // Line endings are normalized to \n first so the expected indentation matches whatever
            // line endings the page emits.
            Assert.Contains("&lt;Customers&gt;\n  &lt;Customer&gt;\n    &lt;CustomerID&gt;ALFKI&lt;/CustomerID&gt;\n" +
                "    &lt;CompanyName&gt;Alpine Kitchen Supplies&lt;/CompanyName&gt;", html.Replace("\r\n", "\n"));
        }

        [Fact]
        public void TheCustomerWithItsOrdersNestedInside()
        {
            string html = new Browser().Get("XMLChapterVB/Listing20.aspx").Replace("\r\n", "\n");
            Assert.Contains("&lt;CustomersOrders&gt;\n  &lt;Customer&gt;\n    &lt;CustomerID&gt;ALFKI&lt;/CustomerID&gt;", html);
            Assert.Contains("&lt;Order&gt;\n      &lt;OrderID&gt;10001&lt;/OrderID&gt;\n      &lt;CustomerID&gt;ALFKI&lt;/CustomerID&gt;\n" +
                "      &lt;OrderDate&gt;2026-03-02&lt;/OrderDate&gt;\n      &lt;Freight&gt;12.5&lt;/Freight&gt;\n    &lt;/Order&gt;", html);
            Assert.Contains("&lt;OrderID&gt;10004&lt;/OrderID&gt;", html);
            // Order 10003 must be absent from the page altogether.
            Assert.DoesNotContain("10003", html);
            // The closing tags must follow the last order directly, ending the root.
            Assert.Contains("&lt;/Order&gt;\n  &lt;/Customer&gt;\n&lt;/CustomersOrders&gt;", html);
        }
    }
}
