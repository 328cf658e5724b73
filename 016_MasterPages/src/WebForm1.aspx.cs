/*
 * A plain Page whose code-behind exposes an email box, a subscribe button, a MasterPageControl
 * named tctl1 and a Table as protected, overridable properties. The constructor attaches the Init
 * and Load handlers. Init only calls an empty InitializeComponent, and Load has no body, so
 * neither handler reads or assigns any of these properties.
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



	public partial class WebForm1 : Page {


		public WebForm1() {
			this.Init += new EventHandler(Page_Init);
			this.Load += new EventHandler(Page_Load);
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
		protected virtual TextBox email {
			// Putting the setter before the getter has no effect. Synchronized locks the page
			// instance for the duration of each assignment.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_email = value;
			}
			get {
				return _email;
			}
		}
		protected virtual Button btnSubscribe {
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_btnSubscribe = value;
			}
			get {
				return _btnSubscribe;
			}
		}
		protected virtual MasterPageControl tctl1 {
			get {
				return _tctl1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_tctl1 = value;
			}
		}
		protected virtual Table Table1 {
			get {
				return _Table1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Table1 = value;
			}
		}
		#endregion
	}
}
