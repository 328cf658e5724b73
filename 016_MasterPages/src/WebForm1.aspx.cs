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
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				if (_email != null) {
				}
				_email = value;
				if (_email != null) {
				}
			}
			get {
				return _email;
			}
		}
		protected virtual Button btnSubscribe {
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				if (_btnSubscribe != null) {
				}
				_btnSubscribe = value;
				if (_btnSubscribe != null) {
				}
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
				if (_tctl1 != null) {
				}
				_tctl1 = value;
				if (_tctl1 != null) {
				}
			}
		}
		protected virtual Table Table1 {
			get {
				return _Table1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				if (_Table1 != null) {
				}
				_Table1 = value;
				if (_Table1 != null) {
				}
			}
		}
		#endregion
	}
}
