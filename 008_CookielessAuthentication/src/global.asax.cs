using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.Security;
using System.Security.Principal;

namespace CookielessAuthentication
{
  public class Global : 
    HttpApplication
  {
    IContainer components;
    public Global()
    {
      InitializeComponent();
    }

    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    { 
      this.components = new System.ComponentModel.Container();
    }

    public void Application_Start(object sender, EventArgs e)
    {
    }

    public void Session_Start(object sender, EventArgs e)
    {
    }

    public void Application_BeginRequest(Object sender, EventArgs e)
    {
    }

    public void Application_AuthenticateRequest(Object sender, EventArgs e)
    {
      // FormsAuthenticationModule reads the ticket from the cookie only; a client without cookies
      // carries it in the query string under the cookie's name.
      string ticketString = Request.QueryString[FormsAuthentication.FormsCookieName];
      if (ticketString != null && !Request.IsAuthenticated)
      {
        FormsAuthenticationTicket ticket = null;
        try
        {
          ticket = FormsAuthentication.Decrypt(ticketString);
        }
        catch (Exception)
        {
          // An unreadable ticket leaves the request anonymous, as an unreadable cookie does.
        }
        if (ticket != null && !ticket.Expired)
        {
          Context.User = new GenericPrincipal(new FormsIdentity(ticket), new string[0]);
        }
      }
    }

    public void Application_Error(Object sender, EventArgs e)
    {
    }

    public void Session_End(Object sender, EventArgs e)
    {
    }

    public void Application_End(Object sender, EventArgs e)
    {
    }
  }
}
