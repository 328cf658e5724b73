using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for Global.
	/// </summary>
	public class Global : System.Web.HttpApplication
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		public Global()
		{
			InitializeComponent();
		}	

		/// <summary>
		/// Required method for Designer support.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		
		/// <summary>
		/// Application_Start is triggered when your application first starts.
		/// </summary>
		public void Application_Start(Object sender, EventArgs e)
		{

		}

		/// <summary>
		/// Session_Start is triggered when a new user visits your application.
		/// By default, your web application maintains one session object per
		/// application user during his/her visit.
		/// </summary>
		public void Session_Start(Object sender, EventArgs e)
		{

		}

		/// <summary>
		/// The BeginRequest event is triggered for each request so that you can
		/// implement code to respond to the individual requests.
		/// </summary>
		public void Application_BeginRequest(Object sender, EventArgs e)
		{

		}

		/// <summary>
		/// AuthenticateRequest can be used to write custom security into your
		/// application.
		/// </summary>
		public void Application_AuthenticateRequest(Object sender, EventArgs e)
		{

		}

		/// <summary>
		/// The Error event handler is triggered whenever an unhandled exception is
		/// encountered within your application.
		/// </summary>
		public void Application_Error(Object sender, EventArgs e)
		{
		}

		/// <summary>
		/// The Session_End event is triggered once a session is abandoned or times out.
		/// </summary>
		public void Session_End(Object sender, EventArgs e)
		{

		}

		/// <summary>
		/// Application_End is triggered when all user sessions have ended and the
		/// application domain Is unloaded . The Application_End event is triggered for
		/// application cleanup and ending logging.
		/// </summary>
		public void Application_End(Object sender, EventArgs e)
		{

		}

	}
}
