/*
 * Finds the README by climbing from the test output folder, takes the local address from each
 * numbered part's table row, and requests each one, requiring HTTP 200.
 */
using System;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace SiteTests
{
    /// <summary>The README's table: each part's address opens a page.</summary>
    public class ReadmeTests
    {
        [Fact]
        public void EveryPartsAddressOpens()
        {
            string dir = AppContext.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "README.md")))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
            // Multiline anchors ^ at each row; a row counts when it starts with a three-digit
            // number beginning with 0, and group 1 stops at a space or comma.
            var addresses = Regex.Matches(File.ReadAllText(Path.Combine(dir, "README.md")), @"^\| 0\d\d [^|]+\| (http://localhost/[^ ,]+)", RegexOptions.Multiline);
            Assert.Equal(15, addresses.Count);
            foreach (Match address in addresses)
            {
                var browser = new Browser();
                browser.Get(address.Groups[1].Value);
                Assert.True(browser.Status == HttpStatusCode.OK, address.Groups[1].Value + " gives " + browser.Status);
            }
        }
    }
}
