namespace MasterPages {
	public partial class WebForm1 {
		private SAMS.PageTemplates.MasterPageControl _tctl1;
		private System.Web.UI.WebControls.Table _Table1;
		private System.Web.UI.WebControls.TextBox _email;
		private System.Web.UI.WebControls.Button _btnSubscribe;
	}
}
