/*
 * A page with no controls exposed in its code-behind. The constructor attaches Load and Init
 * handlers, and only Init acts, by calling an empty InitializeComponent.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using SAMS.PageTemplates;
using System.Web.Mail;
using Microsoft.VisualBasic;

namespace MasterPages {
	using System;

	using System.ComponentModel;

	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;

	using System.Xml.Serialization;
	using Microsoft.VisualBasic;



	public class MasterPageControlTemplated : Page {


		/// <summary>
		/// Load is subscribed first, but the framework still raises Init before Load, so swapping
		/// these lines would not change the order in which the handlers run.
		/// </summary>
		public MasterPageControlTemplated() {
			this.Load += new EventHandler(Page_Load);
			this.Init += new EventHandler(Page_Init);
		}
		#region Windows Form Designer generated code
		private void InitializeComponent() {
		}

		private void Page_Init(Object sender, EventArgs e) {
			InitializeComponent();
		}

		#endregion

		#region Event Handler
		private void Page_Load(Object sender, EventArgs e) {
		}
		#endregion
	}
}
