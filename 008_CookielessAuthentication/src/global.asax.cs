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
