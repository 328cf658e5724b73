namespace MasterPages {
	public partial class MasterPageControlDynamic {
		private SAMS.PageTemplates.MasterPageControlDynamic _tctl3;
	}
}
