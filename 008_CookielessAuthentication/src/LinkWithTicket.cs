/*
 * Renders a hyperlink preceded by the literal text "test", written to the writer before the base
 * control renders.
 */
using System.Web.UI;
using System.Web.Security;
using System.Web.UI.WebControls;

namespace CookielessAuthentication
{
  public class LinkWithTicket :
    HyperLink
  {
    public LinkWithTicket()
    {
    }

    public override void RenderControl(HtmlTextWriter writer)
    {
      writer.Write("test");
      base.RenderControl(writer);
    }
  }
}
