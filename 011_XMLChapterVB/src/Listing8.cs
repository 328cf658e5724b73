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
    public class Listing8 : System.Web.UI.Page
    {
        #region  Web Form Designer generated code 

 

        private object designerPlaceholderDeclaration;

        private System.Web.UI.WebControls.Label _lblOutput;
        protected virtual System.Web.UI.WebControls.Label lblOutput
        {
            get
            {
                return this._lblOutput;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._lblOutput = value;
            }
        }
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, System.EventArgs e)
        {
            //Required for Web Form Designer support
            this.InitializeComponent();
        }

        #endregion


        private StringBuilder sb;
        public Listing8()
            : base()
        {
            this.Init += new System.EventHandler(this.Page_Init);
            this.Load += new System.EventHandler(this.Page_Load);
            this.sb = new StringBuilder();
        }


        private void Page_Load(object sender, System.EventArgs e)
        {
            NavigateBooks();
        }


        private void NavigateBooks()
        {
            System.Xml.XPath.XPathDocument navDoc;
            System.Xml.XPath.XPathNavigator nav;
            string sFile;
            sFile = Server.MapPath("Listing7.xml");
            navDoc = new System.Xml.XPath.XPathDocument(sFile);
            nav = navDoc.CreateNavigator();

            nav.MoveToRoot();
            nav.MoveToFirstChild();
            //Move down from the <catalog> element to the first <book> element
            if (nav.MoveToFirstChild())
            {
                do
                {
                    //iterate thru all <book> elements
                    WalkSiblings(nav);
                } while (nav.MoveToNext());
            }

            lblOutput.Text = sb.ToString();
        }


        private void WalkSiblings(System.Xml.XPath.XPathNavigator nav)
        {

            System.Xml.XPath.XPathNodeIterator nodes;
            string AuthorLName = string.Empty;
            string AuthorFName = string.Empty;
            //move to the title element of each book
            nav.MoveToFirstChild();


            string strTitle = nav.Value;
            sb.Append(strTitle + "<br />");
            //move to the author element of each book
            nav.MoveToParent();
            nodes = nav.SelectChildren("author", "");
            //iterate thru author children for First-Name and Last-Name
            while (nodes.MoveNext())
            {
                //move to first child
                nodes.Current.MoveToFirstChild();

                //loop thru children
                AuthorFName = nodes.Current.Value;
                nodes.Current.MoveToNext();
                AuthorLName = nodes.Current.Value;
                // Back to the author element, so that the iterator goes on to the next author.
                nodes.Current.MoveToParent();

                sb.Append(AuthorFName + " " + AuthorLName + "<br />");

            }
            //move to the price element of current book iterate thru the children
            System.Xml.XPath.XPathNodeIterator mynodes;
            nodes = nav.SelectChildren("price", "");
            nodes.MoveNext();
            sb.Append("$" + nodes.Current.Value + "<br />");
            //query for other titles by Author

            mynodes = nav.Select("//book[author/first-name=" + XPathLiteral(AuthorFName) + " and author/last-name=" + XPathLiteral(AuthorLName) + " and title != " + XPathLiteral(strTitle) + "]/title");
            sb.Append("<i>Other Books:</i> <br />");
            if (mynodes.Count > 0)
            {
                while (mynodes.MoveNext())
                {
                    sb.Append(mynodes.Current.Value + "<br />");
                }
            }
            else
            {
                sb.Append("None");
            }

            sb.Append("<p />");

        }

        //quote a value as an XPath string literal
        private static string XPathLiteral(string value)
        {
            if (value == null)
                value = string.Empty;
            if (value.IndexOf('\'') == -1)
                return "'" + value + "'";
            if (value.IndexOf('"') == -1)
                return "\"" + value + "\"";
            return "concat('" + value.Replace("'", "',\"'\",'") + "')";
        }
    }
}
