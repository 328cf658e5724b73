using System;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Xml;
using System.Xml.XPath;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for Listing13.
	/// </summary>
	public class Listing13 : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.Label _lblOutput;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public Listing13()
			{
				this.Load += new EventHandler(Page_Load);
				this.Init += new EventHandler(Page_Init);
			}

			//This call is required by the Web Form Designer.
			[System.Diagnostics.DebuggerStepThrough()]
			private void InitializeComponent()
			{
			}

			protected virtual System.Web.UI.WebControls.Label lblOutput
			{
				get { return _lblOutput; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_lblOutput = value;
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

				//Declare the XML document and compiled expression.
				XPathDocument XmlDoc;
				XPathExpression expr;
				XPathNodeIterator iterator;
				XPathNavigator nav;

				//The XML document to load
				string xmlDocument = Server.MapPath("Listing13.xml");

				// Create an XML document from the XPath document type, see
				// chapter 4 for more information regarding the two different XML
				// Document types.
				XmlDoc = new XPathDocument(xmlDocument);

				// Create a navigator object.  An XPathNavigator object allows the
				// processor to move through an XML document.
				nav = XmlDoc.CreateNavigator();

				// Create and populate the XmlNamespaceManager.  The XmlNamespaceManager
				// enables you to specify a namespace prefix and associate it with a
				// namespace.  You then use this namespace prefix with your XPath queries
				// within the SelectNodes or SelectSingleNode methods.
				XmlNamespaceManager nsmgr = new XmlNamespaceManager(nav.NameTable);
				nsmgr.AddNamespace("ns", "http://www.moreover.com");

				// Create a compiled XPath expression which selects all the 
				// headline_text XmlNodes within the /moreovernews/article XPath.
				string strXPath = "/ns:moreovernews/ns:article/ns:headline_text";
				expr = nav.Compile(strXPath);
				expr.SetContext(nsmgr);

				// Get the XPathNodeIterator object.  This makes the nodes available
				// to iterate.
				iterator = nav.Select(expr);

				// Next loop through each matching node in the XML and
				// add it to the output label.
				while (iterator.MoveNext())
					lblOutput.Text += Server.HtmlEncode(iterator.Current.Value) + "<br />";


			}

		#endregion 
	}
}
