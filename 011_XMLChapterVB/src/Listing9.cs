/*
 * Page that lists the news headlines from Listing1.xml in alphabetical order as linked table rows.
 * A compiled XPath expression selects every headline_text under each article, and a sort on its
 * text is added. For each result, the navigator steps to the sibling element that holds the link.
 * The rows are collected in a StringBuilder and added once to the phNews placeholder.
 */
using System;

using System.ComponentModel;

using System.Data;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Text;

using System.Web;

using System.Web.SessionState;
using System.Web.UI;

using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Xml;

using System.Xml.XPath;

namespace XMLChapterVB
{
    public class Listing9 : System.Web.UI.Page
    {
        private System.Web.UI.WebControls.PlaceHolder _phNews;
        protected virtual System.Web.UI.WebControls.PlaceHolder phNews
        {
            get
            {
                return this._phNews;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._phNews = value;
            }
        }


        public Listing9() : 
                base()
        {
            this.Load += new System.EventHandler(this.Page_Load);
            this.Init += new System.EventHandler(this.Page_Init);
        }

        private object designerPlaceholderDeclaration;

        [System.Diagnostics.DebuggerStepThroughAttribute()]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, System.EventArgs e)
        {
            //Required for Web Form Designer support
            this.InitializeComponent();
        }


        private void Page_Load(object sender, System.EventArgs e)
        {
            System.Xml.XPath.XPathDocument navDoc;
            System.Xml.XPath.XPathExpression navExp;
            System.Xml.XPath.XPathNodeIterator iter;
            System.Xml.XPath.XPathNavigator navCurrent;
            StringBuilder sbOutput = new StringBuilder();
            string sExpression = "/moreovernews/article/headline_text";
            navDoc = new System.Xml.XPath.XPathDocument(Server.MapPath("Listing1.xml"));
            navCurrent = navDoc.CreateNavigator();
            navExp = navCurrent.Compile(sExpression);

            // Sorts ascending by the text of each headline. The Text data type compares values as
            // strings, not as numbers.
            navExp.AddSort("text()", System.Xml.XPath.XmlSortOrder.Ascending, System.Xml.XPath.XmlCaseOrder.None, "",
                System.Xml.XPath.XmlDataType.Text);

            iter = navCurrent.Select(navExp);

            while (iter.MoveNext())
            {
                string strHeadline = iter.Current.Value;
                // Moves up to the article and then to its first child, so the link is read from
                // whatever element comes first in each article. The URL element must stay first
                // for links to be correct.
                iter.Current.MoveToParent();
                iter.Current.MoveToFirstChild();

                string strURL = iter.Current.Value;

                sbOutput.Append("<tr><td><a href=\"");
                // The URL is encoded for use inside the quoted href, and the headline is
                // HTML-encoded, so quotes or < in the feed do not break the generated markup.
                sbOutput.Append(HttpUtility.HtmlAttributeEncode(strURL));
                sbOutput.Append("\">");
                sbOutput.Append(Server.HtmlEncode(strHeadline));
                sbOutput.Append("</a></td></tr>");

            }

            
            phNews.Controls.Add(new LiteralControl(sbOutput.ToString()));
        }
    }
}
