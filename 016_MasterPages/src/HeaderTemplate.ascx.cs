/*
 * A user control that exposes an ad rotator and an image as protected, overridable properties. The
 * constructor hooks Init and Load. Init only calls an empty InitializeComponent, and Load has no
 * body, so neither handler reads or changes the two controls.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace MasterPages {
	using System;

	using System.ComponentModel;

	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;

	using System.Xml.Serialization;
	using Microsoft.VisualBasic;

	using System.Drawing;


	public partial class HeaderTemplate : UserControl {


		public HeaderTemplate() {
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
		protected virtual AdRotator AdRotator1 {
			get {
				return _AdRotator1;
			}
			// Synchronized makes the setter lock the control instance, so assignments to
			// AdRotator1 or Image1 on one control run one at a time.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_AdRotator1 = value;
			}
		}
		protected virtual System.Web.UI.WebControls.Image Image1 {
			get {
				return _Image1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_Image1 = value;
			}
		}
		#endregion
	}
}
