namespace MasterPages {
	public partial class HeaderTemplate {
		private System.Web.UI.WebControls.AdRotator _AdRotator1;
		private System.Web.UI.WebControls.Image _Image1;
	}
}
