using System;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Xml.XPath;
using System.Text;

namespace XMLChapterVB
{
	/// <summary>
	/// Summary description for Listing11.
	/// </summary>
	public class Listing11 : System.Web.UI.Page
	{
		private System.Web.UI.WebControls.PlaceHolder _phNews;
		private object designerPlaceholderDeclaration;

		#region " Web Form Designer Generated Code "

			public Listing11()
			{
				this.Load += new EventHandler(Page_Load);
				this.Init += new EventHandler(Page_Init);
			}

			//This call is required by the Web Form Designer.
			[System.Diagnostics.DebuggerStepThrough()]
			private void InitializeComponent()
			{
			}

			protected virtual System.Web.UI.WebControls.PlaceHolder phNews
			{
				get { return _phNews; }
				[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
				set
				{
					_phNews = value;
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

				//declare a DateComparer object
				DateComparer dateComparer;

				//declare the XML document
				XPathDocument xmlDoc;
						
				XPathExpression expr;
				XPathNodeIterator iterator;
				XPathNodeIterator iterator2;
				XPathNavigator nav;

				//The XML document to load
				string xmlDocument = Server.MapPath("Listing1.xml");
				string strXPath = "/moreovernews/article/harvest_time";

				//Create a string builder object that we use to efficiently
				//insert the output upon completion
				StringBuilder sb = new StringBuilder();

				// Create an XML document from the XPath document type, see
				// chapter 4 for more information regarding the two different XML
				// Document types.
				xmlDoc = new XPathDocument(xmlDocument);

				//Create an XPathNavigator from the XML document.
				nav = xmlDoc.CreateNavigator();

				//Create a compiled XPath expression
				expr = nav.Compile(strXPath);

				//dateComparer will perform the custom sorting
				dateComparer = new DateComparer();

				//Allow the query to be sorted based on the date,
				//in this case "text()" maps to the date string.
				expr.AddSort("text()", dateComparer);

				//Select the results of the XML document based on the 
				//compiled XPath expressions.
				iterator = nav.Select(expr);
							
				//Iterate through the results.
				while (iterator.MoveNext())
				{	
					//get the value of the date from the harvest_time node
					string strDate = iterator.Current.Value;

					//move to the parent article node
					iterator.Current.MoveToParent();

					//move to the first child node
					iterator.Current.MoveToFirstChild();

					//get the value of the link
					string strUrl = iterator.Current.Value;

					//move back to the parent node
					iterator.Current.MoveToParent();

					//select the child node
					iterator2 = iterator.Current.SelectChildren("headline_text", string.Empty);

					//move to the selected node
					iterator2.MoveNext();

					//get the headline value
					string strHeadline = iterator2.Current.Value;

					//populate the headline and date to a table
					sb.Append("<tr><td><a href=\"");
					sb.Append(HttpUtility.HtmlAttributeEncode(strUrl));
					sb.Append("\">");
					sb.Append(Server.HtmlEncode(strHeadline));
					sb.Append("</a></td><td>");
					sb.Append(Server.HtmlEncode(strDate));
					sb.Append("</td></tr>");

				}//end while loop
                
				//dump the output of the StringBuilder object into a literal
				//control as a page placeholder
				phNews.Controls.Add(new LiteralControl(sb.ToString()));

			}//end Page_Load

		#endregion
	}
}
