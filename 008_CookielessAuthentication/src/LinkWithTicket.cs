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

    protected void RenderControl(HtmlTextWriter writer)
    {
      writer.Write("test");
      base.RenderControl(writer);
    }
  }
}
