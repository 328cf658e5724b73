/*
 * At the start of every request, turns on response buffering. When the query string holds a value
 * under the forms cookie name, it wraps the response filter in AddAuthTicketToUrlsFilter so the
 * page's site links pass that same ticket on. Its EndRequest handler does nothing.
 */
using System;
using System.Web;
using System.Web.Security;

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
      context.BeginRequest += new EventHandler(this.Application_BeginRequest);
      context.EndRequest += new EventHandler(this.Application_EndRequest);
    }

    public void Dispose()
    {
    }

    private void Application_BeginRequest(Object source, EventArgs args)
    {
      HttpApplication app = (HttpApplication)source;
      app.Context.Response.BufferOutput = true;
      // A request that carries the ticket in its query string gets it added to the page's links.
      string ticket = app.Context.Request.QueryString[FormsAuthentication.FormsCookieName];
      if (ticket != null)
      {
        HttpResponse response = app.Context.Response;
        // The current filter becomes the sink, so the rewritten page still passes through it.
        response.Filter = new AddAuthTicketToUrlsFilter(response.Filter, response.ContentEncoding, FormsAuthentication.FormsCookieName, ticket);
      }
    }

    private void Application_EndRequest(Object source, EventArgs args)
    {
    }
  }
}
