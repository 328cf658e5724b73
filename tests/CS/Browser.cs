using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

namespace SiteTests
{
    /// <summary>
    /// Requests pages from the running server as a browser would: keeps its cookies (unless told not
    /// to), remembers the last page and posts it back with the page's hidden fields.
    /// </summary>
    public class Browser
    {
        public const string Site = "http://localhost/";
        // The forms authentication cookie's name under Mono.
        public const string AuthCookie = ".MONOAUTH";
        public readonly CookieContainer Cookies = new CookieContainer();
        private readonly HttpClient client;
        public Uri Url { get; private set; }
        public string Html { get; private set; }
        public HttpStatusCode Status { get; private set; }
        /// <summary>The server name that requests carry in their Host header; the site's own when null.</summary>
        public string Host { get; set; }

        public Browser(bool keepCookies = true)
        {
            client = new HttpClient(new HttpClientHandler { CookieContainer = Cookies, UseCookies = keepCookies });
        }

        public string Get(string path)
        {
            return Send(new HttpRequestMessage(HttpMethod.Get, new Uri(new Uri(Site), path)));
        }

        /// <summary>Posts the last page's form back with __EVENTTARGET set and the given name, value pairs.</summary>
        public string PostBack(string eventTarget, params string[] fields)
        {
            var form = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(Html, "<input type=\"hidden\" name=\"([^\"]*)\"[^>]*? value=\"([^\"]*)\""))
                form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
            form["__EVENTTARGET"] = eventTarget;
            for (int i = 0; i < fields.Length; i += 2)
                form[fields[i]] = fields[i + 1];
            string action = WebUtility.HtmlDecode(Regex.Match(Html, "<form [^>]*action=\"([^\"]*)\"").Groups[1].Value);
            return Send(new HttpRequestMessage(HttpMethod.Post, new Uri(Url, action)) { Content = new FormUrlEncodedContent(form) });
        }

        private string Send(HttpRequestMessage request)
        {
            request.Headers.Host = Host;
            using (var response = client.SendAsync(request).Result)
            {
                Url = response.RequestMessage.RequestUri;
                Status = response.StatusCode;
                Html = response.Content.ReadAsStringAsync().Result;
            }
            return Html;
        }
    }
}
