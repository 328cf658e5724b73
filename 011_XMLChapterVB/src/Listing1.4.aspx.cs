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
	/// Summary description for Listing14.
	/// </summary>
	public class Listing14 : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.Label _lblLocalNS;
		private System.Web.UI.WebControls.Label _lblNoNamespace;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public Listing14()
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
				//Declare the XML document and compiled expression.
				XPathDocument XmlDoc;
				XPathExpression expr;
				XPathNodeIterator iterator;
				XPathNodeIterator iterator2;
				XPathNavigator nav;
				
				//The XML document to load
				string xmlDocument = Server.MapPath("Listing14.xml");

				// Create an XML document from the XPath document type, see
				// chapter 4 for more information regarding the two different XML
				// Document type.
				XmlDoc = new XPathDocument(xmlDocument);
				nav = XmlDoc.CreateNavigator();

				// Create and populate the XmlNamespaceManager.  The XmlNamespaceManager
				// enables you to specify a namespace prefix and associate it with a
				// namespace.  You then use this namespace prefix with your XPath queries
				// within the SelectNodes or SelectSingleNode methods.
				XmlNamespaceManager nsmgr = new XmlNamespaceManager(nav.NameTable);
				nsmgr.AddNamespace("news", "http://www.moreover.com");

				// Create a compiled XPath expressions which selects
				// all the headline_text XmlNodes within the /moreovernews/article
				// XPath.
				//
				// Notice that we are referring to the news namespace while 
				// specifying the XPath query.
				string strLocalNS = "/moreovernews/news:article/headline_text";
				expr = nav.Compile(strLocalNS);
				expr.SetContext(nsmgr);
				iterator = nav.Select(expr);

				// Next loop through each matching node in the XML and
				// add it to the output label.
				while (iterator.MoveNext())
					lblLocalNS.Text += Server.HtmlEncode(iterator.Current.Value) + "<br />";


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
				expr = nav.Compile(strNoNamespace);
				expr.SetContext(nsmgr);
				iterator2 = nav.Select(expr);

				while (iterator2.MoveNext())
					lblNoNamespace.Text += Server.HtmlEncode(iterator2.Current.Value) + "<br />";

			}

		#endregion 
	}
}
