/*
 * Code-behind for a page derived from SAMS.PageTemplates.MasterPage that exposes two Content
 * regions, an email text box and a subscribe button as protected properties. The constructor hooks
 * the base class's MasterInit event as well as Init and Load. During Init, MasterPageFile is set
 * to null. The MasterInit and Load handlers have empty bodies.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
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



	public partial class UsingMasterPage : SAMS.PageTemplates.MasterPage {


		public UsingMasterPage() {
			MasterInit +=  new EventHandler(Page_MasterInit);
			this.Init += new EventHandler(Page_Init);
			this.Load += new EventHandler(Page_Load);
		}
		#region Windows Form Designer generated code
		/// <summary>
		/// Runs on every request during Init, so null is assigned to MasterPageFile before any Load
		/// handler runs.
		/// </summary>
		private void InitializeComponent() {
			MasterPageFile = null;
		}

		private void Page_Init(Object sender, EventArgs e) {
			InitializeComponent();
		}
		#endregion
		#region Event Handler
		private void Page_Load(Object sender, EventArgs e) {
		}

		/// <summary>
		/// Handles MasterInit, which is used here without qualification and so comes from the base
		/// page class; the body is empty.
		/// </summary>
		private void Page_MasterInit(Object sender, EventArgs e) {
		}
		protected virtual SAMS.PageTemplates.Content MenuContent {
			get {
				return _MenuContent;
			}
			// Synchronized makes each setter lock the page instance, so assignments to any of the
			// four properties on one page take turns.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_MenuContent = value;
			}
		}
		protected virtual TextBox email {
			get {
				return _email;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_email = value;
			}
		}
		protected virtual Button btnSubscribe {
			get {
				return _btnSubscribe;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_btnSubscribe = value;
			}
		}
		protected virtual SAMS.PageTemplates.Content PageContent {
			get {
				return _PageContent;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_PageContent = value;
			}
		}
		#endregion
	}
}
