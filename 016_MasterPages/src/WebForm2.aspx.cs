/*
 * A page that exposes one SAMS.PageTemplates.MasterPageControlDynamic instance, tctl3, as a
 * protected property. Its Init handler calls an empty InitializeComponent, and its Load handler is
 * empty.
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



	public partial class MasterPageControlDynamic : Page {


		public MasterPageControlDynamic() {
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
		/// <summary>
		/// The type is fully qualified because the enclosing page class is itself named
		/// MasterPageControlDynamic. Inside this class, the bare name would resolve to the page
		/// rather than to the control type.
		/// </summary>
		protected virtual SAMS.PageTemplates.MasterPageControlDynamic tctl3 {
			get {
				return _tctl3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				_tctl3 = value;
			}
		}
		#endregion
	}
}
