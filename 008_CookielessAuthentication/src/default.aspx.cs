/*
 * Code-behind for a page that holds one link control of type LinkWithTicketControl.LinkWithTicket
 * and does no work of its own. Its constructor hooks Init, which runs the empty
 * InitializeComponent, and Load, whose handler is empty.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Security.Principal;
using System.Web.Security;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Microsoft.VisualBasic;

namespace CookielessAuthentication
{
  public class _default : 
    Page
  {
    LinkWithTicketControl.LinkWithTicket _LinkWithTicket1;

#region " Web Form Designer Generated Code "

    //This call is required by the Web Form Designer.
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
    }

    /// <summary>
    /// The setter is locked on the page instance by MethodImplOptions.Synchronized; the getter is
    /// not.
    /// </summary>
    protected virtual LinkWithTicketControl.LinkWithTicket LinkWithTicket1
    {
      get
      {
        return this._LinkWithTicket1;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      set
      {
        this._LinkWithTicket1 = value;
      }
    }

    private object designerPlaceholderDeclaration;

#endregion

    public _default()
    {
      this.Load += new EventHandler(this.Page_Load);
      this.Init += new EventHandler(this.Page_Init);
    }

    void Page_Init(object sender, EventArgs e)
    {
      InitializeComponent();
    }

    void Page_Load(object sender, EventArgs e)
    {
    }
  }
}
