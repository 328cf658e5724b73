using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Xml;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for Listing15.
	/// </summary>
	public class Listing15 : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.Label _lblLocalNS;
		private System.Web.UI.WebControls.Label _lblNoNamespace;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public Listing15()
			{
				this.Init += new EventHandler(Page_Init);
				this.Load += new EventHandler(Page_Load);
			}

			//This call is required by the Web Form Designer.
			[System.Diagnostics.DebuggerStepThrough()]
			private void InitializeComponent()
			{
			}

			protected virtual System.Web.UI.WebControls.Label lblLocalNS
			{
				get { return _lblLocalNS; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_lblLocalNS = value;
				}
			}

			protected virtual System.Web.UI.WebControls.Label lblNoNamespace
			{
				get { return _lblNoNamespace; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_lblNoNamespace = value;
				}
			}

			private void Page_Init(System.Object sender, System.EventArgs e)
			{
				//CODEGEN: This method call is required by the Web Form Designer
				//Do not modify it using the code editor.
				InitializeComponent();
			}

		#endregion
		#region " Event Handlers "

			private void Page_Load(System.Object sender, System.EventArgs e)
			{
				XmlDocument xmlDoc;
				XmlNodeList nodes;
				XmlNodeList nodes2;
				XmlNamespaceManager nsmgr;

				//The XML document to load
				string xmlDocument = Server.MapPath("Listing14.xml");
				
				// Create the XML document and load the XML.
				xmlDoc = new XmlDocument();
				xmlDoc.XmlResolver = null;
				xmlDoc.Load(xmlDocument);

				// Create and populate the XmlNamespaceManager.  The XmlNamespaceManager
				// enables you to specify a namespace prefix and associate it with a
				// namespace.  You then use this namespace prefix with your XPath queries
				// within the SelectNodes or SelectSingleNode methods.
				nsmgr = new XmlNamespaceManager(xmlDoc.NameTable);
				nsmgr.AddNamespace("news", "http://www.moreover.com");

				// Apply the query to select the headline_text nodes within the
				// /moreovernews/news:article XPath selection.
				//
				// Notice that we are referring to the news namespace while 
				// specifying the XPath query.
				string strLocalNS = "/moreovernews/news:article/headline_text";
				nodes = xmlDoc.SelectNodes(strLocalNS, nsmgr);

				// Next loop through each matching node in the XML and
				// add it to the output label.
				foreach (XmlNode node in nodes)
				{
					lblLocalNS.Text += Server.HtmlEncode(node.InnerText) + "<br />";
				}


				// ***Look what happens if we don't query by namespace***
				// In this case, we are trying to select the nodes specified
				// by the /moreovernews/article XPath query, which exactly
				// matches those nodes that do not have a namespace.  Therefore,
				// assuming the XML document has not been updated to remove the
				// namespaces, we will get no nodes returned.
				//
				// To suppress the namespaces, you can either pass an empty string
				// for the namespace or a null value, both of which will match the 
				// nodes that do not have a namespace.
				string strNoNamespace = "/moreovernews/article/headline_text";
				nodes2 = xmlDoc.SelectNodes(strNoNamespace);

				foreach (XmlNode node in nodes2)
				{
					lblNoNamespace.Text += Server.HtmlEncode(node.InnerText) + "<br />";
				}

			}

		#endregion 
	}
}
