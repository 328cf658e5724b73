using System;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Xml;
using System.IO;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for Listing12.
	/// </summary>
	public class Listing12 : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.DataGrid _dgNews;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public Listing12()
			{
				this.Load += new EventHandler(Page_Load);
				this.Init += new EventHandler(Page_Init);
			}

			//This call is required by the Web Form Designer.
			[System.Diagnostics.DebuggerStepThrough()]
			private void InitializeComponent()
			{
			}

			protected virtual System.Web.UI.WebControls.DataGrid dgNews
			{
				get { return _dgNews; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_dgNews = value;
				}
			}

			private void Page_Init(System.Object sender, System.EventArgs e)
			{
				//CODEGEN: This method call is required by the Web Form Designer
				//Do not modify it using the code editor.
				InitializeComponent();
			}

		#endregion 
		#region " Event Handlers
			private void Page_Load(System.Object sender, System.EventArgs e)
			{
				XmlDocument xmlDoc;
				//Retrieve all the harvest_time nodes
				XmlNodeList nodes;

				//Create the xml document and load it with your XML news feed
				xmlDoc = new XmlDocument();
				xmlDoc.XmlResolver = null;
				xmlDoc.Load(Server.MapPath("Listing1.xml"));

				//Given that the harvest_time XmlNodes have the date format of MM/DD/YY h:mm:ss XX
				//which is not sortable, convert the nodes into XmlConvert format which is
				//sortable.  Refer to Chapter 6 for more information regarding the XmlConvert class.
				nodes = xmlDoc.SelectNodes("//harvest_time");

				//iterate through the nodes
				foreach(XmlNode node in nodes)
				{
					DateTime dt;
					dt = DateTime.Parse(node.InnerText, System.Globalization.CultureInfo.InvariantCulture);
					node.InnerText = XmlConvert.ToString(dt);
				}

				//Save the content of your XML document to a MemoryStream object. Since
				//a MemoryStream object is beyond the scope of this book.  You can consult
				//the .NET documentation for more details regarding the MemoryStream class.
				MemoryStream mem = new MemoryStream();
				xmlDoc.Save(mem);

				//reset position to zero
				mem.Position = 0;

				//Create the new dataset and load it with the schema looked up in the same
				//directory that this aspx file. Next load the DataSet with the
				//MemStream object which contains your XML news feed document.
				DataSet ds = new DataSet();
				ds.ReadXmlSchema (Server.MapPath("Listing12.xsd"));
				ds.ReadXml (mem);

				//Create a DefaultView object which exposes the DataView for the DataSet
				//where the Sort property can be set.
				DataView dv = ds.Tables[0].DefaultView;

				//Set the sort feature.  Since the dates have been converted into the
				//sortable XmlConvert format prior to insertion into the DataSet, we can
				//now sort the news feed data.
				dv.Sort = "harvest_time DESC";

				//set your data source
				dgNews.DataSource = dv;

				//binds the data
				dgNews.DataBind();

				//close the mem stream object.
				mem.Close();

			}
		# endregion
	}
}
