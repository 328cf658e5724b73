/*
 * Renders a hyperlink that carries the forms authentication ticket along: if the current request's
 * query string has a value under the forms cookie name, that value is appended to the link target
 * before normal rendering.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Text;

namespace LinkWithTicketControl
{
    /// <summary>
    /// LinkWithTicket.cs
    /// </summary>
    public class LinkWithTicket : HyperLink
    {
        public LinkWithTicket() { }

        protected override void Render( HtmlTextWriter writer )
        {
            // The forms cookie name is also used as the query-string key for the ticket.
            String ticketName = FormsAuthentication.FormsCookieName;

            // QueryStringにticketがあればticketをNavigateUrlに追加してレンダリング
            if( Page.Request.QueryString[ticketName] != null   )
            {
                StringBuilder queryString = new StringBuilder(NavigateUrl);

                // Picks the separator: "page.aspx" gets "?" while "page.aspx?id=1" gets "&".
                if( NavigateUrl.IndexOf("?") == -1)
                {
                    queryString.Append("?");
                } else {
                    queryString.Append("&");
                }
                queryString.Append(ticketName);
                queryString.Append("=");

                // Re-encoded because QueryString returns the value already decoded.
                queryString.Append(HttpUtility.UrlEncode(Page.Request.QueryString[ticketName]));
                NavigateUrl = queryString.ToString();
            }

            // NavigateUrlのレンダリング
            base.Render( writer );
        }
    }
}
