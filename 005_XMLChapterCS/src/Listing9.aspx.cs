using System;
using System.Text;
using System.Xml.XPath;

namespace XMLChapterCS
{
	public class Listing9 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.PlaceHolder phNews;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			//Declare the needed variables.
			StringBuilder htmlOutput = new StringBuilder();
			string xPath = "/moreovernews/article/headline_text";
			XPathDocument xDoc = new XPathDocument(Server.MapPath("Listing1.xml"));
			XPathNavigator nav = xDoc.CreateNavigator();
			//Create an XPathExpression and compile it, preparing it for
			//faster use.
			XPathExpression xpathExp = nav.Compile(xPath);
			//Use the AddSort method to add a sort key of every node's 
			//inner text.
			xpathExp.AddSort("text()", XmlSortOrder.Ascending,
				XmlCaseOrder.None, "", XmlDataType.Text);	
			//Select all nodes using the compiled XPathExpression.
			XPathNodeIterator nodes = nav.Select(xpathExp);
			//Start loop through each XPathNavigator in the XPathNodeIterator.
			while (nodes.MoveNext())
			{
				//Get the value of the node being pointed to.
				string title = nodes.Current.Value;
				//Move up a node level to the parent node.
				nodes.Current.MoveToParent();
				//Move to the first child, which should be the article link.
				nodes.Current.MoveToFirstChild();
				//Get the value of the <url> element, which should be the
				//inner text of the element.
				string url = nodes.Current.Value;
				//Build the output.
				htmlOutput
					.Append("<tr><td>")
					.Append("<a href=\"")
					.Append(System.Web.HttpUtility.HtmlAttributeEncode(url))
					.Append("\">")
					.Append(Server.HtmlEncode(title))
					.Append("</a></td></tr>");
			} //end while loop
			//Display the results.
			phNews.Controls.Add(new System.Web.UI.LiteralControl(htmlOutput.ToString()));
		} //end method Page_Load

		override protected void OnInit(EventArgs e)
		{
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			InitializeComponent();
			base.OnInit(e);
		}

		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
	}
}
