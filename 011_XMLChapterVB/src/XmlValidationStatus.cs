using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Xml.Serialization;

namespace XMLChapterVB
{
	/// <summary>
	/// Validation Status return type
	/// </summary>
	public struct XmlValidationStatus
	{
		public bool Status;
		public string ErrorMessages;
	}
}
