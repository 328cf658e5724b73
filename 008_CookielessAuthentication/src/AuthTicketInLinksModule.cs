using System;
using System.Web;

namespace CookielessAuthentication
{
  public class AuthTicketInLinksModule : 
    IHttpModule
  {
    public AuthTicketInLinksModule()
    {
    }

    public void Init(HttpApplication context)
    {
      context.EndRequest += new EventHandler(this.Application_EndRequest);
    }

    public void Dispose()
    {
    }

    private void Application_BeginRequest(Object source, EventArgs args)
    {
      HttpApplication app = (HttpApplication)source;
      app.Context.Response.BufferOutput = true;
    }

    private void Application_EndRequest(Object source, EventArgs args)
    {
      HttpApplication app = (HttpApplication)source;
    }
  }
}
