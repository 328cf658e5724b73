namespace MasterPages {
	public partial class UsingMasterPage {
		private SAMS.PageTemplates.Content _MenuContent;
		private System.Web.UI.WebControls.TextBox _email;
		private System.Web.UI.WebControls.Button _btnSubscribe;
		private SAMS.PageTemplates.Content _PageContent;
	}
}
